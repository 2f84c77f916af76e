' Holds text drawing settings: anti-aliased rendering and black text unless a caller changes them.
Imports prilarix.jwGraph
Imports System.Drawing.Text

Namespace Global.prilarix.Tools.StyledTextRendererV2

    Public Class TextRenderOptions
        Public Property TextRenderingHint As TextRenderingHint = TextRenderingHint.AntiAlias
        Public Property TextColor As Color = Color.Black
    End Class
End Namespace
