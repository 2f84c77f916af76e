' Peak-fitting choices: Gaussian or Lorentzian shape, and unity or proportional weighting.
Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
Public Enum PeakFitFunctionType
    Gaussian
    Lorentzian
End Enum

Public Enum WeightMode
    Unity
    Proportional
End Enum
End Namespace
