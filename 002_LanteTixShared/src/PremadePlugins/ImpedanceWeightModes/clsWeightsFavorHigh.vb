' Computes one weight per data point from the base-10 logarithm of its frequency, so that weights
' grow with frequency. The lowest frequency gets weight 1, and each decade above it raises the
' weight quadratically. The real and imaginary parts of each weight are set to the same value, and
' the result keeps the input order.
Namespace PremadePlugins.ImpedanceWeightModes
Public Class clsWeightsFavorHigh
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_WeightMode

    Public Const PluginName As String = "High Frequency Weighting"

    Public Overrides ReadOnly Property Abbreviation As String
        Get
            Return "Favor high freq."
        End Get
    End Property

	Public Overrides Function CalculateWeights(data As IList(Of LanteTix_SDK.Common.EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
		Dim nWeights As New List(Of LanteTix_SDK.libMath.Complex)
		Dim minFreq As Double = Double.PositiveInfinity
		For i = 0 To data.Count - 1
			' Finds the smallest log10 frequency; with empty data it stays +Infinity, but the
			' second loop then does not run, so an empty list is returned.
			If Math.Log10(data(i).Frequency) < minFreq Then minFreq = Math.Log10(data(i).Frequency)
		Next
		' minFreq is reused as the offset 1 − min(log10 f), which maps the lowest frequency to 1
		' before squaring.
		minFreq = 1 - minFreq
		For i = 0 To data.Count - 1
			' For 0.1, 10 and 1000 Hz the logs are −1, 1 and 3, the offset is 2, and the weights
			' are 1, 9 and 25.
			Dim val = Math.Pow(Math.Log10(data(i).Frequency) + minFreq, 2)
			nWeights.Add(New LanteTix_SDK.libMath.Complex(val, val))
		Next
		Return nWeights
	End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Datapoints are weighted according to their frequency, with high frequencies being favored."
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
End Class
End Namespace
