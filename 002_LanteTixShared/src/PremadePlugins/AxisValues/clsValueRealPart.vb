' Supplies the real part of the immittance obtained by passing the raw impedance through the
' supplied transfer-function converter. Unit and symbol come from that converter, so the axis
' follows the selected quantity.
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    Public Class clsValueRealPart
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Real part"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the real part of current immittance value"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                ' 0 is the lowest sort index among these axis-value plugins, placing this one
                ' first.
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return -1
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            Return Converter.ConvertValue(Frequency, ZReal, ZImag).Real
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return Converter.Unit
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            ' A single prime marks the real part, e.g. Z' for symbol Z, pairing with the -Z''
            ' label of the negative imaginary part.
            Return Converter.Symbol + "'"
        End Function

    End Class

End Namespace
