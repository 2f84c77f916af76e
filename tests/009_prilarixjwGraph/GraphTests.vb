Imports System.Reflection
Imports prilarix.jwGraph
Imports prilarix.jwGraph.Classes
Imports prilarix.jwGraph.GraphObjects
Imports Xunit

''' <summary>
''' A chart of 400×300 pixels with a fixed plot area (50, 20, 300, 240) and all axes from 0 to 10,
''' so a value v sits at x = 50 + 30·v and y = 260 - 24·v.
''' </summary>
Public Class TestGraph
    Inherits jwGraphControl

    Public Sub New()
        Size = New Size(400, 300)
        AutoscaleGraphBorders = False
        GraphBorder = New Padding(50, 20, 50, 40)
        HighQuality = False
        Legend.EnableLegend = False
        ZoomTo(0, 10, 0, 10, 0, 10)
    End Sub

    Public Shared Function Px(x As Double, y As Double) As Point
        Return New Point(CInt(50 + 30 * x), CInt(260 - 24 * y))
    End Function

    Public Sub Drag(fromV As Point, toV As Point, Optional button As MouseButtons = MouseButtons.Left)
        OnMouseDown(New MouseEventArgs(button, 1, fromV.X, fromV.Y, 0))
        OnMouseMove(New MouseEventArgs(button, 0, (fromV.X + toV.X) \ 2, (fromV.Y + toV.Y) \ 2, 0))
        OnMouseMove(New MouseEventArgs(button, 0, toV.X, toV.Y, 0))
        OnMouseUp(New MouseEventArgs(button, 1, toV.X, toV.Y, 0))
    End Sub

    Public Function Render() As Bitmap
        Return GetGraphImageFixedScale(Size, 1)
    End Function

    ''' <summary>Runs the click of the context menu item with this text.</summary>
    Public Sub ClickMenu(text As String)
        Dim menu = CType(GetType(jwGraphControl).GetField("contextMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), ContextMenuStrip)
        Dim all = menu.Items.Cast(Of ToolStripItem).SelectMany(Function(i) If(TypeOf i Is ToolStripMenuItem, {i}.Concat(CType(i, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)), {i}))
        all.First(Function(i) i.Text = text).PerformClick()
    End Sub
End Class

Public Class GraphTests

    Private Shared Function IsColor(c As Color, want As Color) As Boolean
        Return Math.Abs(CInt(c.R) - want.R) < 60 AndAlso Math.Abs(CInt(c.G) - want.G) < 60 AndAlso Math.Abs(CInt(c.B) - want.B) < 60
    End Function

    Private Shared Function Near(bmp As Bitmap, p As Point, want As Color, Optional r As Integer = 1) As Boolean
        For dx = -r To r
            For dy = -r To r
                If IsColor(bmp.GetPixel(p.X + dx, p.Y + dy), want) Then Return True
            Next
        Next
        Return False
    End Function

    <Theory>
    <InlineData(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)>
    <InlineData(Series.enumSeriesType.FastLine, Axis.enumAxisLocation.Secondary)>
    <InlineData(Series.enumSeriesType.PointLine, Axis.enumAxisLocation.Primary)>
    <InlineData(Series.enumSeriesType.Point, Axis.enumAxisLocation.Secondary)>
    <InlineData(Series.enumSeriesType.Histogram, Axis.enumAxisLocation.Primary)>
    Public Sub SeriesArePaintedWhereTheAxesMapThem(type As Series.enumSeriesType, yAxis As Axis.enumAxisLocation)
        Using g As New TestGraph()
            Dim s = g.Series.AddSeries(type, yAxis, {2.0, 8.0}, {2.0, 8.0})
            s.LineColor = Color.Red : s.LineWidth = 3 : s.MarkerFillColor = Color.Red : s.MarkerSize = 8
            If yAxis = Axis.enumAxisLocation.Secondary Then g.ZoomTo(0, 10, 0, 5, 0, 10)
            Using bmp = g.Render()
                Dim onPoint = TestGraph.Px(2, If(type = Series.enumSeriesType.Histogram, 1, 2))
                Assert.True(Near(bmp, onPoint, Color.Red), $"{type} at its first point")
                If type <> Series.enumSeriesType.Point AndAlso type <> Series.enumSeriesType.Histogram Then
                    Assert.True(Near(bmp, TestGraph.Px(5, 5), Color.Red), $"{type} between the points")
                End If
                Assert.False(Near(bmp, TestGraph.Px(5, 8), Color.Red), "nothing off the data")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MarkedPointKeepsItsRingWhenPointsAreThinned()
        Using g As New TestGraph()
            Dim s = g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 3, 5, 7}, {5.0, 5, 5, 5})
            s.Data(3).IsMarked = True
            g.Speedmode = True : g.MaxpointsPerSeries = 2
            Using bmp = g.Render()
                Dim p = TestGraph.Px(7, 5)
                Assert.True(Near(bmp, New Point(p.X, p.Y - 3), Color.Red, 1), "ring on the marked point")
                Dim q = TestGraph.Px(3, 5)
                Assert.False(Near(bmp, New Point(q.X, q.Y - 3), Color.Red, 1), "no ring on the kept unmarked point")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AxesDrawTitlesTicksByDistanceAndDecadeLabels()
        Using g As New TestGraph()
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2}, {1.0, 2})
            g.XAxis.ShowLogarithmic = True
            g.ZoomTo(0, 3, 0, 10, 0, 10)
            g.Y1Axis.TickCalculationMode = Axis.TickCalculationModes.TickDistance
            g.Y1Axis.TickDistance = 2.5
            g.Y1Axis.Title = "Voltage"
            g.Y1Axis.DoOverrideTitle = True
            g.Y1Axis.OverrideTitle = "Export title"
            Dim svg = g.GetSVGImageFixedScale(g.Size, 1)
            For Each label In {">2.5<", ">5.0<", ">7.5<", ">Export title<"}
                Assert.Contains(label, svg)
            Next
            Assert.DoesNotContain(">Voltage<", svg)
            ' Decades 10^0 … 10^3: "10" with the exponent as a raised, smaller text.
            Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(svg, ">10<").Count)
            Assert.Contains(">3<", svg)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomToZoomOutAndAutoscale()
        Using g As New TestGraph()
            g.AutoScaleBorder = 0.1
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {0.0, 10}, {-5.0, 5})
            g.ZoomTo(1, 2, 3, 4, 5, 6)
            g.ZoomTo(1.5, 1.8, 3, 4, 6, 5)
            Assert.Equal(5, g.Y2Axis.Minimum)
            g.ZoomOutOnce()
            Assert.Equal({1.0, 2, 3, 4}, {g.XAxis.Minimum, g.XAxis.Maximum, g.Y1Axis.Minimum, g.Y1Axis.Maximum})
            g.ZoomOutFull()
            Assert.Equal({-1.0, 11, -6, 6}, {g.XAxis.Minimum, g.XAxis.Maximum, g.Y1Axis.Minimum, g.Y1Axis.Maximum})
            ' While autoscaling is on, new data rescales the axes at the next paint.
            g.Series(0).AddPoint(New Datapoint(20, 5))
            g.Render().Dispose()
            Assert.Equal(22, g.XAxis.Maximum, 6)
        End Using
    End Sub

    <Fact>
    Public Sub MouseZoomsPansAndWheelZooms()
        Using g As New TestGraph()
            g.Render().Dispose()
            g.Drag(TestGraph.Px(2, 8), TestGraph.Px(6, 2))
            Assert.Equal(2, g.XAxis.Minimum, 1) : Assert.Equal(6, g.XAxis.Maximum, 1)
            Assert.Equal(2, g.Y1Axis.Minimum, 1) : Assert.Equal(8, g.Y1Axis.Maximum, 1)
            g.ZoomTo(0, 10, 0, 10, 0, 10)
            g.LeftMouseAction = jwGraphControl.enLeftMouseAction.MoveGraph
            g.Drag(TestGraph.Px(5, 5), TestGraph.Px(6, 4))
            Assert.Equal(-1, g.XAxis.Minimum, 1) : Assert.Equal(1, g.Y1Axis.Minimum, 1)
            g.ClickMenu("Zoom out once")
            Assert.Equal(0, g.XAxis.Minimum, 6)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionRectangleReportsThePointsInsideIt()
        Using g As New TestGraph()
            Dim s1 = g.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Primary, {3.0, 5, 9}, {3.0, 5, 9})
            Dim s2 = g.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Secondary, {4.0}, {4.0})
            g.ZoomTo(0, 10, 0, 10, 0, 10)
            g.Render().Dispose()
            Dim result As PointsSelectedEventArgs = Nothing
            AddHandler g.PointsSelected, Sub(sender, e) result = e
            g.LeftMouseAction = jwGraphControl.enLeftMouseAction.SelectPointsRect
            g.Drag(TestGraph.Px(2, 6), TestGraph.Px(6, 2))
            Assert.NotNull(result)
            Assert.Equal({3.0, 5, 4}, result.Points.Select(Function(p) p.Datapoint.X).ToArray())
            Assert.Same(result.Y2SelectionArea, result.Points.Last().SelectionArea)
            Assert.Equal(3, s1.DataCount)
        End Using
    End Sub

    <Fact>
    Public Sub EraserRemovesOnlyThePointUnderIt()
        Using g As New TestGraph()
            Dim s = g.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Primary, {3.0, 5}, {3.0, 5})
            g.ZoomTo(0, 10, 0, 10, 0, 10)
            g.Render().Dispose()
            g.LeftMouseAction = jwGraphControl.enLeftMouseAction.ErasePoint
            g.Drag(TestGraph.Px(5, 5), TestGraph.Px(5, 5))
            Assert.Equal({3.0}, s.Data.Select(Function(d) d.X).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DraggingCreatesStyledObjectsAndMovesMarkers()
        Using g As New TestGraph()
            g.Render().Dispose()
            g.SetStyleObject(New SimpleLine(g, g.XAxis, g.Y1Axis, 0, 0, 1, 1) With {.LineColor = Color.Lime})
            g.LeftMouseAction = jwGraphControl.enLeftMouseAction.CreateSimpleLine
            g.Drag(TestGraph.Px(1, 1), TestGraph.Px(1.1, 1.1))
            Assert.Empty(g.GraphObjects)
            g.Drag(TestGraph.Px(1, 1), TestGraph.Px(4, 5))
            Dim line = Assert.IsType(Of SimpleLine)(g.GraphObjects.Single())
            Assert.Equal({1.0, 1, 4, 5}, {line.X1, line.Y1, line.X2, line.Y2}.Select(Function(v) Math.Round(v, 1)).ToArray())
            Assert.Equal(Color.Lime, line.LineColor)
            Using bmp = g.Render()
                Assert.True(Near(bmp, TestGraph.Px(2.5, 3), Color.Lime))
            End Using
            g.ClickMenu("Remove all objects")
            Assert.Empty(g.GraphObjects)

            g.VerticalMarkerCount = 1
            g.VerticalMarkers(0).X = 2
            g.Drag(TestGraph.Px(2, 5), TestGraph.Px(7, 5))
            Assert.Equal(7, g.VerticalMarkers(0).X, 1)
        End Using
    End Sub

    <Fact>
    Public Sub LegendTitleAndMessagesAreDrawnAndMessageCanStayOutOfExports()
        Using g As New TestGraph()
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2}, {1.0, 2}).Name = "First series"
            g.Legend.EnableLegend = True
            g.Legend.isExpanded = True
            g.Title.Title = "Chart title"
            g.Messages.SetMessage("id", "Fit failed", 0)
            Dim svg = g.GetSVGImageFixedScale(g.Size, 1)
            For Each t In {">First series<", ">Chart title<", ">Fit failed<", ">Legend<"}
                Assert.Contains(t, svg)
            Next
            g.NeverExportMessage = True
            Assert.DoesNotContain(">Fit failed<", g.GetSVGImageFixedScale(g.Size, 1))
        End Using
    End Sub

    <Fact>
    Public Sub EveryMessageShowsInTheMessageBox()
        ' The first note is the widest, so the box stays the same and only the second note's text can differ.
        Dim draw = Function(second As String)
                       Using g As New TestGraph()
                           g.MessageStyle.TextColor = Color.Red
                           g.Messages.SetMessage("a", "The first note, the widest", 1)
                           g.Messages.SetMessage("b", second, 0)
                           Return g.Render()
                       End Using
                   End Function
        Using x = draw("x"), o = draw("o")
            Assert.True(Enumerable.Range(0, 400 * 300).Any(Function(i) x.GetPixel(i Mod 400, i \ 400) <> o.GetPixel(i Mod 400, i \ 400)))
            ' The text is drawn in the style's colour.
            Assert.Contains(Enumerable.Range(0, 400 * 300).Select(Function(i) x.GetPixel(i Mod 400, i \ 400)), Function(c) c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60)
        End Using
    End Sub

    <Fact>
    Public Sub ExportsPngAndSvgWithTheSeriesPath()
        Using g As New TestGraph()
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2, 3}, {1.0, 4, 2})
            Using bmp = g.GetGraphImage(New Size(800, 600), True, False)
                Assert.Equal(New Size(800, 600), bmp.Size)
            End Using
            Dim svg = g.GetSVGImageFixedScale(g.Size, 1)
            Dim doc = XDocument.Parse(svg)
            Dim poly = doc.Descendants().First(Function(e) e.Name.LocalName = "polyline")
            Assert.Equal("30,216 60,144 90,192", poly.Attribute("points").Value)
            Assert.Equal(1.0, g.ScalingFactor)
        End Using
    End Sub

    <Fact>
    Public Sub AxisLimitAndLayoutDialogsApplyToTheChart()
        Using a As New TestGraph(), b As New TestGraph()
            a.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2}, {1.0, 2})
            b.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2}, {1.0, 2})
            a.ZoomTo(1, 2, 3, 4, 5, 6)
            Using dlg As New UserInterface.Forms.FrmSetAxisLimits()
                dlg.SetFrom(a)
                dlg.ApplyTo(b)
            End Using
            ' Y2 carries no series, so its limits stay.
            Assert.Equal({1.0, 2, 3, 4, 0, 10}, {b.XAxis.Minimum, b.XAxis.Maximum, b.Y1Axis.Minimum, b.Y1Axis.Maximum, b.Y2Axis.Minimum, b.Y2Axis.Maximum})

            a.Legend.LegendPosition = Legend.enumLegendPosition.BottomLeft
            a.XAxis.ShowGridlines = False
            Dim dlgType = GetType(jwGraphControl).Assembly.GetType("prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.GraphLayoutSettingsDialog")
            Using dlg = CType(Activator.CreateInstance(dlgType, a), Form)
                a.Legend.LegendPosition = Legend.enumLegendPosition.TopRight
                a.XAxis.ShowGridlines = True
                dlgType.GetMethod("Apply", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, Nothing)
            End Using
            Assert.Equal(Legend.enumLegendPosition.BottomLeft, a.Legend.LegendPosition)
            Assert.False(a.XAxis.ShowGridlines)
        End Using
    End Sub

    <Fact>
    Public Sub ExportLeavesTheChartAsItWas()
        Using g As New TestGraph()
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {0.0, 100}, {0.0, 100})
            g.ZoomTo(1, 2, 3, 4, 5, 6)
            Dim t = GetType(jwGraphControl).Assembly.GetType("prilarix.jwGraph.UserInterface.Forms.GraphImageExport.GraphExportSetupDialog+ChartState")
            Dim state = Activator.CreateInstance(t, g)
            ' What the export does before rendering:
            g.DoOverrideChartArea = True
            g.OverrideChartAreaRectangle = New Rectangle(0, 0, 2000, 1000)
            g.Series(0).IsVisibleInLegend = False
            g.DoAutoScale()
            t.GetMethod("Restore").Invoke(state, {g})
            Assert.False(g.DoOverrideChartArea)
            Assert.True(g.Series(0).IsVisibleInLegend)
            Assert.Equal({1.0, 2, 3, 4}, {g.XAxis.Minimum, g.XAxis.Maximum, g.Y1Axis.Minimum, g.Y1Axis.Maximum})
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuSwitchesTheMouseAction()
        Using g As New TestGraph()
            g.ClickMenu("Drag")
            Assert.Equal(jwGraphControl.enLeftMouseAction.MoveGraph, g.LeftMouseAction)
            g.ClickMenu("Add Ruler (Y2)")
            Assert.Equal(jwGraphControl.enLeftMouseAction.CreateRulerY2, g.LeftMouseAction)
        End Using
    End Sub

    <Fact>
    Public Sub RawDataExportListsEverySeriesAsColumns()
        Using g As New TestGraph()
            g.XAxis.Title = "t"
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary, {1.0, 2}, {3.0, 4}).Name = "A"
            g.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Secondary, {5.0}, {6.0}).Name = "B"
            Dim lines = g.GetRawDataText().Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal({"A" & vbTab & "A" & vbTab & "B" & vbTab & "B", "t" & vbTab & "Y1" & vbTab & "t" & vbTab & "Y2",
                          "1" & vbTab & "3" & vbTab & "5" & vbTab & "6", "2" & vbTab & "4" & vbTab & vbTab}, lines)
        End Using
    End Sub

    <Fact>
    Public Sub QuickPlotDrawsTheSameImageEachTime()
        Dim q As New QuickPlot() With {.InvertY = True}
        q.PointXData.AddRange({0.0, 1})
        q.PointYData.AddRange({0.0, 1})
        Using a = q.GetDataImage(New Size(100, 100), Color.White), b = q.GetDataImage(New Size(100, 100), Color.White)
            ' Inverted: (1, 1) is drawn at the bottom right, (0, 0) at the top left.
            Assert.True(IsColor(a.GetPixel(85, 83), Color.Red))
            Assert.True(IsColor(b.GetPixel(85, 83), Color.Red))
        End Using
        Assert.Equal({0.0, 1}, q.PointYData)
        ' A single point spans no range; it is drawn in the middle.
        Dim one As New QuickPlot()
        one.PointXData.Add(2) : one.PointYData.Add(3)
        Using c = one.GetDataImage(New Size(100, 100), Color.White)
            Assert.True(IsColor(c.GetPixel(50, 50), Color.Red))
        End Using
    End Sub

    <Fact>
    Public Sub MultiLineTextMeasuresTheSameWidthAtAnyLocation()
        Dim r As New prilarix.Tools.StyledTextRenderer.TextStyledRenderer()
        Using bmp As New Bitmap(10, 10), gr = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 12)
            Dim g As New SvgNet.SvgGdi.GdiGraphics(gr)
            ' The second line is the widest, so its width is the text's width wherever it stands.
            Dim atZero = r.MeasureStringBounds(g, "W" & vbLf & "WWWW", f, New PointF(0, 0))
            Dim atFifty = r.MeasureStringBounds(g, "W" & vbLf & "WWWW", f, New PointF(50, 0))
            Assert.Equal(atZero.Width, atFifty.Width, 2)
        End Using
    End Sub
End Class
