''' <summary>
''' A symbol that may be used in an export formula, with its explanation.
''' </summary>
Public Class FormulaSymbol
    Public Property Symbol As String
    Public Property Description As String

    Public Sub New(symbol As String, description As String)
        Me.Symbol = symbol
        Me.Description = description
    End Sub
End Class
