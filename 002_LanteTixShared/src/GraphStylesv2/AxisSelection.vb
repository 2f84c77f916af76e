' Three axis choices; XAxis is value 0 and so the default.
Namespace GraphStylesv2
Public Enum AxisSelection
    XAxis
    Y1Axis
    Y2Axis
End Enum
End Namespace
