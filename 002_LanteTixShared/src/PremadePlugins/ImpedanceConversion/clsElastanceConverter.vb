' Converts one impedance point into the elastance E = iωZ, the reciprocal of the complex
' capacitance in clsCapacitanceConverter. It can also normalize that value with the inverse of the
' geometry factor used there.
Imports quasaNia.jwUnicode

Namespace PremadePlugins.ImpedanceConversion
Public Class clsElastanceConverter
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_TransferFunction

    Public Const PluginName As String = "Elastance"
    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "The elastance, defined as 1/C, or E=i*w*Z"
        End Get
    End Property

    Public Overrides ReadOnly Property Symbol As String
        Get
            Return "E"
        End Get
    End Property

    Public Overrides ReadOnly Property Unit As String
        Get
            Return "F^-1"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' iω(a + ib) = −ωb + iωa, so the real part comes from −ZImag and the imaginary part from
    ''' ZReal, both scaled by ω = 2πf. Example: Z = 100 − 50i Ω at ω = 2 gives E = 100 + 200i F⁻¹.
    ''' At zero frequency both parts are 0.
    ''' </summary>
    Public Overrides Function ConvertValue(Frequency As Double, ZReal As Double, ZImag As Double) As LanteTix_SDK.libMath.Complex
        Dim Mult = 2 * Math.PI * Frequency
        Return New LanteTix_SDK.libMath.Complex(-ZImag * Mult, ZReal * Mult)
    End Function

    ''' <summary>
    ''' False because the imaginary part is ωa, which is positive for a positive real impedance.
    ''' This is the opposite sign to the capacitance converter.
    ''' </summary>
    Public Overrides ReadOnly Property IsImaginaryUsuallyNegative As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanBeNormalized As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedSymbol As String
        Get
            Return "M"
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedUnit As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Multiplies both parts by Area·Eps0/Thickness, the reciprocal of the capacitance
    ''' normalization, so the result is the inverse of the normalized permittivity. A Thickness of
    ''' zero gives infinite or NaN parts.
    ''' </summary>
    Public Overrides Function NormalizeValue(Frequency As Double, Real As Double, Imaginary As Double, Area As Double, Thickness As Double) As LanteTix_SDK.libMath.Complex
        Return New LanteTix_SDK.libMath.Complex(Real * Area * quasaNia.telnoVan.NaturalConstants.Eps0 / Thickness, Imaginary * Area * quasaNia.telnoVan.NaturalConstants.Eps0 / Thickness)
    End Function

    Public Overrides ReadOnly Property SuitableForEpsOnlyData As Boolean
        Get
            Return True
        End Get
    End Property

End Class
End Namespace
