' Serializes the spectra as an "items" element with one "impedancespectrum" child each, inside a
' wrapper such as "spectra" that the caller writes and ReadXml consumes.
Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' This collection is used as a center point representation for the client application
''' using the LanteTix SDK to access/add/modifiy/remove data created via the SDK.
''' </summary>
Public Class ImpedanceSpectrumCollection : Inherits Collection(Of ImpedanceSpectrum)
    Implements IXmlSerializable

    Public Sub AddRange(ByVal items As IEnumerable(Of ImpedanceSpectrum))
        For Each i In items
            Me.Add(i)
        Next
    End Sub

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' Clearing first makes a read replace the contents instead of appending to them, even for
        ' an empty wrapper.
        Me.Clear()

        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        reader.ReadStartElement("items")

        Do While reader.NodeType <> XmlNodeType.EndElement
            ' The parameterless constructor assigns a new GUID, and ImpedanceSpectrum.WriteXml
            ' does not write GUID, so spectra that are read back get GUIDs different from the ones
            ' saved.
            Dim data As New ImpedanceSpectrum
            data.ReadXml(reader)
            Me.Add(data)
        Loop

        reader.ReadEndElement()
        ' Closes "items", then the wrapper.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("items")

        For Each i In Me
            writer.WriteStartElement("impedancespectrum")
            i.WriteXml(writer)
            writer.WriteFullEndElement()
        Next

        writer.WriteFullEndElement()
    End Sub

#End Region
End Class
End Namespace
