' Evaluates a peak shape at x, and its integral, for a PeakPosition.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
Friend Interface IPeakFunction
    Function PeakFunction(x As Double, peak As PeakPosition) As Double
    Function Integral(peak As PeakPosition) As Double
End Interface
End Namespace
