' Two text render modes; AntiAlias is value 0 and so the default.
Namespace GraphStylesv2
Public Enum TextRenderStyle
    AntiAlias
    Crisp
End Enum
End Namespace
