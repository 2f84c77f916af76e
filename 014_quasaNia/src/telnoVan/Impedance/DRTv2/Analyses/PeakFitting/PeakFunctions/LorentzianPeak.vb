' Lorentz peak shape whose Width is the full width at half maximum.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting.PeakFunctions
	''' <summary>
	''' An implementation of a Lorentz peak.
	''' </summary>
	Friend Class LorentzianPeak
		Implements IPeakFunction

		Public Function PeakFunction(ByVal x As Double, ByVal peak As PeakPosition) As Double Implements IPeakFunction.PeakFunction
            Dim xn As Double = (x - peak.CenterLnTau)
            Dim w As Double = peak.Width
			Dim h As Double = peak.Height

            Dim xn1 As Double = xn / (w / 2)
            ' At xn = ±w/2 the denominator is 2, which gives half the height.
            Return h / (1 + xn1 * xn1)
		End Function
		Public Function Integral(ByVal peak As PeakPosition) As Double Implements IPeakFunction.Integral
            Dim w As Double = peak.Width
            ' Closed-form area, e.g. Height 1 and Width 2 give pi.
            Return peak.Height * Math.PI * w / 2
		End Function

	End Class
End Namespace
