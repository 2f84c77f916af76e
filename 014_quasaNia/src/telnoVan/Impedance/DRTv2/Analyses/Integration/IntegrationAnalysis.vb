Imports System.Threading

Namespace telnoVan.Impedance.DRTv2.Analyses.Integration
	Public Class IntegrationAnalysis
		Inherits DRTAnalysisMethodBase(Of IntegrationSettings, IntegrationResult)

		Public Overrides Function Calculate(data As DRTInputData, result As DRTResult, settings As IntegrationSettings, cancellationToken As CancellationToken) As IntegrationResult
			' Data must be sorted by descending tau and hold at least two points; the range scan
			' below relies on that order to stop early.
			If result.Data(0).Tau < result.Data(1).Tau Then Throw New DRTCalculationException("Unexpected data sorting.")

			Dim areas As New List(Of IntegrationArea)
			For Each area In settings.Areas
				Dim lnTaus As New List(Of Double)
				Dim gammas As New List(Of Double)
				' This assumes both values of area are in the range of log(tau) of the DRT data.
				Dim lnTauMin As Double = Math.Min(area.LnTau1, area.LnTau2)
				Dim lnTauMax As Double = Math.Max(area.LnTau1, area.LnTau2)
				' Data points are ordered by descending tau.
				For i As Integer = 0 To result.Data.Count - 1
					If result.Data(i).LnTau > lnTauMax Then Continue For
					If result.Data(i).LnTau < lnTauMin Then Exit For
					lnTaus.Add(result.Data(i).LnTau)
					gammas.Add(result.Data(i).Gamma)
				Next
				' Areas with three or fewer points are dropped, so the result can hold fewer areas
				' than the settings.
				If lnTaus.Count > 3 Then
					Dim integrationFit As alglib.spline1dinterpolant = Nothing
					Dim taumax As Double = lnTaus.Max()
					alglib.spline1dbuildakima(lnTaus.ToArray(), gammas.ToArray(), integrationFit)
					' Integrates from the smallest node up to the largest, so it covers the whole
					' selected range.
					Dim integral As Double = alglib.spline1dintegrate(integrationFit, taumax)
					Dim integral2 As Double = 0R
					If settings.SubtractBaseline Then
						' Subtract a linear baseline from the gamma values before integration to calculate the baseline area.
						' Use the continuum and discontinuum approximations from Ivers-Tiffée and Weißbach, Fundamentals of Impedance
						' Spectroscopy.
						Dim x1 As Double = lnTaus(lnTaus.Count - 1)
						Dim y1 As Double = gammas(gammas.Count - 1)
						Dim x0 As Double = lnTaus(0)
						' Chord through the outermost points; e.g. (0, 1) and (2, 3) give m = 1
						' and b = 1.
						Dim m As Double = (gammas(0) - y1) / (x0 - x1)
						Dim b As Double = y1 - m * x1
						Dim gammasLin As New List(Of Double)
						For i As Integer = 0 To lnTaus.Count - 1
							' Clipping to the lower of data and chord gives the area under both,
							' which Area later subtracts from the raw area.
							gammasLin.Add(Math.Min(gammas(i), m * lnTaus(i) + b))
						Next
						alglib.spline1dbuildlinear(lnTaus.ToArray(), gammasLin.ToArray(), integrationFit)
						integral2 = alglib.spline1dintegrate(integrationFit, taumax)
					End If
					areas.Add(New IntegrationArea(area, integral, integral2))
				End If
			Next
			Return New IntegrationResult(areas)
		End Function

	End Class
End Namespace
