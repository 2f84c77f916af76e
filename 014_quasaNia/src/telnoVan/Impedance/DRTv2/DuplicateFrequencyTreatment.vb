' Options for repeated frequencies: ignore, keep first, keep last, or average.
Namespace telnoVan.Impedance.DRTv2
Public Enum DuplicateFrequencyTreatment
    Ignore
    RemoveKeepFirst
    RemoveKeepLast
    Average
End Enum
End Namespace
