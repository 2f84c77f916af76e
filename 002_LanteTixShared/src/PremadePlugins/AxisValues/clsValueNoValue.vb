' Supplies a placeholder axis value that carries no data. GetValue yields NaN whatever the
' frequency, impedance or converter, the unit and label are empty strings, and the converter
' argument is never read.
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.AxisValues

    Public Class clsValueNoValue
        Inherits LanteTixPlugin_AxisValue

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Returns no value"
            End Get
        End Property

        ''' <summary>
        ''' Shared, so the display name can be read without an instance; it matches the Name
        ''' property.
        ''' </summary>
        Public Shared ReadOnly Property ToolName As String
            Get
                Return "Empty"
            End Get
        End Property

        Public Overrides Function GetValue(Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double
            Return Double.NaN
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Empty"
            End Get
        End Property

        Public Overrides ReadOnly Property IsLogarithmicByDefault As Integer
            Get
                Return -1
            End Get
        End Property

        Public Overrides Function Representation(Converter As LanteTixPlugin_TransferFunction) As String
            Return ""
        End Function

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                ' 7 is the largest sort index among these axis-value plugins (real part 0,
                ' negative imaginary part 2, phase angles 5 and 6).
                Return 7
            End Get
        End Property

        Public Overrides Function Unit(Converter As LanteTixPlugin_TransferFunction) As String
            Return ""
        End Function
    End Class

End Namespace
