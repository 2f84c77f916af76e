' Describes the Bode preset that plots magnitude and phase angle against frequency. Frequency and
' magnitude use logarithmic axes and phase uses a linear one. The host reads only these constant
' properties.
Namespace PremadePlugins.Plots
Public Class clsPlotBodePhaseAngle
	Inherits LanteTix_SDK.Plugins.LanteTixPlugin_PlotPreset

	Public Const PluginName As String = "Bode Phase Angle"

	Public Overrides ReadOnly Property Description As String
		Get
			Return "The Bode plot with magnitude and phase angle"
		End Get
	End Property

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
			' Linear because a phase angle can be zero or negative, which a logarithmic axis
			' cannot show.
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return PluginName
		End Get
	End Property

	Public Overrides ReadOnly Property XValueName As String
		Get
			Return "Frequency"
		End Get
	End Property

	Public Overrides ReadOnly Property Y1ValueName As String
		Get
			Return "Magnitude"
		End Get
	End Property

	Public Overrides ReadOnly Property Y1ValueNameNonNegative As String
		Get
			' Magnitude is never negative, so the NonNegative label matches Y1ValueName.
			Return "Magnitude"
		End Get
	End Property

	Public Overrides ReadOnly Property Y2ValueName As String
		Get
			Return "Phase angle"
		End Get
	End Property

	Public Overrides ReadOnly Property Y2ValueNameNonNegative As String
		Get
			' Both phase labels are the same, unlike the imaginary-part labels in the Bode and
			' Nyquist presets.
			Return "Phase angle"
		End Get
	End Property

	Public Overrides ReadOnly Property SortIndex As Integer
		Get
			' Comes after Nyquist (0) and Bode (1).
			Return 2
		End Get
	End Property

	Public Overrides ReadOnly Property IsPlotScaledSymmetrical As Boolean
		Get
			Return False
		End Get
	End Property
End Class
End Namespace
