' Turns an impedance point into admittance, the reciprocal of Z, and supplies the symbols, units
' and flags that describe this quantity. ConvertValue produces Y from Z, and NormalizeValue then
' scales that Y by sample geometry into a conductivity.
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.libMath

Namespace PremadePlugins.ImpedanceConversion
Public Class clsAdmittanceConverter
    Inherits LanteTixPlugin_TransferFunction

    Public Const PluginName As String = "Admittance"

    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "The admittance, defined as Y=1/Z"
        End Get
    End Property

    Public Overrides ReadOnly Property Symbol As String
        Get
            Return "Y"
        End Get
    End Property

    Public Overrides ReadOnly Property Unit As String
        Get
            Return "S"
        End Get
    End Property

    ''' <summary>
    ''' Computes 1/Z as the complex conjugate of Z divided by |Z|². For Z = 3 + 4i, den = 25, so Y =
    ''' 0.12 − 0.16i S. Frequency is not used. A zero impedance gives den = 0, and Double division
    ''' then yields infinite or NaN parts rather than an exception.
    ''' </summary>
    Public Overrides Function ConvertValue(Frequency As Double, ZReal As Double, ZImag As Double) As Complex
        Dim den = ZReal * ZReal + ZImag * ZImag

        Dim re = ZReal / den
        Dim im = -ZImag / den

        Return New Complex(re, im)
    End Function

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
            Return "σ"
        End Get
    End Property

    Public Overrides ReadOnly Property NormalizedUnit As String
        Get
            Return "S/m"
        End Get
    End Property

    ''' <summary>
    ''' Multiplies both parts by Thickness/Area. With thickness in metres and area in square metres
    ''' the result is in S/m; for example, Y = 0.01 S, Thickness = 0.001 and Area = 0.0001 give σ =
    ''' 0.1 S/m.
    ''' </summary>
    Public Overrides Function NormalizeValue(Frequency As Double, Real As Double, Imaginary As Double, Area As Double, Thickness As Double) As Complex
        Return New Complex(Real * Thickness / Area, Imaginary * Thickness / Area)
    End Function

    Public Overrides ReadOnly Property SuitableForEpsOnlyData As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 1
        End Get
    End Property
End Class
End Namespace
