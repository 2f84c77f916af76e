Imports System.Numerics
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceWeightModes
	''' <summary>
	''' Weight mode that returns one complex weight per EISValue, in input order. The real and
	''' imaginary components are computed separately, each from the matching impedance part and the
	''' point's frequency.
	''' </summary>
	Public Class clsWeightsFavorHighModulus
		Inherits LanteTixPlugin_WeightMode
		Public Const PluginName As String = "High Frequency Modulus Weighting"
		Public Overrides Function CalculateWeights(Data As IList(Of EISValue)) As IList(Of LanteTix_SDK.libMath.Complex)
			Dim _Ret As New List(Of LanteTix_SDK.libMath.Complex)
			' An empty Data list produces an empty result. X and x name the same variable, because
			' Visual Basic ignores case.
			For X As Integer = 0 To Data.Count - 1
				' Evaluated as sqrt(f)/Z'², since ^ binds before / and *. Z' = 10 at 100 Hz gives
				' 10/100 = 0.1. Each part is scaled by its own squared value.
				Dim rincr As Double = 1 / Data(x).Real ^ 2 * Math.Sqrt(Data(x).Frequency)
				' Same form as the real part, but using Z''. The sign of Z'' drops out in the
				' square. With Z'' = 0, Double division gives positive infinity rather than
				' throwing.
				Dim iincr As Double = 1 / Data(x).Imaginary ^ 2 * Math.Sqrt(Data(x).Frequency)
				_Ret.Add(New LanteTix_SDK.libMath.Complex(rincr, iincr))
			Next
			Return _Ret
		End Function
		Public Overrides ReadOnly Property Description As String
			Get
				Return "Datapoints are weighted according to their frequency and magnitude, with high frequencies being favored."
			End Get
		End Property
		Public Overrides ReadOnly Property Name As String
			Get
				Return PluginName
			End Get
		End Property
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "High freq. modulus"
			End Get
		End Property
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				' Ordering among the shown modes: Proportional 1, Log10² 2, this mode 5,
				' low-frequency modulus 6.
				Return 5
			End Get
		End Property
	End Class
End Namespace
