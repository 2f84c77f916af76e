Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	''' <summary>
	''' Weights each point by the inverse of its squared impedance magnitude. Both components
	''' receive the same value, so large-magnitude points pull less than small ones.
	''' </summary>
	Public Class clsWeightsProportional
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "Proportional Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			For X As Integer = 0 To Data.Count - 1
				' Both parts share 1/|Z|². Z = 3 - 4i gives 1/(9 + 16) = 0.04, so large-magnitude
				' points count less than small ones.
				Dim rincr As Double = 1 / (Data(x).Real ^ 2 + Data(x).Imaginary ^ 2)
				' Recomputes the same expression as rincr, so the two components are always equal.
				' Z = 0 gives infinity in both.
				Dim iincr As Double = 1 / (Data(x).Real ^ 2 + Data(x).Imaginary ^ 2)
				_Ret.Add(New LanteTix_SDK.libMath.Complex(rincr, iincr))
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
				' Here "e.g." introduces the exact formula that CalculateWeights uses.
				Return "Datapoints are weighted by the inverse of their squared magnitude, e.g. 1/(Z'²+Z''²)."
			End Get
		End Property

		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "Proportional"
			End Get
		End Property

		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				' Lowest SortIndex of the shown modes, so it orders first among them.
				Return 1
			End Get
		End Property
	End Class
End Namespace
