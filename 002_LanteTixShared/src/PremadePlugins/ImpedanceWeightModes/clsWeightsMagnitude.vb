' Weights each impedance point by the inverse of its modulus, so small impedances count more in a
' fit. The real and imaginary weights come from the same expression and are equal.
Namespace PremadePlugins.ImpedanceWeightModes
Public Class clsWeightsMagnitude
	Inherits LanteTix_SDK.Plugins.LanteTixPlugin_WeightMode

	Public Const PluginName As String = "Magnitude Weighting"

	Public Overrides ReadOnly Property Abbreviation As String
		Get
			Return "Magnitude"
		End Get
	End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Datapoints are weighted by the inverse of their magnitude, e.g. 1/Sqrt(Z'²+Z''²)"
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return PluginName
		End Get
	End Property

	Public Overrides Function CalculateWeights(data As IList(Of LanteTix_SDK.Common.EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
		Dim nWeights As New List(Of LanteTix_SDK.libMath.Complex)
		For i = 0 To data.Count - 1
			' For Z = 3 − 4i the modulus is Sqrt(9 + 16) = 5, so both weights are 0.2; a point
			' with zero impedance gives positive infinity in Double arithmetic rather than an
			' exception.
			Dim valRe As Double = 1 / Math.Sqrt(data(i).Real ^ 2 + data(i).Imaginary ^ 2)
			Dim valIm As Double = 1 / Math.Sqrt(data(i).Real ^ 2 + data(i).Imaginary ^ 2)
			nWeights.Add(New LanteTix_SDK.libMath.Complex(valRe, valIm))
		Next
		Return nWeights
	End Function
End Class
End Namespace
