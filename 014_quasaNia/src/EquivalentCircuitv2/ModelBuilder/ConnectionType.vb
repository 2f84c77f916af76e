' Names the two ways of connecting elements: series or parallel.
Namespace EquivalentCircuitv2.ModelBuilder
Public Enum ConnectionType
    Series
    Parallel
End Enum

End Namespace
