Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    ''' <summary>
    ''' Axis value for the imaginary part of the immittance after conversion by the transfer function.
    ''' </summary>
    Public Class clsValueImagPart
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Imaginary part"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the imaginary part of current immittance value"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return -1
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            Return Converter.ConvertValue(Frequency, ZReal, ZImag).Imaginary
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return Converter.Unit
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return Converter.Symbol & "''"
        End Function

    End Class

End Namespace
