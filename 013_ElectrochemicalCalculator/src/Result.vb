''' <summary>
''' Holds one named, unit-labelled number for the results grid. GetResultList expands a single
''' base-unit value into one row per power-of-ten size. Each row gets an SI prefix letter added
''' before the unit, and its value is divided by 10^Size. Rows keep the order of Sizes.
''' </summary>
Public Class Result
    Public Sub New(Title As String, Unit As String, Value As Double)
        Me.Title = Title
        Me.Unit = Unit
        Me.Value = Value
    End Sub
    Property Title As String
    Property Value As Double
    Property Unit As String
    'Converts a number of size 'size' to atto, femto, pico, nano, micro, milli etc.
    Public Shared Function GetResultList(Title As String, Unit As String, Sizes As IEnumerable(Of Integer), value As Double) As List(Of Result)
        Dim toReturn As New List(Of Result)
        For Each Size As Integer In Sizes
            Dim Letter As String = ""
            Select Case Size
                Case 18
                    Letter = "E"
                Case 15
                    Letter = "P"
                Case 12
                    Letter = "T"
                Case 9
                    Letter = "G"
                Case 6
                    Letter = "M"
                Case 3
                    Letter = "k"
                Case 0
                    Letter = ""
                Case -3
                    Letter = "m"
                Case -6
                    Letter = "µ"
                Case -9
                    Letter = "n"
                Case -12
                    Letter = "p"
                Case -15
                    Letter = "f"
                Case -18
                    Letter = "a"

            End Select
            ' For example, value 0.002 with Size -3 gives 1/10^-3 = 1000, and 1000 × 0.002 = 2,
            ' shown with the unit "m" + Unit.
            toReturn.Add(New Result(Title, Letter + Unit, (1 / 10 ^ Size) * value))
        Next
        Return toReturn
    End Function
End Class
