Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' The points of a spectrum, kept in ascending frequency order by the inherited Add.
''' </summary>
Public Class EISDatapointCollection
    Inherits SortedEISDatapointList
    Implements IXmlSerializable

    Public Sub New()
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As EISDatapoint
        Get
            Return baseList(index)
        End Get
    End Property

    ''' <summary>
    ''' Returns the points of the given part, in frequency order. The result is a copy, so the
    ''' collection may be changed while it is enumerated.
    ''' </summary>
    Public Function GetPart(ByVal part As EISDataPart) As IEnumerable(Of EISDatapoint)
        Select Case part
            Case EISDataPart.Active
                Return baseList.Where(Function(p) p.Active).ToList()
            Case EISDataPart.Inactive
                Return baseList.Where(Function(p) Not p.Active).ToList()
            Case Else
                Return baseList.ToList()
        End Select
    End Function

    Public Sub AddRange(ByVal items As IEnumerable(Of EISDatapoint))
        For Each p In items
            Me.Add(p)
        Next
    End Sub

    Public Overloads Sub Add(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double, ByVal active As Boolean)
        Me.Add(New EISDatapoint(frequency, real, imaginary, active))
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
            Dim p As New EISDatapoint
            p.ReadXml(reader)
            reader.MoveToContent()
            Me.Add(p)
        End While
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        For Each p In Me
            writer.WriteStartElement("point")
            p.WriteXml(writer)
            writer.WriteFullEndElement()
        Next
    End Sub
#End Region

End Class
End Namespace
