Option Strict On
Imports System.Drawing
Imports System.ComponentModel
Imports SvgNet.SvgGdi

''' <summary>
''' Crosshair marker at (X, Y), drawn as two crossing arms of MarkerSize scaled pixels.
''' </summary>
<TypeConverter(GetType(FreeMarkerTypeConverter))>
Public Class FreeMarker
    Inherits Marker

    ''' <summary>
    ''' Get or Set the marker size (in pixels)
    ''' </summary>
    Private _MarkerSize As Single
    Public Property MarkerSize() As Single
        Get
            Return _MarkerSize
        End Get
        Set
            _MarkerSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the default FreeMarker at (0.0, 0.0) on the PrimaryYAxis, colored as a green target marker.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.X = 0
        Me.Y = 0
        Me.YAxisType = Axis.enumAxisLocation.Primary
        Me.MarkerSize = 20
        Me.Color = Drawing.Color.Green
    End Sub

    ''' <summary>
    ''' Defines a(n) FreeMarker at the location (<paramref name="X"/>, <paramref name="Y"/>) on the <paramref name="YAxis"/>,
    ''' colored as a green target marker.
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <param name="YAxis"></param>
    Public Sub New(X As Double, Y As Double, YAxis As Axis.enumAxisLocation)
        MyBase.New()
        Me.X = X
        Me.Y = Y
        Me.YAxisType = YAxis
        Me.MarkerSize = 20
        Me.Color = Drawing.Color.Green
    End Sub

    Public Overrides Sub Paint(ByRef g As IGraphics, XAxis As HorizontalAxis, YAxis As VerticalAxis, MarkerPen As Pen, Bounds As Rectangle, ScalingFactorD As Double)

        ' Scale the marker size with the graph scaling factor at 96 dpi
        Dim scalingFactor As Single = CSng(ScalingFactorD)
        Dim XPixel As Single = XAxis.ValueToPixelPosition(Me.X)
        Dim YPixel As Single = YAxis.ValueToPixelPosition(Me.Y)
        ' Half the arm length in device pixels. Example: MarkerSize 20 at scale 1.5 gives gap 15,
        ' so each arm is 30 px long.
        Dim gap = scalingFactor * MarkerSize / 2

        ' Lightened lines are drawn one scaled pixel either side of each arm first, so the
        ' MarkerPen lines drawn afterwards sit on top of that halo.
        Using pen = New Pen(LightenColor(MarkerPen.Color, 1.75), MarkerPen.Width)
            g.DrawLine(pen, XPixel - gap, YPixel - scalingFactor, XPixel + gap, YPixel - scalingFactor)
            g.DrawLine(pen, XPixel - gap, YPixel + scalingFactor, XPixel + gap, YPixel + scalingFactor)
            g.DrawLine(pen, XPixel - scalingFactor, YPixel - gap, XPixel - scalingFactor, YPixel + gap)
            g.DrawLine(pen, XPixel + scalingFactor, YPixel - gap, XPixel + scalingFactor, YPixel + gap)

            g.DrawLine(MarkerPen, XPixel - gap, YPixel, XPixel + gap, YPixel)
            g.DrawLine(MarkerPen, XPixel, YPixel - gap, XPixel, YPixel + gap)
        End Using
    End Sub

    Public Overrides Function HitTest(location As Point, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle) As Boolean
        ' Bounds.Left and Bounds.Top convert plot-relative pixels into the coordinates of the
        ' mouse location.
        Dim XPixel As Single = XAxis.ValueToPixelPosition(Me.X) + Bounds.Left
        Dim YPixel As Single = YAxis.ValueToPixelPosition(Me.Y) + Bounds.Top
        Dim gap = Me.MarkerSize / 2

        ' Hit band of MarkerDragWidth around the horizontal arm. The half-width is floored, so a
        ' width of 5 gives an offset of 2.
        Dim rectX = New RectangleF(XPixel - gap, YPixel - CInt(Int(Me.MarkerDragWidth / 2)), Me.MarkerSize, Me.MarkerDragWidth)
        If rectX.Contains(location) Then
            Return True
        End If

        ' Matching band around the vertical arm; a hit on either arm counts.
        Dim rectY = New RectangleF(XPixel - CInt(Int(Me.MarkerDragWidth / 2)), YPixel - gap, Me.MarkerDragWidth, Me.MarkerSize)
        If rectY.Contains(location) Then
            Return True
        End If

        Return False
    End Function

End Class
