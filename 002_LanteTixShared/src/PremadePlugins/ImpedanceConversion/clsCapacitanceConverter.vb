' Converts one impedance point into the complex capacitance C = 1/(iωZ), and can also scale a
' capacitance into a dimensionless relative permittivity using sample area and thickness. The
' read-only properties name, label, order and classify this quantity for the transfer-function
' plugin base class.
Imports jwGraph.Types
Imports quasaNia
Imports quasaNia.jwUnicode

Namespace PremadePlugins.ImpedanceConversion
Public Class clsCapacitanceConverter
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_TransferFunction

    Public Const PluginName As String = "Complex Capacitance"
    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "The complex capacitance, defined as C=1/(i*w*Z)"
        End Get
    End Property

    Public Overrides ReadOnly Property Symbol As String
        Get
            Return "C"
        End Get
    End Property

    Public Overrides ReadOnly Property Unit As String
        Get
            Return "F"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' For Z = a + ib, 1/(iωZ) expands to (−b − ia)/(ω|Z|²), and Mult is the ω|Z|² denominator.
    ''' Example: Z = −1000i Ω at ω = 1 gives Mult = 1e6 and C = 1e−3 + 0i F. Zero frequency or Z = 0
    ''' makes Mult zero, so the Double divisions give infinities or NaN.
    ''' </summary>
    Public Overrides Function ConvertValue(Frequency As Double, ZReal As Double, ZImag As Double) As LanteTix_SDK.libMath.Complex
        Dim Mult = (ZReal * ZReal + ZImag * ZImag) * 2 * Math.PI * Frequency
        Return New LanteTix_SDK.libMath.Complex(-ZImag / Mult, -ZReal / Mult)
    End Function

    ''' <summary>
    ''' True because the imaginary part is −a/(ω|Z|²), which is negative whenever the real impedance
    ''' a is positive.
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
            Return "ε"
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedUnit As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Computes ε = C·Thickness/(Area·Eps0) for both parts, which is why NormalizedUnit is empty.
    ''' An Area of zero gives infinite or NaN parts.
    ''' </summary>
    Public Overrides Function NormalizeValue(Frequency As Double, Real As Double, Imaginary As Double, Area As Double, Thickness As Double) As LanteTix_SDK.libMath.Complex
        Return New LanteTix_SDK.libMath.Complex(Real * Thickness / Area / quasaNia.telnoVan.NaturalConstants.Eps0, Imaginary * Thickness / Area / quasaNia.telnoVan.NaturalConstants.Eps0)
    End Function

    Public Overrides ReadOnly Property SuitableForEpsOnlyData As Boolean
        Get
            Return True
        End Get
    End Property

End Class
End Namespace
