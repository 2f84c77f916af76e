Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
''' <summary>
''' A raw point as read by a file reader, with its own metadata and a split label, so that the
''' client can split the raw data into spectra later on.
''' </summary>
Public Class EISMetaDatapoint : Implements IXmlSerializable

    Private _Datapoint As EISDatapoint
    Private ReadOnly _Metadata As New MetadataCollection
    Private _SplitLabel As Integer

    ''' <summary>
    ''' Used when a point is read from XML.
    ''' </summary>
    Friend Sub New()
        Me.New(New EISDatapoint(0.0, 0.0, 0.0), New MetadataCollection)
    End Sub

    Public Sub New(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double)
        Me.New(New EISDatapoint(frequency, real, imaginary), New MetadataCollection)
    End Sub

    ''' <summary>
    ''' The metadata entries are copied, so one array may be given to many points and each point's
    ''' metadata changed afterwards on its own.
    ''' </summary>
    Public Sub New(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double, ByVal ParamArray metadata() As Metadata)
        Me.New(frequency, real, imaginary)
        For Each m In metadata
            _Metadata.Add(New Metadata(m.Name, m.Value))
        Next
    End Sub

    Public Sub New(ByVal point As EISDatapoint, ByVal metadata As MetadataCollection)
        Me.New(point, metadata, 0)
    End Sub

    ''' <summary>
    ''' The split label is the index of the spectrum the point belongs to; it is used with
    ''' <see cref="SplitMode.BySplitValues"/>. The metadata entries are copied.
    ''' </summary>
    Public Sub New(ByVal point As EISDatapoint, ByVal metadata As MetadataCollection, ByVal splitLabel As Integer)
        _Datapoint = point
        For Each m In metadata
            _Metadata.Add(New Metadata(m.Name, m.Value))
        Next
        _SplitLabel = splitLabel
    End Sub

    Public ReadOnly Property Datapoint As EISDatapoint
        Get
            Return _Datapoint
        End Get
    End Property

    Public ReadOnly Property Metadata As MetadataCollection
        Get
            Return _Metadata
        End Get
    End Property

    Public ReadOnly Property SplitLabel As Integer
        Get
            Return _SplitLabel
        End Get
    End Property

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Throw New XmlException("Empty element was unexpected")

        ' The order point, metadata, splitlabel must match WriteXml.
        reader.MoveToContent()
        If Not reader.IsStartElement("point") Then Throw New XmlException("Expected start element 'point'")
        Dim point As New EISDatapoint
        point.ReadXml(reader)

        reader.MoveToContent()
        If Not reader.IsStartElement("metadata") Then Throw New XmlException("Expected start element 'metadata'")
        Me.Metadata.ReadXml(reader)

        Dim splitLabel = reader.ReadElementContentAsInt("splitlabel", reader.NamespaceURI)
        reader.ReadEndElement()

        _Datapoint = point
        _SplitLabel = splitLabel
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' Only the child elements; the wrapper element is written by the caller.
        writer.WriteStartElement("point")
        Me.Datapoint.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("metadata")
        Me.Metadata.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("splitlabel")
        writer.WriteValue(Me.SplitLabel)
        writer.WriteFullEndElement()
    End Sub
#End Region

End Class
End Namespace
