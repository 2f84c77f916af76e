Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' Holds lower &lt;= upper as an invariant. The constructor and SetLimits(Double, Double) enforce
''' it. A NaN bound passes that check, since any comparison with NaN is False.
''' </summary>
Public NotInheritable Class Limits
    Implements ICloneable
    Implements IXmlSerializable

    Private _LowerLimit As Double = Double.NegativeInfinity
    Private _UpperLimit As Double = Double.PositiveInfinity

    ''' <summary>
    ''' Constructor for parameterless creation of Limits.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Constructor for creating a new instance with custom values.
    ''' </summary>
    ''' <param name="lowerLimit">The new lower limit. Use Double.NegativeInfinity if you want to specify no limit.</param>
    ''' <param name="upperLimit">The new upper limit. Use Double.PositiveInfinity if you want to specify no limit.</param>
    Public Sub New(ByVal lowerLimit As Double, ByVal upperLimit As Double)
        If lowerLimit > upperLimit Then
            Throw New ArgumentException("Lower limit must not be larger than the upper limit.")
        Else
            _LowerLimit = lowerLimit
            _UpperLimit = upperLimit
        End If
    End Sub

    ''' <summary>
    ''' Lower limit (default = Double.NegativeInfinity).
    ''' </summary>
    Public ReadOnly Property LowerLimit() As Double
        Get
            Return _LowerLimit
        End Get
    End Property

    ''' <summary>
    ''' Upper limit (default = Double.PositiveInfinity).
    ''' </summary>
    Public ReadOnly Property UpperLimit() As Double
        Get
            Return _UpperLimit
        End Get
    End Property

    ''' <summary>
    ''' Sets the bounds using values specified in a Limits object.
    ''' </summary>
    ''' <param name="limits">The limits values to set.</param>
    Public Sub SetLimits(ByVal limits As Limits)
        ' No order check here, because the source object already holds lower <= upper. A Nothing
        ' argument throws.
        _LowerLimit = limits.LowerLimit
        _UpperLimit = limits.UpperLimit
    End Sub

    ''' <summary>
    ''' Sets the bounds using the specified values.
    ''' </summary>
    ''' <param name="lower">The lower bound.</param>
    ''' <param name="upper">The upper bound.</param>
    Public Sub SetLimits(ByVal lower As Double, ByVal upper As Double)
        If lower > upper Then
            Throw New ArgumentException("Lower limit must not be larger than the upper limit.")
        Else
            _LowerLimit = lower
            _UpperLimit = upper
        End If
    End Sub

    ''' <summary>
    ''' Clones this Limits object.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New Limits(Me.LowerLimit, Me.UpperLimit)
    End Function

#Region "IXmlSerializable"
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' This must be read before Read(), which moves off the start element.
        Dim wasEmpty = reader.IsEmptyElement

        reader.Read()
        ' An empty element is rejected rather than keeping the infinite defaults.
        If wasEmpty Then Throw New XmlException("Empty element was unexpected")

        ' The order is fixed: lower, then upper, as WriteXml writes them.
        Dim lower = reader.ReadElementContentAsDouble("lower", reader.NamespaceURI)
        Dim upper = reader.ReadElementContentAsDouble("upper", reader.NamespaceURI)
        reader.ReadEndElement()

        ' Going through SetLimits means XML with lower > upper throws ArgumentException and leaves
        ' the current bounds unchanged.
        SetLimits(lower, upper)
    End Sub

    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("lower")
        ' Infinite bounds are written as INF or -INF, which ReadElementContentAsDouble accepts on
        ' the way back.
        writer.WriteValue(LowerLimit)
        writer.WriteFullEndElement()
        writer.WriteStartElement("upper")
        writer.WriteValue(UpperLimit)
        writer.WriteFullEndElement()
    End Sub

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
#End Region
End Class
End Namespace
