' Supplies the phase angle, in degrees, of the raw impedance itself. Unlike the converter-based
' phase plugin, GetValue builds a complex number straight from ZReal and ZImag and ignores both
' the frequency and the converter. For the same reason the label is fixed to Z, whatever transfer
' function is selected.
Imports System
Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    Public Class clsValuePhaseAngleImpe
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Phase angle Impedance"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the phase angle for the impedance"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 6
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            ' There is no conversion step, so switching the transfer function leaves this value
            ' unchanged.
            Dim Imped As New Complex(ZReal, ZImag)
            ' Radians to degrees: an argument of -π/2 gives -90.
            Return Imped.Argument / Math.PI * 180
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return "°"
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return "Phase Angle (Z)"
        End Function

    End Class

End Namespace
