' Two peak shapes for the fitter: a single Gaussian, and a central Gaussian flanked by two
' half-height Gaussians offset by sqrt(Width·ln 2) to either side, all three sharing the same
' Width divisor.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting.PeakFunctions
	''' <summary>
	''' An implementation of a three-Gaussian peak.
	''' </summary>
	Friend Class GaussianPeakTriplet
		Implements IPeakFunction

		Public Function PeakFunction(ByVal x As Double, ByVal peak As PeakPosition) As Double Implements IPeakFunction.PeakFunction
			Dim w As Double = peak.Width
			Dim h As Double = peak.Height
			Dim cf As Double = Math.Sqrt(peak.Width) * Math.Sqrt(Math.Log(2))
			Dim xn As Double = (x - peak.CenterLnTau)
			Dim wc As Double = xn + cf
			Dim wn As Double = xn - cf

			Return h * Math.Exp(-1 * (xn * xn / w)) + h * 0.5 * Math.Exp(-1 * (wc * wc / w)) + h * 0.5 * Math.Exp(-1 * (wn * wn / w))
		End Function
		Public Function Integral(ByVal peak As PeakPosition) As Double Implements IPeakFunction.Integral
			Return 78
		End Function

	End Class
	Friend Class GaussianPeak
		Implements IPeakFunction

		Public Function PeakFunction(ByVal x As Double, ByVal peak As PeakPosition) As Double Implements IPeakFunction.PeakFunction
			Dim xn As Double = (x - peak.CenterLnTau)
			Dim w As Double = peak.Width

			' Width acts as a scale: at xn = Width the value is Height/e.
			Return peak.Height * Math.Exp(-1 * (xn * xn / (w * w)))
		End Function
		Public Function Integral(ByVal peak As PeakPosition) As Double Implements IPeakFunction.Integral
			' Equals Height·sqrt(pi)·|Width|, e.g. Height 2 and Width 0.5 give about 1.77.
			Return (peak.Height * (Math.Sqrt(Math.PI))) / Math.Sqrt(1 / (peak.Width * peak.Width))
		End Function

	End Class
End Namespace
