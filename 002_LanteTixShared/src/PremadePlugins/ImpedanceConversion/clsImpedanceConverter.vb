' Serves as the identity conversion: impedance is passed through unchanged, and the normalized
' form is the area-specific impedance. Its PluginName "Impedance" is the same string the
' Butler-Volmer model returns as its TransferFunction. Its SortIndex of 0 compares with 2 for
' capacitance and 3 for elastance.
Imports quasaNia.jwUnicode

Namespace PremadePlugins.ImpedanceConversion
Public Class clsImpedanceConverter
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_TransferFunction

    Public Const PluginName As String = "Impedance"
    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "The impedance, Z."
        End Get
    End Property

    Public Overrides ReadOnly Property Symbol As String
        Get
            Return "Z"
        End Get
    End Property

    Public Overrides ReadOnly Property Unit As String
        Get
            Return "Ω"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Frequency is ignored; the two parts are only repacked into the SDK complex type.
    ''' </summary>
    Public Overrides Function ConvertValue(Frequency As Double, ZReal As Double, ZImag As Double) As LanteTix_SDK.libMath.Complex
        Return New LanteTix_SDK.libMath.Complex(ZReal, ZImag)
    End Function

    ''' <summary>
    ''' True because a capacitive impedance, −i/(ωC), has a negative imaginary part.
    ''' </summary>
    Public Overrides ReadOnly Property IsImaginaryUsuallyNegative As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanBeNormalized As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedSymbol As String
        Get
            Return "Zarea"
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedUnit As String
        Get
            Return "Ωm²"
        End Get
    End Property

    ''' <summary>
    ''' Multiplies both parts by Area to give the Ωm² of NormalizedUnit; Thickness is ignored.
    ''' Example: 200 Ω on 1e−4 m² gives 0.02 Ωm².
    ''' </summary>
    Public Overrides Function NormalizeValue(Frequency As Double, Real As Double, Imaginary As Double, Area As Double, Thickness As Double) As LanteTix_SDK.libMath.Complex
        Return New LanteTix_SDK.libMath.Complex(Real * Area, Imaginary * Area)
    End Function

    ''' <summary>
    ''' False, while the capacitance and elastance converters return True.
    ''' </summary>
    Public Overrides ReadOnly Property SuitableForEpsOnlyData As Boolean
        Get
            Return False
        End Get
    End Property
End Class
End Namespace
