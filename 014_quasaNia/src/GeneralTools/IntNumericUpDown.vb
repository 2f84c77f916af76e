' Exposes the Decimal Value of a NumericUpDown as an Integer, converting both ways.
Namespace GeneralTools
Public Class IntNumericUpDown
    Inherits NumericUpDown

    Public Property iValue As Integer
        Get
            Return Me.Value
        End Get
        Set(value As Integer)
            Me.Value = value
        End Set
    End Property
End Class
End Namespace
