' Holds the fit parameters of a model and serializes them as an "items" element with one
' "fitparameter" child each, inside a wrapper that the caller writes and ReadXml consumes.
Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
Public Class FitparameterCollection : Inherits Collection(Of Fitparameter)
    Implements IXmlSerializable

    ''' <summary>
    ''' Appends each reference in enumeration order; the parameters are not cloned.
    ''' </summary>
    Public Sub AddRange(ByVal list As IEnumerable(Of Fitparameter))
        For Each i In list
            Me.Add(i)
        Next
    End Sub

#Region "Implementation of IXMLSerializable"
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Me.Clear()

        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        reader.ReadStartElement("items")

        ' Each Fitparameter.ReadXml reads its own start and end tags and throws on a self-closed
        ' element, so the loop ends only on the end tag of "items".
        Do While reader.NodeType <> XmlNodeType.EndElement
            Dim fitparameter As New Fitparameter
            fitparameter.ReadXml(reader)
            Me.Add(fitparameter)
        Loop

        reader.ReadEndElement()
        ' The second call closes the caller's wrapper.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("items")

        For Each fp In Me
            writer.WriteStartElement("fitparameter")
            fp.WriteXml(writer)
            writer.WriteFullEndElement()
        Next

        writer.WriteFullEndElement()
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
#End Region
End Class
End Namespace
