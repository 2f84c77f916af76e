' Draws a series as polylines. The data is cut into segments at the series' split indices, and
' each segment is thinned by speed mode and by distance to the last kept pixel point. The
' surviving pixel points go to LineSeriesDesigner.DoDrawPointList together with their datapoints.
' Unlike LineSeriesDesigner.Paint, points using the secondary style are not skipped here.
' PaintLegend draws a short line sample in the series pen.
Imports System.Drawing.Drawing2D
Imports prilarix.Tools
Imports SvgNet.SvgGdi

Public Class FastLineSeriesDesigner

    Public Shared Sub Paint(ByRef g As IGraphics, ByVal graph As jwGraphControl, ByVal Series As Series, ByVal XAxis As HorizontalAxis, ByVal YAxis As VerticalAxis, ByVal Bounds As Rectangle, ByVal ScalingFactor As Single)

        If Series.DataCount = 0 Then Exit Sub
        ' The container lets EndContainer undo the smoothing mode set below once all segments are
        ' drawn.
        Dim state = g.BeginContainer()

        If graph.HighQuality Then
            g.SmoothingMode = SmoothingMode.HighQuality
        Else
            g.SmoothingMode = SmoothingMode.HighSpeed
        End If

        Dim everynthpoint = 1
        If graph.Speedmode Then
            If graph.MaxpointsPerSeries > 0 Then
                ' Keep every n-th point: 2500 points with a cap of 1000 give 2.5, rounded up to 3.
                everynthpoint = Math.Ceiling(Series.DataCount / graph.MaxpointsPerSeries)
            End If
        End If

        Dim dplists As New List(Of List(Of Datapoint))
        Dim newList As New List(Of Datapoint)

        For t = 0 To Series.DataCount - 1

            newList.Add(Series.Data(t))

            ' A split index ends the current segment with that point included, and the next point
            ' starts a new one.
            If Series.SplitIndizes.Contains(t) Then
                dplists.Add(newList)
                newList = New List(Of Datapoint)
            End If

        Next
        ' Adds the last segment, which is empty when the final index was a split; DoDrawPointList
        ' ignores lists of fewer than two points.
        dplists.Add(newList)

        For Each dplist In dplists
            Dim points As New List(Of Tuple(Of Single, Single))
            Dim pointData As New List(Of Datapoint)


            Dim lastpoint As Tuple(Of Single, Single) = Nothing

            'loop through all datapoints
            For i = 0 To dplist.Count - 1

                ' The counter restarts for each segment, so with n = 3 the kept indices are 2, 5,
                ' 8 and so on.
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

                'add datapoint for drawing
                Dim XPos As Single = XAxis.ValueToPixelPosition(dplist(i).X)
                Dim YPos As Single = YAxis.ValueToPixelPosition(dplist(i).Y)

                ' Points whose pixel position fails the control's check are skipped and do not
                ' move the reference point for the distance test.
                If Not jwGraphControl.IsOK(XPos) OrElse Not jwGraphControl.IsOK(YPos) Then
                    Continue For
                End If
                If lastpoint Is Nothing Then
                    'always draw the first point
                    Dim t As Tuple(Of Single, Single) = Tuple.Create(Of Single, Single)(XPos, YPos)
                    points.Add(t)
                    pointData.Add(dplist(i))
                    lastpoint = t
                Else

                    Dim lastX = lastpoint.Item1
                    Dim lastY = lastpoint.Item2
                    'draw only if distance to previous point is > gain
                    If DistanceLimitHelper.IncludePoint(graph.DistanceLimitMode, graph.DistanceLimit, lastX, lastY, XPos, YPos) Then
                        Dim t As Tuple(Of Single, Single) = Tuple.Create(Of Single, Single)(XPos, YPos)
                        points.Add(t)
                        pointData.Add(dplist(i))
                        lastpoint = t
                    Else
                        Continue For
                    End If
                End If
            Next
            ' pointData stays index-aligned with points, so marked rings land on the right pixel.
            LineSeriesDesigner.DoDrawPointList(points, g, Series, Bounds, ScalingFactor, pointData)
        Next
        g.EndContainer(state)

    End Sub

    Public Shared Sub PaintLegend(ByRef g As IGraphics, ByVal Series As Series, ByVal Bounds As RectangleF, ByVal ScalingFactor As Single)

        Dim midY As Double = (Bounds.Top + Bounds.Bottom) / 2
        Using p = Series.GetLinePen(ScalingFactor)
            g.DrawLine(p, Bounds.Left, midY, Bounds.Right, midY)
        End Using
    End Sub

End Class
