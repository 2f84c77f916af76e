' Describes the Nyquist preset, which plots the negative imaginary part against the real part on
' linear axes. The second Y axis is unused and carries the label "Empty". It is the only preset
' here whose IsPlotScaledSymmetrical returns True. The host reads only these constant properties.
Namespace PremadePlugins.Plots
Public Class clsPlotNyquist
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_PlotPreset

    Public Const PluginName As String = "Nyquist"

	Public Overrides ReadOnly Property Description As String
		Get
			Return "The standard Nyquist plot"
		End Get
	End Property

	Public Overrides ReadOnly Property IsXAxisLogarithmic As Boolean
        Get
            ' Linear axes let the real and imaginary parts take zero or negative values.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsY1AxisLogarithmic As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsY2AxisLogarithmic As Boolean
        Get
            Return False
        End Get
    End Property

	Public Overrides ReadOnly Property Name As String
		Get
            Return PluginName
        End Get
    End Property

	Public Overrides ReadOnly Property SortIndex As Integer
		Get
			' The lowest SortIndex of the three plot presets; Bode uses 1 and Bode Phase Angle
			' uses 2.
			Return 0
		End Get
	End Property

	Public Overrides ReadOnly Property XValueName As String
        Get
            Return "Real part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y1ValueName As String
        Get
            Return "Negative imaginary part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y1ValueNameNonNegative As String
        Get
            ' The NonNegative variant drops "Negative" from the Y1ValueName label, as the Bode
            ' preset does for Y2.
            Return "Imaginary part"
        End Get
    End Property

    Public Overrides ReadOnly Property Y2ValueName As String
        Get
            ' "Empty" is the label for the unused second axis, and its NonNegative variant uses
            ' the same text.
            Return "Empty"
        End Get
    End Property

    Public Overrides ReadOnly Property Y2ValueNameNonNegative As String
        Get
            Return "Empty"
        End Get
    End Property

	Public Overrides ReadOnly Property IsPlotScaledSymmetrical As Boolean
		Get
			' The Bode and Bode Phase Angle presets both return False.
			Return True
		End Get
	End Property
End Class
End Namespace
