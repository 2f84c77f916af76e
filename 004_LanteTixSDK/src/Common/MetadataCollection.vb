' A collection of Metadata entries looked up by name through linear scans. Adding through
' AddRange, Add(name, value) or SetOrCreate updates an entry that already has the name instead of
' adding a second one. The inherited Add(Metadata) does not check names. The lookups are written
' to cope with duplicates: the getter returns the first match, while the setter, SetOrCreate and
' Remove act on every match. For XML, each entry is wrapped in an item element.
Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Common
Public Class MetadataCollection
    Inherits Collection(Of Metadata)
    Implements IXmlSerializable

    ''' <summary>
    ''' Example: with Temperature=20 already present, adding Temperature=25 and Area=1 leaves
    ''' Temperature=25 and appends Area=1. Passing Nothing for Items fails.
    ''' </summary>
    Public Overloads Sub AddRange(ByVal Items As IEnumerable(Of Metadata))
        For Each item As Metadata In Items
            SetOrCreate(item.Name, item.Value)
        Next
    End Sub

    Public Overloads Sub Add(ByVal Name As String, ByVal Value As Double)
        SetOrCreate(Name, Value)
    End Sub

    Public Overloads Function Contains(ByVal Name As String) As Boolean
        For Each Item As Metadata In Me.Items
            If Item.Name = Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The setter only changes existing entries and throws for an unknown name; SetOrCreate is the
    ''' way to add one.
    ''' </summary>
    Default Public Shadows Property Value(ByVal Name As String) As Double
        Get
            For Each Item As Metadata In Me.Items
                If Item.Name = Name Then
                    Return Item.Value
                End If
            Next
            Throw New ArgumentException("The collection contains no item named " & Name)
        End Get
        Set(ByVal value As Double)
            Dim ok As Boolean = False
            For Each Item As Metadata In Me.Items
                If Item.Name = Name Then
                    Item.Value = value
                    ok = True
                End If
            Next
            If ok = False Then
                Throw New ArgumentException("The collection contains no item named " & Name)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Scans twice, once through Contains and once through the getter. Value is left untouched when
    ''' the method returns False.
    ''' </summary>
    Public Function TryGetValue(ByVal Name As String, ByRef Value As Double) As Boolean
        If Me.Contains(Name) Then
            Value = Me.Value(Name)
            Return True
        Else
            Return False
        End If
    End Function

    Public Shadows Function Remove(ByVal name As String) As Boolean
        ' Matches are collected first because removing items while For Each walks the same
        ' collection would break the enumeration.
        Dim l As New List(Of Metadata)
        For Each I In Me
            If I.Name = name Then
                l.Add(I)
            End If
        Next
        For Each I In l
            MyBase.Remove(I)
        Next
        Return l.Count > 0
    End Function

    Public Sub SetOrCreate(ByVal Name As String, ByVal Value As Double)
        If Contains(Name) Then
            For Each Item As Metadata In Me
                If Item.Name = Name Then
                    Item.Value = Value
                End If
            Next
        Else
            MyBase.Add(New Metadata(Name, Value))
        End If
    End Sub

    Public Function ToDictionary() As Dictionary(Of String, Double)
        Dim dict As New Dictionary(Of String, Double)
        For Each Item As Metadata In Me.Items
            ' When a name is duplicated, the dictionary keeps the first entry's value.
            If dict.ContainsKey(Item.Name) = False Then
                dict.Add(Item.Name, Item.Value)
            End If
        Next
        Return dict
    End Function

    ' Implementation of IXmlSerializable
#Region "IXmlSerializable"
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' Clearing first means reading replaces the contents rather than adding to them.
        Me.Clear()
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()

        If wasEmpty Then Return

        ' Each child element is read by Metadata.ReadXml, which consumes through its end tag,
        ' whatever the child's name. MoveToContent then skips whitespace so that the loop test
        ' sees either the next child or this element's end tag.
        While reader.NodeType <> XmlNodeType.EndElement
            Dim Item As New Metadata
            Item.ReadXml(reader)
            reader.MoveToContent()
            MyBase.Add(Item)
        End While
        reader.ReadEndElement()
    End Sub

    ''' <summary>
    ''' Writes only the item elements; the caller provides the collection's own element.
    ''' </summary>
    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        For Each Item As Metadata In Me
            writer.WriteStartElement("item")
            Item.WriteXml(writer)
            writer.WriteFullEndElement()
        Next
    End Sub
#End Region
End Class
End Namespace
