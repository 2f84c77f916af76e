' Holds a serializable list of library models with a save time, a fresh GUID identifier and a
' user-defined flag.
Namespace EISModels.Controls.ModelLibrary
<Serializable>
Public Class SerializedModelLibrary
    ''' <summary>
    ''' Never written to or read from XML.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    Public Property Loaded As Boolean

    Public Property SaveDate As Date
    Public Property Identifier As String
    Public Property IsUserDefined As Boolean
    Public Property Models As New List(Of LibraryModel)
    Public Sub New()
        SaveDate = Date.Now
        Identifier = (Guid.NewGuid.ToString)
        IsUserDefined = False
        Loaded = False
    End Sub

End Class
End Namespace
