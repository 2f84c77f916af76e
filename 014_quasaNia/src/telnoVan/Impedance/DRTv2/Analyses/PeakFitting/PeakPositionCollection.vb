' Describes peaks by center, width, height and two center limits, and wraps lists of them
' read-only. Generate spreads starting guesses evenly over the lnTau range where gamma exceeds
' 1e-18.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
	''' <summary>
	''' Helps to create initial conditions for a peak fit
	''' </summary>
	Public Structure PeakPosition
		Public ReadOnly CenterLnTau As Double
		Public ReadOnly Height As Double
		Public ReadOnly Width As Double
		' This two markers are used as limits for peak centers when the peaks are fitted.
		Public ReadOnly Limit1LnTau As Double
		Public ReadOnly Limit2LnTau As Double
		Public Sub New(centerLnTau As Double, width As Double, height As Double, limit1LnTau As Double, limit2LnTau As Double)

			Me.CenterLnTau = centerLnTau
			Me.Width = width
			Me.Height = height

			Me.Limit1LnTau = limit1LnTau
			Me.Limit2LnTau = limit2LnTau
		End Sub

	End Structure
	Public Class PeakPositionCollection
		Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of PeakPosition)

		Public Sub New(list As IList(Of PeakPosition))
			MyBase.New(list)
		End Sub

		Public Shared Function Generate(nPeaks As Integer, data As DRTResult) As PeakPositionCollection
			Dim dataInRange As IEnumerable(Of DRTPoint) = data.Data.Where(Function(d) d.Gamma > 1.0E-18)
			' If no point passes the gamma filter, this Min throws on the empty sequence.
			Dim lnTauMin As Double = dataInRange.Min(Function(d) d.LnTau)
			Dim lnTauMax As Double = dataInRange.Max(Function(d) d.LnTau)
			Dim gammaMax As Double = dataInRange.Max(Function(d) d.Gamma)
			Dim peaks As List(Of PeakPosition) = New List(Of PeakPosition)
			' Splitting the range into nPeaks+1 parts keeps every center inside it, e.g. a range
			' of -10 to 10 with three peaks gives spacing 5 and centers -5, 0 and 5.
			Dim spacing As Double = (lnTauMax - lnTauMin) / (nPeaks + 1)
			Dim peakLnTau As Double = lnTauMin + spacing
			For i = 0 To nPeaks - 1
				' Heights fall off away from the middle, e.g. three peaks get gammaMax/2.5,
				' gammaMax/1.5 and gammaMax/1.5.
				Dim peakHeight As Double = gammaMax / (1 + Math.Abs(nPeaks / 2 - i))
				peaks.Add(New PeakPosition(peakLnTau, 0.5, peakHeight, peakLnTau - 1, peakLnTau + 1))
				peakLnTau += spacing
			Next
			Return New PeakPositionCollection(peaks)
		End Function
	End Class
End Namespace
