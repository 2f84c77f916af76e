' Extends the WinForms chart control with mouse-driven rectangle zoom, wheel zoom, middle-button
' panning, draggable markers and its own axis scaling, all acting on the first chart area. DoScale
' alone sets the limits of all four axes. It gathers the extents of the series and markers, then
' applies the top ZoomSteps entry (or a percentage margin when there is none), then the pan
' offsets, the wheel offsets and optional proportional scaling, and finally sorts, repairs and
' clamps the limits before assigning them. The mouse overrides only record state in fields and
' call DoScale, and the Paint handler draws the zoom rectangle and the markers on top of the
' finished chart. Pixel/value conversion assumes the plot layout that DoChartResize builds from
' the ChartBorder properties, so the borders and the inner plot position must agree.
Option Explicit On

Imports System.Windows.Forms.DataVisualization.Charting

Namespace GeneralTools

    Public Class jwImprovedChart : Inherits Chart

#Region "New Mouseevents"
        ''' <summary>
        ''' Raised from the OnMouseDown/Move/Up overrides before the base handler runs, so a
        ''' subscriber can set CancleMouseEvent to True and suppress the chart's own zoom, pan and
        ''' marker handling for that event.
        ''' </summary>
        Public Event MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Public Event MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Public Event MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ''' <summary>
        ''' Virtual-key code passed to GetKeyState, whose result is negative while the key is down;
        ''' OnMouseDown uses this to skip all built-in handling while Ctrl is held.
        ''' </summary>
        Private Const CTRL As Integer = 17
        Private Declare Auto Function GetKeyState Lib "user32.dll" (virtualKeyCode As Integer) As Short
#End Region

#Region "Varibles about marker movement"

        Private _EnableRightclickZoomOut As Boolean
        ''' <summary>
        ''' When True, DoScale returns at once and leaves every axis limit untouched; zoom, pan and
        ''' wheel state still accumulate and take effect at the first DoScale after it is cleared.
        ''' </summary>
        Private _DoNotScale As Boolean = False
        Private _ZoomEnabled As Boolean = True
        Private _DataMarkersEnabled As Boolean = False
        Private _MovingEnabled As Boolean
        ''' <summary>
        ''' Half-width in pixels of the zone for grabbing a marker; OnMouseDown converts it to data
        ''' units for each axis set at the click position.
        ''' </summary>
        Private _MarkerDragTolerance As Integer = 3

        ''' <summary>
        ''' Percentage added on each side of the data range while no rectangle zoom is active;
        ''' AddMargin divides it by 100 and ignores its sign.
        ''' </summary>
        Private _DataMargin As Integer = 5
        Private _ScaleProportional As Boolean
        ''' <summary>
        ''' Number of intervals SetTickIntervals divides each axis span into.
        ''' </summary>
        Private _nAxisTicks As Integer = 7

        ''' <summary>
        ''' Pixel distances from the control edges to the plot. DoChartResize turns them into
        ''' InnerPlotPosition percentages, and the pixel/value conversions use ChartBorderLeft and
        ''' ChartBorderBottom directly as the plot origin, so both uses must describe the same
        ''' layout.
        ''' </summary>
        Private _ChartBorderLeft As Integer = 125
        Private _ChartBorderTop As Integer = 20
        Private _ChartBorderRight As Integer = 30
        Private _ChartBorderBottom As Integer = 100

        ''' <summary>
        ''' When True, every Resize runs DoScale after the layout update.
        ''' </summary>
        Private _RescaleOnResize As Boolean = False
        ''' <summary>
        ''' Keeps proportional scaling active while a rectangle zoom step exists; otherwise any zoom
        ''' step switches proportional scaling off until the stack is empty.
        ''' </summary>
        Private _ZoomProportional As Boolean = False

        ''' <summary>
        ''' Colour of each marker's centre line; Paint derives a lighter pen from it for the two
        ''' flanking lines.
        ''' </summary>
        Private _MarkerPen As Pen = Pens.ForestGreen
        Private _ShowAxes1Origin As Boolean = False
        Private _ShowAxes2Origin As Boolean = False

        ''' <summary>
        ''' Names of series whose points are skipped when DoScale gathers extents; those series are
        ''' still drawn. DoScale recreates the list if it has been set to Nothing.
        ''' </summary>
        Public SeriesExcludedFromScaling As List(Of String)
#End Region

#Region "Private Variables"

        ''' <summary>
        ''' Rectangle zoom history. Each entry holds four pairs in the order primary X, primary Y,
        ''' secondary X, secondary Y, and each pair may be in either order. Only the top entry is
        ''' applied, so popping returns to the previous view.
        ''' </summary>
        Private ZoomSteps As Stack(Of Tuple(Of Double, Double)())

        ''' <summary>
        ''' Press state: MDown is set while a handled button is down, MDragging only once the mouse
        ''' has moved in zoom mode, MDownPos is the press point and SecondMousePointForRect is the
        ''' moving corner of the zoom rectangle.
        ''' </summary>
        Private MDown As Boolean = False
        Private MDragging As Boolean = False
        Private MDownPos As Point
        Private CurrentMDownMode As MDownMode
        Private SecondMousePointForRect As Point

        ''' <summary>
        ''' Guard that blocks nested runs of DoChartResize.
        ''' </summary>
        Private isResizing As Boolean = False

        ''' <summary>
        ''' Marker stores. Each value is in data units of the axis set named by that marker's
        ''' AxisSet.
        ''' </summary>
        Private HorizontalMarkers As List(Of sMarker)
        Private VerticalMarkers As List(Of sMarker)
        Private FreeMarkers As List(Of FreeMarker)

        ''' <summary>
        ''' Accumulated pan offsets for axis set 1 and axis set 2, with Item1 for X and Item2 for Y.
        ''' They are in data units on linear axes and in exponent units on logarithmic ones. The
        ''' wheel handler also adds its cursor-centring shift here.
        ''' </summary>
        Private AdditionalFromMove1 As Tuple(Of Double, Double)
        Private AdditionalFromMove2 As Tuple(Of Double, Double)
        ''' <summary>
        ''' Cursor position at the previous handled pan step; each step applies only the delta since
        ''' this point.
        ''' </summary>
        Private LastMousePosition As Point
        ''' <summary>
        ''' Accumulated wheel zoom per axis. Item1 is added to the minimum and Item2 to the maximum,
        ''' in data or exponent units as for the pan offsets. A notch forward adds to Item1 and
        ''' subtracts from Item2, which narrows the range.
        ''' </summary>
        Private X1AdditionalZoom As Tuple(Of Double, Double)
        Private Y1AdditionalZoom As Tuple(Of Double, Double)
        Private X2AdditionalZoom As Tuple(Of Double, Double)
        Private Y2AdditionalZoom As Tuple(Of Double, Double)

        ''' <summary>
        ''' List that holds the grabbed marker: 0 vertical, 1 horizontal, 2 free. MarkerIndex is the
        ''' marker's position in that list.
        ''' </summary>
        Private WhatMarker As Short
        Private MarkerIndex As Integer

        ''' <summary>
        ''' Reset to False at the start of each mouse override, just before the matching event is
        ''' raised; a handler that sets it to True stops the built-in handling for that event.
        ''' </summary>
        Public CancleMouseEvent As Boolean
        ''' <summary>
        ''' Throttles OnMouseMove so that moves arriving less than 10 ms after the last handled one
        ''' are ignored. OnMouseUp stops it, so the next drag starts without waiting.
        ''' </summary>
        Private MMoveDelay As New Stopwatch

#End Region

#Region "Properties"

#Region "smarker structure"
        ''' <summary>
        ''' A horizontal or vertical marker holding one value on the Y or X axis of its AxisSet.
        ''' Scaling and hit-testing treat 1 as the primary axes and any other value as the secondary
        ''' axes, while Paint draws only sets 1 and 2.
        ''' </summary>
        Private Structure sMarker
            Public Value As Double
            Public AxisSet As Short

            Public Sub New(ByVal V As Double, ByVal Axes As Short)
                AxisSet = Axes
                Value = V
            End Sub
        End Structure
        ''' <summary>
        ''' A free marker at the point (Value1, Value2), with X and Y both on the axis set AxisSet.
        ''' </summary>
        Private Structure FreeMarker
            Public Value1 As Double
            Public Value2 As Double
            Public AxisSet As Short
            Public Sub New(ByVal V1 As Double, ByVal V2 As Double, ByVal Axes As Short)
                AxisSet = Axes
                Value1 = V1
                Value2 = V2
            End Sub
        End Structure
#End Region

        ''' <summary>
        ''' Interaction started by the current button press; OnMouseMove and OnMouseUp branch on it.
        ''' </summary>
        Private Enum MDownMode
            Zoom
            Marker
            Move
        End Enum
        ''' <summary>
        ''' These values also act as the key of the default MarkerCount property.
        ''' </summary>
        Public Enum MarkerType
            Free = 1
            Vertical = 2
            Horizontal = 3
        End Enum
        ''' <summary>
        ''' Sets defaults through the properties and creates every list, stack and offset tuple, so
        ''' later code can use them without null checks. Grid styling applies only if a chart area
        ''' already exists when the control is constructed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ZoomEnabled = True
            MovingEnabled = True
            ScaleProportional = False
            ZoomProportional = False
            ZoomSteps = New Stack(Of Tuple(Of Double, Double)())
            SeriesExcludedFromScaling = New List(Of String)
            HorizontalMarkers = New List(Of sMarker)
            VerticalMarkers = New List(Of sMarker)
            FreeMarkers = New List(Of FreeMarker)
            X1AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            Y1AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            X2AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            Y2AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            AdditionalFromMove1 = New Tuple(Of Double, Double)(0, 0)
            AdditionalFromMove2 = New Tuple(Of Double, Double)(0, 0)

            EnableRightclickZoomOut = True

            'Ensure mousewheel works even if Chart is out of focus
            MouseWheelRedirector.Attach(Me)

            If Not ChartAreas Is Nothing AndAlso ChartAreas.Count > 0 Then
                If Not ChartAreas(0).AxisX Is Nothing Then
                    ChartAreas(0).AxisX.MajorGrid.Enabled = True
                    ChartAreas(0).AxisX.MajorGrid.LineColor = Color.LightGray
                    ChartAreas(0).AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Dash
                End If
                If Not ChartAreas(0).AxisY Is Nothing Then
                    ChartAreas(0).AxisY.MajorGrid.Enabled = True
                    ChartAreas(0).AxisY.MajorGrid.LineColor = Color.LightGray
                    ChartAreas(0).AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Dash
                End If
                ChartAreas(0).BorderDashStyle = ChartDashStyle.Solid
            End If
        End Sub
        ''' <summary>
        ''' Raised from OnMouseMove on each handled drag step of a marker, after the marker has been
        ''' updated and before DoScale; e is passed by reference.
        ''' </summary>
        Public Event MarkerMoved(ByVal sender As Object, ByRef e As MoveMarkerEventArgs)

        Public Property EnableRightclickZoomOut As Boolean
            Get
                Return _EnableRightclickZoomOut
            End Get
            Set(value As Boolean)
                _EnableRightclickZoomOut = value
            End Set
        End Property

        Public Property DoNotScale As Boolean
            Get
                Return _DoNotScale
            End Get
            Set
                _DoNotScale = Value
            End Set
        End Property
        Public Property ZoomEnabled As Boolean
            Get
                Return _ZoomEnabled
            End Get
            Set
                _ZoomEnabled = Value
            End Set
        End Property
        ''' <summary>
        ''' Setting it repaints at once, so markers appear or vanish immediately. It also gates
        ''' marker grabbing in OnMouseDown.
        ''' </summary>
        Public Property DataMarkersEnabled As Boolean
            Get
                Return _DataMarkersEnabled
            End Get
            Set
                _DataMarkersEnabled = Value
                Me.Refresh()
            End Set
        End Property
        Public Property MovingEnabled As Boolean
            Get
                Return _MovingEnabled
            End Get
            Set
                _MovingEnabled = Value
            End Set
        End Property
        Public Property MarkerDragTolerance As Integer
            Get
                Return _MarkerDragTolerance
            End Get
            Set
                _MarkerDragTolerance = Value
            End Set
        End Property
        Public Property DataMargin As Integer
            Get
                Return _DataMargin
            End Get
            Set(value As Integer)
                _DataMargin = value
            End Set
        End Property
        Public Property ScaleProportional As Boolean
            Get
                Return _ScaleProportional
            End Get
            Set
                _ScaleProportional = Value
            End Set
        End Property
        Public Property nAxisTicks As Integer
            Get
                Return _nAxisTicks
            End Get
            Set
                _nAxisTicks = Value
            End Set
        End Property
        ''' <summary>
        ''' True while at least one rectangle zoom step is on the stack; DoScale then uses the zoom
        ''' limits instead of the data extents plus margin.
        ''' </summary>
        ReadOnly Property HasZoom As Boolean
            Get
                Return Not IsNothing(ZoomSteps) AndAlso ZoomSteps.Count > 0
            End Get
        End Property

        Public Property ChartBorderLeft As Integer
            Get
                Return _ChartBorderLeft
            End Get
            Set(value As Integer)
                _ChartBorderLeft = value
            End Set
        End Property

        Public Property ChartBorderTop As Integer
            Get
                Return _ChartBorderTop
            End Get
            Set(value As Integer)
                _ChartBorderTop = value
            End Set
        End Property

        Public Property ChartBorderRight As Integer
            Get
                Return _ChartBorderRight
            End Get
            Set(value As Integer)
                _ChartBorderRight = value
            End Set
        End Property

        Public Property ChartBorderBottom As Integer
            Get
                Return _ChartBorderBottom
            End Get
            Set(value As Integer)
                _ChartBorderBottom = value
            End Set
        End Property

        Public Property RescaleOnResize As Boolean
            Get
                Return _RescaleOnResize
            End Get
            Set(value As Boolean)
                _RescaleOnResize = value
            End Set
        End Property

        Public Property ZoomProportional As Boolean
            Get
                Return _ZoomProportional
            End Get
            Set(value As Boolean)
                _ZoomProportional = value
            End Set
        End Property

        Public Property MarkerPen As Pen
            Get
                Return _MarkerPen
            End Get
            Set(value As Pen)
                _MarkerPen = value
            End Set
        End Property

        ''' <summary>
        ''' Default indexed property, so chart(MarkerType.Free) returns the free marker count; a
        ''' missing list or an unknown type gives 0.
        ''' </summary>
        Default Public ReadOnly Property MarkerCount(Type As MarkerType) As Integer
            Get
                Select Case Type
                    Case MarkerType.Horizontal
                        If Not IsNothing(HorizontalMarkers) Then
                            Return HorizontalMarkers.Count
                        Else
                            Return 0
                        End If
                    Case MarkerType.Vertical
                        If Not IsNothing(VerticalMarkers) Then
                            Return VerticalMarkers.Count
                        Else
                            Return 0
                        End If
                    Case MarkerType.Free
                        If Not IsNothing(FreeMarkers) Then
                            Return FreeMarkers.Count
                        Else
                            Return 0
                        End If
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Returns a new array of the current values, so changing the array does not move any
        ''' marker.
        ''' </summary>
        Public ReadOnly Property VerticalMarkerList As Double()
            Get
                If VerticalMarkers.Count = 0 Then
                    Return New Double() {}
                Else
                    Dim VertList(VerticalMarkers.Count - 1) As Double
                    For zz = 0 To VerticalMarkers.Count - 1
                        VertList(zz) = VerticalMarkers(zz).Value
                    Next
                    Return VertList
                End If
            End Get
        End Property
        Public ReadOnly Property HorizontalMarkerList As Double()
            Get
                If HorizontalMarkers.Count = 0 Then
                    Return New Double() {}
                Else
                    Dim HorizList(HorizontalMarkers.Count - 1) As Double
                    For zz = 0 To HorizontalMarkers.Count - 1
                        HorizList(zz) = HorizontalMarkers(zz).Value
                    Next
                    Return HorizList
                End If
            End Get
        End Property
        ''' <summary>
        ''' Each element is the (X, Y) of one free marker, in list order.
        ''' </summary>
        Public ReadOnly Property FreeMarkerList As Tuple(Of Double, Double)()
            Get
                If FreeMarkers.Count = 0 Then
                    Return New Tuple(Of Double, Double)() {}
                Else
                    Dim HorizList(FreeMarkers.Count - 1) As Tuple(Of Double, Double)
                    For zz = 0 To FreeMarkers.Count - 1
                        HorizList(zz) = New Tuple(Of Double, Double)(FreeMarkers(zz).Value1, FreeMarkers(zz).Value2)
                    Next
                    Return HorizList
                End If
            End Get
        End Property

        ''' <summary>
        ''' Red dashed line. With Interval 0 the strip line appears once at its offset, which is the
        ''' axis value 0.
        ''' </summary>
        Private Function GetOriginStripline() As StripLine
            Return New StripLine With {.BorderDashStyle = ChartDashStyle.Dash,
                    .BorderColor = Color.Red, .BorderWidth = 1, .Interval = 0}
        End Function
        ''' <summary>
        ''' Setting it clears every strip line on the primary axes, including any added elsewhere,
        ''' before adding the origin lines. Without a chart area the flag is stored but the chart is
        ''' not changed.
        ''' </summary>
        Public Property ShowAxes1Origin As Boolean
            Get
                Return _ShowAxes1Origin
            End Get
            Set(value As Boolean)
                _ShowAxes1Origin = value
                If ChartAreas.Count Then
                    If value Then
                        ChartAreas(0).AxisX.StripLines.Clear()
                        ChartAreas(0).AxisY.StripLines.Clear()
                        ChartAreas(0).AxisX.StripLines.Add(GetOriginStripline())
                        ChartAreas(0).AxisY.StripLines.Add(GetOriginStripline())
                    Else
                        ChartAreas(0).AxisX.StripLines.Clear()
                        ChartAreas(0).AxisY.StripLines.Clear()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same behaviour as ShowAxes1Origin, applied to the secondary axes.
        ''' </summary>
        Public Property ShowAxes2Origin As Boolean
            Get
                Return _ShowAxes2Origin
            End Get
            Set(value As Boolean)
                _ShowAxes2Origin = value
                If ChartAreas.Count Then
                    If value Then
                        ChartAreas(0).AxisX2.StripLines.Clear()
                        ChartAreas(0).AxisY2.StripLines.Clear()
                        ChartAreas(0).AxisX2.StripLines.Add(GetOriginStripline())
                        ChartAreas(0).AxisY2.StripLines.Add(GetOriginStripline())
                    Else
                        ChartAreas(0).AxisX2.StripLines.Clear()
                        ChartAreas(0).AxisY2.StripLines.Clear()
                    End If
                End If
            End Set
        End Property
#End Region

        ''' <summary>
        ''' The index overloads look up the series name and go through the name-based checks, so
        ''' points added by index get the same filtering.
        ''' </summary>
        Public Sub AddDataPointSafe(seriesIndex As Integer, X As Double, Y As Double)
            AddDataPointSafe(Series(seriesIndex).Name, New DataPoint(X, Y))
        End Sub
        Public Sub AddDataPointSafe(seriesIndex As Integer, p As DataPoint)
            AddDataPointSafe(Series(seriesIndex).Name, p)
        End Sub
        Public Sub AddDataPointSafe(series As String, X As Double, Y As Double)
            AddDataPointSafe(series, New DataPoint(X, Y))
        End Sub
        ''' <summary>
        ''' Adds the point only if the current axes can show it and silently drops it otherwise;
        ''' nothing happens without a chart area. An X of exactly 0 is first moved to 1e-300, so it
        ''' passes the logarithmic X check below. Example: on a log Y axis, a point with Y = -2 is
        ''' dropped, while a point with X = 0 and Y = 3 is added at X = 1e-300.
        ''' </summary>
        Public Sub AddDataPointSafe(series As String, p As DataPoint)
            If ChartAreas.Count = 0 Then Exit Sub
            With Me
                If p.XValue = 0 Then p.XValue = 1.0E-300
                ' Rejects non-finite values and values beyond ±1.5845632502852868E+28, the same
                ' bound AvoidInfinity uses to clamp axis limits.
                If Double.IsNaN(p.XValue) OrElse Double.IsInfinity(p.XValue) OrElse
                   p.XValue > 1.5845632502852868E+28 OrElse p.XValue < -1.5845632502852868E+28 Then Exit Sub
                For Each Y As Double In p.YValues
                    If Double.IsNaN(Y) OrElse Double.IsInfinity(Y) OrElse
                        Y > 1.5845632502852868E+28 OrElse Y < -1.5845632502852868E+28 Then Exit Sub
                Next
                ' The series decides which axes are checked: primary or secondary Y, then primary
                ' or secondary X. On a logarithmic Y axis every Y value must be positive.
                If .Series(series).YAxisType = AxisType.Primary Then
                    If .ChartAreas(0).AxisY.IsLogarithmic Then
                        For zz = 0 To p.YValues.Count - 1
                            If p.YValues(zz) <= 0 Then Exit Sub '√
                        Next
                    End If
                Else
                    If .ChartAreas(0).AxisY2.IsLogarithmic Then
                        For zz = 0 To p.YValues.Count - 1
                            If p.YValues(zz) <= 0 Then Exit Sub '√
                        Next
                    End If
                End If
                If .Series(series).XAxisType = AxisType.Primary Then
                    If .ChartAreas(0).AxisX.IsLogarithmic AndAlso p.XValue <= 0 Then
                        Exit Sub '√
                    End If
                Else
                    If .ChartAreas(0).AxisX2.IsLogarithmic AndAlso p.XValue <= 0 Then Exit Sub '√
                End If
                .Series(series).Points.Add(p)
            End With
        End Sub
        ''' <summary>
        ''' Shared form for a given series and chart, with the same rules. It reads ChartAreas(0)
        ''' directly, so the chart must have at least one chart area.
        ''' </summary>
        Public Shared Sub AddDataPointSafe(Series As Series, Chart As jwImprovedChart, p As DataPoint)
            If p.XValue = 0 Then p.XValue = 1.0E-300
            If Double.IsNaN(p.XValue) OrElse Double.IsInfinity(p.XValue) OrElse
                   p.XValue > 1.5845632502852868E+28 OrElse p.XValue < -1.5845632502852868E+28 Then Exit Sub
            For Each Y As Double In p.YValues
                If Double.IsNaN(Y) OrElse Double.IsInfinity(Y) OrElse
                        Y > 1.5845632502852868E+28 OrElse Y < -1.5845632502852868E+28 Then Exit Sub
            Next
            If Series.YAxisType = AxisType.Primary Then
                If Chart.ChartAreas(0).AxisY.IsLogarithmic Then
                    For zz = 0 To p.YValues.Count - 1
                        If p.YValues(zz) <= 0 Then Exit Sub '√
                    Next
                End If
            Else
                If Chart.ChartAreas(0).AxisY2.IsLogarithmic Then
                    For zz = 0 To p.YValues.Count - 1
                        If p.YValues(zz) <= 0 Then Exit Sub '√
                    Next
                End If
            End If
            If Series.XAxisType = AxisType.Primary Then
                If Chart.ChartAreas(0).AxisX.IsLogarithmic AndAlso p.XValue <= 0 Then
                    Exit Sub '√
                End If
            Else
                If Chart.ChartAreas(0).AxisX2.IsLogarithmic AndAlso p.XValue <= 0 Then Exit Sub '√
            End If
            Series.Points.Add(p)
        End Sub


#Region "DoScale"
        Private Sub Base(ByRef Chart As jwImprovedChart, ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double,
                                   ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)
        End Sub

        ''' <summary>
        ''' Replaces each extent pair with the pair from the top zoom step, sorted so the drag
        ''' direction does not matter. A pair containing a non-finite value leaves that axis at its
        ''' data extents. Example: a step X pair (80, 20) gives MinX 20 and MaxX 80.
        ''' </summary>
        Private Sub DoZoom(ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'zoom by click
                                   ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)
            ' Peek, not Pop: the step stays in force for every rescale until ZoomOutOnce or
            ' ZoomOutAll removes it.
            Dim ZoomValue = ZoomSteps.Peek
            Dim X = ZoomValue(0)
            Dim Y = ZoomValue(1)
            Dim X2 = ZoomValue(2)
            Dim Y2 = ZoomValue(3)

            If IsOk(X.Item1) AndAlso IsOk(X.Item2) Then
                MinX = Math.Min(X.Item1, X.Item2)
                MaxX = Math.Max(X.Item1, X.Item2)
            End If
            If IsOk(Y.Item1) AndAlso IsOk(Y.Item2) Then
                MinY = Math.Min(Y.Item1, Y.Item2)
                MaxY = Math.Max(Y.Item1, Y.Item2)
            End If
            If IsOk(X2.Item1) AndAlso IsOk(X2.Item2) Then
                MinX2 = Math.Min(X2.Item1, X2.Item2)
                MaxX2 = Math.Max(X2.Item1, X2.Item2)
            End If
            If IsOk(Y2.Item1) AndAlso IsOk(Y2.Item2) Then
                MinY2 = Math.Min(Y2.Item1, Y2.Item2)
                MaxY2 = Math.Max(Y2.Item1, Y2.Item2)
            End If
        End Sub

        ''' <summary>
        ''' Applies the accumulated wheel offsets only when both are finite and non-zero. On a
        ''' linear axis from 0 to 100, offsets (5, -5) give 5 to 95. On a log axis they act on
        ''' exponents: with base 10, limits 1 to 1000 and offsets (0.15, -0.15) become about 1.41
        ''' and 708.
        ''' </summary>
        Private Sub DoMouseZoomOnAxis(ZoomValue As Tuple(Of Double, Double), ByRef min As Double, ByRef max As Double, isLog As Boolean, LogBase As Double) 'zoom by mousewheel
            If Not IsNothing(ZoomValue) AndAlso IsOk(ZoomValue.Item1) AndAlso
               IsOk(ZoomValue.Item2) AndAlso ZoomValue.Item1 <> 0 AndAlso ZoomValue.Item2 <> 0 Then
                If Not isLog Then
                    min += ZoomValue.Item1
                    max += ZoomValue.Item2
                Else
                    Dim newMin = Math.Pow(LogBase, Logab(min, LogBase) + ZoomValue.Item1)
                    Dim newMax = Math.Pow(LogBase, Logab(max, LogBase) + ZoomValue.Item2)
                    min = newMin
                    max = newMax
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each axis uses its own wheel offsets, scale type and logarithm base.
        ''' </summary>
        Private Sub DoMouseZoom(ByRef Chart As jwImprovedChart, ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'zoom by mousewheel
                                   ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)
            With ChartAreas(0)
                DoMouseZoomOnAxis(X1AdditionalZoom, MinX, MaxX, .AxisX.IsLogarithmic, .AxisX.LogarithmBase)
                DoMouseZoomOnAxis(Y1AdditionalZoom, MinY, MaxY, .AxisY.IsLogarithmic, .AxisY.LogarithmBase)
                DoMouseZoomOnAxis(X2AdditionalZoom, MinX2, MaxX2, .AxisX2.IsLogarithmic, .AxisX2.LogarithmBase)
                DoMouseZoomOnAxis(Y2AdditionalZoom, MinY2, MaxY2, .AxisY2.IsLogarithmic, .AxisY2.LogarithmBase)
            End With
        End Sub

        ''' <summary>
        ''' Shifts both limits by the pan offset. The offset is added on X axes and subtracted on Y
        ''' axes, because it comes from a screen pixel delta and screen Y grows downward. On a log
        ''' axis the offset is an exponent that becomes a factor: base 10 and offset 0.5 on X turn 1
        ''' to 100 into about 3.16 to 316.
        ''' </summary>
        Private Sub MoveAnAxis(ByRef Additional As Double, ByRef min As Double, ByRef max As Double, isLog As Boolean, LogBase As Double, IsYAxis As Boolean) 'Move an axis by middleclick
            If IsOk(Additional) Then
                Dim AdditionalValue As Double
                If isLog Then AdditionalValue = Math.Pow(LogBase, Additional) Else AdditionalValue = Additional
                If Not IsYAxis Then
                    If Not isLog Then
                        min += AdditionalValue
                        max += AdditionalValue
                    Else
                        min *= AdditionalValue
                        max *= AdditionalValue
                    End If
                Else
                    If Not isLog Then
                        min -= AdditionalValue
                        max -= AdditionalValue
                    Else
                        min /= AdditionalValue
                        max /= AdditionalValue
                    End If
                End If

            End If
        End Sub
        ''' <summary>
        ''' Item1 of each pan tuple moves that set's X axis and Item2 moves its Y axis.
        ''' </summary>
        Private Sub DoMoveAxes(ByRef Chart As jwImprovedChart, ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'Move an axis by middleclick
                                   ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)
            With ChartAreas(0)
                Dim AdditionalValue As Double
                If Not IsNothing(AdditionalFromMove1) Then
                    AdditionalValue = AdditionalFromMove1.Item1

                    MoveAnAxis(AdditionalValue, MinX, MaxX, .AxisX.IsLogarithmic, .AxisX.LogarithmBase, False)

                    AdditionalValue = AdditionalFromMove1.Item2

                    MoveAnAxis(AdditionalValue, MinY, MaxY, .AxisY.IsLogarithmic, .AxisY.LogarithmBase, True)
                End If

                If Not IsNothing(AdditionalFromMove2) Then
                    AdditionalValue = AdditionalFromMove2.Item1

                    MoveAnAxis(AdditionalValue, MinX2, MaxX2, .AxisX2.IsLogarithmic, .AxisX2.LogarithmBase, False)


                    AdditionalValue = AdditionalFromMove2.Item2

                    MoveAnAxis(AdditionalValue, MinY2, MaxY2, .AxisY2.IsLogarithmic, .AxisY2.LogarithmBase, True)

                End If
            End With
        End Sub

        ''' <summary>
        ''' On each logarithmic axis, a limit at or below zero is replaced by the smallest positive
        ''' value found among that axis's points and markers. Example: log Y with MinY -3 and
        ''' smallest positive value 0.2 gives MinY 0.2. If no positive value exists, the replacement
        ''' is positive infinity.
        ''' </summary>
        Private Sub AvoidNegativeLogScales(ByRef Chart As jwImprovedChart, ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double,
                                           ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double,
                                           dataMinXOver0 As Double, dataMinyOver0 As Double, dataMinX2Over0 As Double, dataMinY2Over0 As Double)

            With Chart.ChartAreas(0)
                If .AxisX.IsLogarithmic Then
                    If MinX <= 0 Then MinX = dataMinXOver0
                    If MaxX <= 0 Then MaxX = dataMinXOver0
                End If
                If .AxisY.IsLogarithmic Then
                    If MinY <= 0 Then MinY = dataMinyOver0
                    If MaxY <= 0 Then MaxY = dataMinyOver0
                End If
                If .AxisX2.IsLogarithmic Then
                    If MinX2 <= 0 Then MinX2 = dataMinX2Over0
                    If MaxX2 <= 0 Then MaxX2 = dataMinX2Over0
                End If
                If .AxisY2.IsLogarithmic Then
                    If MinY2 <= 0 Then MinY2 = dataMinY2Over0
                    If MaxY2 <= 0 Then MaxY2 = dataMinY2Over0
                End If
            End With
        End Sub

        ''' <summary>
        ''' On a linear axis each end moves out by margin times the span, so with DataMargin 5 the
        ''' range 0 to 100 becomes -5 to 105. On a log axis the limits are divided and multiplied by
        ''' LogBase / 4 whatever DataMargin is, so base 10 turns 1 to 100 into 0.4 to 250. For bases
        ''' up to 4, where that factor would not exceed 1, LogBase itself is used.
        ''' </summary>
        Private Sub AddMarginToAxis(ByRef minx As Double, ByRef maxx As Double, isLog As Boolean, LogBase As Double, margin As Double)
            If isLog Then
                Dim LogFactor = LogBase / 4
                If LogFactor <= 1 Then LogFactor = LogBase
                minx /= LogFactor
                maxx *= LogFactor
            Else
                Dim NewMin = minx - Math.Abs((minx - maxx) * margin)
                Dim NewMax = maxx + Math.Abs((minx - maxx) * margin)
                minx = NewMin
                maxx = NewMax
            End If
        End Sub

        Private Sub AddMargin(ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'Add a margin after scale
                              ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)
            ' DataMargin is a percentage, so 5 becomes 0.05, and a negative setting acts like its
            ' positive value.
            Dim drand As Double = Math.Abs(DataMargin / 100)
            With ChartAreas(0)
                AddMarginToAxis(MinX, MaxX, .AxisX.IsLogarithmic, .AxisX.LogarithmBase, drand)
                AddMarginToAxis(MinX2, MaxX2, .AxisX2.IsLogarithmic, .AxisX2.LogarithmBase, drand)
                AddMarginToAxis(MinY, MaxY, .AxisY.IsLogarithmic, .AxisY.LogarithmBase, drand)
                AddMarginToAxis(MinY2, MaxY2, .AxisY2.IsLogarithmic, .AxisY2.LogarithmBase, drand)
            End With
        End Sub

        ''' <summary>
        ''' ZoomOutAll already rescales; the series are then removed and DoScale runs again, so the
        ''' axes follow only the remaining markers.
        ''' </summary>
        Public Sub ClearAllContent()
            ZoomOutAll()
            Series.Clear()
            DoScale()
        End Sub

        ''' <summary>
        ''' An axis with both limits at 0 becomes -1 to 1. Any other range narrower than 1e-12 is
        ''' widened upward to exactly that width, so 5 to 5 becomes 5 to 5.000000000001.
        ''' </summary>
        Private Sub AvoidEqual(ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'Avoid Maximum=Minimum
                               ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)

            If MinX = 0 AndAlso MaxX = 0 Then
                MinX = -1
                MaxX = 1
            End If
            If MinX2 = 0 AndAlso MaxX2 = 0 Then
                MaxX2 = 1
                MinX2 = -1
            End If
            If MinY = 0 AndAlso MaxY = 0 Then
                MinY = -1
                MaxY = 1
            End If
            If MinY2 = 0 AndAlso MaxY2 = 0 Then
                MaxY2 = 1
                MinY2 = -1
            End If

            Dim tdiff = 0.000000000001

            If Math.Abs(MinX - MaxX) < tdiff Then MaxX = MinX + tdiff
            If Math.Abs(MinY - MaxY) < tdiff Then MaxY = MinY + tdiff
            If Math.Abs((MinX2 - MaxX2)) < tdiff Then MaxX2 = MinX2 + tdiff
            If Math.Abs((MinY2 - MaxY2)) < tdiff Then MaxY2 = MinY2 + tdiff
        End Sub

        ''' <summary>
        ''' Swaps the limits of any axis whose minimum exceeds its maximum.
        ''' </summary>
        Private Sub AvoidMinLargerMax(ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'Avoid Min is larger than Max
                                      ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)

            If MinX > MaxX Then
                Dim dumvar As Double = MinX
                MinX = MaxX
                MaxX = dumvar
            End If
            If MinY > MaxY Then
                Dim dumvar As Double = MinY
                MinY = MaxY
                MaxY = dumvar
            End If
            If MinX2 > MaxX2 Then
                Dim dumvar As Double = MinX2
                MinX2 = MaxX2
                MaxX2 = dumvar
            End If
            If MinY2 > MaxY2 Then
                Dim dumvar As Double = MinY2
                MinY2 = MaxY2
                MaxY2 = dumvar
            End If
        End Sub

        ''' <summary>
        ''' Clamps every limit into ±1.5845632502852868E+28, the same bound AddDataPointSafe
        ''' enforces, as the last step before the values reach the axes.
        ''' </summary>
        Private Sub AvoidInfinity(ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'avoid the axes are infinite
                                  ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double)

            MinX = Math.Max(Math.Min(MinX, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MaxX = Math.Max(Math.Min(MaxX, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MinY = Math.Max(Math.Min(MinY, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MaxY = Math.Max(Math.Min(MaxY, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MinX2 = Math.Max(Math.Min(MinX2, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MaxX2 = Math.Max(Math.Min(MaxX2, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MinY2 = Math.Max(Math.Min(MinY2, 1.5845632502852868E+28), -1.5845632502852868E+28)
            MaxY2 = Math.Max(Math.Min(MaxY2, 1.5845632502852868E+28), -1.5845632502852868E+28)
        End Sub

        ''' <summary>
        ''' Works in exponent space on log axes. If the X range is too narrow for the plot's
        ''' width-to-height ratio, its top is raised; the Y range is then recomputed from the X
        ''' range, so one unit on each axis takes the same number of pixels. Example with ratio 2: X
        ''' 0 to 10 and Y 0 to 10 give X 0 to 20 and Y 0 to 10, while X 0 to 40 and Y 0 to 10 give Y
        ''' 0 to 20.
        ''' </summary>
        Private Sub ScaleAxesProportional(ByRef minx As Double, ByRef maxx As Double, ByRef miny As Double, ByRef maxy As Double, xlog As Boolean, ylog As Boolean, xBase As Double, yBase As Double, aspectratio As Double)

            Dim eMaxx As Double, eMinx As Double
            If xlog Then
                eMaxx = Logab(maxx, xBase)
                eMinx = Logab(minx, xBase)
            Else
                eMinx = minx
                eMaxx = maxx
            End If
            Dim eMaxy As Double, eMiny As Double
            If ylog Then
                eMaxy = Logab(maxy, yBase)
                eMiny = Logab(miny, yBase)
            Else
                eMiny = miny
                eMaxy = maxy
            End If

            If eMaxx < (eMaxy - eMiny) * aspectratio + eMinx Then
                eMaxx = (eMaxy - eMiny) * aspectratio + eMinx
            End If

            eMaxy = (eMaxx - eMinx) / aspectratio + eMiny

            If xlog Then
                minx = Math.Pow(xBase, eMinx)
                maxx = Math.Pow(xBase, eMaxx)
            Else
                minx = eMinx
                maxx = eMaxx
            End If
            If ylog Then
                miny = Math.Pow(yBase, eMiny)
                maxy = Math.Pow(yBase, eMaxy)
            Else
                miny = eMiny
                maxy = eMaxy
            End If
        End Sub
        ''' <summary>
        ''' Plot size in pixels is the chart area's percentage of the control times the inner plot's
        ''' percentage of that area. An axis pair is adjusted only if at least one series point lies
        ''' on both its X and its Y axis; markers do not count here.
        ''' </summary>
        Private Sub DoScaleProportional(ByRef Chart As jwImprovedChart, ByRef MinX As Double, ByRef MaxX As Double, ByRef MinY As Double, ByRef MaxY As Double, 'sets the aspect ratio to 1
                                   ByRef MinX2 As Double, ByRef MaxX2 As Double, ByRef MinY2 As Double, ByRef MaxY2 As Double, ZoomProportional As Boolean, x1c As Integer, y1c As Integer, x2c As Integer, y2c As Integer)

            If (Not HasZoom Or ZoomProportional) AndAlso ScaleProportional Then

                ' calculated the plot width and heigth in pixels, the relation between respective points will be also correct
                Dim EWidth As Double = Chart.ChartAreas(0).Position.Width / 100.0F * Chart.Width * (Chart.ChartAreas(0).InnerPlotPosition.Width / 100.0F)
                Dim EHeight As Double = Chart.ChartAreas(0).Position.Height / 100.0F * Chart.Height * (Chart.ChartAreas(0).InnerPlotPosition.Height / 100.0F)

                'aspectratio
                Dim ARatio = EWidth / EHeight

                If x1c > 0 AndAlso y1c > 0 Then
                    With ChartAreas(0)
                        ScaleAxesProportional(MinX, MaxX, MinY, MaxY, .AxisX.IsLogarithmic, .AxisY.IsLogarithmic, .AxisX.LogarithmBase, .AxisY.LogarithmBase, ARatio)
                    End With
                End If
                If x2c > 0 AndAlso y2c > 0 Then
                    With ChartAreas(0)
                        ScaleAxesProportional(MinX2, MaxX2, MinY2, MaxY2, .AxisX2.IsLogarithmic, .AxisY2.IsLogarithmic, .AxisX2.LogarithmBase, .AxisY2.LogarithmBase, ARatio)
                    End With
                End If
            End If
        End Sub

        ''' <summary>
        ''' Recomputes all four axis limits from scratch on each call, so the view is held only in
        ''' the zoom stack, the offsets and the markers, never in the current limits. Each step
        ''' below relies on the ones before it, and reordering them changes the result.
        ''' </summary>
        Public Sub DoScale()

            If Not DoNotScale Then
                If ChartAreas.Count = 0 Then Exit Sub
                ' Extents start at positive and negative infinity so that the first value seen
                ' replaces them.
                Dim MinX As Double = Double.PositiveInfinity, MaxX As Double = Double.NegativeInfinity, MinY As Double = Double.PositiveInfinity, MaxY As Double = Double.NegativeInfinity
                Dim MinX2 As Double = Double.PositiveInfinity, MaxX2 As Double = Double.NegativeInfinity, MinY2 As Double = Double.PositiveInfinity, MaxY2 As Double = Double.NegativeInfinity
                If IsNothing(SeriesExcludedFromScaling) Then SeriesExcludedFromScaling = New List(Of String)

                ' Point counts for primary X, secondary X, primary Y and secondary Y; they are
                ' used only to decide whether proportional scaling applies to an axis pair.
                Dim pntsonaxis1 As Integer = 0
                Dim pntsonaxis2 As Integer = 0
                Dim pntsonaxis12 As Integer = 0
                Dim pntsonaxis22 As Integer = 0
                ' Smallest positive value per axis, kept as the fallback for logarithmic limits at
                ' or below zero.
                Dim dataMinXOver0 As Double = Double.PositiveInfinity
                Dim dataMinyOver0 As Double = Double.PositiveInfinity
                Dim dataMinX2Over0 As Double = Double.PositiveInfinity
                Dim dataMinY2Over0 As Double = Double.PositiveInfinity
                'find max/min values
                For Each s In Series
                    If SeriesExcludedFromScaling.Contains(s.Name) Then Continue For
                    ' Only YValues(0) of each point counts toward the Y extents.
                    For Each p In s.Points ' for better performance (relevant with thousands of points) i skip the datapoint.findmin/max function and do it the old way
                        ' calculate min/max for scaling
                        If s.XAxisType = AxisType.Primary Then
                            If p.XValue < MinX Then MinX = p.XValue
                            If p.XValue > MaxX Then MaxX = p.XValue
                            If p.XValue < dataMinXOver0 AndAlso p.XValue > 0 Then dataMinXOver0 = p.XValue
                            pntsonaxis1 += 1
                        Else
                            If p.XValue < MinX2 Then MinX2 = p.XValue
                            If p.XValue > MaxX2 Then MaxX2 = p.XValue
                            If p.XValue < dataMinX2Over0 AndAlso p.XValue > 0 Then dataMinX2Over0 = p.XValue
                            pntsonaxis2 += 1
                        End If
                        If s.YAxisType = AxisType.Primary Then
                            If p.YValues(0) < MinY Then MinY = p.YValues(0)
                            If p.YValues(0) > MaxY Then MaxY = p.YValues(0)
                            If p.YValues(0) < dataMinyOver0 AndAlso p.YValues(0) > 0 Then dataMinyOver0 = p.YValues(0)
                            pntsonaxis12 += 1
                        Else
                            If p.YValues(0) < MinY2 Then MinY2 = p.YValues(0)
                            If p.YValues(0) > MaxY2 Then MaxY2 = p.YValues(0)
                            If p.YValues(0) < dataMinY2Over0 AndAlso p.YValues(0) > 0 Then dataMinY2Over0 = p.YValues(0)
                            pntsonaxis22 += 1
                        End If
                    Next 'Next p
                Next 'Next s

                'DONE find max/min values

                'marker
                For Each Marker As sMarker In VerticalMarkers
                    ' Markers widen the extents too, so a marker dragged past the edge enlarges
                    ' the range while no zoom is active. AxisSet 1 feeds the primary axes and any
                    ' other value feeds the secondary ones.
                    If Marker.AxisSet = 1 Then
                        If Marker.Value > MaxX Then MaxX = Marker.Value
                        If Marker.Value < MinX Then MinX = Marker.Value
                        If Marker.Value < dataMinXOver0 AndAlso Marker.Value > 0 Then dataMinXOver0 = Marker.Value
                    Else
                        If Marker.Value > MaxX2 Then MaxX2 = Marker.Value
                        If Marker.Value < MinX2 Then MinX2 = Marker.Value
                        If Marker.Value < dataMinX2Over0 AndAlso Marker.Value > 0 Then dataMinX2Over0 = Marker.Value
                    End If
                Next
                For Each Marker As sMarker In HorizontalMarkers
                    'da muss nur der y-wert berücksichtigt werden, da x konstant und sowieso immer verwendet wird
                    If Marker.AxisSet = 1 Then
                        If Marker.Value > MaxY Then MaxY = Marker.Value
                        If Marker.Value < MinY Then MinY = Marker.Value
                        If Marker.Value < dataMinyOver0 AndAlso Marker.Value > 0 Then dataMinyOver0 = Marker.Value
                    Else
                        If Marker.Value > MaxY2 Then MaxY2 = Marker.Value
                        If Marker.Value < MinY2 Then MinY2 = Marker.Value
                        If Marker.Value < dataMinY2Over0 AndAlso Marker.Value > 0 Then dataMinY2Over0 = Marker.Value
                    End If
                Next
                ' A free marker feeds both the X and the Y extents of its axis set.
                For Each FMarker In FreeMarkers
                    If FMarker.AxisSet = 1 Then
                        If FMarker.Value1 > MaxX Then MaxX = FMarker.Value1
                        If FMarker.Value1 < MinX Then MinX = FMarker.Value1
                        If FMarker.Value2 > MaxY Then MaxY = FMarker.Value2
                        If FMarker.Value2 < MinY Then MinY = FMarker.Value2
                        If FMarker.Value1 < dataMinXOver0 AndAlso FMarker.Value1 > 0 Then dataMinXOver0 = FMarker.Value1
                        If FMarker.Value2 < dataMinyOver0 AndAlso FMarker.Value2 > 0 Then dataMinyOver0 = FMarker.Value2
                    Else
                        If FMarker.Value1 > MaxX2 Then MaxX2 = FMarker.Value1
                        If FMarker.Value1 < MinX2 Then MinX2 = FMarker.Value1
                        If FMarker.Value2 > MaxY2 Then MaxY2 = FMarker.Value2
                        If FMarker.Value2 < MinY2 Then MinY2 = FMarker.Value2
                        If FMarker.Value1 < dataMinX2Over0 AndAlso FMarker.Value1 > 0 Then dataMinX2Over0 = FMarker.Value1
                        If FMarker.Value2 < dataMinY2Over0 AndAlso FMarker.Value2 > 0 Then dataMinY2Over0 = FMarker.Value2
                    End If
                Next

                'DONE marker

                '' set axis scale
                AvoidEqual(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2)
                ' A zoom step replaces the extents entirely, so no margin is added while zoomed.
                If HasZoom Then
                    DoZoom(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2)
                Else
                    AddMargin(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2)
                End If
                AvoidEqual(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2) 'after AddMargin just to avoid aquals
                AvoidNegativeLogScales(Me, MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2, dataMinXOver0, dataMinyOver0, dataMinX2Over0, dataMinY2Over0) 'after AddMargin to avoid log-scale < 0
                DoMoveAxes(Me, MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2) 'not before adding the margin
                DoMouseZoom(Me, MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2) 'No other function required here
                If (Not HasZoom Or ZoomProportional) AndAlso ScaleProportional Then DoScaleProportional(Me, MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2, ZoomProportional, pntsonaxis1, pntsonaxis12, pntsonaxis2, pntsonaxis22) ' after margin, to avoid doubled margin
                AvoidMinLargerMax(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2) 'After AddMargin and DoScaleProportional because DoScaleProportional of margin can create min>max
                AvoidNegativeLogScales(Me, MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2, dataMinXOver0, dataMinyOver0, dataMinX2Over0, dataMinY2Over0) ' avouid negative<0
                AvoidInfinity(MinX, MaxX, MinY, MaxY, MinX2, MaxX2, MinY2, MaxY2) 'after AddMargin and DoScaleProportional
                ' All four axes get limits, including axes that no series uses.
                With ChartAreas(0)
                    .AxisX.Minimum = MinX
                    .AxisX.Maximum = MaxX
                    .AxisY.Minimum = MinY
                    .AxisY.Maximum = MaxY
                    .AxisX2.Minimum = MinX2
                    .AxisX2.Maximum = MaxX2
                    .AxisY2.Minimum = MinY2
                    .AxisY2.Maximum = MaxY2
                End With
                SetTickIntervals()
            End If
        End Sub

        ''' <summary>
        ''' Each interval is the span divided by nAxisTicks, measured in exponents on log axes: 0 to
        ''' 70 with 7 ticks gives 10, and 1 to 1e6 in base 10 gives 6/7. A non-finite result leaves
        ''' the existing interval in place.
        ''' </summary>
        Private Sub SetTickIntervals()
            If ChartAreas.Count = 0 Then Exit Sub
            Dim tickCount As Integer = nAxisTicks
            Dim axes As Axis() = {ChartAreas(0).AxisX, ChartAreas(0).AxisY, ChartAreas(0).AxisX2, ChartAreas(0).AxisY2}
            For zz = 0 To axes.Count - 1
                With axes(zz)
                    Dim newInterval As Double
                    Dim Base = .LogarithmBase
                    If .IsLogarithmic Then
                        newInterval = (Logab(.Maximum, Base) - Logab(.Minimum, Base)) / tickCount
                    Else
                        newInterval = (.Maximum - .Minimum) / tickCount
                    End If
                    If Not Double.IsNaN(newInterval) AndAlso Not Double.IsInfinity(newInterval) Then
                        .Interval = newInterval
                        .MajorTickMark.Interval = newInterval
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Logarithm of b to base a, computed via natural logarithms; a b at or below zero gives a
        ''' non-finite result.
        ''' </summary>
        Private Function Logab(b As Double, a As Double) As Double
            Return Math.Log(b) / Math.Log(a)
        End Function
#End Region

#Region "value to pixel"
        Public Function NewPixelpositionToValue(e As MouseEventArgs, AxisSet As Short) As Tuple(Of Double, Double)
            Return NewPixelpositionToValue(e.Location, AxisSet)
        End Function
        ''' <summary>
        ''' Maps a control pixel to data values on axis set 2, or on set 1 for any other AxisSet.
        ''' The plot origin is ChartBorderLeft from the left and ChartBorderBottom from the bottom,
        ''' and the plot size comes from the chart area percentages; log axes interpolate exponents.
        ''' Example: width 800 with borders 125 and 30 gives a 645-pixel plot, so on X 0 to 100 the
        ''' pixel 447.5 maps to 50. Without a chart area a NaN pair is returned.
        ''' </summary>
        Public Function NewPixelpositionToValue(e As Point, AxisSet As Short) As Tuple(Of Double, Double)
            If ChartAreas.Count = 0 Then Return New Tuple(Of Double, Double)(Double.NaN, Double.NaN)
            Dim X As Double, Y As Double
            Dim Xaxis As Axis, Yaxis As Axis
            If AxisSet = 2 Then
                Xaxis = ChartAreas(0).AxisX2
                Yaxis = ChartAreas(0).AxisY2
            Else
                Xaxis = ChartAreas(0).AxisX
                Yaxis = ChartAreas(0).AxisY
            End If

            Dim EWidth As Double = ChartAreas(0).Position.Width / 100.0F * Width * (ChartAreas(0).InnerPlotPosition.Width / 100.0F)
            Dim EHeight As Double = ChartAreas(0).Position.Height / 100.0F * Height * (ChartAreas(0).InnerPlotPosition.Height / 100.0F)

            If Xaxis.IsLogarithmic Then
                X = (Logab(Xaxis.Maximum, Xaxis.LogarithmBase) - Logab(Xaxis.Minimum, Xaxis.LogarithmBase)) / EWidth * (e.X - ChartBorderLeft) +
                Logab(Xaxis.Minimum, Xaxis.LogarithmBase)
                X = Math.Pow(Xaxis.LogarithmBase, X)
            Else
                X = (Xaxis.Maximum - Xaxis.Minimum) / (EWidth) * (e.X - ChartBorderLeft) + Xaxis.Minimum
            End If
            If Yaxis.IsLogarithmic Then
                ' Y is counted upward from the plot bottom, because screen Y grows downward.
                Y = (Logab(Yaxis.Maximum, Yaxis.LogarithmBase) - Logab(Yaxis.Minimum, Yaxis.LogarithmBase)) / EHeight * (Height - e.Y - ChartBorderBottom) +
                Logab(Yaxis.Minimum, Yaxis.LogarithmBase)
                Y = Math.Pow(Yaxis.LogarithmBase, Y)
            Else
                Y = (Yaxis.Maximum - Yaxis.Minimum) / (EHeight) * (Height - e.Y - ChartBorderBottom) + Yaxis.Minimum
            End If

            Return New Tuple(Of Double, Double)(X, Y)
        End Function

        ''' <summary>
        ''' Inverse of NewPixelpositionToValue with the same layout assumptions: an axis minimum
        ''' maps to ChartBorderLeft in X and to Height - ChartBorderBottom in Y.
        ''' </summary>
        Public Function NewValueToPixelposition(e As Tuple(Of Double, Double), AxisSet As Short) As Tuple(Of Double, Double) 'für standardmäßige datenanzeige
            If ChartAreas.Count = 0 Then Return New Tuple(Of Double, Double)(Double.NaN, Double.NaN)
            Dim X As Double, Y As Double
            Dim Xaxis As Axis, Yaxis As Axis
            If AxisSet = 2 Then
                Xaxis = ChartAreas(0).AxisX2
                Yaxis = ChartAreas(0).AxisY2
            Else
                Xaxis = ChartAreas(0).AxisX
                Yaxis = ChartAreas(0).AxisY
            End If

            Dim EWidth As Double = ChartAreas(0).Position.Width / 100.0F * Width * (ChartAreas(0).InnerPlotPosition.Width / 100.0F)
            Dim EHeight As Double = ChartAreas(0).Position.Height / 100.0F * Height * (ChartAreas(0).InnerPlotPosition.Height / 100.0F)

            If Xaxis.IsLogarithmic Then
                Dim Base = Xaxis.LogarithmBase
                X = (EWidth) / (Logab(Xaxis.Maximum, Base) - Logab(Xaxis.Minimum, Base)) * (Logab(e.Item1, Base) - Logab(Xaxis.Minimum, Base)) + ChartBorderLeft
            Else
                X = (EWidth) / (Xaxis.Maximum - Xaxis.Minimum) * (e.Item1 - Xaxis.Minimum) + ChartBorderLeft
            End If
            If Yaxis.IsLogarithmic Then
                Dim Base = Yaxis.LogarithmBase
                Dim DYStart = (EHeight) / (Logab(Yaxis.Maximum, Base) - Logab(Yaxis.Minimum, Base))
                Y = (Height - ChartBorderBottom) - DYStart * (Logab(e.Item2, Base) - Logab(Yaxis.Minimum, Base))
            Else
                Dim DyStart = (EHeight) / (Yaxis.Maximum - Yaxis.Minimum)
                Y = (Height - ChartBorderBottom) - DyStart * (e.Item2 - Yaxis.Minimum)
            End If

            Return New Tuple(Of Double, Double)(X, Y)
        End Function
#End Region

#Region "Mouse events"
        ''' <summary>
        ''' Decides what the press starts, and the order matters. The MouseDown event and the base
        ''' handler run first, so CancleMouseEvent can stop the rest, and Ctrl held skips
        ''' everything. A right click zooms out one step, and a left click with markers enabled
        ''' tries to grab a marker. Otherwise a left click starts a rectangle zoom and a middle
        ''' click starts a pan.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            'Marker>Zoom
            CancleMouseEvent = False
            RaiseEvent MouseDown(Me, e)
            MyBase.OnMouseDown(e)

            'WARNING: Marker>Move -> ctrl+middlemouse ? mit der Maus ganz links oben zoom out aus irgendeinem Grund
            'WARNING: Marker-Move -> Indem man weit rauszoomt oder auch aufs Grid und hin und her ziehen kann 'ne menge program calls erzeugt werden (wie marker move)

            If CancleMouseEvent Then Exit Sub

            If GetKeyState(CTRL) < 0 Then Exit Sub 'Ctrl was pressed!

            ' A right click discards the wheel and pan offsets and pops one zoom step; ZoomOutOnce
            ' rescales once at the end.
            If e.Button = MouseButtons.Right AndAlso EnableRightclickZoomOut AndAlso ZoomEnabled Then
                'No dragging -> no dragging event, so zoom out
                ResetAdditionalZoom(False)
                ResetMove(False)
                ZoomOutOnce()
                Exit Sub
            ElseIf e.Button = MouseButtons.Left AndAlso DataMarkersEnabled Then
                'Search for data markers
                Dim downPos = NewPixelpositionToValue(e.Location, 1)
                ' The tolerance in data units is the value difference between the click point and
                ' a point MarkerDragTolerance pixels up and to the left of it, computed for each
                ' axis set. On log axes it therefore depends on where the click lands. Example: a
                ' 645-pixel plot for X 0 to 100 with tolerance 3 gives an X tolerance of about
                ' 0.47.
                Dim downPos2a = NewPixelpositionToValue(New Point(e.Location.X - MarkerDragTolerance, e.Location.Y - MarkerDragTolerance), 1)  'pos minus tolerance
                Dim downPos2 = NewPixelpositionToValue(e.Location, 2)
                Dim downPos2a2 = NewPixelpositionToValue(New Point(e.Location.X - MarkerDragTolerance, e.Location.Y - MarkerDragTolerance), 2)  'pos minus tolerance
                Dim Diff1 As New Tuple(Of Double, Double)(Math.Abs(downPos.Item1 - downPos2a.Item1), Math.Abs(downPos.Item2 - downPos2a.Item2))  'Difference: pos <-> tolerance
                Dim Diff2 As New Tuple(Of Double, Double)(Math.Abs(downPos2.Item1 - downPos2a2.Item1), Math.Abs(downPos2.Item2 - downPos2a2.Item2))  'Difference: pos <-> tolerance

                Dim idx As Integer = 0
                ' The first hit wins: vertical markers are tested before horizontal ones and free
                ' markers last, each list in order. A hit records the marker and returns, so no
                ' zoom or pan starts.
                For Each Marker In VerticalMarkers
                    If Marker.AxisSet = 1 Then
                        If downPos.Item1 >= Marker.Value - Diff1.Item1 AndAlso downPos.Item1 <= Marker.Value + Diff1.Item1 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 0   '0=primäre x-achse , 1= primäre y-achse, 2 freier marker
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    Else
                        If downPos2.Item1 >= Marker.Value - Diff2.Item1 AndAlso downPos2.Item1 <= Marker.Value + Diff2.Item1 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 0   '0=primäre x-achse , 1= primäre y-achse, 2 freier marker
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    End If
                    idx += 1
                Next
                idx = 0
                For Each Marker In HorizontalMarkers
                    If Marker.AxisSet = 1 Then
                        If downPos.Item2 >= Marker.Value - Diff1.Item2 AndAlso downPos.Item2 <= Marker.Value + Diff1.Item2 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 1
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    Else
                        If downPos2.Item2 >= Marker.Value - Diff2.Item2 AndAlso downPos2.Item2 <= Marker.Value + Diff2.Item2 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 1
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    End If
                    idx += 1
                Next
                idx = 0
                ' A free marker is hit only if both its X and its Y lie within the tolerance.
                For Each FMarker In FreeMarkers
                    If FMarker.AxisSet = 1 Then
                        If downPos.Item2 >= FMarker.Value2 - Diff1.Item2 AndAlso downPos.Item2 <= FMarker.Value2 + Diff1.Item2 AndAlso
                       downPos.Item1 >= FMarker.Value1 - Diff1.Item1 AndAlso downPos.Item1 <= FMarker.Value1 + Diff1.Item1 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 2
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    Else
                        If downPos2.Item2 >= FMarker.Value2 - Diff2.Item2 AndAlso downPos2.Item2 <= FMarker.Value2 + Diff2.Item2 AndAlso
                        downPos2.Item1 >= FMarker.Value1 - Diff2.Item1 AndAlso downPos2.Item1 <= FMarker.Value1 + Diff2.Item1 Then
                            MDownPos = e.Location
                            MDown = True
                            CurrentMDownMode = MDownMode.Marker
                            WhatMarker = 2
                            MarkerIndex = idx
                            Exit Sub
                        End If
                    End If
                    idx += 1
                Next
            End If

            'Zoom or Move
            Dim FoundDataPoints As Boolean = False
            ' A rectangle zoom starts only if some series has at least one point.
            For Each Ser In Me.Series
                If Ser.Points.Count > 0 Then
                    FoundDataPoints = True
                    Exit For
                End If
            Next
            If e.Button = MouseButtons.Left Then
                If FoundDataPoints AndAlso ZoomEnabled Then
                    MDownPos = e.Location
                    MDown = True
                    CurrentMDownMode = MDownMode.Zoom
                    Exit Sub
                End If
            ElseIf e.Button = MouseButtons.Middle AndAlso MovingEnabled Then
                ' Pan: the offsets are recreated if they were cleared, and LastMousePosition
                ' anchors the first move delta.
                If IsNothing(AdditionalFromMove1) Then AdditionalFromMove1 = New Tuple(Of Double, Double)(0, 0)
                If IsNothing(AdditionalFromMove2) Then AdditionalFromMove2 = New Tuple(Of Double, Double)(0, 0)
                LastMousePosition = e.Location
                CurrentMDownMode = MDownMode.Move
                MDown = True
                MDownPos = e.Location
            End If
        End Sub

        Public Enum WhichAxis
            PrimaryX
            PrimaryY
            SecondaryX
            SecondaryY
        End Enum
        ''' <summary>
        ''' Payload of MarkerMoved, filled from the grabbed marker's list, index and new values.
        ''' </summary>
        Public Structure MoveMarkerEventArgs
            Public MarkerType As MarkerType
            Public MarkerIndex As Integer
            Public NewValues As Double() 'Length 1 or 2, depends on the Markertype
        End Structure

        ''' <summary>
        ''' Handles dragging according to the mode set by OnMouseDown. Each handled move either
        ''' records the zoom corner and repaints, moves the grabbed marker, or pans; marker and pan
        ''' steps rescale immediately.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            'Move Marker
            'Marker>Zoom
            CancleMouseEvent = False
            RaiseEvent MouseMove(Me, e)
            MyBase.OnMouseMove(e)
            If CancleMouseEvent Then Exit Sub
            ' At most one move is handled per 10 ms, and skipped moves are not queued. Panning
            ' still follows the whole motion, because each handled step measures from
            ' LastMousePosition.
            If (MMoveDelay.IsRunning = True) And (MMoveDelay.ElapsedMilliseconds < 10) Then Exit Sub
            MMoveDelay.Restart()

            ' The first move after a left press in zoom mode turns the press into a drag, so a
            ' click without movement never zooms.
            If MDown AndAlso CurrentMDownMode = MDownMode.Zoom Then
                ' If the Mouse was moved, start the Zoom
                MDragging = True
                SecondMousePointForRect = e.Location
                Me.Refresh()

            End If

            ' The marker's new value is the value under the cursor, clamped to ±1e28. sMarker and
            ' FreeMarker are structures, so the list element is replaced with a new instance
            ' rather than edited in place.
            If MDown AndAlso CurrentMDownMode = MDownMode.Marker Then
                Dim newmarker = New Double() {}
                Dim MarkType As MarkerType, MarkIDX As Integer
                If WhatMarker = 0 Then
                    Dim newval As Tuple(Of Double, Double)
                    If VerticalMarkers(MarkerIndex).AxisSet = 1 Then
                        newval = NewPixelpositionToValue(e.Location, 1)
                    Else
                        newval = NewPixelpositionToValue(e.Location, 2)
                    End If
                    Dim nx = Math.Max(Math.Min(1.0E+28, newval.Item1), -1.0E+28)
                    VerticalMarkers(MarkerIndex) = New sMarker(nx, VerticalMarkers(MarkerIndex).AxisSet)
                    MarkType = MarkerType.Vertical
                    MarkIDX = MarkerIndex
                    newmarker = New Double() {nx}
                ElseIf WhatMarker = 1 Then
                    Dim newval As Tuple(Of Double, Double)
                    If HorizontalMarkers(MarkerIndex).AxisSet = 1 Then
                        newval = NewPixelpositionToValue(e.Location, 1)
                    Else
                        newval = NewPixelpositionToValue(e.Location, 2)
                    End If
                    Dim ny = Math.Max(Math.Min(1.0E+28, newval.Item2), -1.0E+28)
                    HorizontalMarkers(MarkerIndex) = New sMarker(ny, HorizontalMarkers(MarkerIndex).AxisSet)
                    MarkType = MarkerType.Horizontal
                    MarkIDX = MarkerIndex
                    newmarker = New Double() {ny}
                ElseIf WhatMarker = 2 Then
                    Dim newval As Tuple(Of Double, Double)
                    If FreeMarkers(MarkerIndex).AxisSet = 1 Then
                        newval = NewPixelpositionToValue(e.Location, 1)
                    Else
                        newval = NewPixelpositionToValue(e.Location, 2)
                    End If
                    Dim nx = Math.Max(Math.Min(1.0E+28, newval.Item1), -1.0E+28)
                    Dim ny = Math.Max(Math.Min(1.0E+28, newval.Item2), -1.0E+28)
                    FreeMarkers(MarkerIndex) = New FreeMarker(nx, ny, FreeMarkers(MarkerIndex).AxisSet)
                    MarkType = MarkerType.Free
                    MarkIDX = MarkerIndex
                    newmarker = New Double() {nx, ny}
                End If
                Dim ev As New MoveMarkerEventArgs With {.MarkerIndex = MarkIDX, .MarkerType = MarkType, .NewValues = newmarker}
                RaiseEvent MarkerMoved(Me, ev)
                ' Rescales after every step, so a marker dragged beyond the view widens the range
                ' while no zoom is active.
                DoScale()
            End If
            ' Pan: the pixel delta since the last handled move is scaled by units per pixel of the
            ' inner plot, in exponents on log axes, and added to the pan offsets. The delta is
            ' last minus current, so the data follows the cursor. Example: dragging right by 10
            ' pixels on a 645-pixel plot of 0 to 100 lowers both X limits by about 1.55.
            If MDown AndAlso CurrentMDownMode = MDownMode.Move AndAlso ChartAreas.Count Then
                'Move the plot if the Middlebutton is used and Moving is enabled
                Dim Dif = New Point(LastMousePosition.X - e.Location.X, LastMousePosition.Y - e.Location.Y)
                Dim InnerX = ChartAreas(0).InnerPlotPosition.Width / 100.0F * Width  'Chart inner width in pixel
                Dim InnerY = ChartAreas(0).InnerPlotPosition.Height / 100.0F * Height  'Chart inner heigth in pixel

                Dim XMax, XMin, YMax, YMin As Double  'Get default measures of each chart axsis
                Dim x2max, x2min, y2max, y2min As Double
                With ChartAreas(0)
                    If .AxisX.IsLogarithmic Then
                        XMax = Logab(.AxisX.Maximum, .AxisX.LogarithmBase)
                    Else
                        XMax = .AxisX.Maximum
                    End If
                    If .AxisX.IsLogarithmic Then
                        XMin = Logab(.AxisX.Minimum, .AxisX.LogarithmBase)
                    Else
                        XMin = .AxisX.Minimum
                    End If
                    If .AxisY.IsLogarithmic Then
                        YMax = Logab(.AxisY.Maximum, .AxisY.LogarithmBase)
                    Else
                        YMax = .AxisY.Maximum
                    End If
                    If .AxisY.IsLogarithmic Then
                        YMin = Logab(.AxisY.Minimum, .AxisY.LogarithmBase)
                    Else
                        YMin = .AxisY.Minimum
                    End If
                    If .AxisX2.IsLogarithmic Then
                        x2max = Logab(.AxisX2.Maximum, .AxisX2.LogarithmBase)
                    Else
                        x2max = .AxisX2.Maximum
                    End If
                    If .AxisX2.IsLogarithmic Then
                        x2min = Logab(.AxisX2.Minimum, .AxisX2.LogarithmBase)
                    Else
                        x2min = .AxisX2.Minimum
                    End If
                    If .AxisY2.IsLogarithmic Then
                        y2max = Logab(.AxisY2.Maximum, .AxisY2.LogarithmBase)
                    Else
                        y2max = .AxisY2.Maximum
                    End If
                    If .AxisY2.IsLogarithmic Then
                        y2min = Logab(.AxisY2.Minimum, .AxisY2.LogarithmBase)
                    Else
                        y2min = .AxisY2.Minimum
                    End If
                End With
                Dim DXPerPixel = (XMax - XMin) / InnerX
                Dim DYPerPixel = (YMax - YMin) / InnerY
                Dim AddDelta1_X = Dif.X * DXPerPixel
                Dim AddDelta1_Y = Dif.Y * DYPerPixel

                Dim DX2PerPixel = (x2max - x2min) / InnerX
                Dim DY2PerPixel = (y2max - y2min) / InnerY
                Dim AddDelta2_X2 = Dif.X * DX2PerPixel
                Dim AddDelta2_Y2 = Dif.Y * DY2PerPixel

                AdditionalFromMove1 = New Tuple(Of Double, Double)(AdditionalFromMove1.Item1 + AddDelta1_X, AdditionalFromMove1.Item2 + AddDelta1_Y)
                AdditionalFromMove2 = New Tuple(Of Double, Double)(AdditionalFromMove2.Item1 + AddDelta2_X2, AdditionalFromMove2.Item2 + AddDelta2_Y2)

                LastMousePosition = e.Location
                DoScale()
            End If

        End Sub
        ''' <summary>
        ''' True for any finite value, false for NaN and either infinity.
        ''' </summary>
        Private Function IsOk(d As Double) As Boolean
            If Double.IsInfinity(d) OrElse Double.IsNaN(d) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' A zoom drag takes effect only if the rectangle exceeds 3 pixels in both directions and
        ''' every resulting pair is finite and more than 1e-12 apart. It is then pushed, the wheel
        ''' and pan offsets are cleared and the chart rescales. A middle press released exactly
        ''' where it started resets all zoom and offsets. In every case the press state is cleared
        ''' and the chart repainted, which removes the rectangle.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            CancleMouseEvent = False
            RaiseEvent MouseUp(Me, e)
            MyBase.OnMouseUp(e)
            If CancleMouseEvent Then Exit Sub

            If MDown AndAlso MDragging AndAlso CurrentMDownMode = MDownMode.Zoom Then
                ' Fetch the screen coordinates and calculate _Point1 and _Point2 in units of the graph
                ' Avoid to stupid zooming due to pointing ONE click or very short drag:

                Dim realSelRectWidth = Math.Abs(e.X - MDownPos.X)
                Dim realSelRectHeight = Math.Abs(e.Y - MDownPos.Y)
                If realSelRectWidth > 3 AndAlso realSelRectHeight > 3 Then
                    Dim Point1 As Tuple(Of Double, Double) = NewPixelpositionToValue(e, 1)
                    Dim Point2 As Tuple(Of Double, Double) = NewPixelpositionToValue(MDownPos, 1)


                    Dim P1 As Tuple(Of Double, Double) = NewPixelpositionToValue(e, 2)
                    Dim P2 As Tuple(Of Double, Double) = NewPixelpositionToValue(MDownPos, 2)


                    ' Pairs are built per axis, not per corner: X1 holds the primary X of both
                    ' corners, X2 the primary Y, Y1 the secondary X and Y2 the secondary Y. This
                    ' matches the stack order primary X, primary Y, secondary X, secondary Y.
                    Dim X1_1 = Point1.Item1
                    Dim X1_2 = Point2.Item1
                    Dim X2_1 = Point1.Item2
                    Dim X2_2 = Point2.Item2

                    Dim Y1_1 = P1.Item1
                    Dim Y1_2 = P2.Item1
                    Dim Y2_1 = P1.Item2
                    Dim Y2_2 = P2.Item2

                    Dim X1 = New Tuple(Of Double, Double)(X1_1, X1_2)
                    Dim X2 = New Tuple(Of Double, Double)(X2_1, X2_2)
                    Dim Y1 = New Tuple(Of Double, Double)(Y1_1, Y1_2)
                    Dim Y2 = New Tuple(Of Double, Double)(Y2_1, Y2_2)

                    Dim AllOK = True
                    For Each T In {X1, X2, Y1, Y2}
                        AllOK = AllOK AndAlso IsOk(T.Item1) AndAlso IsOk(T.Item2)
                        AllOK = AllOK AndAlso Math.Abs(T.Item1 - T.Item2) > 0.000000000001
                    Next

                    If AllOK Then

                        ' ---
                        ' Set the Zoom
                        ZoomSteps.Push({X1, X2, Y1, Y2})

                        ResetMove(False)
                        ResetAdditionalZoom(False)

                        DoScale()
                        ' ---
                    End If
                End If
            ElseIf MDown AndAlso e.Location = MDownPos AndAlso CurrentMDownMode = MDownMode.Move Then
                ZoomOutAll()
            End If
            MMoveDelay.Stop()

            MDragging = False
            MDown = False
            Me.Refresh()

        End Sub

#End Region

#Region "Zooming Functions"
        ''' <summary>
        ''' Clears the wheel zoom offsets; with DoRescale the axes update at once.
        ''' </summary>
        Public Sub ResetAdditionalZoom(DoRescale As Boolean) 'Reset Zoom by mousewheel
            X1AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            Y1AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            X2AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            Y2AdditionalZoom = New Tuple(Of Double, Double)(0, 0)
            If DoRescale Then DoScale()
        End Sub
        ''' <summary>
        ''' Each notch narrows (wheel forward) or widens (wheel back) the primary and secondary
        ''' ranges by 5 % of the current span on each side. It also shifts them toward the cursor by
        ''' 20 % of the span times the cursor's distance from the centre. Example: X 0 to 100 with
        ''' the cursor at 75 and the wheel forward gives offsets (5, -5) and a pan of +5, so the
        ''' next view is 10 to 100.
        ''' </summary>
        Private Sub jwImprovedChart_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel 'Zoom by mousewheel
            If ChartAreas.Count = 0 Then Exit Sub
            With ChartAreas(0)
                Dim AddDelta = 0.05

                Dim PixelpositionOfCursor = NewPixelpositionToValue(e.Location, 1)

                Dim pMaxX1 As Double = .AxisX.Maximum - .AxisX.Minimum
                If .AxisX.IsLogarithmic Then
                    pMaxX1 = (Logab(.AxisX.Maximum, .AxisX.LogarithmBase) - Logab(.AxisX.Minimum, .AxisX.LogarithmBase))
                End If
                Dim pMaxY1 As Double = .AxisY.Maximum - .AxisY.Minimum
                If .AxisY.IsLogarithmic Then
                    pMaxY1 = (Logab(.AxisY.Maximum, .AxisY.LogarithmBase) - Logab(.AxisY.Minimum, .AxisY.LogarithmBase))
                End If

                ' Zooming out is always allowed, while zooming in on axis set 1 stops once either
                ' span is 1e-12 or less. Axis set 2 needs both spans positive in either direction.
                If e.Delta < 0 OrElse (pMaxX1 > 0.000000000001 AndAlso pMaxY1 > 0.000000000001) Then

                    Dim pX1 As Double = (PixelpositionOfCursor.Item1 - .AxisX.Minimum) / pMaxX1
                    If .AxisX.IsLogarithmic Then
                        pX1 = (Logab(PixelpositionOfCursor.Item1, .AxisX.LogarithmBase) - Logab(.AxisX.Minimum, .AxisX.LogarithmBase)) / pMaxX1
                    End If
                    Dim pY1 As Double = (PixelpositionOfCursor.Item2 - .AxisY.Minimum) / pMaxY1
                    If .AxisY.IsLogarithmic Then
                        pY1 = (Logab(PixelpositionOfCursor.Item2, .AxisY.LogarithmBase) - Logab(.AxisY.Minimum, .AxisY.LogarithmBase)) / pMaxY1
                    End If

                    Dim x1add = pMaxX1 * AddDelta
                    Dim y1add = pMaxY1 * AddDelta
                    If e.Delta > 0 Then
                        X1AdditionalZoom = New Tuple(Of Double, Double)(X1AdditionalZoom.Item1 + x1add, X1AdditionalZoom.Item2 - x1add)
                        Y1AdditionalZoom = New Tuple(Of Double, Double)(Y1AdditionalZoom.Item1 + y1add, Y1AdditionalZoom.Item2 - y1add)
                    Else
                        X1AdditionalZoom = New Tuple(Of Double, Double)(X1AdditionalZoom.Item1 - x1add, X1AdditionalZoom.Item2 + x1add)
                        Y1AdditionalZoom = New Tuple(Of Double, Double)(Y1AdditionalZoom.Item1 - y1add, Y1AdditionalZoom.Item2 + y1add)
                    End If
                    Dim x1Offset = (pX1 - 0.5) * (pMaxX1 * 0.2)
                    ' The Y shift is negated because MoveAnAxis subtracts pan offsets on Y axes.
                    Dim y1Offset = -(pY1 - 0.5) * (pMaxY1 * 0.2)
                    AdditionalFromMove1 = New Tuple(Of Double, Double)(AdditionalFromMove1.Item1 + x1Offset, AdditionalFromMove1.Item2 + y1Offset)
                End If

                Dim PixelpositionOfCursor2 = NewPixelpositionToValue(e.Location, 2)
                'FROM HERE ON FOR AXIS2
                Dim pMaxX2 As Double = .AxisX2.Maximum - .AxisX2.Minimum
                If .AxisX2.IsLogarithmic Then
                    pMaxX2 = (Logab(.AxisX2.Maximum, .AxisX2.LogarithmBase) - Logab(.AxisX2.Minimum, .AxisX2.LogarithmBase))
                End If
                Dim pMaxY2 As Double = .AxisY2.Maximum - .AxisY2.Minimum
                If .AxisY2.IsLogarithmic Then
                    pMaxY2 = (Logab(.AxisY2.Maximum, .AxisY2.LogarithmBase) - Logab(.AxisY2.Minimum, .AxisY2.LogarithmBase))
                End If

                If pMaxX2 > 0 AndAlso pMaxY2 > 0 Then
                    Dim pX2 As Double = (PixelpositionOfCursor2.Item1 - .AxisX2.Minimum) / pMaxX2
                    If .AxisX2.IsLogarithmic Then
                        pX2 = (Logab(PixelpositionOfCursor2.Item1, .AxisX2.LogarithmBase) - Logab(.AxisX2.Minimum, .AxisX2.LogarithmBase)) / pMaxX2
                    End If
                    Dim pY2 As Double = (PixelpositionOfCursor2.Item2 - .AxisY2.Minimum) / pMaxY2
                    If .AxisY2.IsLogarithmic Then
                        pY2 = (Logab(PixelpositionOfCursor2.Item2, .AxisY2.LogarithmBase) - Logab(.AxisY2.Minimum, .AxisY2.LogarithmBase)) / pMaxY2
                    End If

                    Dim x2add = pMaxX2 * AddDelta
                    Dim y2add = pMaxY2 * AddDelta
                    If e.Delta > 0 Then
                        X2AdditionalZoom = New Tuple(Of Double, Double)(X2AdditionalZoom.Item1 + x2add, X2AdditionalZoom.Item2 - x2add)
                        Y2AdditionalZoom = New Tuple(Of Double, Double)(Y2AdditionalZoom.Item1 + y2add, Y2AdditionalZoom.Item2 - y2add)
                    Else
                        X2AdditionalZoom = New Tuple(Of Double, Double)(X2AdditionalZoom.Item1 - x2add, X2AdditionalZoom.Item2 + x2add)
                        Y2AdditionalZoom = New Tuple(Of Double, Double)(Y2AdditionalZoom.Item1 - y2add, Y2AdditionalZoom.Item2 + y2add)
                    End If
                    Dim x2Offset = (pX2 - 0.5) * (pMaxX2 * 0.2)
                    Dim y2Offset = -(pY2 - 0.5) * (pMaxY2 * 0.2)
                    AdditionalFromMove2 = New Tuple(Of Double, Double)(AdditionalFromMove2.Item1 + x2Offset, AdditionalFromMove2.Item2 + y2Offset)
                End If

                DoScale()

            End With
        End Sub

        ''' <summary>
        ''' Pushes one zoom step with explicit limits for primary X, primary Y, secondary X and
        ''' secondary Y, each pair in either order, then rescales. Existing wheel and pan offsets
        ''' are kept and applied on top of the step.
        ''' </summary>
        Public Sub ZoomTo(X1_1 As Double, X1_2 As Double,
                          Y1_1 As Double, Y1_2 As Double,
                          X2_1 As Double, X2_2 As Double,
                          Y2_1 As Double, Y2_2 As Double) 'Function to zoom in
            Dim X1 = New Tuple(Of Double, Double)(X1_1, X1_2)
            Dim Y1 = New Tuple(Of Double, Double)(Y1_1, Y1_2)
            Dim X2 = New Tuple(Of Double, Double)(X2_1, X2_2)
            Dim Y2 = New Tuple(Of Double, Double)(Y2_1, Y2_2)
            ZoomSteps.Push({X1, Y1, X2, Y2})
            DoScale()
        End Sub
        ''' <summary>
        ''' Clears the wheel and pan offsets, removes the newest zoom step if there is one and
        ''' rescales; with an empty stack it only clears the offsets.
        ''' </summary>
        Public Sub ZoomOutOnce() 'Deletes last zoom step
            ResetMove(False)
            ResetAdditionalZoom(False)
            If ZoomSteps.Count > 0 Then ZoomSteps.Pop()
            DoScale()

        End Sub
        ''' <summary>
        ''' Returns to the plain data view with margin, dropping every zoom step and offset.
        ''' </summary>
        Public Sub ZoomOutAll() 'Deletes all zoom steps
            ResetMove(False)
            ResetAdditionalZoom(False)
            ZoomSteps.Clear()
            DoScale()
        End Sub

        ''' <summary>
        ''' Clears the pan offsets, including the cursor-centring shifts the wheel stored there.
        ''' </summary>
        Public Sub ResetMove(PerformScale As Boolean) 'Deletes all not-by-zoom-function created movements
            AdditionalFromMove1 = New Tuple(Of Double, Double)(0, 0)
            AdditionalFromMove2 = New Tuple(Of Double, Double)(0, 0)
            If PerformScale Then DoScale()
        End Sub
#End Region

#Region "Draw things"
        ''' <summary>
        ''' Scales each channel by amount and returns that directly if every channel stays within
        ''' 255.999. Otherwise the colour is blended toward white so that its channel sum equals the
        ''' scaled sum, capped at pure white. Example: (200, 100, 50) with 1.75 scales to (350, 175,
        ''' 87.5); the blend factor is about 0.355 and the result is (255, 193, 162).
        ''' </summary>
        Private Function LightenColor(source As Color, amount As Double) As Color
            Dim r As Double = source.R * amount
            Dim g As Double = source.G * amount
            Dim b As Double = source.B * amount
            Dim m As Double = 255.999  'one less than 256 so Int() rounds down to a 0 - 255 number
            Dim M2 = Math.Max(Math.Max(r, g), b)
            If M2 <= m Then
                'neither color channel exceed max intensity; use the amount directly for a sort of "tint" effect
                Return Color.FromArgb(CInt(Int(r)), CInt(Int(g)), CInt(Int(b)))
            Else
                'one or more color channel exceeds max intensity.  Follow these steps to toward desired lightness
                '1. Because one or more color channels exceeds colors, steps toward 255 evenly by
                '   reducing the difference between color channels and (maximum color intensity )
                Dim sum As Double = (r + g + b)
                Dim triple As Double = 3.0 * m
                If sum >= triple Then
                    'extremely rare case, which results in an even white with no need to reduce color difference
                    Return Color.FromArgb(CInt(Int(m)), CInt(Int(m)), CInt(Int(m)))
                End If
                'Step toward maximum white by reducing color difference toward an even gray
                Dim t2 As Double = ((triple - sum) / (3.0 * M2 - sum))
                Dim tone As Double = m - t2 * M2
                Return Color.FromArgb(CInt(Int(tone + t2 * r)), CInt(Int(tone + t2 * g)), CInt(Int(tone + t2 * b)))
            End If
        End Function

        ''' <summary>
        ''' Draws over the finished chart: the translucent zoom rectangle while dragging, then the
        ''' markers if enabled. Marker lines span the inner plot computed from InnerPlotPosition and
        ''' are placed with each axis's own ValueToPixelPosition. Only markers inside the current
        ''' axis range are drawn, each three pixels wide with the outer two lines lighter. Any
        ''' exception during marker drawing is caught and ignored.
        ''' </summary>
        Private Sub BetterChart_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
            If MDragging AndAlso CurrentMDownMode = MDownMode.Zoom Then 'Draw the Zoom rectangle
                Dim P1 = MDownPos
                Dim P2 = SecondMousePointForRect
                Dim ZR As New Rectangle(Math.Min(P1.X, P2.X), Math.Min(P1.Y, P2.Y), Math.Abs(P1.X - P2.X), Math.Abs(P1.Y - P2.Y))
                Dim clr = Color.DodgerBlue
                Dim ZBrush As New SolidBrush(Color.FromArgb(75, clr.R, clr.G, clr.B))
                e.Graphics.FillRectangle(ZBrush, ZR)
                e.Graphics.DrawRectangle(Pens.RoyalBlue, ZR)
                ZBrush.Dispose()
            End If

            Try
                If DataMarkersEnabled Then 'Draw Data-Markers

                    ' The lighter pen is created on each paint and disposed after the markers are
                    ' drawn.
                    Dim MarkerPen As New Pen(LightenColor(Me.MarkerPen.Color, 1.75))

                    Dim iXX = ChartAreas(0).InnerPlotPosition.X / 100.0F * Width 'Draw rectangles
                    Dim iYY = ChartAreas(0).InnerPlotPosition.Y / 100.0F * Height
                    Dim iWidth = ChartAreas(0).InnerPlotPosition.Width / 100.0F * Width
                    Dim iHeight = ChartAreas(0).InnerPlotPosition.Height / 100.0F * Height

                    Dim hy1 = CInt(iYY)
                    Dim hy2 = CInt(iYY + iHeight)
                    Dim hx1 = CInt(iXX)
                    Dim hx2 = CInt(iWidth + iXX)

                    For Each Marker In HorizontalMarkers
                        If Marker.AxisSet = 1 Then
                            If Marker.Value >= ChartAreas(0).AxisY.Minimum AndAlso Marker.Value <= ChartAreas(0).AxisY.Maximum Then
                                Dim Ppos = CInt(ChartAreas(0).AxisY.ValueToPixelPosition(Marker.Value))
                                e.Graphics.DrawLine(MarkerPen, hx1, Ppos - 1, hx2, Ppos - 1)
                                e.Graphics.DrawLine(Me.MarkerPen, hx1, Ppos, hx2, Ppos)
                                e.Graphics.DrawLine(MarkerPen, hx1, Ppos + 1, hx2, Ppos + 1)
                            End If
                        ElseIf Marker.AxisSet = 2 AndAlso Marker.Value >= ChartAreas(0).AxisY2.Minimum AndAlso Marker.Value <= ChartAreas(0).AxisY2.Maximum Then
                            Dim Ppos = CInt(ChartAreas(0).AxisY2.ValueToPixelPosition(Marker.Value))
                            e.Graphics.DrawLine(MarkerPen, hx1, Ppos - 1, hx2, Ppos - 1)
                            e.Graphics.DrawLine(Me.MarkerPen, hx1, Ppos, hx2, Ppos)
                            e.Graphics.DrawLine(MarkerPen, hx1, Ppos + 1, hx2, Ppos + 1)
                        End If
                    Next
                    For Each Marker In VerticalMarkers
                        If Marker.AxisSet = 1 Then
                            If Marker.Value >= ChartAreas(0).AxisX.Minimum AndAlso Marker.Value <= ChartAreas(0).AxisX.Maximum Then
                                Dim Ppos = CInt(ChartAreas(0).AxisX.ValueToPixelPosition(Marker.Value))
                                e.Graphics.DrawLine(MarkerPen, Ppos - 1, hy1, Ppos - 1, hy2)
                                e.Graphics.DrawLine(Me.MarkerPen, Ppos, hy1, Ppos, hy2)
                                e.Graphics.DrawLine(MarkerPen, Ppos + 1, hy1, Ppos + 1, hy2)
                            End If
                        ElseIf Marker.AxisSet = 2 AndAlso Marker.Value >= ChartAreas(0).AxisX2.Minimum AndAlso Marker.Value <= ChartAreas(0).AxisX2.Maximum Then
                            Dim Ppos = CInt(ChartAreas(0).AxisX2.ValueToPixelPosition(Marker.Value))
                            e.Graphics.DrawLine(MarkerPen, Ppos - 1, hy1, Ppos - 1, hy2)
                            e.Graphics.DrawLine(Me.MarkerPen, Ppos, hy1, Ppos, hy2)
                            e.Graphics.DrawLine(MarkerPen, Ppos + 1, hy1, Ppos + 1, hy2)
                        End If
                    Next
                    For Each FMarker In FreeMarkers
                        If FMarker.AxisSet = 1 Then
                            If FMarker.Value1 >= ChartAreas(0).AxisX.Minimum AndAlso FMarker.Value1 <= ChartAreas(0).AxisX.Maximum AndAlso
                               FMarker.Value2 >= ChartAreas(0).AxisY.Minimum AndAlso FMarker.Value2 <= ChartAreas(0).AxisY.Maximum Then
                                Dim XPpos = CInt(ChartAreas(0).AxisX.ValueToPixelPosition(FMarker.Value1))
                                Dim YPpos = CInt(ChartAreas(0).AxisY.ValueToPixelPosition(FMarker.Value2))
                                e.Graphics.DrawLine(MarkerPen, XPpos + 1, YPpos - 10, XPpos + 1, YPpos + 10)
                                e.Graphics.DrawLine(MarkerPen, XPpos - 1, YPpos - 10, XPpos - 1, YPpos + 10)
                                e.Graphics.DrawLine(MarkerPen, XPpos - 10, YPpos + 1, XPpos + 10, YPpos + 1)
                                e.Graphics.DrawLine(MarkerPen, XPpos - 10, YPpos - 1, XPpos + 10, YPpos - 1)
                                e.Graphics.DrawLine(Me.MarkerPen, XPpos, YPpos - 10, XPpos, YPpos + 10)
                                e.Graphics.DrawLine(Me.MarkerPen, XPpos - 10, YPpos, XPpos + 10, YPpos)
                            End If
                        ElseIf FMarker.AxisSet = 2 AndAlso FMarker.Value1 >= ChartAreas(0).AxisX2.Minimum AndAlso FMarker.Value1 <= ChartAreas(0).AxisX2.Maximum AndAlso
                               FMarker.Value2 >= ChartAreas(0).AxisY2.Minimum AndAlso FMarker.Value2 <= ChartAreas(0).AxisY2.Maximum Then
                            Dim XPpos = CInt(ChartAreas(0).AxisX2.ValueToPixelPosition(FMarker.Value1))
                            Dim YPpos = CInt(ChartAreas(0).AxisY2.ValueToPixelPosition(FMarker.Value2))
                            e.Graphics.DrawLine(MarkerPen, XPpos + 1, YPpos - 10, XPpos + 1, YPpos + 10)
                            e.Graphics.DrawLine(MarkerPen, XPpos - 1, YPpos - 10, XPpos - 1, YPpos + 10)
                            e.Graphics.DrawLine(MarkerPen, XPpos - 10, YPpos + 1, XPpos + 10, YPpos + 1)
                            e.Graphics.DrawLine(MarkerPen, XPpos - 10, YPpos - 1, XPpos + 10, YPpos - 1)
                            e.Graphics.DrawLine(Me.MarkerPen, XPpos, YPpos - 10, XPpos, YPpos + 10)
                            e.Graphics.DrawLine(Me.MarkerPen, XPpos - 10, YPpos, XPpos + 10, YPpos)
                        End If
                    Next

                    MarkerPen.Dispose()
                End If
            Catch
            End Try

        End Sub
#End Region

#Region "OnResize"
        ''' <summary>
        ''' Lays out the chart area and the plot in percentages taken from the pixel borders, so the
        ''' plot starts exactly at ChartBorderLeft and ChartBorderTop. Example: width 800 gives
        ''' inner X 15.625 % and inner width 80.625 %. isResizing blocks nested calls, for instance
        ''' when changing MinimumSize resizes the control, and Finally clears it even on an
        ''' exception.
        ''' </summary>
        Public Sub DoChartResize()
            If ChartAreas.Count = 0 Then Exit Sub
            With Me
                If Not isResizing Then
                    isResizing = True
                    Try
                    MinimumSize = New Size(ChartBorderLeft + ChartBorderRight + 10, ChartBorderTop + ChartBorderBottom + 10)
                    .ChartAreas(0).Position.X = 0
                    .ChartAreas(0).Position.Y = 0
                    .ChartAreas(0).Position.Width = 100
                    .ChartAreas(0).Position.Height = 100

                    .ChartAreas(0).InnerPlotPosition.X = ChartBorderLeft / .Width * 100.0F
                    .ChartAreas(0).InnerPlotPosition.Y = ChartBorderTop / .Height * 100.0F
                    .ChartAreas(0).InnerPlotPosition.Width = (.Width - ChartBorderLeft - ChartBorderRight) / .Width * 100.0F
                    .ChartAreas(0).InnerPlotPosition.Height = (.Height - ChartBorderTop - ChartBorderBottom) / .Height * 100.0F

                    ' Tick mark size is a percentage of the chart height or width, so 5 pixels are
                    ' converted again on each resize.
                    .ChartAreas(0).AxisX.MajorTickMark.Size = 5 / .Height * 100.0F
                    .ChartAreas(0).AxisY.MajorTickMark.Size = 5 / .Width * 100.0F
                    .ChartAreas(0).AxisY2.MajorTickMark.Size = 5 / .Width * 100.0F

                    'keep legend in place
                    If .Legends.Count > 0 Then
                        ' Keeps the legend in a 45-pixel band at the bottom, spanning 5 % to 95 %
                        ' of the width.
                        .Legends(0).Position.Y = (.Height - 45) / .Height * 100
                        .Legends(0).Position.Height = 45 / .Height * 100

                        .Legends(0).Position.X = 5
                        .Legends(0).Position.Width = 90
                    End If
                    Finally
                        isResizing = False
                    End Try
                End If
            End With
        End Sub

        ''' <summary>
        ''' Layout and rescale each have their own Try, so an exception in the layout does not
        ''' prevent the rescale; exceptions from either are discarded.
        ''' </summary>
        Private Sub BetterChart_Resize(sender As Object, e As EventArgs) Handles Me.Resize
            Try
                DoChartResize()
            Catch
            End Try
            Try
                If RescaleOnResize Then DoScale()
            Catch
            End Try

        End Sub

#End Region

        '## marker

        '#### horizontal and vertical
        ' Axis !!! 
        ' 1 = PrimaryAxis (x primaryaxis, y primaryaxis)
        ' 2 = SecondaryAxis (x secondaryaxis, y secondaryaxis)
        Public Sub AddMarker(Value As Double, Type As MarkerType, AxisSet As Short)
            ' MarkerType.Free is ignored here; free markers need the X, Y overload. This only
            ' repaints, so the axes include the new marker at the next DoScale.
            Select Case Type
                Case MarkerType.Vertical
                    VerticalMarkers.Add(New sMarker(Value, AxisSet))
                Case MarkerType.Horizontal
                    HorizontalMarkers.Add(New sMarker(Value, AxisSet))
            End Select
            Me.Refresh()
        End Sub

        '#### free
        ' Axis !!! 
        ' 1 = PrimaryAxis (x primaryaxis, y primaryaxis)
        ' 2 = SecondaryAxis (x secondaryaxis, y secondaryaxis)
        Public Sub AddMarker(X As Double, Y As Double, AxisSet As Short)
            ' Only repaints; the marker takes part in scaling at the next DoScale.
            FreeMarkers.Add(New FreeMarker(X, Y, AxisSet))
            Me.Refresh()
        End Sub

        'Get Value
        Public Function GetMarkerPosition(Type As MarkerType, Index As Integer) As Double()
            ' An Index at or beyond the list count returns NaN values, two for free markers and
            ' one otherwise.
            Select Case Type
                Case MarkerType.Horizontal
                    If Index < HorizontalMarkers.Count Then
                        Return {HorizontalMarkers(Index).Value}
                    Else
                        Return {Double.NaN}
                    End If
                Case MarkerType.Vertical
                    If Index < VerticalMarkers.Count Then
                        Return {VerticalMarkers(Index).Value}
                    Else
                        Return {Double.NaN}
                    End If
                Case MarkerType.Free
                    If Index < FreeMarkers.Count Then
                        Return {FreeMarkers(Index).Value1, FreeMarkers(Index).Value2}
                    Else
                        Return {Double.NaN, Double.NaN}
                    End If
            End Select
            Return {Double.NaN}
        End Function

        'Delete marker
        Public Sub DeleteMarker(Type As MarkerType, Index As Integer)
            ' Markers after the removed one shift down one index, so stored indices then refer to
            ' different markers.
            Select Case Type
                Case MarkerType.Horizontal
                    If Index < HorizontalMarkers.Count Then HorizontalMarkers.RemoveAt(Index)
                Case MarkerType.Vertical
                    If Index < VerticalMarkers.Count Then VerticalMarkers.RemoveAt(Index)
                Case MarkerType.Free
                    If Index < FreeMarkers.Count Then FreeMarkers.RemoveAt(Index)
            End Select
            Me.Refresh()
        End Sub

        'Clear -> no zoom out, only delete marker positions
        Public Sub ClearMarkers(Type As MarkerType)
            ' Only repaints; the axis limits keep any widening caused by the removed markers until
            ' the next DoScale.
            Select Case Type
                Case MarkerType.Horizontal
                    HorizontalMarkers.Clear()
                Case MarkerType.Vertical
                    VerticalMarkers.Clear()
                Case MarkerType.Free
                    FreeMarkers.Clear()
            End Select
            Me.Refresh()
        End Sub

        ''' <summary>
        ''' Prepares an axis for logarithmic display. For each series drawn on that axis, points
        ''' with a non-positive value there are deleted; for a Y axis a point goes if any of its Y
        ''' values is at or below zero.
        ''' </summary>
        Public Sub SetAxisLogarithmic(Which As WhichAxis)
            Dim Ax As Axis
            Select Case Which
                Case WhichAxis.PrimaryX
                    Ax = ChartAreas(0).AxisX
                Case WhichAxis.PrimaryY
                    Ax = ChartAreas(0).AxisY
                Case WhichAxis.SecondaryX
                    Ax = ChartAreas(0).AxisX2
                Case WhichAxis.SecondaryY
                    Ax = ChartAreas(0).AxisY2
                Case Else
                    Ax = ChartAreas(0).AxisX
            End Select
            ' IsX and IsPrim select the series whose X or Y axis type matches the chosen axis; the
            ' comparison parses as (axis type = Primary) = IsPrim.
            Dim IsX = Which = WhichAxis.PrimaryX Or Which = WhichAxis.SecondaryX
            Dim IsPrim = Which = WhichAxis.PrimaryX Or Which = WhichAxis.PrimaryY
            Dim NetPnts = 0
            For Each S In Series
                If Not ((IsX AndAlso Not (S.XAxisType = AxisType.Primary = IsPrim)) Or (Not IsX AndAlso Not (S.YAxisType = AxisType.Primary = IsPrim))) Then
                    'jetzt kann sie sich aussuchen, ob sie diese series darstellen will
                    Dim ZuLoeschendeLst As New List(Of Integer)
                    For zz = 0 To S.Points.Count - 1
                        If IsX Then
                            If S.Points(zz).XValue <= 0 Then
                                ZuLoeschendeLst.Add(zz)
                            End If
                        Else
                            Dim lög = False
                            For zzz = 0 To S.Points(zz).YValues.Count - 1
                                If S.Points(zz).YValues(zzz) <= 0 Then lög = True
                            Next
                            If lög Then ZuLoeschendeLst.Add(zz)
                        End If
                    Next
                    ' Removal runs from the highest collected index down, so each removal leaves
                    ' the indices still to be removed unchanged.
                    For zz = ZuLoeschendeLst.Count - 1 To 0 Step -1
                        S.Points.RemoveAt(ZuLoeschendeLst(zz))
                    Next
                    NetPnts += S.Points.Count
                End If
            Next
            ' The scale turns logarithmic only if some affected series still has points. The
            ' limits are first set to 1 and 10 so the axis holds positive limits when
            ' IsLogarithmic switches on, and DoScale then replaces them. Points are removed even
            ' when the scale is not switched.
            If NetPnts > 0 Then
                Ax.Minimum = 1
                Ax.Maximum = 10
                Ax.IsLogarithmic = True
            End If
            DoScale()
        End Sub
    End Class

End Namespace
