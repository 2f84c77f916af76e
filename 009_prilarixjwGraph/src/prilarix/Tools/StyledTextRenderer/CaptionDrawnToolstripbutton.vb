' Paints a caption string centred over the whole button face, using the button's own font and fore
' colour.
Imports prilarix.jwGraph
Imports System.Drawing.Text

Namespace Global.prilarix.Tools.StyledTextRenderer


Public Class CaptionDrawnToolstripbutton
    Inherits ToolStripButton

    Public Property Caption As String = "X"

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The base button paints first, so the caption is drawn on top of its background and
        ' highlight.
        MyBase.OnPaint(e)
        e.Graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
        Using SF As New StringFormat
            SF.LineAlignment = StringAlignment.Center
            SF.Alignment = StringAlignment.Center
            Using sb As New SolidBrush(ForeColor)
                e.Graphics.DrawString(Caption, Font, sb,
                              New Rectangle(0, 0, Width, Height), SF)
            End Using

        End Using

    End Sub

End Class

End Namespace
