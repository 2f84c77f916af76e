' Selects which impedance data part is used: complex, real or imaginary.
Namespace telnoVan.Impedance.DRTv2
Public Enum DataType
    Complex
    Real
    Imaginary
End Enum
End Namespace
