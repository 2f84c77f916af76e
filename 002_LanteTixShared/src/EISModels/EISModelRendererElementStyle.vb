' Holds one element's drawing tint, which defaults to black.
Namespace EISModels
    Public Class EISModelRendererElementStyle
        Public Property Tint As Drawing.Color = Drawing.Color.Black

    End Class
End Namespace
