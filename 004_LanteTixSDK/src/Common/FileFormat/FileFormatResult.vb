' Bundles the spectra and the unsplit raw data from one file read, and serializes both in a fixed
' order: a "spectra" element, then an "eisrawdata" element. Both collections are owned by this
' object and exposed read-only; their own ReadXml clears and refills them in place.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
Public Class FileFormatResult : Implements IXmlSerializable
#Region "Member Variables"
    Private _Spectra As New ImpedanceSpectrumCollection

    Private _RawData As New EISRawDataCollection
#End Region

#Region "Constructor"
    Public Sub New()
        ' nothing to do here
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Spectra As ImpedanceSpectrumCollection
        Get
            Return _Spectra
        End Get
    End Property

    Public ReadOnly Property RawData As EISRawDataCollection
        Get
            Return _RawData
        End Get
    End Property
#End Region

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' An empty element leaves both collections holding whatever they held, because only the
        ' collections' own ReadXml clears them.
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        ' IsStartElement skips whitespace before checking; spectra must come before eisrawdata, as
        ' WriteXml emits them.
        If Not reader.IsStartElement("spectra") Then
            Throw New XmlException("Expected start element 'spectra'")
        Else
            Me.Spectra.ReadXml(reader)
        End If

        If Not reader.IsStartElement("eisrawdata") Then
            Throw New XmlException("Expected start element 'eisrawdata'")
        Else
            Me.RawData.ReadXml(reader)
        End If

        ' Consumes this object's own end tag, because each collection's ReadXml already consumed
        ' its wrapper.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("spectra")
        Me.Spectra.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("eisrawdata")
        Me.RawData.WriteXml(writer)
        writer.WriteFullEndElement()
    End Sub

#End Region

End Class
End Namespace
