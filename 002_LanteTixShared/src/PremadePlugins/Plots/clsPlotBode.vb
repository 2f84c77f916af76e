' Describes the Bode preset, which plots the real part and the negative imaginary part against
' frequency. The host reads only these constant properties, including axis scaling, labels and an
' ordering value. Each Y label has a NonNegative variant, and only the Y2 variant differs here.
Namespace PremadePlugins.Plots
Public Class clsPlotBode
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_PlotPreset

    Public Const PluginName As String = "Bode"

	Public Overrides ReadOnly Property Description As String
		Get
			Return "The Bode plot with Real and Imaginary parts"
		End Get
	End Property

	''' <summary>
	''' All three axes are logarithmic, and a logarithmic axis can only show positive values.
	''' </summary>
	Public Overrides ReadOnly Property IsXAxisLogarithmic As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsY1AxisLogarithmic As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsY2AxisLogarithmic As Boolean
        Get
            Return True
        End Get
    End Property

	Public Overrides ReadOnly Property Name As String
		Get
            Return PluginName
        End Get
    End Property

	Public Overrides ReadOnly Property SortIndex As Integer
		Get
			' The other presets use 0 for Nyquist and 2 for Bode Phase Angle.
			Return 1
		End Get
	End Property

	Public Overrides ReadOnly Property XValueName As String
        Get
            Return "Frequency"
        End Get
    End Property

    Public Overrides ReadOnly Property Y1ValueName As String
        Get
            Return "Real part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y1ValueNameNonNegative As String
        Get
            ' Same as Y1ValueName, because the real part is plotted without a sign change.
            Return "Real part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y2ValueName As String
        Get
            Return "Negative imaginary part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y2ValueNameNonNegative As String
        Get
            ' Drops the word "Negative" from the Y2ValueName label.
            Return "Imaginary part"
        End Get
    End Property

	Public Overrides ReadOnly Property IsPlotScaledSymmetrical As Boolean
		Get
			' Only the Nyquist preset returns True here.
			Return False
		End Get
	End Property
End Class
End Namespace
