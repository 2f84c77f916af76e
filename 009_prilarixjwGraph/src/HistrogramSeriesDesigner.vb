' Draws each valid datapoint as a filled, outlined bar between the zero line and its value. One
' bar width, derived from the X range, is used for the whole series. PaintLegend draws a line
' sample in the series line pen.
Imports System.Drawing.Drawing2D
Imports prilarix.Tools
Imports SvgNet.SvgGdi

Public Class HistrogramSeriesDesigner

    Public Shared Sub Paint(ByRef g As IGraphics, ByVal graph As jwGraphControl, ByVal Series As Series, ByVal XAxis As HorizontalAxis, ByVal YAxis As VerticalAxis, ByVal Bounds As Rectangle, ByVal ScalingFactor As Single)

        If Series.DataCount = 0 Then Exit Sub
        Dim state = g.BeginContainer()

        If graph.HighQuality Then
            g.SmoothingMode = SmoothingMode.HighQuality
        Else
            g.SmoothingMode = SmoothingMode.HighSpeed
        End If

        Dim minX = Series.Data.Min(Function(d) d.X)
        Dim maxX = Series.Data.Max(Function(d) d.X)
        ' Spreads the X range evenly over the point count: X from 0 to 100 with 50 points gives 2
        ' units per bar.
        Dim pixelBlockWidth = (maxX - minX) / Series.DataCount
        ' Subtracts a gap of 1% of the bounds width, scaled, and keeps at least one pixel: 20 px
        ' in a 500 px wide area at scale 1 gives 15.
        Dim pixelBarWidth = Math.Max(XAxis.ValueDistanceToPixelDistance(pixelBlockWidth) - Bounds.Width * 0.01 * ScalingFactor, 1)

        Dim ZeroPos As Single = YAxis.ValueToPixelPosition(0)
        'Deny illegal values
        ZeroPos = Math.Min(Math.Max(ZeroPos, -1000000000), +1000000000)

        Using b = Series.GetMarkerBrush(ScalingFactor)
            Using p = Series.GetMarkerBorderPen(ScalingFactor)
                For i = 0 To Series.DataCount - 1

                    If Not Series.Data(i).IsOKVal Then
                        'do not plot this datapoint, when it is NoV
                        Continue For
                    End If
                    Dim XPos As Single = XAxis.ValueToPixelPosition(Series.Data(i).X)
                    Dim YPos As Single = YAxis.ValueToPixelPosition(Series.Data(i).Y)
                    If Not jwGraphControl.IsOK(XPos) OrElse Not jwGraphControl.IsOK(YPos) Then
                        'Do not plot that value
                        Continue For
                    End If

                    'Deny illegal values
                    XPos = Math.Min(Math.Max(XPos, -1000000000), +1000000000)
                    YPos = Math.Min(Math.Max(YPos, -1000000000), +1000000000)

                    Dim r As RectangleF
                    ' The rectangle starts at the smaller pixel Y of the zero line and the value,
                    ' so its height is never negative.
                    If ZeroPos <= YPos Then
                        r = New RectangleF(XPos - pixelBarWidth / 2, ZeroPos, pixelBarWidth, Math.Abs(YPos - ZeroPos))
                    Else
                        r = New RectangleF(XPos - pixelBarWidth / 2, YPos, pixelBarWidth, Math.Abs(YPos - ZeroPos))
                    End If

                    g.FillRectangle(b, r)
                    ' Fill first, then outline, so the border stays visible.
                    g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                Next
            End Using
        End Using

        g.EndContainer(state)
    End Sub

    Public Shared Sub PaintLegend(ByRef g As IGraphics, ByVal Series As Series, ByVal Bounds As RectangleF, ByVal ScalingFactor As Single)

        Dim midY As Double = (Bounds.Top + Bounds.Bottom) / 2
        Using p = Series.GetLinePen(ScalingFactor)
            g.DrawLine(p, Bounds.Left, midY, Bounds.Right, midY)
        End Using
    End Sub

End Class
