Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    ''' <summary>
    ''' Axis value for the magnitude of the immittance after conversion by the transfer function.
    ''' </summary>
    Public Class clsValueMagnitude
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Magnitude"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the magnitude of current immittance value"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 4
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            Return Converter.ConvertValue(Frequency, ZReal, ZImag).Magnitude
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return Converter.Unit
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return "|" & Converter.Symbol & "|"
        End Function

    End Class

End Namespace
