Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' Fixed after construction; the flag sets a tile's green border.
''' </summary>
Public Class LibraryFile
    Public ReadOnly Property Filename As String
    Public ReadOnly Property IsUserDefinedLibrary As Boolean

    Public Sub New(fileName As String, isUserDefined As Boolean)
        Me.Filename = fileName
        Me.IsUserDefinedLibrary = isUserDefined
    End Sub

End Class
End Namespace
