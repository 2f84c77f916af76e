Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgGdi

''' <summary>
''' How close a point may come to the last drawn point before it is left out (in pixels):
''' stored as the index of the layout dialog's list, so the order is fixed.
''' </summary>
Public Enum DistanceLimitMode
    NoLimit
    Euclidian
    XorYDistance
    XDistance
    YDistance
End Enum

''' <summary>
''' One data point with optional X and Y errors. IsMarked draws a ring around it, UseSecondaryStyle
''' moves it out of the line into the point markers when the series paints secondary styles.
''' </summary>
<TypeConverter(GetType(DatapointTypeConverter))>
Public Class Datapoint
    Public Property X As Double
    Public Property Y As Double
    Public Property XError As Double = Double.NaN
    Public Property YError As Double = Double.NaN
    Public Property IsMarked As Boolean
    Public Property UseSecondaryStyle As Boolean
    Public Property Tag As Object

    Public Sub New(x As Double, y As Double)
        Me.X = x
        Me.Y = y
    End Sub

    Public Sub New(x As Double, xError As Double, y As Double, yError As Double, isMarked As Boolean, tag As Object)
        Me.X = x
        Me.XError = xError
        Me.Y = y
        Me.YError = yError
        Me.IsMarked = isMarked
        Me.Tag = tag
    End Sub

    Public ReadOnly Property IsOKVal As Boolean
        Get
            Return jwGraphControl.IsOK(X) AndAlso jwGraphControl.IsOK(Y)
        End Get
    End Property

    Public ReadOnly Property IsOKXErr As Boolean
        Get
            Return jwGraphControl.IsOK(XError)
        End Get
    End Property

    Public ReadOnly Property IsOKYErr As Boolean
        Get
            Return jwGraphControl.IsOK(YError)
        End Get
    End Property
End Class

''' <summary>
''' A named list of data points drawn on the X axis and one Y axis by the painter of its
''' SeriesType.
''' </summary>
Public Class Series

    Public Enum enumSeriesType
        Point
        Line
        PointLine
        Histogram
        FastLine
    End Enum

    Public Enum enumMarkerStyle
        Circle
        DotCircle
        Rectangle
        DotRectangle
        Diamond
        DotDiamond
        Cross
        Triangle
        Star
        Plus
        None
        TriangleUp_Filled
        TriangleDown_Filled
        TriangleLeft_Filled
        TriangleRight_Filled
        EquilateralTriangle
        CircleOpen
        XCircle
    End Enum

    ''' <summary>Error bars drawn under the points of valid X and Y errors.</summary>
    Public Enum enumErrorBarStyle
        None
        Box
        Blob
    End Enum

    Friend Owner As SeriesCollection
    Private _LegendText As String

    Public Sub New(name As String, yAxis As Axis.enumAxisLocation, type As enumSeriesType)
        Me.Name = name
        Me.YAxisType = yAxis
        Me.SeriesType = type
        AddHandler Data.CollectionChanged, Sub() Owner?.OnChanged()
    End Sub

    Public ReadOnly Property Data As New DatapointCollection
    Public ReadOnly Property DataCount As Integer
        Get
            Return Data.Count
        End Get
    End Property
    ''' <summary>A line segment ends after each listed index.</summary>
    Public Property SplitIndizes As New List(Of Integer)

    Public Sub AddPoint(p As Datapoint)
        Data.Add(p)
    End Sub

    Public Property Name As String
    Public Property LegendText As String
        Get
            Return If(_LegendText, Name)
        End Get
        Set(value As String)
            _LegendText = value
        End Set
    End Property
    Public Property IsVisibleInLegend As Boolean = True
    Public Property SeriesActive As Boolean = True
    Public Property YAxisType As Axis.enumAxisLocation
    Public Property SeriesType As enumSeriesType

    Public Property MarkerStyle As enumMarkerStyle = enumMarkerStyle.Circle
    Public Property MarkerSize As Single = 6
    Public Property MarkerFillColor As Color = Color.Blue
    Public Property MarkerBorderColor As Color = Color.Black
    Public Property LineColor As Color = Color.Blue
    Public Property ErrorLineColor As Color = Color.Gray
    Public Property PointLabelColor As Color = Color.Black
    Public Property MarkerBorderLineWidth As Single = 1
    Public Property LineWidth As Single = 1
    Public Property LineStyle As DashStyle = DashStyle.Solid
    Public Property PaintWithSecondaryStyles As Boolean
    Public Property PointLabellingDrawLines As Boolean
    Public Property ErrorBarStyle As enumErrorBarStyle = enumErrorBarStyle.None
    ''' <summary>Text of each point's label; Nothing draws no labels.</summary>
    Public Property PointLabelFunction As Func(Of Datapoint, String)

    Public Function GetLinePen(scale As Single) As Pen
        Return New Pen(LineColor, LineWidth * scale) With {.DashStyle = LineStyle}
    End Function

    Public Function GetMarkerBrush(scale As Single) As Brush
        Return New SolidBrush(MarkerFillColor)
    End Function

    Public Function GetMarkerBorderPen(scale As Single) As Pen
        Return New Pen(MarkerBorderColor, MarkerBorderLineWidth * scale)
    End Function

    Public Function GetPointLabelBrush() As Brush
        Return New SolidBrush(PointLabelColor)
    End Function

    ''' <summary>Draws the series by the painter of its SeriesType (plot-relative pixels).</summary>
    Friend Sub Paint(g As IGraphics, graph As jwGraphControl, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle, scale As Single)
        Select Case SeriesType
            Case enumSeriesType.Line : LineSeriesDesigner.Paint(g, graph, Me, XAxis, YAxis, Bounds, scale)
            Case enumSeriesType.Point : PointSeriesDesigner.Paint(g, graph, Me, XAxis, YAxis, Bounds, scale)
            Case enumSeriesType.PointLine : PointLineSeriesDesigner.Paint(g, graph, Me, XAxis, YAxis, Bounds, scale)
            Case enumSeriesType.Histogram : HistrogramSeriesDesigner.Paint(g, graph, Me, XAxis, YAxis, Bounds, scale)
            Case enumSeriesType.FastLine : FastLineSeriesDesigner.Paint(g, graph, Me, XAxis, YAxis, Bounds, scale)
        End Select
    End Sub

    ''' <summary>Draws the legend symbol of the series into bounds.</summary>
    Public Sub PaintLegend(ByRef g As IGraphics, bounds As RectangleF, scale As Single)
        Select Case SeriesType
            Case enumSeriesType.Line : LineSeriesDesigner.PaintLegend(g, Me, bounds, scale)
            Case enumSeriesType.Point : PointSeriesDesigner.PaintLegend(g, Me, bounds, scale)
            Case enumSeriesType.PointLine : PointLineSeriesDesigner.PaintLegend(g, Me, bounds, scale)
            Case enumSeriesType.Histogram : HistrogramSeriesDesigner.PaintLegend(g, Me, bounds, scale)
            Case enumSeriesType.FastLine : FastLineSeriesDesigner.PaintLegend(g, Me, bounds, scale)
        End Select
    End Sub
End Class

''' <summary>
''' The series of one chart. Adding, removing or changing data repaints the chart. New series take
''' their colour and marker from the default cycles, counted over all series (SyncColorCycles /
''' SyncStyleCycles) or per Y axis.
''' </summary>
Public Class SeriesCollection
    Inherits Collection(Of Series)

    Private ReadOnly graph As jwGraphControl

    Public Sub New(graph As jwGraphControl)
        Me.graph = graph
    End Sub

    Public Property SyncColorCycles As Boolean = True
    Public Property SyncStyleCycles As Boolean = True

    Public Shared Function GetDefaultColorList() As List(Of Color)
        Return New List(Of Color) From {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple,
                                        Color.DarkCyan, Color.Brown, Color.Magenta, Color.Olive, Color.Black}
    End Function

    Public Function AddSeries(type As Series.enumSeriesType, yAxis As Axis.enumAxisLocation) As Series
        Dim onAxis = Me.Where(Function(x) x.YAxisType = yAxis).Count()
        Dim s As New Series("Series " & (Count + 1), yAxis, type)
        Dim colors = GetDefaultColorList()
        Dim c = colors(If(SyncColorCycles, Count, onAxis) Mod colors.Count)
        s.LineColor = c
        s.MarkerFillColor = c
        Dim styles = {Series.enumMarkerStyle.Circle, Series.enumMarkerStyle.Rectangle, Series.enumMarkerStyle.Diamond,
                      Series.enumMarkerStyle.Triangle, Series.enumMarkerStyle.Cross, Series.enumMarkerStyle.Star}
        s.MarkerStyle = styles(If(SyncStyleCycles, Count, onAxis) Mod styles.Length)
        Add(s)
        Return s
    End Function

    Public Function AddSeries(type As Series.enumSeriesType, yAxis As Axis.enumAxisLocation, xs As IEnumerable(Of Double), ys As IEnumerable(Of Double)) As Series
        Dim s = AddSeries(type, yAxis)
        For Each p In xs.Zip(ys, Function(x, y) New Datapoint(x, y))
            s.AddPoint(p)
        Next
        Return s
    End Function

    Friend Sub OnChanged()
        graph?.OnDataChanged()
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As Series)
        MyBase.InsertItem(index, item)
        item.Owner = Me
        OnChanged()
    End Sub

    Protected Overrides Sub SetItem(index As Integer, item As Series)
        MyBase.SetItem(index, item)
        item.Owner = Me
        OnChanged()
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        Me(index).Owner = Nothing
        MyBase.RemoveItem(index)
        OnChanged()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each s In Me
            s.Owner = Nothing
        Next
        MyBase.ClearItems()
        OnChanged()
    End Sub
End Class

''' <summary>A selected rectangle in the values of the X axis and one Y axis.</summary>
Public Class SelectionArea
    Public Property XMin As Double
    Public Property XMax As Double
    Public Property YMin As Double
    Public Property YMax As Double

    Public Function Contains(x As Double, y As Double) As Boolean
        Return x >= XMin AndAlso x <= XMax AndAlso y >= YMin AndAlso y <= YMax
    End Function
End Class

''' <summary>A grip of a graph object at pixel position X, Y of the plot area.</summary>
Public Class ObjectMouseHandle
    Public Enum HandleType
        Move
        ResizeHorizontal
        ResizeDiagonalTLBR
        ResizeDiagonalTRBL
        EditText
    End Enum

    Public Property Type As HandleType
    Public Property X As Single
    Public Property Y As Single
End Class

''' <summary>
''' Base of the cross-hair markers: a position in axis values, a colour and the width of the band
''' in which the mouse grabs it.
''' </summary>
Public MustInherit Class Marker
    Public Sub New()
    End Sub

    Public Property X As Double
    Public Property Y As Double
    Public Property YAxisType As Axis.enumAxisLocation
    Public Property Color As Color
    Public Property MarkerDragWidth As Integer = 8

    Public MustOverride Sub Paint(ByRef g As IGraphics, XAxis As HorizontalAxis, YAxis As VerticalAxis, MarkerPen As Pen, Bounds As Rectangle, ScalingFactorD As Double)
    Public MustOverride Function HitTest(location As Point, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle) As Boolean

    ''' <summary>Each channel multiplied by factor and capped at 255.</summary>
    Protected Shared Function LightenColor(c As Color, factor As Double) As Color
        Return Color.FromArgb(c.A, CInt(Math.Min(255, c.R * factor)), CInt(Math.Min(255, c.G * factor)), CInt(Math.Min(255, c.B * factor)))
    End Function
End Class
