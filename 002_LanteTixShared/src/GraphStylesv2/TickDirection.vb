' Two tick directions; Outward is value 0 and so the default.
Namespace GraphStylesv2
Public Enum TickDirection
    Outward
    Inward
End Enum
End Namespace
