Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	''' <summary>
	''' Mirror of the high-frequency modulus mode. It divides by sqrt(f) instead of multiplying, so
	''' each component's weight falls as frequency rises.
	''' </summary>
	Public Class clsWeightsFavorLowModulus
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "Low Frequency Modulus Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			' Produces exactly one weight per input point. Index positions match Data.
			For X As Integer = 0 To Data.Count - 1
				' Evaluated as 1/(Z'²·sqrt(f)), since ^ binds first and the divisions run left to
				' right. Z' = 10 at 100 Hz gives 1/100/10 = 0.001, so higher frequencies count
				' less.
				Dim rincr As Double = 1 / Data(x).Real ^ 2 / Math.Sqrt(Data(x).Frequency)
				' Z'' = -5 at 4 Hz gives 1/25/2 = 0.02. A zero Z'' or a zero frequency makes the
				' Double division give infinity instead of an error.
				Dim iincr As Double = 1 / Data(x).Imaginary ^ 2 / Math.Sqrt(Data(x).Frequency)
				_Ret.Add(New LanteTix_SDK.libMath.Complex(rincr, iincr))
			Next
			Return _Ret
		End Function
		Public Overrides ReadOnly Property Description As String
			Get
				Return "Datapoints are weighted according to their frequency and magnitude, with low frequencies being favored."
			End Get
		End Property
		Public Overrides ReadOnly Property Name As String
			Get
				Return PluginName
			End Get
		End Property
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "Low freq. modulus"
			End Get
		End Property

		''' <summary>
		''' Sorts directly after the high-frequency modulus mode, which returns 5.
		''' </summary>
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 6
			End Get
		End Property
	End Class
End Namespace
