' Weight mode that gives each data point 1 over the square of its shifted log10 frequency, so
' weights fall as frequency rises; each weight is stored in both the real and imaginary parts.
Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	Public Class clsWeightsFavorLow
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "Low Frequency Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)

			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			Dim G As Double = Double.PositiveInfinity
			For x As Integer = 0 To Data.Count - 1
				Dim A As Double = Math.Log10(Data(x).Frequency)
				If A < G Then G = A
			Next
			' The shift puts the lowest frequency at 1, so it gets weight 1: frequencies 0.1 and
			' 100 give G = 1 - (-1) = 2, then weights 1/1^2 = 1 and 1/4^2 = 0.0625.
			G = 1 - G
			For x As Integer = 0 To Data.Count - 1
				Dim p As Double = 1 / (Math.Log10(Data(x).Frequency) + G) ^ 2
				_Ret.Add(New LanteTix_SDK.libMath.Complex(p, p))
			Next
			Return _Ret
		End Function
		Public Overrides ReadOnly Property Description As String
			Get
				Return "Datapoints are weighted according to their frequency, with low frequencies being favored."
			End Get
		End Property
		Public Overrides ReadOnly Property Name As String
			Get
				Return PluginName
			End Get
		End Property
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "Favor low freq."
			End Get
		End Property

		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 4
			End Get
		End Property

	End Class
End Namespace
