Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' Event data naming the clicked model by its model string.
''' </summary>
Public Class ModelClickedEventArgs
    Inherits EventArgs

    Public Property Model As String

End Class
End Namespace
