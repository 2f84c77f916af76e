' Draws a series as connected lines. Paint cuts the data into segments at the series' split
' indices. It drops points by speed mode, invalid value, secondary style and distance to the last
' kept pixel point, then hands each segment's pixel points and datapoints to DoDrawPointList.
' DoDrawPointList draws one polyline when every point lies inside the chart area; otherwise it
' clips step by step against the area's edges and draws red rings for marked points. PaintLegend
' draws a line sample in the series pen.
Imports System.Drawing.Drawing2D
Imports prilarix.Tools
Imports SvgNet.SvgGdi

Public Class LineSeriesDesigner

    Public Shared Sub Paint(ByRef g As IGraphics, ByVal graph As jwGraphControl, ByVal Series As Series, ByVal XAxis As HorizontalAxis, ByVal YAxis As VerticalAxis, ByVal Bounds As Rectangle, ByVal ScalingFactor As Single)

        If Series.DataCount = 0 Then Exit Sub
        ' Restored by EndContainer, so the smoothing mode set here does not carry over to later
        ' drawing.
        Dim state = g.BeginContainer()

        If graph.HighQuality Then
            g.SmoothingMode = SmoothingMode.HighQuality
        Else
            g.SmoothingMode = SmoothingMode.HighSpeed
        End If

        Dim everynthpoint = 1
        If graph.Speedmode Then
            If graph.MaxpointsPerSeries > 0 Then
                ' Every n-th point is kept: 2500 points with a cap of 1000 give ceiling(2.5) = 3;
                ' with no cap, n stays 1.
                everynthpoint = Math.Ceiling(Series.DataCount / graph.MaxpointsPerSeries)
            End If
        End If

        Dim dplists As New List(Of List(Of Datapoint))
        Dim newList As New List(Of Datapoint)

        For t = 0 To Series.DataCount - 1

            newList.Add(Series.Data(t))

            ' The point at a split index closes its segment, and the following point opens the
            ' next.
            If Series.SplitIndizes.Contains(t) Then
                dplists.Add(newList)
                newList = New List(Of Datapoint)
            End If

        Next
        ' May add an empty segment, which DoDrawPointList skips.
        dplists.Add(newList)

        For Each dplist In dplists
            Dim points As New List(Of Tuple(Of Single, Single))
            Dim pointData As New List(Of Datapoint)

            ' Both start empty, so IncludePoint keeps the first drawable point of each segment.
            Dim lastX As Double? = Nothing
            Dim lastY As Double? = Nothing

            'loop through all datapoints
            For i = 0 To dplist.Count - 1

                ' Counted per segment: with n = 3, the indices 2, 5 and 8 remain.
                If graph.Speedmode AndAlso (i + 1) Mod everynthpoint <> 0 Then
                    'do not plot this datapoint, when enabling speedmode
                    Continue For
                End If

                If Not dplist(i).IsOKVal Then
                    'do not plot this datapoint, when it is NoV
                    Continue For
                End If
                If Not dplist(i).IsOKVal Then
                    'do not plot this datapoint, when it is NoV
                    Continue For
                End If
                ' Secondary-style points are left out of the line only when the series has
                ' PaintWithSecondaryStyles set.
                If Series.PaintWithSecondaryStyles Then
                    If dplist(i).UseSecondaryStyle Then
                        'do not plot this datapoint
                        Continue For
                    End If
                End If

                'add datapoint for drawing
                Dim XPos As Single = XAxis.ValueToPixelPosition(dplist(i).X)
                Dim YPos As Single = YAxis.ValueToPixelPosition(dplist(i).Y)

                If Not jwGraphControl.IsOK(XPos) OrElse Not jwGraphControl.IsOK(YPos) Then
                    Continue For
                End If

                'draw only if distance to previous point is > gain
                If DistanceLimitHelper.IncludePoint(graph.DistanceLimitMode, graph.DistanceLimit, lastX, lastY, XPos, YPos) Then
                    points.Add(Tuple.Create(Of Single, Single)(XPos, YPos))
                    pointData.Add(dplist(i))
                    lastX = XPos
                    lastY = YPos
                Else
                    Continue For
                End If
            Next
            ' Each segment is drawn on its own, so no line joins the end of one segment to the
            ' start of the next.
            DoDrawPointList(points, g, Series, Bounds, ScalingFactor, pointData)
        Next
        g.EndContainer(state)

    End Sub

    ''' <summary>
    ''' Draws one segment of pixel points relative to the chart area, from 0 to Width and from 0 to
    ''' Height. Fewer than two points draw nothing. pointData holds the datapoint of each pixel
    ''' point, for the marked rings.
    ''' </summary>
    Public Shared Sub DoDrawPointList(ByVal points As IList(Of Tuple(Of Single, Single)), ByRef g As IGraphics, ByVal Series As Series, ByVal Bounds As Rectangle, ByVal ScalingFactor As Single, ByVal pointData As IList(Of Datapoint))
        If points.Count <= 1 Then Exit Sub


        Dim BoundsF As RectangleF = Bounds
        ' Clipping works in coordinates relative to the chart area, so this rectangle starts at 0,
        ' 0.
        Dim sectionBounds = New Rectangle(0, 0, Bounds.Width, Bounds.Height)

        ' Flags, for each point, whether it lies inside the area, edges included.
        Dim listIsOK = points.Select(Function(t) t.Item1 >= 0 AndAlso t.Item1 <= BoundsF.Width AndAlso t.Item2 >= 0 AndAlso t.Item2 <= BoundsF.Height).ToList()


        ' Fast path: one DrawLines call with round joins, and all rings gathered into one path
        ' that is drawn once.
        If listIsOK.All(Function(p) p) Then

            Using marks As New GraphicsPath()
                Dim PointList As New List(Of PointF)

                For i = 0 To points.Count - 1
                    Dim PixelX1 As Single = points(i).Item1
                    Dim PixelY1 As Single = points(i).Item2
                    PointList.Add(New PointF(PixelX1, PixelY1))
                    If pointData(i).IsMarked Then
                        ' A 6-unit circle centred on the point and scaled: at scale 2 it is 12 px
                        ' wide.
                        marks.AddEllipse(PixelX1 - 3 * ScalingFactor, PixelY1 - 3 * ScalingFactor, 6 * ScalingFactor, 6 * ScalingFactor)
                    End If
                Next
                Using p = Series.GetLinePen(ScalingFactor)
                    p.LineJoin = Drawing2D.LineJoin.Round
                    g.DrawLines(p, PointList.ToArray)
                End Using

                Using pen = New Pen(Brushes.Red, ScalingFactor)
                    g.DrawPath(pen, marks)
                End Using
            End Using
        Else

            Using p = Series.GetLinePen(ScalingFactor)
                'loop through all datapoints
                For i = 1 To points.Count - 1
                    Dim PixelX1 As Single = points(i).Item1
                    Dim PixelY1 As Single = points(i).Item2
                    Dim PixelX2 As Single = points(i - 1).Item1
                    Dim PixelY2 As Single = points(i - 1).Item2

                    If listIsOK(i - 1) = False AndAlso listIsOK(i) = False Then
                        '1 + 3:
                        'Ab hier beide im Outer-Linebereich

                        'Limit lines to their definition range
                        If Not GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, 0, sectionBounds.Right, sectionBounds.Bottom, 0, 0) _
                        AndAlso Not GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, sectionBounds.Bottom, sectionBounds.Right, 0, 0, 0) _
                          Then Continue For

                        Dim DoLine As Boolean = False

                        Dim FirstIntersectX As Single
                        Dim FirstIntersectY As Single
                        Dim SecondIntersectX As Single
                        Dim SecondIntersectY As Single

                        ' Edges are tried in the order top, left, right: the first crossing found
                        ' fills First and later ones fill Second, and the bottom edge always
                        ' writes Second.
                        DoLine = GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, 0, sectionBounds.Right, 0, FirstIntersectX, FirstIntersectY)
                        If Not DoLine Then DoLine = GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, 0, 0, sectionBounds.Bottom, FirstIntersectX, FirstIntersectY) Else GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, 0, 0, sectionBounds.Bottom, SecondIntersectX, SecondIntersectY)
                        If Not DoLine Then DoLine = GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, sectionBounds.Right, 0, sectionBounds.Right, sectionBounds.Bottom, FirstIntersectX, FirstIntersectY) Else GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, sectionBounds.Right, 0, sectionBounds.Right, sectionBounds.Bottom, SecondIntersectX, SecondIntersectY)
                        GeneralTools.LinesIntersect(PixelX1, PixelY1, PixelX2, PixelY2, 0, sectionBounds.Bottom, sectionBounds.Right, sectionBounds.Bottom, SecondIntersectX, SecondIntersectY)
                        ' Draws only the part between the two edge crossings.
                        g.DrawLine(p, FirstIntersectX, FirstIntersectY, SecondIntersectX, SecondIntersectY)

                    ElseIf listIsOK(i - 1) = False AndAlso listIsOK(i) Then
                        '1 -> 2
                        'Ein Punkt reinkommend:

                        Dim FirstIntersectX As Single = 0
                        Dim FirstIntersectY As Single = 0
                        ' Entering: the edge crossing replaces the outside point, so the line runs
                        ' from the border to the inside point.
                        GeneralTools.IntersectsRectangle(PixelX1, PixelY1, PixelX2, PixelY2, sectionBounds, FirstIntersectX, FirstIntersectY)
                        g.DrawLine(p, FirstIntersectX, FirstIntersectY, PixelX1, PixelY1)
                        'Marker
                        If pointData(i).IsMarked Then
                            Using pen = New Pen(Brushes.Red, ScalingFactor)
                                g.DrawEllipse(pen, PixelX1 - 3 * ScalingFactor, PixelY1 - 3 * ScalingFactor, 6 * ScalingFactor, 6 * ScalingFactor)
                            End Using
                        End If

                    ElseIf listIsOK(i - 1) AndAlso listIsOK(i) = False Then
                        '2 -> 3
                        'Ein Punkt hinausgehend:

                        Dim FirstIntersectX As Single = 0
                        Dim FirstIntersectY As Single = 0

                        ' Leaving: the line runs from the border crossing back to the inside point
                        ' i-1.
                        GeneralTools.IntersectsRectangle(PixelX1, PixelY1, PixelX2, PixelY2, sectionBounds, FirstIntersectX, FirstIntersectY)
                        g.DrawLine(p, FirstIntersectX, FirstIntersectY, PixelX2, PixelY2)

                    Else
                        '2 -> 2


                        g.DrawLine(p, PixelX1, PixelY1, PixelX2, PixelY2)
                        'Marker
                        If pointData(i).IsMarked Then
                            Using pen = New Pen(Brushes.Red, ScalingFactor)
                                g.DrawEllipse(pen, PixelX1 - 3 * ScalingFactor, PixelY1 - 3 * ScalingFactor, 6 * ScalingFactor, 6 * ScalingFactor)
                            End Using
                        End If

                    End If
                Next
            End Using
        End If
    End Sub

    Public Shared Sub PaintLegend(ByRef g As IGraphics, ByVal Series As Series, ByVal Bounds As RectangleF, ByVal ScalingFactor As Single)

        ' Legend sample: a horizontal line through the vertical middle of the bounds.
        Dim midY As Double = (Bounds.Top + Bounds.Bottom) / 2
        Using p = Series.GetLinePen(ScalingFactor)
            g.DrawLine(p, Bounds.Left, midY, Bounds.Right, midY)
        End Using
    End Sub


End Class
