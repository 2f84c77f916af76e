Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgGdi
Imports prilarix.jwGraph.Classes
Imports prilarix.jwGraph.Classes.GraphMessages
Imports prilarix.jwGraph.GraphObjects
Imports prilarix.jwGraph.UserInterface.Forms

''' <summary>
''' Zoomable x/y chart with an X axis and two Y axes (Y1 left, Y2 right), legend, title, message
''' box, markers and graph objects. All painting goes through IGraphics, so the same code paints
''' the screen, bitmaps (GetGraphImage*) and SVG text (GetSVGImage*).
''' </summary>
Public Class jwGraphControl
    Inherits Control

    ''' <summary>What a drag with the left mouse button does.</summary>
    Public Enum enLeftMouseAction
        ZoomIn
        MoveGraph
        SelectPointsRect
        ErasePoint
        CreateAnnotation
        CreateArea
        CreateCircle
        CreateLine
        CreateRectangle
        CreateRulerY1
        CreateRulerY2
        CreateSimpleLine
        CreateText
        CreateVerticalArea
    End Enum

    ''' <summary>The six axis limits of a chart at one moment.</summary>
    Public Class AxisBoundSet
        Public XMin, XMax, Y1Min, Y1Max, Y2Min, Y2Max As Double

        Public Shared Function FromGraph(graph As jwGraphControl) As AxisBoundSet
            Return New AxisBoundSet With {.XMin = graph.XAxis.Minimum, .XMax = graph.XAxis.Maximum,
                                          .Y1Min = graph.Y1Axis.Minimum, .Y1Max = graph.Y1Axis.Maximum,
                                          .Y2Min = graph.Y2Axis.Minimum, .Y2Max = graph.Y2Axis.Maximum}
        End Function

        ''' <summary>Puts the limits back without touching the zoom history.</summary>
        Public Sub ApplyTo(graph As jwGraphControl)
            graph.XAxis.Minimum = XMin : graph.XAxis.Maximum = XMax
            graph.Y1Axis.Minimum = Y1Min : graph.Y1Axis.Maximum = Y1Max
            graph.Y2Axis.Minimum = Y2Min : graph.Y2Axis.Maximum = Y2Max
            graph.Invalidate()
        End Sub
    End Class

    ''' <summary>Raised after a selection rectangle with the points inside it.</summary>
    Public Event PointsSelected(sender As Object, e As PointsSelectedEventArgs)
    ''' <summary>Raised before a datapoint tooltip shows; the handler may change or cancel it.</summary>
    Public Event DatapointDescriptionNeeded(sender As Object, e As DatapointDescriptionNeededEventArgs)
    ''' <summary>Raised at the end of every paint (screen and export) for overlays.</summary>
    Public Event GraphPaint(sender As Object, e As GraphPaintEventArgs)

    Private ReadOnly _XAxis As New HorizontalAxis()
    Private ReadOnly _Y1Axis As New VerticalAxis()
    Private ReadOnly _Y2Axis As New VerticalAxis() With {.AxisLocation = Axis.enumAxisLocation.Secondary}
    Private ReadOnly zoomHistory As New Stack(Of AxisBoundSet)
    Private ReadOnly graphObjectList As New List(Of clsGraphObject)
    Private ReadOnly contextMenu As New jwGraphContextMenu()
    Private WithEvents objectMenu As New GraphObjectContextMenu()
    Private ReadOnly toolTip As New ToolTip()
    Private WithEvents tooltipTimer As New Timer()
    Private updateCount As Integer
    Private autoScaleActive As Boolean = True
    Private autoScalePending As Boolean
    Private styleObject As clsGraphObject
    Private lastInnerChartArea As Rectangle = Rectangle.Empty
    Private lastLegendRect As RectangleF = RectangleF.Empty

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Series = New SeriesCollection(Me)
        Legend = New Legend(Me)
        Title = New ChartTitle(Me)
        Messages = New GraphMessageCollection()
        MessageStyle = New GraphMessageStyle(New Font("Arial", 9))
        AddHandler Messages.MessagesChanged, Sub() Invalidate()
        _XAxis.Title = "X"
        _Y1Axis.Title = "Y1"
        _Y2Axis.Title = "Y2"
        Size = New Size(400, 300)
        HookMenuItems(contextMenu.Items)
    End Sub

#Region "Properties"
    Public ReadOnly Property XAxis As HorizontalAxis
        Get
            Return _XAxis
        End Get
    End Property
    Public ReadOnly Property Y1Axis As VerticalAxis
        Get
            Return _Y1Axis
        End Get
    End Property
    Public ReadOnly Property Y2Axis As VerticalAxis
        Get
            Return _Y2Axis
        End Get
    End Property

    Public Property Legend As Legend
    Public Property Title As ChartTitle
    Public ReadOnly Property Series As SeriesCollection
    Public ReadOnly Property Messages As GraphMessageCollection
    Public Property MessageStyle As GraphMessageStyle
    ''' <summary>The drawn objects, painted in list order (the last is on top).</summary>
    Public ReadOnly Property GraphObjects As List(Of clsGraphObject)
        Get
            Return graphObjectList
        End Get
    End Property
    Public ReadOnly Property HorizontalMarkers As New HorizontalMarkerCollection
    Public ReadOnly Property VerticalMarkers As New VerticalMarkerCollection
    Public ReadOnly Property FreeMarkers As New FreeMarkerCollection

    Private _ScalingFactor As Double = 1
    ''' <summary>Factor on every size the chart draws (fonts, lines, margins); 1 = 96 dpi.</summary>
    Public Property ScalingFactor As Double
        Get
            Return _ScalingFactor
        End Get
        Set(value As Double)
            If value > 0 Then _ScalingFactor = value
            Invalidate()
        End Set
    End Property
    Public Property EnablePerMonitorFontScaling As Boolean

    Public Function ScaleSingle(v As Single) As Single
        Return CSng(v * ScalingFactor)
    End Function

    Public Function ScaleInt(v As Integer) As Integer
        Return CInt(Math.Round(v * ScalingFactor))
    End Function

    ''' <summary>A new font, ScalingFactor times the size; the caller disposes it.</summary>
    Public Function ScaleFont(f As Font) As Font
        Return New Font(f.FontFamily, CSng(f.Size * ScalingFactor), f.Style, f.Unit)
    End Function

    ''' <summary>Neither NaN nor infinite.</summary>
    Public Shared Function IsOK(v As Double) As Boolean
        Return Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
    End Function

    Public Property HighQuality As Boolean = True
    Public Property Speedmode As Boolean
    Public Property ConnectLineSeries As Boolean = True
    Public Property MaxpointsPerSeries As Integer = 0
    Public Property DistanceLimitMode As DistanceLimitMode = DistanceLimitMode.NoLimit
    Public Property DistanceLimit As Double = 1
    Public Property AxisThickness As Single = 1
    Public Property GraphBackColor As Color = Color.White
    Public Property TopLeftColor As Color = Color.White
    Public Property BottomRightColor As Color = Color.Gainsboro
    Public Property DisabledColor As Color = Color.DarkGray
    Public Property GraphBorder As New Padding(70, 20, 70, 50)
    Public Property OuterAutomaticGraphBorder As New Padding(10)
    Public Property AutoscaleGraphBorders As Boolean = True
    Public Property AutoScaleBorder As Double = 0.05
    Public Property CenterImage As Image
    Public Property CenterImageMinSize As New Size(16, 16)
    Public Property CenterImageMaxSize As New Size(256, 256)
    Public Property DrawInactiveAxisTitles As Boolean = True
    Public Property NeverExportMessage As Boolean
    Public Property ScaleProportional As Boolean
    Public Property ForceScaleProportionalWithGraphBorder As Boolean
    Public Property IncludeMarkersInScaling As Boolean
    Public Property EnableAutoscaling As Boolean = True
    Public Property EnableGraphObjects As Boolean = True
    Public Property EnableMarkers As Boolean = True
    Public Property EraserVisible As Boolean = True
    Public Property MarkerLineWidth As Single = 1

    Public Property FreeMarkerCount As Integer
        Get
            Return FreeMarkers.Count
        End Get
        Set(value As Integer)
            While FreeMarkers.Count < value
                FreeMarkers.Add(New FreeMarker((XAxis.Minimum + XAxis.Maximum) / 2, (Y1Axis.Minimum + Y1Axis.Maximum) / 2, Axis.enumAxisLocation.Primary))
            End While
            While FreeMarkers.Count > Math.Max(0, value)
                FreeMarkers.RemoveAt(FreeMarkers.Count - 1)
            End While
            Invalidate()
        End Set
    End Property

    Public Property HorizontalMarkerCount As Integer
        Get
            Return HorizontalMarkers.Count
        End Get
        Set(value As Integer)
            While HorizontalMarkers.Count < value
                HorizontalMarkers.Add(New HorizontalMarker((Y1Axis.Minimum + Y1Axis.Maximum) / 2, Axis.enumAxisLocation.Primary))
            End While
            While HorizontalMarkers.Count > Math.Max(0, value)
                HorizontalMarkers.RemoveAt(HorizontalMarkers.Count - 1)
            End While
            Invalidate()
        End Set
    End Property

    Public Property VerticalMarkerCount As Integer
        Get
            Return VerticalMarkers.Count
        End Get
        Set(value As Integer)
            While VerticalMarkers.Count < value
                VerticalMarkers.Add(New VerticalMarker((XAxis.Minimum + XAxis.Maximum) / 2))
            End While
            While VerticalMarkers.Count > Math.Max(0, value)
                VerticalMarkers.RemoveAt(VerticalMarkers.Count - 1)
            End While
            Invalidate()
        End Set
    End Property

    Private _LeftMouseAction As enLeftMouseAction = enLeftMouseAction.ZoomIn
    Public Property LeftMouseAction As enLeftMouseAction
        Get
            Return _LeftMouseAction
        End Get
        Set(value As enLeftMouseAction)
            _LeftMouseAction = value
            Cursor = CursorHandler.GetCursor(value)
        End Set
    End Property
    Public Property LeftMouseFunctionalityEnabled As Boolean = True
    Public Property MiddleMouseFunctionalityEnabled As Boolean = True
    Public Property RightMouseFunctionalityEnabled As Boolean = True
    Public Property MouseWheelZoomEnabled As Boolean = True
    Public Property SelectionRectangleEnabled As Boolean = True
    Public Property LegendHotkeyEnabled As Boolean = True
    Public Property UseLegacyZooming As Boolean
    Public Property UseYAxisZoomOffset As Boolean
    ''' <summary>Milliseconds a datapoint's tooltip stays (0 = no tooltips).</summary>
    Public Property DatapointShowDelay As Integer = 500

    Public Property DoOverrideChartArea As Boolean
    Public Property OverrideChartAreaRectangle As Rectangle

    ''' <summary>The plot area inside the control (or inside the image being exported).</summary>
    Public ReadOnly Property InnerChartArea As Rectangle
        Get
            If lastInnerChartArea.IsEmpty Then Return GetInnerChartAreaCustomScale(LayoutBounds, ScalingFactor)
            Return lastInnerChartArea
        End Get
    End Property

    Private ReadOnly Property LayoutBounds As Rectangle
        Get
            Return If(DoOverrideChartArea, OverrideChartAreaRectangle, ClientRectangle)
        End Get
    End Property
#End Region

#Region "Update, scaling and zoom"
    Public Sub BeginUpdate()
        updateCount += 1
    End Sub

    Public Sub EndUpdate()
        updateCount = Math.Max(0, updateCount - 1)
        If updateCount = 0 Then Invalidate()
    End Sub

    ''' <summary>
    ''' Called when series or their data change. While autoscaling is on, the axes follow the data
    ''' at the next paint, so adding many points one by one stays fast.
    ''' </summary>
    Friend Sub OnDataChanged()
        If autoScaleActive AndAlso EnableAutoscaling Then autoScalePending = True
        If updateCount = 0 Then Invalidate()
    End Sub

    ''' <summary>Switches autoscaling on (and rescales at once) or off.</summary>
    Public Shadows Sub AutoScale(enable As Boolean)
        autoScaleActive = enable
        If enable Then DoAutoScale()
    End Sub

    ''' <summary>Fits the axes to the data once (with the AutoScaleBorder margin).</summary>
    Public Sub DoAutoScale()
        DoAutoScale(True)
    End Sub

    Private Sub DoAutoScale(clearHistory As Boolean)
        Dim active = Series.Where(Function(s) s.SeriesActive).ToList()
        FitAxis(XAxis, active.SelectMany(Function(s) s.Data).Where(Function(d) d.IsOKVal).Select(Function(d) d.X),
                If(IncludeMarkersInScaling, VerticalMarkers.Select(Function(m) m.X).Concat(FreeMarkers.Select(Function(m) m.X)), Nothing))
        For Each ax In {Y1Axis, Y2Axis}
            Dim loc = ax.AxisLocation
            FitAxis(ax, active.Where(Function(s) s.YAxisType = loc).SelectMany(Function(s) s.Data).Where(Function(d) d.IsOKVal).Select(Function(d) d.Y),
                    If(IncludeMarkersInScaling, HorizontalMarkers.Where(Function(m) m.YAxisType = loc).Select(Function(m) m.Y).Concat(
                       FreeMarkers.Where(Function(m) m.YAxisType = loc).Select(Function(m) m.Y)), Nothing))
        Next
        If clearHistory Then zoomHistory.Clear()
        autoScalePending = False
        Invalidate()
    End Sub

    Private Sub FitAxis(ax As Axis, values As IEnumerable(Of Double), extra As IEnumerable(Of Double))
        Dim all = values.ToList()
        If extra IsNot Nothing Then all.AddRange(extra.Where(Function(v) IsOK(v)))
        If all.Count = 0 Then
            If Not IsOK(ax.Minimum) OrElse Not IsOK(ax.Maximum) OrElse ax.Minimum >= ax.Maximum Then
                ax.Minimum = 0 : ax.Maximum = 1
            End If
            Return
        End If
        Dim mn = all.Min(), mx = all.Max()
        Dim span = mx - mn
        If span <= 0 Then span = If(mn = 0, 1, Math.Abs(mn) * 0.2)
        If mx = mn Then mn -= span / 2 : mx += span / 2 : span = mx - mn
        ax.Minimum = mn - span * AutoScaleBorder
        ax.Maximum = mx + span * AutoScaleBorder
    End Sub

    ''' <summary>Sets all six limits (a zoom step that "Zoom out once" undoes).</summary>
    Public Sub ZoomTo(xMin As Double, xMax As Double, y1Min As Double, y1Max As Double, y2Min As Double, y2Max As Double)
        zoomHistory.Push(AxisBoundSet.FromGraph(Me))
        autoScaleActive = False
        SetLimits(XAxis, xMin, xMax)
        SetLimits(Y1Axis, y1Min, y1Max)
        SetLimits(Y2Axis, y2Min, y2Max)
        Invalidate()
    End Sub

    Private Shared Sub SetLimits(ax As Axis, mn As Double, mx As Double)
        If Not IsOK(mn) OrElse Not IsOK(mx) OrElse mn = mx Then Return
        If mn > mx Then
            Dim t = mn : mn = mx : mx = t
        End If
        If ax.MinimumValueDistance > 0 AndAlso mx - mn < ax.MinimumValueDistance Then
            Dim c = (mn + mx) / 2
            mn = c - ax.MinimumValueDistance / 2
            mx = c + ax.MinimumValueDistance / 2
        End If
        ax.Minimum = mn
        ax.Maximum = mx
    End Sub

    ''' <summary>Back to the limits before the last zoom step, or to the data when there is none.</summary>
    Public Sub ZoomOutOnce()
        If zoomHistory.Count > 0 Then
            zoomHistory.Pop().ApplyTo(Me)
        Else
            ZoomOutFull()
        End If
    End Sub

    Public Sub ZoomOutFull()
        autoScaleActive = EnableAutoscaling
        DoAutoScale()
    End Sub

    Public Sub SetStyleObject(o As clsGraphObject)
        styleObject = o
    End Sub

    Public Sub UpdateMouseHandleSelected()
        If selectedObject IsNot Nothing AndAlso Not graphObjectList.Contains(selectedObject) Then selectedObject = Nothing
        Invalidate()
    End Sub
#End Region

#Region "Layout and painting"
    Private Function IsAxisActive(ax As Axis) As Boolean
        If ax Is XAxis Then Return True
        Return Series.Any(Function(s) s.SeriesActive AndAlso s.YAxisType = ax.AxisLocation)
    End Function

    ''' <summary>The plot area for an image of this size at this scale.</summary>
    Public Function GetInnerChartAreaCustomScale(image As Rectangle, scale As Double) As Rectangle
        Dim old = _ScalingFactor
        Try
            _ScalingFactor = scale
            Using bmp As New Bitmap(1, 1), gr = Graphics.FromImage(bmp)
                Return ComputeLayout(New GdiGraphics(gr), image)
            End Using
        Finally
            _ScalingFactor = old
        End Try
    End Function

    Private Function ComputeLayout(g As IGraphics, bounds As Rectangle) As Rectangle
        Dim scale = CSng(ScalingFactor)
        Dim l, t, r, b As Single
        If AutoscaleGraphBorders Then
            Dim probe As New Rectangle(bounds.X, bounds.Y, Math.Max(10, bounds.Width), Math.Max(10, bounds.Height))
            l = OuterAutomaticGraphBorder.Left * scale + Y1Axis.PaintAxis(g, probe, scale, Me, IsAxisActive(Y1Axis), False)
            r = OuterAutomaticGraphBorder.Right * scale + Y2Axis.PaintAxis(g, probe, scale, Me, IsAxisActive(Y2Axis), False)
            b = OuterAutomaticGraphBorder.Bottom * scale + XAxis.PaintAxis(g, probe, scale, Me, True, False)
            t = OuterAutomaticGraphBorder.Top * scale
            If Not String.IsNullOrEmpty(Title.Title) Then
                Using f = ScaleFont(Title.Font)
                    Dim m = New Tools.StyledTextRenderer.TextStyledRenderer().MeasureStringBounds(g, Title.Title, f)
                    t += (m.Height - m.Y) + 16 * scale
                End Using
            End If
        Else
            l = GraphBorder.Left * scale : t = GraphBorder.Top * scale
            r = GraphBorder.Right * scale : b = GraphBorder.Bottom * scale
        End If
        Dim w = Math.Max(10, CInt(bounds.Width - l - r))
        Dim h = Math.Max(10, CInt(bounds.Height - t - b))
        Return New Rectangle(CInt(bounds.X + l), CInt(bounds.Y + t), w, h)
    End Function

    ''' <summary>Same units per pixel on X and Y1: the axis with fewer units per pixel grows around its centre.</summary>
    Private Sub ApplyProportionalScale(plot As Rectangle)
        If Not ScaleProportional Then Return
        Dim ux = (XAxis.Maximum - XAxis.Minimum) / plot.Width
        Dim uy = (Y1Axis.Maximum - Y1Axis.Minimum) / plot.Height
        If Not IsOK(ux) OrElse Not IsOK(uy) OrElse ux <= 0 OrElse uy <= 0 Then Return
        If ux > uy Then
            Dim c = (Y1Axis.Minimum + Y1Axis.Maximum) / 2
            Y1Axis.Minimum = c - ux * plot.Height / 2 : Y1Axis.Maximum = c + ux * plot.Height / 2
        ElseIf uy > ux Then
            Dim c = (XAxis.Minimum + XAxis.Maximum) / 2
            XAxis.Minimum = c - uy * plot.Width / 2 : XAxis.Maximum = c + uy * plot.Width / 2
        End If
    End Sub

    ''' <summary>Paints the whole chart into bounds at the current ScalingFactor.</summary>
    Private Sub PaintChart(g As IGraphics, bounds As Rectangle, export As Boolean)
        Dim scale = CSng(ScalingFactor)
        If autoScalePending Then DoAutoScale(False)
        g.SmoothingMode = If(HighQuality, SmoothingMode.HighQuality, SmoothingMode.HighSpeed)
        If bounds.Width > 0 AndAlso bounds.Height > 0 Then
            Using bg As New LinearGradientBrush(bounds, TopLeftColor, BottomRightColor, LinearGradientMode.ForwardDiagonal)
                g.FillRectangle(bg, bounds)
            End Using
        End If

        Dim plot = ComputeLayout(g, bounds)
        lastInnerChartArea = plot
        For Each ax As Axis In {XAxis, Y1Axis, Y2Axis}
            ax.PlotSize = plot.Size
        Next
        ApplyProportionalScale(plot)

        Using b As New SolidBrush(GraphBackColor)
            g.FillRectangle(b, plot)
        End Using
        PaintCenterImage(g, plot)

        Dim y1Active = IsAxisActive(Y1Axis), y2Active = IsAxisActive(Y2Axis)
        XAxis.PaintGrid(g, plot, scale)
        If y1Active OrElse Not y2Active Then Y1Axis.PaintGrid(g, plot, scale) Else Y2Axis.PaintGrid(g, plot, scale)

        ' Series, markers and objects work in plot-relative pixels, clipped to the plot.
        Dim gc = g.BeginContainer()
        g.TranslateTransform(plot.X, plot.Y)
        g.SetClip(New Rectangle(0, 0, plot.Width, plot.Height))
        For Each s In Series.ToList()
            If Not s.SeriesActive OrElse s.DataCount = 0 Then Continue For
            Dim yAx = If(s.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis)
            Select Case s.ErrorBarStyle
                Case Global.prilarix.jwGraph.Series.enumErrorBarStyle.Box : BoxErrorBars.Paint(g, s, XAxis, yAx, scale)
                Case Global.prilarix.jwGraph.Series.enumErrorBarStyle.Blob : BlobErrorBars.Paint(g, s, XAxis, yAx, scale)
            End Select
            s.Paint(g, Me, XAxis, yAx, plot, scale)
            If s.PointLabelFunction IsNot Nothing Then
                Using f = ScaleFont(Font)
                    Dim labeller As New PointLabeller(f)
                    labeller.DrawLabels(g, Me, s, ScaleInt(30), 8, XAxis, yAx, plot, s.PointLabelFunction)
                End Using
            End If
        Next
        If EnableMarkers Then
            For Each m As Marker In HorizontalMarkers.Cast(Of Marker).Concat(VerticalMarkers).Concat(FreeMarkers)
                Using p As New Pen(m.Color, MarkerLineWidth * scale)
                    m.Paint(g, XAxis, If(m.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis), p, plot, scale)
                End Using
            Next
        End If
        If EnableGraphObjects Then
            For Each o In graphObjectList.ToList()
                o.Paint(g, plot, scale)
            Next
            If Not export AndAlso selectedObject IsNot Nothing AndAlso selectedObject.DrawHandles Then
                For Each h In selectedObject.GetMouseHandles()
                    g.FillRectangle(Brushes.White, h.X - 4 * scale, h.Y - 4 * scale, 8 * scale, 8 * scale)
                    g.DrawRectangle(Pens.Black, h.X - 4 * scale, h.Y - 4 * scale, 8 * scale, 8 * scale)
                Next
            End If
        End If
        g.EndContainer(gc)

        If Not export Then PaintMouseFeedback(g)

        XAxis.PaintAxis(g, plot, scale, Me, True, True)
        Y1Axis.PaintAxis(g, plot, scale, Me, y1Active, True)
        Y2Axis.PaintAxis(g, plot, scale, Me, y2Active, True)

        Title.Paint(g, bounds, scale)

        lastLegendRect = RectangleF.Empty
        If (Legend.EnableLegend OrElse Legend.LegendAlwaysVisible) AndAlso Series.Any(Function(s) s.SeriesActive AndAlso s.IsVisibleInLegend AndAlso s.DataCount > 0) Then
            Dim r = Legend.GetLegendBounds(g, plot, Series, CInt(plot.Width * 0.6))
            Dim lgc = g.BeginContainer()
            g.TranslateTransform(plot.X + r.X, plot.Y + r.Y)
            Legend.DrawLegend(g, New RectangleF(0, 0, r.Width, r.Height), Series)
            g.EndContainer(lgc)
            lastLegendRect = New RectangleF(plot.X + r.X, plot.Y + r.Y, r.Width, r.Height)
        End If

        If MessageStyle.Visible AndAlso Not (export AndAlso NeverExportMessage) Then
            Using f = ScaleFont(MessageStyle.Font)
                Call New GraphMessageRenderer().Render(g, Messages, MessageStyle, f, bounds, plot, ScalingFactor)
            End Using
        End If

        RaiseEvent GraphPaint(Me, New GraphPaintEventArgs(g, bounds, plot, scale))
    End Sub

    Private Sub PaintCenterImage(g As IGraphics, plot As Rectangle)
        If CenterImage Is Nothing Then Return
        Dim w = Math.Min(Math.Max(CenterImage.Width * ScalingFactor, CenterImageMinSize.Width), CenterImageMaxSize.Width)
        Dim h = w * CenterImage.Height / CenterImage.Width
        If h > CenterImageMaxSize.Height Then w *= CenterImageMaxSize.Height / h : h = CenterImageMaxSize.Height
        If w < 1 OrElse h < 1 Then Return
        Using scaled As New Bitmap(CenterImage, CInt(w), CInt(h))
            g.DrawImageUnscaled(scaled, CInt(plot.X + (plot.Width - w) / 2), CInt(plot.Y + (plot.Height - h) / 2))
        End Using
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If updateCount = 0 Then
            PaintChart(New GdiGraphics(e.Graphics), LayoutBounds, False)
        End If
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region "Export"
    ''' <summary>Image size against control size (the smaller ratio), at least 1 with onlyScaleUp.</summary>
    Public Function GetImageSizeScalingFactor(size As Size, onlyScaleUp As Boolean) As Double
        If Width <= 0 OrElse Height <= 0 Then Return 1
        Dim f = Math.Min(size.Width / Width, size.Height / Height)
        Return If(onlyScaleUp, Math.Max(1, f), f)
    End Function

    Public Function GetGraphImage(size As Size, scaleElements As Boolean, onlyScaleUp As Boolean) As Bitmap
        Return GetGraphImageFixedScale(size, ScalingFactor * If(scaleElements, GetImageSizeScalingFactor(size, onlyScaleUp), 1))
    End Function

    Public Function GetGraphImageFixedScale(size As Size, scale As Double) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
        Using gr = Graphics.FromImage(bmp)
            RenderExport(New GdiGraphics(gr), size, scale)
        End Using
        Return bmp
    End Function

    Public Function GetSVGImage(size As Size, scaleElements As Boolean, onlyScaleUp As Boolean) As String
        Return GetSVGImageFixedScale(size, ScalingFactor * If(scaleElements, GetImageSizeScalingFactor(size, onlyScaleUp), 1))
    End Function

    Public Function GetSVGImageFixedScale(size As Size, scale As Double) As String
        Dim svg As New SvgGraphics()
        RenderExport(svg, size, scale)
        Return svg.WriteSVGString()
    End Function

    Private Sub RenderExport(g As IGraphics, size As Size, scale As Double)
        If autoScalePending Then DoAutoScale(False)
        Dim oldScale = _ScalingFactor, oldArea = lastInnerChartArea
        Dim limits = AxisBoundSet.FromGraph(Me)
        Try
            _ScalingFactor = scale
            PaintChart(g, New Rectangle(0, 0, size.Width, size.Height), True)
        Finally
            _ScalingFactor = oldScale
            lastInnerChartArea = oldArea
            limits.ApplyTo(Me)
            For Each ax As Axis In {XAxis, Y1Axis, Y2Axis}
                If Not oldArea.IsEmpty Then ax.PlotSize = oldArea.Size
            Next
        End Try
    End Sub

    ''' <summary>Tab separated X and Y columns of every series (raw data export).</summary>
    Public Function GetRawDataText() As String
        Dim cols As New List(Of Tools.TabbedExporter.Column)
        For Each s In Series
            Dim cx As New Tools.TabbedExporter.Column(s.Name) With {.Tag = s}
            Dim cy As New Tools.TabbedExporter.Column(s.Name) With {.Tag = s}
            cx.Header.Add(If(String.IsNullOrEmpty(XAxis.Title), "X", XAxis.Title))
            cy.Header.Add(If(s.YAxisType = Axis.enumAxisLocation.Secondary, If(String.IsNullOrEmpty(Y2Axis.Title), "Y2", Y2Axis.Title), If(String.IsNullOrEmpty(Y1Axis.Title), "Y1", Y1Axis.Title)))
            For Each d In s.Data
                cx.Items.Add(d.X.ToString("R"))
                cy.Items.Add(d.Y.ToString("R"))
            Next
            cols.Add(cx)
            cols.Add(cy)
        Next
        Return Tools.TabbedExporter.TabbedExporter.GetText(cols)
    End Function
#End Region

#Region "Mouse"
    Private Enum DragKind
        None
        Rectangle
        Pan
        Create
        ObjectHandle
        Marker
        Eraser
    End Enum

    Private drag As DragKind = DragKind.None
    Private dragStart As Point
    Private dragCurrent As Point
    Private dragLast As Point
    Private dragLimits As AxisBoundSet
    Private dragAction As enLeftMouseAction
    Private creating As clsGraphObject
    Private selectedObject As clsGraphObject
    Private dragHandleIndex As Integer
    Private dragMarker As Marker
    Private mousePos As Point

    Private Function ToPlot(p As Point) As Point
        Dim plot = InnerChartArea
        Return New Point(p.X - plot.X, p.Y - plot.Y)
    End Function

    Private Sub PaintMouseFeedback(g As IGraphics)
        Dim scale = CSng(ScalingFactor)
        If drag = DragKind.Rectangle AndAlso (dragAction = enLeftMouseAction.ZoomIn OrElse SelectionRectangleEnabled) Then
            Dim r = RectFromPoints(dragStart, dragCurrent)
            Using p As New Pen(Color.Black, scale) With {.DashStyle = DashStyle.Dash}
                g.DrawRectangle(p, r)
            End Using
            Using b As New SolidBrush(Color.FromArgb(40, Color.SteelBlue))
                g.FillRectangle(b, r)
            End Using
        End If
        If LeftMouseAction = enLeftMouseAction.ErasePoint AndAlso EraserVisible AndAlso InnerChartArea.Contains(mousePos) Then
            Dim rr = EraserRadius()
            Using p As New Pen(Color.Red, scale)
                g.DrawEllipse(p, mousePos.X - rr, mousePos.Y - rr, 2 * rr, 2 * rr)
            End Using
        End If
    End Sub

    Private Function EraserRadius() As Single
        Return CSng(8 * ScalingFactor)
    End Function

    Private Shared Function RectFromPoints(a As Point, b As Point) As Rectangle
        Return New Rectangle(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Abs(a.X - b.X), Math.Abs(a.Y - b.Y))
    End Function

    Private Function HitMarker(p As Point) As Marker
        If Not EnableMarkers Then Return Nothing
        Dim plot = InnerChartArea
        For Each m As Marker In FreeMarkers.Cast(Of Marker).Concat(HorizontalMarkers).Concat(VerticalMarkers)
            If m.HitTest(p, XAxis, If(m.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis), plot) Then Return m
        Next
        Return Nothing
    End Function

    Private Function HitHandle(p As Point) As Integer
        If selectedObject Is Nothing Then Return -1
        Dim pp = ToPlot(p)
        Dim hs = selectedObject.GetMouseHandles()
        For i = hs.Length - 1 To 0 Step -1
            If Math.Abs(hs(i).X - pp.X) <= 6 * ScalingFactor AndAlso Math.Abs(hs(i).Y - pp.Y) <= 6 * ScalingFactor Then Return i
        Next
        Return -1
    End Function

    Private Function HitObject(p As Point) As clsGraphObject
        If Not EnableGraphObjects Then Return Nothing
        Dim pp = ToPlot(p)
        For i = graphObjectList.Count - 1 To 0 Step -1
            If graphObjectList(i).IsMouseNear(pp) Then Return graphObjectList(i)
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        toolTip.Hide(Me)
        dragStart = e.Location : dragCurrent = e.Location : dragLast = e.Location
        If e.Button = MouseButtons.Left AndAlso LeftMouseFunctionalityEnabled Then
            If lastLegendRect.Contains(e.Location) Then Return
            Dim h = HitHandle(e.Location)
            If h >= 0 Then
                drag = DragKind.ObjectHandle
                dragHandleIndex = h
                selectedObject.UpDateByMouse(h, 0, 0, clsGraphObject.enMouseAction.Down)
                Return
            End If
            dragMarker = HitMarker(e.Location)
            If dragMarker IsNot Nothing Then
                drag = DragKind.Marker
                Return
            End If
            dragAction = LeftMouseAction
            Select Case LeftMouseAction
                Case enLeftMouseAction.ZoomIn, enLeftMouseAction.SelectPointsRect
                    Dim hit = HitObject(e.Location)
                    If hit IsNot Nothing Then
                        selectedObject = hit
                        Invalidate()
                        Return
                    End If
                    selectedObject = Nothing
                    drag = DragKind.Rectangle
                Case enLeftMouseAction.MoveGraph
                    drag = DragKind.Pan
                    dragLimits = AxisBoundSet.FromGraph(Me)
                    zoomHistory.Push(dragLimits)
                    autoScaleActive = False
                Case enLeftMouseAction.ErasePoint
                    drag = DragKind.Eraser
                    ErasePointsAt(e.Location)
                Case Else
                    If Not EnableGraphObjects Then Return
                    creating = CreateObject(LeftMouseAction)
                    If creating IsNot Nothing Then
                        drag = DragKind.Create
                        graphObjectList.Add(creating)
                        creating.UpdateDuringCreate(ToPlot(dragStart), ToPlot(dragStart))
                    End If
            End Select
        ElseIf e.Button = MouseButtons.Middle AndAlso MiddleMouseFunctionalityEnabled Then
            drag = DragKind.Pan
            dragLimits = AxisBoundSet.FromGraph(Me)
            zoomHistory.Push(dragLimits)
            autoScaleActive = False
        End If
        Invalidate()
    End Sub

    ''' <summary>A new graph object of the kind the mouse action creates (in plot values).</summary>
    Private Function CreateObject(action As enLeftMouseAction) As clsGraphObject
        Dim p = ToPlot(dragStart)
        Dim x = XAxis.PixelPositionToValue(p.X), y = Y1Axis.PixelPositionToValue(p.Y)
        Select Case action
            Case enLeftMouseAction.CreateAnnotation : Return New AnnotationObject(Me, XAxis, Y1Axis)
            Case enLeftMouseAction.CreateArea : Return New AreaObject(Me, XAxis, Y1Axis, x, y, x, y)
            Case enLeftMouseAction.CreateRectangle : Return New RectangleObject(Me, XAxis, Y1Axis, x, y, x, y)
            Case enLeftMouseAction.CreateCircle : Return New AnalysisCircleObject(Me, XAxis, Y1Axis, x, y, x, y)
            Case enLeftMouseAction.CreateLine : Return New AnalysisLineObject(Me, XAxis, Y1Axis, x, y, x, y, clsClippedGraphObject.enClipArea.Both)
            Case enLeftMouseAction.CreateRulerY1 : Return New RulerObject(Me, XAxis, Y1Axis, x, y, x, y)
            Case enLeftMouseAction.CreateRulerY2 : Return New RulerObject(Me, XAxis, Y2Axis, x, Y2Axis.PixelPositionToValue(p.Y), x, Y2Axis.PixelPositionToValue(p.Y))
            Case enLeftMouseAction.CreateSimpleLine : Return New SimpleLine(Me, XAxis, Y1Axis, x, y, x, y)
            Case enLeftMouseAction.CreateText : Return New TextObject(Me, XAxis, Y1Axis)
            Case enLeftMouseAction.CreateVerticalArea : Return New VerticalAreaObject(Me, XAxis, Y1Axis, x, x)
        End Select
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        mousePos = e.Location
        Select Case drag
            Case DragKind.Rectangle
                dragCurrent = e.Location
            Case DragKind.Pan
                Dim dx = e.X - dragStart.X, dy = e.Y - dragStart.Y
                Dim ux = (dragLimits.XMax - dragLimits.XMin) / Math.Max(1, InnerChartArea.Width)
                Dim u1 = (dragLimits.Y1Max - dragLimits.Y1Min) / Math.Max(1, InnerChartArea.Height)
                Dim u2 = (dragLimits.Y2Max - dragLimits.Y2Min) / Math.Max(1, InnerChartArea.Height)
                XAxis.Minimum = dragLimits.XMin - dx * ux : XAxis.Maximum = dragLimits.XMax - dx * ux
                Y1Axis.Minimum = dragLimits.Y1Min + dy * u1 : Y1Axis.Maximum = dragLimits.Y1Max + dy * u1
                Y2Axis.Minimum = dragLimits.Y2Min + dy * u2 : Y2Axis.Maximum = dragLimits.Y2Max + dy * u2
            Case DragKind.Create
                creating.UpdateDuringCreate(ToPlot(dragStart), ToPlot(e.Location))
            Case DragKind.ObjectHandle
                selectedObject.UpDateByMouse(dragHandleIndex, e.X - dragLast.X, e.Y - dragLast.Y, clsGraphObject.enMouseAction.Move)
            Case DragKind.Marker
                Dim p = ToPlot(e.Location)
                Dim yAx = If(dragMarker.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis)
                If Not TypeOf dragMarker Is HorizontalMarker Then dragMarker.X = XAxis.PixelPositionToValue(p.X)
                If Not TypeOf dragMarker Is VerticalMarker Then dragMarker.Y = yAx.PixelPositionToValue(p.Y)
            Case DragKind.Eraser
                ErasePointsAt(e.Location)
            Case Else
                If DatapointShowDelay > 0 Then
                    tooltipTimer.Stop()
                    tooltipTimer.Interval = 400
                    tooltipTimer.Start()
                End If
                If LeftMouseAction = enLeftMouseAction.ErasePoint AndAlso EraserVisible Then Invalidate()
                Return
        End Select
        dragLast = e.Location
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim kind = drag
        drag = DragKind.None
        Select Case kind
            Case DragKind.Rectangle
                FinishRectangle(RectFromPoints(dragStart, e.Location))
            Case DragKind.Create
                If creating.VerifyAfterCreate() Then
                    styleObject?.CopyStyleTo(creating)
                    selectedObject = creating
                Else
                    graphObjectList.Remove(creating)
                End If
                creating = Nothing
            Case DragKind.ObjectHandle
                ' Moves went step by step; they are taken back so the Up call carries the total.
                Dim dx = e.X - dragStart.X, dy = e.Y - dragStart.Y
                Dim lx = dragLast.X - dragStart.X, ly = dragLast.Y - dragStart.Y
                If lx <> 0 OrElse ly <> 0 Then selectedObject.UpDateByMouse(dragHandleIndex, -lx, -ly, clsGraphObject.enMouseAction.Move)
                selectedObject.UpDateByMouse(dragHandleIndex, dx, dy, clsGraphObject.enMouseAction.Up)
            Case DragKind.None
                If e.Button = MouseButtons.Left AndAlso lastLegendRect.Contains(e.Location) Then
                    Legend.isExpanded = Not Legend.isExpanded
                ElseIf e.Button = MouseButtons.Right AndAlso RightMouseFunctionalityEnabled Then
                    ShowContextMenu(e.Location)
                End If
        End Select
        Invalidate()
    End Sub

    ''' <summary>Zooms into or selects the points inside a dragged rectangle (control pixels).</summary>
    Friend Sub FinishRectangle(r As Rectangle)
        If r.Width < 3 OrElse r.Height < 3 Then Return
        Dim plot = InnerChartArea
        Dim x1 = XAxis.PixelPositionToValue(r.Left - plot.X), x2 = XAxis.PixelPositionToValue(r.Right - plot.X)
        Dim a1 As New SelectionArea With {.XMin = x1, .XMax = x2, .YMin = Y1Axis.PixelPositionToValue(r.Bottom - plot.Y), .YMax = Y1Axis.PixelPositionToValue(r.Top - plot.Y)}
        Dim a2 As New SelectionArea With {.XMin = x1, .XMax = x2, .YMin = Y2Axis.PixelPositionToValue(r.Bottom - plot.Y), .YMax = Y2Axis.PixelPositionToValue(r.Top - plot.Y)}
        If dragAction = enLeftMouseAction.SelectPointsRect Then
            Dim points As New List(Of SelectedDatapoint)
            For Each s In Series
                If Not s.SeriesActive Then Continue For
                Dim area = If(s.YAxisType = Axis.enumAxisLocation.Secondary, a2, a1)
                For Each d In s.Data
                    If d.IsOKVal AndAlso area.Contains(d.X, d.Y) Then points.Add(New SelectedDatapoint(s, d, area))
                Next
            Next
            RaiseEvent PointsSelected(Me, New PointsSelectedEventArgs(points, a1, a2))
        Else
            ZoomTo(a1.XMin, a1.XMax, a1.YMin, a1.YMax, a2.YMin, a2.YMax)
        End If
    End Sub

    ''' <summary>Removes the points of active series within the eraser circle around p.</summary>
    Private Sub ErasePointsAt(p As Point)
        Dim pp = ToPlot(p)
        Dim rr = EraserRadius()
        For Each s In Series
            If Not s.SeriesActive Then Continue For
            Dim yAx = If(s.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis)
            For i = s.Data.Count - 1 To 0 Step -1
                Dim d = s.Data(i)
                Dim dx = XAxis.ValueToPixelPosition(d.X) - pp.X, dy = yAx.ValueToPixelPosition(d.Y) - pp.Y
                If dx * dx + dy * dy <= rr * rr Then s.Data.RemoveAt(i)
            Next
        Next
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If lastLegendRect.Contains(e.Location) AndAlso (Legend.isExpanded OrElse Legend.LegendAlwaysVisible) Then
            If e.Delta > 0 Then Legend.ScrollUp() Else Legend.ScrollDown()
            Invalidate()
            Return
        End If
        If Not MouseWheelZoomEnabled OrElse Not InnerChartArea.Contains(e.Location) Then Return
        Dim f = If(e.Delta > 0, 0.8, 1.25)
        Dim p = ToPlot(e.Location)
        Dim zx = XAxis.PixelPositionToValue(p.X), z1 = Y1Axis.PixelPositionToValue(p.Y), z2 = Y2Axis.PixelPositionToValue(p.Y)
        ZoomTo(zx - (zx - XAxis.Minimum) * f, zx + (XAxis.Maximum - zx) * f,
               z1 - (z1 - Y1Axis.Minimum) * f, z1 + (Y1Axis.Maximum - z1) * f,
               z2 - (z2 - Y2Axis.Minimum) * f, z2 + (Y2Axis.Maximum - z2) * f)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If Not LegendHotkeyEnabled Then Return
        Select Case e.KeyCode
            Case Keys.Up, Keys.PageUp : Legend.ScrollUp() : Invalidate()
            Case Keys.Down, Keys.PageDown : Legend.ScrollDown() : Invalidate()
            Case Keys.L : Legend.isExpanded = Not Legend.isExpanded : Invalidate()
            Case Keys.Delete
                If selectedObject IsNot Nothing Then RemoveGraphObject(selectedObject)
        End Select
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        tooltipTimer.Stop()
        toolTip.Hide(Me)
    End Sub

    ''' <summary>Shows the description of the datapoint next to the resting mouse.</summary>
    Private Sub tooltipTimer_Tick(sender As Object, e As EventArgs) Handles tooltipTimer.Tick
        tooltipTimer.Stop()
        Dim pp = ToPlot(mousePos)
        Dim best As Datapoint = Nothing, bestSeries As Series = Nothing
        Dim bestD As Double = 6 * ScalingFactor
        For Each s In Series
            If Not s.SeriesActive Then Continue For
            Dim yAx = If(s.YAxisType = Axis.enumAxisLocation.Secondary, Y2Axis, Y1Axis)
            For Each d In s.Data
                If Not d.IsOKVal Then Continue For
                Dim dd = Math.Sqrt((XAxis.ValueToPixelPosition(d.X) - pp.X) ^ 2 + (yAx.ValueToPixelPosition(d.Y) - pp.Y) ^ 2)
                If dd <= bestD Then bestD = dd : best = d : bestSeries = s
            Next
        Next
        If best Is Nothing Then Return
        Dim args As New DatapointDescriptionNeededEventArgs(Me, bestSeries, best, $"{bestSeries.LegendText}{vbNewLine}X = {best.X:G6}{vbNewLine}Y = {best.Y:G6}")
        RaiseEvent DatapointDescriptionNeeded(Me, args)
        If Not args.Cancel Then toolTip.Show(args.Description, Me, mousePos.X + 12, mousePos.Y + 12, DatapointShowDelay)
    End Sub
#End Region

#Region "Context menus"
    Private menuObject As clsGraphObject

    Private Sub ShowContextMenu(p As Point)
        Dim hit = HitObject(p)
        If hit IsNot Nothing Then
            menuObject = hit
            selectedObject = hit
            objectMenu.Show(Me, p)
            Return
        End If
        With contextMenu
            .ZoomToolStripMenuItem.Checked = LeftMouseAction = enLeftMouseAction.ZoomIn
            .DragToolStripMenuItem.Checked = LeftMouseAction = enLeftMouseAction.MoveGraph
            .SelectPointsToolStripMenuItem.Checked = LeftMouseAction = enLeftMouseAction.SelectPointsRect
            .ErasePointToolStripMenuItem.Checked = LeftMouseAction = enLeftMouseAction.ErasePoint
            .AnalysisObjectsToolStripMenuItem.Enabled = EnableGraphObjects
            .DrawingToolStripMenuItem.Enabled = EnableGraphObjects
            .RemoveAllObjectsToolStripMenuItem.Enabled = graphObjectList.Count > 0
        End With
        contextMenu.Show(Me, p)
    End Sub

    ''' <summary>Runs the job of one item of the chart's context menu.</summary>
    Friend Sub RunMenuItem(item As ToolStripItem)
        With contextMenu
            If item Is .ZoomToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.ZoomIn
            ElseIf item Is .DragToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.MoveGraph
            ElseIf item Is .SelectPointsToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.SelectPointsRect
            ElseIf item Is .DrawCircleToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateCircle
            ElseIf item Is .DrawLineToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateLine
            ElseIf item Is .DrawAnnotationToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateAnnotation
            ElseIf item Is .DrawRulerY1ToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateRulerY1
            ElseIf item Is .DrawRulerY2ToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateRulerY2
            ElseIf item Is .DrawSimpleLineToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateSimpleLine
            ElseIf item Is .DrawRectangleToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateRectangle
            ElseIf item Is .DrawTextToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.CreateText
            ElseIf item Is .ErasePointToolStripMenuItem Then
                LeftMouseAction = enLeftMouseAction.ErasePoint
            ElseIf item Is .GraphLayoutToolStripMenuItem Then
                Using dlg As New UserInterface.Forms.GraphLayoutOptions.GraphLayoutSettingsDialog(Me)
                    dlg.ShowDialog(FindForm())
                End Using
            ElseIf item Is .SetAxisLimitsToolStripMenuItem Then
                Using dlg As New FrmSetAxisLimits()
                    dlg.SetFrom(Me)
                    If dlg.ShowDialog(FindForm()) = DialogResult.OK Then
                        zoomHistory.Push(AxisBoundSet.FromGraph(Me))
                        autoScaleActive = False
                        dlg.ApplyTo(Me)
                    End If
                End Using
            ElseIf item Is .ZoomOutOnceToolStripMenuItem Then
                ZoomOutOnce()
            ElseIf item Is .ResetZoomToolStripMenuItem Then
                ZoomOutFull()
            ElseIf item Is .RemoveAllObjectsToolStripMenuItem Then
                For Each o In graphObjectList.ToList()
                    RemoveGraphObject(o)
                Next
            ElseIf item Is .ExportGraphImageToolStripMenuItem Then
                Using dlg As New UserInterface.Forms.GraphImageExport.GraphExportSetupDialog()
                    dlg.ShowDialog(FindForm(), Me)
                End Using
            ElseIf item Is .ExportRawDataToolStripMenuItem Then
                ExportRawData()
            End If
        End With
        Invalidate()
    End Sub

    Private Sub HookMenuItems(items As ToolStripItemCollection)
        For Each it As ToolStripItem In items
            AddHandler it.Click, Sub(s, ev) RunMenuItem(DirectCast(s, ToolStripItem))
            Dim mi = TryCast(it, ToolStripMenuItem)
            If mi IsNot Nothing Then HookMenuItems(mi.DropDownItems)
        Next
    End Sub

    ''' <summary>Writes the raw data as tab text to the clipboard (Yes) or a file (No).</summary>
    Private Sub ExportRawData()
        Dim text = GetRawDataText()
        Dim answer = MessageBox.Show(FindForm(), "Copy the raw data to the clipboard (Yes) or save it to a file (No)?", "Export raw data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If answer = DialogResult.Yes Then
            Clipboard.SetText(text)
        ElseIf answer = DialogResult.No Then
            Using dlg As New SaveFileDialog With {.Filter = "Text files|*.txt|All files|*.*", .DefaultExt = ".txt", .AddExtension = True}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then IO.File.WriteAllText(dlg.FileName, text)
            End Using
        End If
    End Sub

    Public Sub RemoveGraphObject(o As clsGraphObject)
        graphObjectList.Remove(o)
        If selectedObject Is o Then selectedObject = Nothing
        o.Dispose()
        Invalidate()
    End Sub

    ''' <summary>Runs the job of one item of the graph object menu on the object it opened for.</summary>
    Friend Sub RunObjectMenuItem(item As ToolStripItem)
        Dim o = menuObject
        If o Is Nothing Then Return
        If item Is objectMenu.btnDeleteObject Then
            RemoveGraphObject(o)
        ElseIf item Is objectMenu.btnSettings Then
            o.ShowSettings()
        ElseIf item Is objectMenu.btnBringFront Then
            graphObjectList.Remove(o) : graphObjectList.Add(o)
        ElseIf item Is objectMenu.btnSendBack Then
            graphObjectList.Remove(o) : graphObjectList.Insert(0, o)
        End If
        Invalidate()
    End Sub

    Private Sub objectMenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles objectMenu.ItemClicked
        RunObjectMenuItem(e.ClickedItem)
    End Sub
#End Region

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            contextMenu.Dispose()
            objectMenu.Dispose()
            toolTip.Dispose()
            tooltipTimer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
