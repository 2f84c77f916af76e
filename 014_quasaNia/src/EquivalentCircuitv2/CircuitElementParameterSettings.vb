' Serializable record of an ID with arrays of parameter values, lower and upper limits, and fixed
' flags.
Namespace EquivalentCircuitv2
<Serializable()>
Public Class CircuitElementParameterSettings
    Public Property UniqueID As Long
    Public Property Values As Double()
    Public Property LowerLimits As Double()
    Public Property UpperLimits As Double()
    Public Property FixedStates As Boolean()
End Class
End Namespace
