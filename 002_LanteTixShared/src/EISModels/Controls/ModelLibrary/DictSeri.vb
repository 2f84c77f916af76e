Imports System.Xml.Serialization

Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' XML-serializable pair of a key and its strings, using public fields.
''' </summary>
<XmlRoot("DictSeri")>
Public Class DictSeri
    Public Key As String
    Public Items As List(Of String)

End Class
End Namespace
