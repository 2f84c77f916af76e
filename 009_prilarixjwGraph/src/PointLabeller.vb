''' <summary>
''' Draws text labels next to a series' data points, offsetting each label to one side of the curve
''' according to the local slope. DrawLabels walks the series once and filters points by speed-mode
''' thinning, secondary style, axis range, empty text, the graph's distance limit and a minimum
''' spacing between labels. It then converts each remaining point to pixels and draws its string,
''' optionally with a leader line. The font is fixed at construction and used for every call.
''' </summary>
Public Class PointLabeller
    Private ReadOnly labelFont As Font

    Public Sub New(font As Font)
        Me.labelFont = font
    End Sub

    Public Sub DrawLabels(ByRef g As SvgNet.SvgGdi.IGraphics, graph As jwGraphControl, series As Series, minDistance As Integer, offset As Integer, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle, funct As Func(Of Datapoint, String))
        If funct Is Nothing OrElse graph Is Nothing OrElse series Is Nothing Then Return

        ' In speed mode only every speedfactor-th point is considered: 5000 points with
        ' MaxpointsPerSeries 1000 give 5, so only counters 5, 10, 15 and so on pass the check
        ' below.
        Dim speedfactor As Integer = 1
        If graph.Speedmode AndAlso graph.MaxpointsPerSeries > 0 Then
            speedfactor = CInt(Math.Ceiling(series.Data.Count / graph.MaxpointsPerSeries))
        End If

        Dim pointCounter As Integer = 0
        ' prevX/prevY track the last point that received a label (for spacing), while
        ' prevXX/prevYY track the last point that got this far at all (for slope).
        Dim prevX As Double? = Nothing
        Dim prevY As Double? = Nothing
        Dim prevXX As Double? = Nothing
        Dim prevYY As Double? = Nothing

        Using p As New Pen(series.PointLabelColor)
            Using b As Brush = series.GetPointLabelBrush()
                Using sfmt As StringFormat = New StringFormat(StringFormat.GenericDefault)
                    For Each Datapoint In series.Data
                        pointCounter += 1

                        If graph.Speedmode AndAlso (pointCounter Mod speedfactor >= 1) Then Continue For
                        If Not Datapoint.IsOKVal OrElse Not Datapoint.IsOKVal Then Continue For
                        If series.PaintWithSecondaryStyles AndAlso Datapoint.UseSecondaryStyle = False Then Continue For

                        If Datapoint.X < XAxis.Minimum OrElse Datapoint.X > XAxis.Maximum Then Continue For
                        If Datapoint.Y < YAxis.Minimum OrElse Datapoint.Y > YAxis.Maximum Then Continue For

                        Dim s = funct.Invoke(Datapoint)
                        If String.IsNullOrEmpty(s) Then Continue For

                        Dim xt As Single = XAxis.ValueToPixelPosition(Datapoint.X)
                        Dim yt As Single = YAxis.ValueToPixelPosition(Datapoint.Y)
                        If Not jwGraphControl.IsOK(xt) OrElse Not jwGraphControl.IsOK(yt) Then
                            Continue For
                        End If

                        ' Clamping to ±1e9 keeps extreme pixel positions bounded before they reach
                        ' distance arithmetic and drawing calls.
                        xt = Math.Min(Math.Max(xt, -1.0E+9F), 1.0E+9F)
                        yt = Math.Min(Math.Max(yt, -1.0E+9F), 1.0E+9F)

                        If Not DistanceLimitHelper.IncludePoint(graph.DistanceLimitMode, graph.DistanceLimit, prevX, prevY, xt, yt) Then Continue For

                        ' Stays infinite for the first candidate, so that point always passes the
                        ' minDistance test.
                        Dim dist As Double = Double.PositiveInfinity
                        If prevX.HasValue AndAlso prevY.HasValue Then
                            Dim dx_ = (xt - prevX.Value)
                            Dim dy_ = (yt - prevY.Value)
                            dist = Math.Sqrt(dx_ * dx_ + dy_ * dy_)
                        End If

                        ' Screen-space slope, negated because pixel y grows downward; it stays
                        ' infinite for the first candidate or a purely vertical step.
                        Dim tan As Double = Double.PositiveInfinity
                        If prevXX.HasValue AndAlso prevYY.HasValue Then
                            Dim dx_ = (xt - prevXX.Value)
                            Dim dy_ = (yt - prevYY.Value)
                            If dx_ <> 0 Then tan = -1 * dy_ / dx_
                        End If
                        ' Updated before the spacing check so the slope always uses the immediate
                        ' predecessor, even one that got no label.
                        prevXX = xt
                        prevYY = yt

                        If dist < minDistance Then Continue For
                        prevX = xt
                        prevY = yt
                        'draw

                        Dim alpha As Double = 0
                        ' Steep or unknown slopes place the label straight right (alpha 0), flat
                        ' ones straight below (-π/2), others perpendicular to the curve; tan 1
                        ' gives -π/4, so xOff ≈ 0.71·offset and yOff ≈ +0.71·offset, down and
                        ' right.
                        If tan > 10 OrElse tan < -10 Then
                            alpha = 0
                        ElseIf tan = 0 Then
                            alpha = -Math.PI / 2
                        ElseIf tan > 0 Then
                            alpha = -Math.PI / 2 + Math.Atan(tan)
                        Else
                            alpha = +Math.PI / 2 + Math.Atan(tan)
                        End If

                        Dim xOff As Integer = graph.ScaleInt(offset)
                        Dim yOff As Integer = 0
                        If Not Double.IsInfinity(alpha) AndAlso Not Double.IsNaN(alpha) Then

                            xOff = CInt(Math.Cos(alpha) * graph.ScaleInt(offset))
                            yOff = CInt(-Math.Sin(alpha) * graph.ScaleInt(offset))
                        End If

                        Dim size As SizeF = g.MeasureString(s, Me.labelFont, 1000, sfmt)

                        Const fact As Double = 0.75

                        Dim p1 As New PointF(xt + xOff, yt + yOff)
                        ' f lifts the text by a fraction of its height: 0 when the label sits
                        ' below (alpha -π/2), 0.75 at alpha 0, capped at 1 toward upward
                        ' directions.
                        Dim f As Single = CSng(Math.Min(1.0, fact * (1.0 + Math.Sin(alpha))))

                        Dim pp As New PointF(p1.X, p1.Y - f * size.Height)
                        ' The leader line runs from the data point to the label anchor and is
                        ' drawn before the text, so the text covers it.
                        If series.PointLabellingDrawLines Then
                            g.DrawLine(p, xt, yt, p1.X, p1.Y)
                        End If
                        g.DrawString(s, Me.labelFont, b, pp)

                    Next
                End Using
            End Using
        End Using
    End Sub
End Class
