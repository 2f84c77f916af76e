' Holds library models with save metadata for XML serialization. Loaded is not written, and the
' constructor's new GUID and date hold only until deserialized values replace them.
Namespace EquivalentCircuitv2.ModelLibrary
<Serializable()> _
Public Class SerializedModelLibrary

    <System.Xml.Serialization.XmlIgnore()>
    Public Property Loaded As Boolean
    Public Property SaveDate As Date
    Public Property Identifier As String
    Public Property IsUserDefined As Boolean
    Public Property Models As New List(Of LibraryModel)

    Public Sub New()
        'For XML-Serialization
        SaveDate = Date.Now
        Identifier = Guid.NewGuid.ToString
        IsUserDefined = False
        Loaded = False
    End Sub

End Class
End Namespace
