' A keyed value that holds a string, double, long or image bytes, with Type saying which field
' holds the meaningful value. Each typed constructor sets Type, and every constructor gives
' StringValue and ImageValue non-null defaults. XML output always carries all fields regardless of
' Type, in the fixed order key, type, stringval, doubleval, longval, imageval, and ReadXml
' requires exactly that order. Image bytes are stored as Base64 text, and an empty element stands
' for no image.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Common
Public Class PersistenceKeyValuePair
    Implements IXmlSerializable
    Private _Key As String
    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal Value As String)
            _Key = Value
        End Set
    End Property

    Private _Type As PersistenceKeyValuePairType
    Public Property Type() As PersistenceKeyValuePairType
        Get
            Return _Type
        End Get
        Set(ByVal Value As PersistenceKeyValuePairType)
            _Type = Value
        End Set
    End Property

    Private _StringValue As String
    Public Property StringValue() As String
        Get
            Return _StringValue
        End Get
        Set(ByVal Value As String)
            _StringValue = Value
        End Set
    End Property

    Private _DoubleValue As Double
    Public Property DoubleValue() As Double
        Get
            Return _DoubleValue
        End Get
        Set(ByVal Value As Double)
            _DoubleValue = Value
        End Set
    End Property

    Private _LongValue As Long
    Public Property LongValue() As Long
        Get
            Return _LongValue
        End Get
        Set(ByVal Value As Long)
            _LongValue = Value
        End Set
    End Property

    Private _ImageValue As List(Of Byte)
    Public Property ImageValue() As List(Of Byte)
        Get
            Return _ImageValue
        End Get
        Set(ByVal Value As List(Of Byte))
            _ImageValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves Key as Nothing and Type at the enum's default; this constructor is used when an
    ''' instance is filled afterwards, for example by ReadXml.
    ''' </summary>
    Public Sub New()
        Me.StringValue = String.Empty
        Me.ImageValue = New List(Of Byte)
    End Sub

    Public Sub New(ByVal key As String, ByVal value As String)
        Me.Key = key
        Me.Type = PersistenceKeyValuePairType.String
        Me.StringValue = value
        Me.ImageValue = New List(Of Byte)
    End Sub

    Public Sub New(ByVal key As String, ByVal value As Double)
        Me.Key = key
        Me.Type = PersistenceKeyValuePairType.Double
        Me.DoubleValue = value
        Me.StringValue = String.Empty
        Me.ImageValue = New List(Of Byte)
    End Sub

    Public Sub New(ByVal key As String, ByVal value As Long)
        Me.Key = key
        Me.Type = PersistenceKeyValuePairType.Long
        Me.LongValue = value
        Me.StringValue = String.Empty
        Me.ImageValue = New List(Of Byte)
    End Sub

    ''' <summary>
    ''' The bytes are copied into a new list, so later changes to the source sequence do not affect
    ''' this value. A Nothing sequence makes the List constructor throw.
    ''' </summary>
    Public Sub New(ByVal key As String, ByVal value As IEnumerable(Of Byte))
        Me.Key = key
        Me.Type = PersistenceKeyValuePairType.Image
        Me.StringValue = String.Empty
        Me.ImageValue = New List(Of Byte)(value)
    End Sub

#Region "IXmlSerializable"
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim wasEmpty = reader.IsEmptyElement

        reader.Read()
        ' An empty element keeps the current state.
        If wasEmpty Then Return

        Me.Key = reader.ReadElementContentAsString("key", reader.NamespaceURI)
        Dim iType = reader.ReadElementContentAsInt("type", reader.NamespaceURI)
        ' Accepts only integers from the String member's value through the Image member's value.
        ' Key has already been replaced when this check throws.
        If iType >= PersistenceKeyValuePairType.String AndAlso iType <= PersistenceKeyValuePairType.Image Then
            Me.Type = CType(iType, PersistenceKeyValuePairType)
        Else
            Throw New XmlException("Invalid persistence value type")
        End If

        ' All typed fields are read whatever Type is, so every element must be present even when
        ' it is not used.
        Me.StringValue = reader.ReadElementContentAsString("stringval", reader.NamespaceURI)
        Me.DoubleValue = reader.ReadElementContentAsDouble("doubleval", reader.NamespaceURI)
        Me.LongValue = reader.ReadElementContentAsLong("longval", reader.NamespaceURI)

        ' Decoded bytes are appended to the existing ImageValue list. Invalid Base64 is rethrown
        ' as an XmlException with the decoding error as its inner exception.
        Dim img = reader.ReadElementContentAsString("imageval", reader.NamespaceURI)
        If Not String.IsNullOrEmpty(img) Then
            Try
                Dim ba = Convert.FromBase64String(img)
                If ba IsNot Nothing Then Me.ImageValue.AddRange(ba)
            Catch ex As Exception
                Throw New XmlException("Failed to convert image base64 string", ex)
            End Try
        End If
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("key", Me.Key)
        ' The enum is written as its integer so that ReadElementContentAsInt and the range check
        ' can read it back.
        WriteElementValue(writer, "type", CInt(Me.Type))
        writer.WriteElementString("stringval", Me.StringValue)
        WriteElementValue(writer, "doubleval", Me.DoubleValue)
        WriteElementValue(writer, "longval", Me.LongValue)

        ' An empty or Nothing image is written as an empty element, which ReadXml treats as no
        ' image.
        Dim img As String = String.Empty
        If Me.ImageValue IsNot Nothing AndAlso Me.ImageValue.Count > 0 Then
            img = Convert.ToBase64String(Me.ImageValue.ToArray())
        End If

        writer.WriteElementString("imageval", img)
    End Sub

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' The overload is chosen by the argument's static type. XmlWriter.WriteValue formats numbers
    ''' culture-independently, which matches what the ReadElementContentAs methods parse.
    ''' WriteFullEndElement always writes an explicit end tag.
    ''' </summary>
    Private Shared Sub WriteElementValue(ByVal writer As XmlWriter, ByVal key As String, ByVal value As Integer)
        writer.WriteStartElement(key)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub

    Private Shared Sub WriteElementValue(ByVal writer As XmlWriter, ByVal key As String, ByVal value As Long)
        writer.WriteStartElement(key)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub

    Private Shared Sub WriteElementValue(ByVal writer As XmlWriter, ByVal key As String, ByVal value As Double)
        writer.WriteStartElement(key)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub

End Class
End Namespace
