Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' This class represents the fit parameter of a specific model used
''' to describe the spectrum in a best way
''' </summary>
Public Class Fitparameter : Implements IXmlSerializable

#Region "Member Variables"
    ''' <summary>
    ''' The name of the parameter
    ''' </summary>
    Private _Name As String

    ''' <summary>
    ''' Specifies if the parameter is fixed or not
    ''' </summary>
    Private _Fixed As Boolean

    ''' <summary>
    ''' The current value of the parameter
    ''' </summary>
    Private _Value As Double

    ''' <summary>
    ''' The statistical error of the parameter (also derivate from the confidence interval)
    ''' </summary>
    Private _Error As Double

    ''' <summary>
    ''' The physically justified limit for the parameter
    ''' </summary>
    Private _Limits As Limits

    ''' <summary>
    ''' Specifies if the parameter depends globally in a specific fitting procedure
    ''' </summary>
    Private _IsGlobal As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Default limits span -1e15 to 1e15, so a new parameter is effectively unbounded.
    ''' </summary>
    Public Sub New()

        ' initialize member variables
        Me.Name = String.Empty
        Me.Value = 0.0
        Me.Error = 0.0
        ' This is the only place where _Limits is assigned. Limits is read-only, so other code
        ' changes its values through SetLimits or ReadXml instead of replacing the object.
        Me._Limits = New Limits(-1.0E+15,
                                1.0E+15)
        Me.Fixed = False
        Me.IsGlobal = False

    End Sub

    ''' <summary>
    ''' Copy constructor. The argument must not be Nothing, since its members are read directly.
    ''' </summary>
    Public Sub New(ByVal parameter As Fitparameter)
        Me.New(parameter.Name,
               parameter.Fixed,
               parameter.Value,
               parameter.Error,
               parameter.Limits,
               parameter.IsGlobal)
    End Sub

    ''' <summary>
    ''' Keeps the default limits of -1e15 to 1e15.
    ''' </summary>
    Public Sub New(ByVal name As String,
                   ByVal fixed As Boolean,
                   ByVal value As Double,
                   ByVal parameterError As Double)
        Me.New(name, fixed, value, parameterError, New Limits(-1.0E+15, 1.0E+15))
    End Sub

    ''' <summary>
    ''' The limits are put in order whichever way they are given. For example, lower 5 and upper 1
    ''' give limits 1 to 5.
    ''' </summary>
    Public Sub New(ByVal name As String,
                   ByVal fixed As Boolean,
                   ByVal value As Double,
                   ByVal parameterError As Double,
                   ByVal lowerLimit As Double,
                   ByVal upperLimit As Double)
        Me.New(name, fixed, value, parameterError, New Limits(System.Math.Min(lowerLimit, upperLimit),
                                                              Math.Max(lowerLimit, upperLimit)))
    End Sub

    ''' <summary>
    ''' Parameters built through this overload are never global.
    ''' </summary>
    Public Sub New(ByVal name As String,
                   ByVal fixed As Boolean,
                   ByVal value As Double,
                   ByVal parameterError As Double,
                   ByVal limits As Limits)
        Me.New(name,
               fixed,
               value,
               parameterError,
               limits,
               False)
    End Sub

    Public Sub New(ByVal name As String,
                   ByVal fixed As Boolean,
                   ByVal value As Double,
                   ByVal parameterError As Double,
                   ByVal limits As Limits,
                   ByVal isGlobal As Boolean)
        ' Me.New() must run first, so that _Limits exists before SetLimits is called on it.
        Me.New()
        Me.Name = name
        Me.Fixed = [fixed]
        Me.Value = value
        Me.Error = parameterError
        Me.Limits.SetLimits(limits)
        Me.IsGlobal = isGlobal
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets or sets the name of the parameter.  The same parameter can be specified in different
    ''' models, so the name identifies the parameter within the used model (usually according to literature).
    ''' </summary>
    ''' <returns>The name of the parameter.</returns>
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' True if the parameter is fixed, false if not.
    ''' </summary>
    ''' <returns>True if the parameter is fixed, false if not.</returns>
    Public Property Fixed As Boolean
        Get
            Return _Fixed
        End Get
        Set(ByVal value As Boolean)
            _Fixed = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the parameter's fit value.
    ''' </summary>
    ''' <returns>The parameter's fit value.</returns>
    Public Property Value As Double
        Get
            Return _Value
        End Get
        Set(ByVal value As Double)
            _Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the statistical error, also derivate from the confidence interval.
    ''' </summary>
    ''' <returns>The statistical error.</returns>
    Public Property [Error] As Double
        Get
            Return _Error
        End Get
        Set(ByVal value As Double)
            _Error = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the physically justified limits for the parameter.
    ''' </summary>
    ''' <returns>The physically justified limits for the parameter.</returns>
    Public ReadOnly Property Limits As Limits
        Get
            Return _Limits
        End Get
    End Property

    ''' <summary>
    ''' True if the parameter depends globally in the current model, false
    ''' if not.
    ''' </summary>
    Public Property IsGlobal As Boolean
        Get
            Return _IsGlobal
        End Get
        Set(ByVal value As Boolean)
            _IsGlobal = value
        End Set
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Clone this instance.
    ''' </summary>
    ''' <returns>The clone.</returns>
    Public Function Clone() As Fitparameter
        ' Produces the same values as the copy constructor. Limits go through SetLimits because
        ' the property is read-only.
        Dim result = New Fitparameter() With {.Name = Me.Name,
                                              .Value = Me.Value,
                                              .Error = Me.Error,
                                              .Fixed = Me.Fixed,
                                              .IsGlobal = Me.IsGlobal}
        result.Limits.SetLimits(Me.Limits)
        Return result
    End Function
#End Region

#Region "Implementation of IXMLSerializable"
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        ' Unlike the collections, an empty fitparameter element is an error, since every field is
        ' required.
        If isEmpty Then Throw New XmlException("Empty element was unexpected")

        ' Fields are held in locals and assigned only after the end tag has been read. A parse
        ' failure therefore leaves Name, Fixed, Value, Error and IsGlobal unchanged.
        Dim name = reader.ReadElementContentAsString("name",
                                                     reader.NamespaceURI)
        Dim fixed = reader.ReadElementContentAsBoolean("fixed",
                                                       reader.NamespaceURI)
        Dim value = reader.ReadElementContentAsDouble("value",
                                                      reader.NamespaceURI)
        Dim _error = reader.ReadElementContentAsDouble("error",
                                                       reader.NamespaceURI)
        ' Limits are read straight into the existing object, so they may already have changed if a
        ' later element fails to parse.
        Me.Limits.ReadXml(reader)
        Dim isGlobal = reader.ReadElementContentAsBoolean("isglobal",
                                                          reader.NamespaceURI)
        reader.ReadEndElement()

        ' save retrieved data
        Me.Name = name
        Me.Fixed = fixed
        Me.Value = value
        Me.Error = _error
        Me.IsGlobal = isGlobal
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        ' The order name, fixed, value, error, limits, isglobal must match ReadXml exactly.
        writer.WriteStartElement("name")
        writer.WriteValue(Me.Name)
        writer.WriteFullEndElement()

        writer.WriteStartElement("fixed")
        writer.WriteValue(Me.Fixed)
        writer.WriteFullEndElement()

        writer.WriteStartElement("value")
        ' Doubles are written culture-invariantly by WriteValue, so ReadElementContentAsDouble
        ' parses them back regardless of the current culture.
        writer.WriteValue(Me.Value)
        writer.WriteFullEndElement()

        writer.WriteStartElement("error")
        writer.WriteValue(Me.Error)
        writer.WriteFullEndElement()

        ' Limits.WriteXml writes only the contents, so the limits wrapper is added here.
        writer.WriteStartElement("limits")
        Me.Limits.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("isglobal")
        writer.WriteValue(Me.IsGlobal)
        writer.WriteFullEndElement()
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
#End Region
End Class
End Namespace
