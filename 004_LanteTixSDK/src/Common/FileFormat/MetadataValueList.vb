' Holds one named column of metadata values, with one Double per datapoint. EISRawData's
' constructor requires its Count to equal the number of frequencies and attaches element i, under
' MetadataName, to datapoint i. It serializes as a "name" element followed by a "values" element
' with one "value" child per entry.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
Public Class MetadataValueList : Inherits List(Of Double)
    Implements IXmlSerializable

    Private _MetadataName As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal capacity As Integer)
        MyBase.New(capacity)
    End Sub

    ''' <summary>
    ''' Leaves the list empty, so values are added afterwards; the parameterless and capacity
    ''' constructors leave MetadataName as Nothing.
    ''' </summary>
    Public Sub New(ByVal name As String)
        MetadataName = name
    End Sub

    Public Sub New(ByVal name As String, ByVal values As IEnumerable(Of Double))
        MetadataName = name
        AddRange(values)
    End Sub

    Public Property MetadataName As String
        Get
            Return _MetadataName
        End Get
        Set(ByVal value As String)
            _MetadataName = value
        End Set
    End Property

#Region "Implementation of IXMLSerializable"
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Me.Clear()

        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        ' Unlike the collections, an empty element is rejected, because the "name" element is
        ' required.
        If isEmpty Then Throw New XmlException("Empty element was unexpected")

        '' load the name
        Me.MetadataName = reader.ReadElementContentAsString("name",
                                                            reader.NamespaceURI)

        '' load values from xml
        reader.ReadStartElement("values")

        ' Stops on the end tag of "values"; each entry is parsed with XSD number rules, matching
        ' the culture-invariant text that WriteXml produces.
        Do While reader.NodeType <> XmlNodeType.EndElement
            reader.ReadStartElement("value")
            Me.Add(reader.ReadContentAsDouble)
            reader.ReadEndElement()
        Loop

        ' Closes "values", then the caller's wrapper element.
        reader.ReadEndElement()
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteStartElement("name")
        writer.WriteValue(MetadataName)
        writer.WriteFullEndElement()

        writer.WriteStartElement("values")

        For Each v In Me
            writer.WriteStartElement("value")
            writer.WriteValue(v)
            writer.WriteFullEndElement()
        Next

        writer.WriteFullEndElement()
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function
#End Region
End Class
End Namespace
