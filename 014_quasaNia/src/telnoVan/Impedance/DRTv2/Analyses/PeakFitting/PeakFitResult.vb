' Holds the fitted peaks, the peak shape used and the fit's error sum, and turns them back into
' numbers by asking PeakFitAnalysis.GetPeakFunction for that same shape. Areas come from the
' shape's closed-form integral. Curve data evaluates the peaks at every tau of a given DRT result
' and keeps that tau, so the output has one point per input point in the same order.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
	Public Class PeakFitResult
		Inherits DRTAnalysisResultBase

		Public Sub New(peaks As PeakPositionCollection, usedFunction As PeakFitFunctionType, ssr As Double)
			MyBase.New()
			If (peaks Is Nothing) Then Throw New ArgumentNullException("peaks")
			Me._FittedPeaks = peaks
			Me._UsedFunction = usedFunction
			Me._SSR = ssr
		End Sub

		Private _FittedPeaks As PeakPositionCollection
		Private _UsedFunction As PeakFitFunctionType
		Private _SSR As Double

		Public ReadOnly Property FittedPeaks As PeakPositionCollection
			Get
				Return Me._FittedPeaks
			End Get
		End Property
		Public ReadOnly Property UsedFunction As PeakFitFunctionType
			Get
				Return Me._UsedFunction
			End Get
		End Property

		Public ReadOnly Property SSR As Double
			Get
				Return Me._SSR
			End Get
		End Property

		Public Function CalculateArea(ByVal peak As PeakPosition) As Double
			Return PeakFitAnalysis.GetPeakFunction(Me.UsedFunction).Integral(peak)
		End Function
		''' <summary>
		''' Gamma at each point is the sum over all fitted peaks, giving the fitted model curve.
		''' </summary>
		Public Function CalculateCurveData(ByVal result As DRTResult) As DRTPointCollection
			Dim peakFunction As IPeakFunction = PeakFitAnalysis.GetPeakFunction(Me.UsedFunction)
			Dim peakData As New List(Of DRTPoint)
			For Each point As DRTPoint In result.Data
				Dim gamma As Double = 0
				For Each fittedPeak As PeakPosition In Me.FittedPeaks
					gamma += peakFunction.PeakFunction(point.LnTau, fittedPeak)
				Next
				peakData.Add(New DRTPoint(point.Tau, gamma))
			Next
			Return New DRTPointCollection(peakData)
		End Function
		''' <summary>
		''' Evaluates only the given peak, which need not be one of FittedPeaks.
		''' </summary>
		Public Function CalculateCurveData(ByVal result As DRTResult, ByVal fittedPeak As PeakPosition) As DRTPointCollection
			Dim peakFunction As IPeakFunction = PeakFitAnalysis.GetPeakFunction(Me.UsedFunction)
			Dim peakData As New List(Of DRTPoint)
			For Each point As DRTPoint In result.Data
				Dim gamma As Double = peakFunction.PeakFunction(point.LnTau, fittedPeak)
				peakData.Add(New DRTPoint(point.Tau, gamma))
			Next
			Return New DRTPointCollection(peakData)
		End Function
	End Class
End Namespace
