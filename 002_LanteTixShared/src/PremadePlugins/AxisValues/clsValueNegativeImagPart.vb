' Supplies an axis value equal to the negated imaginary part of the immittance. The raw impedance
' is first passed through the supplied transfer-function converter, and the unit and label come
' from that same converter, so value, unit and label always describe one quantity.
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    Public Class clsValueNegativeImagPart
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Negative imaginary part"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the negative imaginary part of current immittance value"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 2
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return -1
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            ' The sign is flipped after conversion, so it applies to the converted value; a
            ' converted result of 3 − 4i yields 4.
            Return -Converter.ConvertValue(Frequency, ZReal, ZImag).Imaginary
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return Converter.Unit
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            ' With a converter symbol of Z the label reads -Z''.
            Return "-" & Converter.Symbol & "''"
        End Function

    End Class

End Namespace
