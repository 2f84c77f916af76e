Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' Event data that carries the current model as a string.
''' </summary>
Public Class CurrentModelRequestedEventArgs
    Inherits EventArgs

    Public Property CurrentModel As String

End Class
End Namespace
