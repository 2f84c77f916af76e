' Draws the collection's combined text as a padded, bordered box near the top-left corner of the
' inner chart area, with an optional shadow. The box size comes from the measured text plus
' padding and is then clamped to the inner area. Padding, offsets and margins all scale with
' scalingFactor. Nothing is drawn when the combined text is blank.
Imports prilarix.Tools.StyledTextRenderer
Imports SvgNet.SvgGdi
Imports prilarix.Tools

Namespace Classes.GraphMessages
Public Class GraphMessageRenderer

    Public Overridable Sub Render(g As IGraphics,
                                  messages As GraphMessageCollection,
                                  style As GraphMessageStyle,
                                  font As Font,
                                  bounds As Rectangle,
                                  innerChartArea As Rectangle,
                                  scalingFactor As Double)
        Dim msg = messages.FullText

        If Not String.IsNullOrWhiteSpace(msg) Then

            Using sf As New StringFormat(StringFormat.GenericTypographic)

                Dim textRenderer As New TextStyledRenderer()

                Dim actualSize As RectangleF = textRenderer.MeasureStringBounds(g, msg, font)
                Dim logicalTextWidth As Single = actualSize.Width
                Dim logicalTextHeight As Single = actualSize.Height

                ' The margin used below is offset times scalingFactor, so it grows with the square
                ' of the factor: at factor 2, offset is 10 and the box starts 20 units right of
                ' and below the area's corner.
                Dim offset As Double = scalingFactor * 5
                Dim cx As Integer = Ceil(innerChartArea.Left + offset * scalingFactor)
                Dim cy As Integer = Ceil(innerChartArea.Top + offset * scalingFactor)
                Dim cw As Integer = Ceil(logicalTextWidth + scalingFactor * (style.Padding.Left + style.Padding.Right))
                Dim ch As Integer = Ceil(logicalTextHeight + scalingFactor * (style.Padding.Top + style.Padding.Bottom))

                ' This keeps the same margin before the inner area's right and bottom edges. For
                ' example, Left 0, Width 100, cx 20 and margin 20 limit cw to 60.
                cw = Ceil(Math.Min(cw, innerChartArea.Width + innerChartArea.Left - cx - offset * scalingFactor))
                ch = Ceil(Math.Min(ch, innerChartArea.Height + innerChartArea.Top - cy - offset * scalingFactor))
                Dim rcBorder As New Rectangle(cx, cy, cw, ch)
                ' Only this rectangle's location is used, inside the left and top padding; text
                ' overflow is cut by the clip to rcBorder.
                Dim rcText As New Rectangle(Ceil(cx + scalingFactor * style.Padding.Left), Ceil(cy + scalingFactor * style.Padding.Top), Ceil(cw), Ceil(ch))

                ' The shadow is filled first so that the background drawn next covers the overlap.
                If style.ShadowOffset.X <> 0 OrElse style.ShadowOffset.Y <> 0 Then
                    Dim rcShadow As New Rectangle(rcBorder.Location, rcBorder.Size)
                    rcShadow.Offset(Ceil(scalingFactor * style.ShadowOffset.X), Ceil(scalingFactor * style.ShadowOffset.Y))
                    Using buffer = New SolidBrush(style.ShadowColor)
                        g.FillRectangle(buffer, rcShadow)
                    End Using
                End If

                Using buffer = New SolidBrush(style.BackgroundColor)
                    g.FillRectangle(buffer, rcBorder)
                End Using

                Using pen As New Pen(style.BorderColor, style.BorderThickness)
                    g.DrawRectangle(pen, rcBorder)
                End Using

                textRenderer.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                textRenderer.TextColor = style.TextColor

                g.SetClip(rcBorder)

                Using brush As New SolidBrush(style.TextColor)
                    textRenderer.DrawString(g, msg, font, rcText.Location)
                End Using

                g.ResetClip()

            End Using

        End If

    End Sub

    ''' <summary>
    ''' Rounds toward positive infinity, so 20.1 becomes 21 and -2.5 becomes -2.
    ''' </summary>
    Private Shared Function Ceil(f As Double) As Integer
        Return CInt(Math.Ceiling(f))
    End Function

End Class
End Namespace
