Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    ''' <summary>
    ''' Axis value for the frequency of a point, independent of the transfer function.
    ''' </summary>
    Public Class clsValueFrequency
        Inherits LanteTixPlugin_AxisValue

        Public Const PluginName = "Frequency"

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns the frequency"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return PluginName
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            Return Frequency
        End Function

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return "Hz"
        End Function

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return "f"
        End Function

    End Class

End Namespace
