' A named double value, Metadata, and a set of string constants used as its names. Metadata
' serialises itself as a name element followed by a value element. The caller writes and consumes
' the element that wraps them.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Common
Public Class Metadata
    Implements IXmlSerializable

    Private _name As String
    <Description("The Parameter name. Refer to the manual for which are valid.")>
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            ' Name is never Nothing, so name comparisons elsewhere always compare real strings.
            If Value Is Nothing Then
                _name = String.Empty
            Else
                _name = Value
            End If
        End Set
    End Property

    Private _Value As Double
    <Description("The parameter's value.")>
    Public Property Value() As Double
        Get
            Return _Value
        End Get
        Set(ByVal Value As Double)
            _Value = Value
        End Set
    End Property

    Public Sub New()
        Name = ""
        Value = 0
    End Sub

    Public Sub New(ByVal name As String, ByVal value As Double)
        Me.Name = name
        Me.Value = value
    End Sub

    ''' <summary>
    ''' The name and value are read into locals and assigned only after both parse, so a malformed
    ''' element throws and leaves this object unchanged. The children must come in the order name,
    ''' then value.
    ''' </summary>
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim wasEmpty = reader.IsEmptyElement

        ' Read runs before the empty check so that the reader always ends up past this element. An
        ' empty element keeps the current name and value.
        reader.Read()
        If wasEmpty Then Return

        Dim newName = reader.ReadElementContentAsString("name", reader.NamespaceURI)
        Dim newValue = reader.ReadElementContentAsDouble("value", reader.NamespaceURI)
        reader.ReadEndElement()

        Me.Name = newName
        Me.Value = newValue
    End Sub

    ''' <summary>
    ''' Writes only the child elements. MetadataCollection.WriteXml supplies the surrounding item
    ''' element.
    ''' </summary>
    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("name")
        writer.WriteValue(Me.Name)
        writer.WriteFullEndElement()
        writer.WriteStartElement("value")
        writer.WriteValue(Me.Value)
        writer.WriteFullEndElement()
    End Sub

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
End Class

''' <summary>
''' String constants that can be used as Metadata names, for example with
''' MetadataCollection.SetOrCreate.
''' </summary>
Public Class MetadataNames
    Public Const TEMPERATURE As String = "Temperature"
    Public Const DCVOLTAGE As String = "DCVoltage"
    Public Const ACVOLTAGE As String = "ACVoltage"
    Public Const FREEVARIABLE As String = "FreeVariable"
    Public Const AREA As String = "Area"
    Public Const THICKNESS As String = "Thickness"
    Public Const TIME As String = "Time"
    Public Const HARMONIC As String = "Harmonic"
    Public Const FREEVARIABLE2 As String = "FreeVariable2"
    Public Const CURRENT As String = "Current"
    Public Const CONCENTRATION As String = "Concentration"
    Public Const SOC As String = "SOC"
    Public Const SOH As String = "SOH"
    Public Const PRESSURE As String = "Pressure"
End Class
End Namespace
