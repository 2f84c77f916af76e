Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
''' <summary>
''' The raw points of a file in file order (not sorted), since the client splits them by order
''' and by number of points.
''' </summary>
Public Class EISMetaDatapointCollection
    Inherits Collection(Of EISMetaDatapoint)
    Implements IXmlSerializable

    Public Sub AddRange(ByVal items As IEnumerable(Of EISMetaDatapoint))
        For Each p In items
            Me.Add(p)
        Next
    End Sub

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' Reading replaces the contents, also when the wrapper is empty.
        Me.Clear()
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        reader.MoveToContent()
        While reader.NodeType <> XmlNodeType.EndElement
            Dim p As New EISMetaDatapoint
            p.ReadXml(reader)
            reader.MoveToContent()
            Me.Add(p)
        End While
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        For Each p In Me
            writer.WriteStartElement("datapoint")
            p.WriteXml(writer)
            writer.WriteFullEndElement()
        Next
    End Sub
#End Region

End Class
End Namespace
