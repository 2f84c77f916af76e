' Exception the style provider throws for load, save and backup failures, with the underlying
' error kept as InnerException.
Imports System.Security.Permissions

Namespace GraphStylesv2.StyleManagement
  Public Class StyleProviderException
    Inherits Exception

  Public Sub New()
    MyBase.New
  End Sub

  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub

  Public Sub New(ByVal message As String, ByVal innerException As Exception)
    MyBase.New(message, innerException)
  End Sub

End Class
End Namespace
