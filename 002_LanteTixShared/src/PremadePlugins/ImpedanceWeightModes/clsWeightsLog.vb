Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	''' <summary>
	''' Weights every point by the square of its base-10 log frequency. The weight ignores the
	''' impedance values, so points far from 1 Hz in either direction count more.
	''' </summary>
	Public Class clsWeightsLog
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "Logarithmic Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			' A frequency of 0 gives Log10 = -infinity, so the weight is +infinity. A negative
			' frequency gives NaN.
			For X As Integer = 0 To Data.Count - 1
				' Weight is (log10 f)², so 100 Hz and 0.01 Hz both get 4 while 1 Hz gets 0. The
				' real and imaginary parts get the same value.
				Dim pincr As Double = Math.Pow(Math.Log10(Data(x).Frequency), 2)
				' The same scalar fills both components, so real and imaginary parts are weighted
				' equally.
				_Ret.Add(New LanteTix_SDK.libMath.Complex(pincr, pincr))
			Next
			Return _Ret
		End Function

		Public Overrides ReadOnly Property Name As String
			Get
				Return PluginName
			End Get
		End Property

		Public Overrides ReadOnly Property Description As String
			Get
				Return "Datapoints are weighted according to the square of their base10 logarithm."
			End Get
		End Property

		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "Log10²"
			End Get
		End Property

		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 2
			End Get
		End Property
	End Class
End Namespace
