' Paints a combined point-and-line series by running the line painter first and the point painter
' second, so markers sit on top of the line. Its legend sample is a horizontal line across the
' middle of the box with one marker at the centre.
Imports System.Drawing
Imports SvgNet.SvgGdi

Public Class PointLineSeriesDesigner
    Shared Sub Paint(ByRef g As IGraphics, graph As jwGraphControl, Series As Series, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle, ScalingFactor As Single)
        If Series.Data Is Nothing OrElse Series.DataCount = 0 Then Return

        LineSeriesDesigner.Paint(g, graph, Series, XAxis, YAxis, Bounds, ScalingFactor)
        PointSeriesDesigner.Paint(g, graph, Series, XAxis, YAxis, Bounds, ScalingFactor)
    End Sub

    Shared Sub PaintLegend(ByRef g As IGraphics, Series As Series, Bounds As RectangleF, ScalingFactor As Single)
        Dim mw As Double = (Bounds.Left + Bounds.Right) / 2.0F
        Dim mh As Double = (Bounds.Top + Bounds.Bottom) / 2.0F

        Using pen = Series.GetLinePen(ScalingFactor)
            g.DrawLine(pen, Bounds.Left, CSng(mh), Bounds.Right, CSng(mh))
        End Using
        PointStyles.DrawPoint(g, Series, mw, mh, ScalingFactor)
    End Sub
End Class
