' States a parameter value can take: normal, zero or infinite.
Namespace EquivalentCircuitv2
Public Enum ParamStatus
    Normal
    Zero
    Infinite
End Enum
End Namespace
