' Weight mode that gives every data point the same weight, one output per input, so no point is
' favoured.
Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	Public Class clsWeightsNone
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "No Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			For x As Integer = 0 To Data.Count - 1
				' Real and imaginary parts are both 1, the same equal-part pattern the
				' low-frequency mode uses.
				_Ret.Add(New LanteTix_SDK.libMath.Complex(1, 1))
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
				Return "Every datapoint is equally weighted."
			End Get
		End Property

		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "None"
			End Get
		End Property

		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				' 0 is the lowest sort index among these modes; the low-frequency mode uses 4.
				Return 0
			End Get
		End Property
	End Class
End Namespace
