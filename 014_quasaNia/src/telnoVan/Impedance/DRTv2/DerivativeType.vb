' Selects the derivative order: first order or second order.
Namespace telnoVan.Impedance.DRTv2
Public Enum DerivativeType
    FirstOrder
    SecondOrder
End Enum
End Namespace
