Namespace Global.prilarix.Tools.StyledTextRenderer.StyledTextRenderer
''' <summary>
''' Editor for styled text with a live preview (quasaNia's StyledTextEditor): DefinedText and
''' PreviewFont.
''' </summary>
Public Class StyledTextEditor
    Inherits quasaNia.GeneralTools.StyledTextRenderer.StyledTextEditor
End Class
End Namespace
