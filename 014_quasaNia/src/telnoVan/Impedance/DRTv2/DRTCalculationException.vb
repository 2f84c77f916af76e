' Exception type for DRT calculation failures, optionally wrapping the exception that caused it.
Namespace telnoVan.Impedance.DRTv2
Public Class DRTCalculationException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
End Namespace
