' Five dash patterns; Solid is value 0 and so the default.
Namespace GraphStylesv2
Public Enum LineDashStyle
    Solid
    Dash
    Dot
    DashDot
    DashDotDot
End Enum
End Namespace
