Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' One measured point of a spectrum: frequency and impedance, and whether the point is used
''' (active) or excluded from the evaluation.
''' </summary>
Public Class EISDatapoint : Implements IXmlSerializable

    Private _Impedance As EISValue

    ''' <summary>
    ''' Used when a point is read from XML.
    ''' </summary>
    Friend Sub New()
        Me.New(0.0, 0.0, 0.0, True)
    End Sub

    ''' <summary>
    ''' Creates an active point.
    ''' </summary>
    Public Sub New(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double)
        Me.New(frequency, real, imaginary, True)
    End Sub

    Public Sub New(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double, ByVal active As Boolean)
        _Impedance = New EISValue(frequency, real, imaginary)
        Me.Active = active
    End Sub

    ''' <summary>
    ''' Frequency (Hz) and impedance (Ohm) of the point.
    ''' </summary>
    Public ReadOnly Property Impedance As EISValue
        Get
            Return _Impedance
        End Get
    End Property

    ''' <summary>
    ''' True if the point is used in the evaluation.
    ''' </summary>
    Public Property Active As Boolean

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Throw New XmlException("Empty element was unexpected")

        ' The order frequency, real, imaginary, active must match WriteXml.
        Dim frequency = reader.ReadElementContentAsDouble("frequency", reader.NamespaceURI)
        Dim real = reader.ReadElementContentAsDouble("real", reader.NamespaceURI)
        Dim imaginary = reader.ReadElementContentAsDouble("imaginary", reader.NamespaceURI)
        Dim active = reader.ReadElementContentAsBoolean("active", reader.NamespaceURI)
        reader.ReadEndElement()

        _Impedance = New EISValue(frequency, real, imaginary)
        Me.Active = active
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' Only the child elements; the wrapper element is written by the caller.
        WriteElement(writer, "frequency", Me.Impedance.Frequency)
        WriteElement(writer, "real", Me.Impedance.Real)
        WriteElement(writer, "imaginary", Me.Impedance.Imaginary)
        WriteElement(writer, "active", Me.Active)
    End Sub

    Private Shared Sub WriteElement(ByVal writer As XmlWriter, ByVal name As String, ByVal value As Object)
        writer.WriteStartElement(name)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub
#End Region

End Class
End Namespace
