Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgGdi

''' <summary>
''' Draws a series as individual point markers in pixel space, and a single marker for its legend
''' entry. Paint maps each data value through the axes and skips points for speed-mode thinning,
''' invalid values, secondary-style filtering and the distance limit. It then draws each kept
''' marker, plus a green star on marked points. Smoothing is changed only inside a graphics
''' container that is closed after the loop.
''' </summary>
Public Class PointSeriesDesigner
    Shared Sub Paint(ByRef g As IGraphics, graph As jwGraphControl, Series As Series, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle, ScalingFactor As Single)
        If Series.DataCount = 0 Then Return

        ' The container restores the caller's smoothing mode at EndContainer.
        Dim state = g.BeginContainer

        If graph.HighQuality Then g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality Else g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed

        Dim speedfactor As Integer = 1
        If graph.Speedmode AndAlso graph.MaxpointsPerSeries > 0 Then
            ' With 2500 points and MaxpointsPerSeries 1000, speedfactor is Ceiling(2.5) = 3, so
            ' every third point (833 in all) is drawn; with speed mode off or MaxpointsPerSeries
            ' zero it stays 1.
            speedfactor = CInt(Math.Ceiling((CDbl(Series.Data.Count) / CDbl(graph.MaxpointsPerSeries))))
        End If

        Dim pointCounter As Integer = 0
        Dim prevX As Double? = Nothing
        Dim prevY As Double? = Nothing

        For Each datapoint In Series.Data
            pointCounter += 1

            ' Draws only points whose counter is a multiple of speedfactor.
            If graph.Speedmode AndAlso pointCounter Mod speedfactor <> 0 Then Continue For
            If Not datapoint.IsOKVal OrElse Not datapoint.IsOKVal Then Continue For
            If Series.PaintWithSecondaryStyles AndAlso datapoint.UseSecondaryStyle = False Then Continue For

            Dim X = XAxis.ValueToPixelPosition(datapoint.X)
            Dim Y = YAxis.ValueToPixelPosition(datapoint.Y)
            If Not jwGraphControl.IsOK(X) OrElse Not jwGraphControl.IsOK(Y) Then Continue For

            ' Clamps positions to ±1e9 pixels so values far outside the plot reach the distance
            ' check and drawing as bounded coordinates.
            X = Math.Min(Math.Max(X, -1.0E+9F), 1.0E+9F)
            Y = Math.Min(Math.Max(Y, -1.0E+9F), 1.0E+9F)

            ' prevX/prevY are updated only after a point is drawn, so the limit is measured from
            ' the last drawn marker.
            If Not DistanceLimitHelper.IncludePoint(graph.DistanceLimitMode, graph.DistanceLimit, prevX, prevY, X, Y) Then Continue For

            PointStyles.DrawPoint(g, Series, X, Y, ScalingFactor)
            If datapoint.IsMarked Then
                Using p As New Pen(Color.Green, ScalingFactor)
                    ' Marked points get a star of four lines. ScalingFactor 1 and MarkerSize 6
                    ' give r = 5.
                    Dim r As Single = CSng(ScalingFactor * Series.MarkerSize / 1.2)
                    g.DrawLine(p, X - r, Y - r, X + r, Y + r)
                    g.DrawLine(p, X - r, Y + r, X + r, Y - r)

                    g.DrawLine(p, X - r, Y, X + r, Y)
                    g.DrawLine(p, X, Y + r, X, Y - r)

                End Using
            End If
            prevX = CDbl(X)
            prevY = CDbl(Y)

        Next
        g.EndContainer(state)
    End Sub

    Shared Sub PaintLegend(ByRef g As IGraphics, Series As Series, Bounds As RectangleF, ScalingFactor As Single)
        ' The legend shows one marker at the centre of Bounds; for example, (10,20)-(30,40) gives
        ' (20,30).
        PointStyles.DrawPoint(g, Series, (Bounds.Left + Bounds.Right) / 2.0F, (Bounds.Top + Bounds.Bottom) / 2.0F, ScalingFactor)
    End Sub
End Class
