' Supplies the phase angle, in degrees, of the immittance obtained by passing the raw impedance
' through the supplied transfer-function converter. The angle therefore follows whichever quantity
' that converter produces. The label embeds the converter symbol, while the unit is fixed to
' degrees.
Imports System
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    Public Class clsValuePhaseAngle
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Phase angle"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the phase angle in the given transfer function"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 5
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                ' Returns 0 here, whereas the real-part and imaginary-part plugins return -1.
                Return 0
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            ' Argument is in radians; dividing by π and multiplying by 180 converts it to degrees,
            ' so π/4 becomes 45.
            Return Converter.ConvertValue(Frequency, ZReal, ZImag).Argument / Math.PI * 180
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return "°"
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return String.Format("Phase Angle ({0})", Converter.Symbol)
        End Function

    End Class

End Namespace
