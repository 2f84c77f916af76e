' Exception for a style file that is missing or empty; the one-argument constructor puts the given
' path into the message.
Namespace GraphStylesv2.StyleManagement
  Public Class StyleProviderFileNotFoundException
    Inherits StyleProviderException

  Public Sub New()
    MyBase.New("Style file not found")
  End Sub

  Public Sub New(ByVal filename As String)
    MyBase.New(String.Format("Style file {0} not found", filename))
  End Sub

  Public Sub New(ByVal message As String, ByVal innerException As Exception)
    MyBase.New(message, innerException)
  End Sub

End Class
End Namespace
