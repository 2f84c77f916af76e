' Three number formats; Exponential is value 0 and so the default.
Namespace GraphStylesv2
Public Enum NumberFormat
    Exponential
    Scientific
    Engineering
End Enum
End Namespace
