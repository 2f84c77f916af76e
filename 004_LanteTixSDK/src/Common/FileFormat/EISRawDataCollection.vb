' Stores EISRawData items and serializes them as an "items" element holding one "rawdata" element
' per item. ReadXml consumes the enclosing element named by the caller, such as "eisrawdata" in
' FileFormatResult, while WriteXml writes only what goes inside it.
Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
Public Class EISRawDataCollection : Inherits Collection(Of EISRawData)
    Implements IXmlSerializable

    Public Sub AddRange(ByVal items As IEnumerable(Of EISRawData))
        For Each i In items
            Me.Add(i)
        Next
    End Sub

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Me.Clear()
        
        ' Captured before Read, which moves past the wrapper; a self-closed wrapper is consumed
        ' whole and yields an empty collection.
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        reader.ReadStartElement("items")

        Do While reader.NodeType <> XmlNodeType.EndElement
            Dim data As New EISRawData
            data.ReadXml(reader)
            Me.Add(data)
        Loop

        ' Closes "items", then the caller's wrapper element.
        reader.ReadEndElement()
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("items")

        For Each i In Me
            writer.WriteStartElement("rawdata")
            i.WriteXml(writer)
            writer.WriteFullEndElement()
        Next

        writer.WriteFullEndElement()
    End Sub

#End Region
End Class
End Namespace
