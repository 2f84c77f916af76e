Option Strict On
Imports System.Drawing
Imports System.ComponentModel
Imports SvgNet.SvgGdi

''' <summary>
''' Horizontal line across the whole plot width at value Y on the selected Y axis.
''' </summary>
<TypeConverter(GetType(HorizontalMarkerTypeConverter))>
Public Class HorizontalMarker
    Inherits Marker

    ''' <summary>
    ''' Defines the default HorizontalMarker at the position Y = 0.0 on the PrimaryYAxis.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Y = 0
        Me.X = 0
        Me.YAxisType = Axis.enumAxisLocation.Primary
        Me.Color = Drawing.Color.Blue
    End Sub

    ''' <summary>
    ''' Defines a(n) HorizontalMarker at the location Y value on the <paramref name="YAxis"/>
    ''' </summary>
    ''' <param name="Y"></param>
    ''' <param name="YAxis"></param>
    Public Sub New(Y As Double, YAxis As Axis.enumAxisLocation)
        MyBase.New()
        Me.Y = Y
        Me.YAxisType = YAxis
        Me.Color = Drawing.Color.Blue
    End Sub

    Public Overrides Sub Paint(ByRef g As IGraphics, XAxis As HorizontalAxis, YAxis As VerticalAxis, MarkerPen As Pen, Bounds As Rectangle, ScalingFactorD As Double)

        ' Scale the marker size with the graph scaling factor at 96 dpi
        Dim scalingFactor As Single = CSng(ScalingFactorD)
        Dim YPixel As Single = YAxis.ValueToPixelPosition(Me.Y)

        Using pen = New Pen(LightenColor(MarkerPen.Color, 1.75), MarkerPen.Width)
            ' The lightened halo lines sit one scaled pixel above and below the line; the
            ' MarkerPen line is drawn last, so it stays on top.
            g.DrawLine(pen, 0, YPixel - scalingFactor, Bounds.Width, YPixel - scalingFactor)
            g.DrawLine(pen, 0, YPixel + scalingFactor, Bounds.Width, YPixel + scalingFactor)
            g.DrawLine(MarkerPen, 0, YPixel, Bounds.Width, YPixel)
        End Using
    End Sub

    Public Overrides Function HitTest(location As Point, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle) As Boolean
        ' Only look at Y direction
        Dim YPixel As Single = YAxis.ValueToPixelPosition(Me.Y) + Bounds.Top

        ' The hit band spans the full plot width and is MarkerDragWidth tall, centred on the line.
        ' The mouse X position is ignored.
        Dim rectY = New RectangleF(Bounds.Left, YPixel - CInt(Int(Me.MarkerDragWidth / 2)), Bounds.Width, Me.MarkerDragWidth)
        If rectY.Contains(location) Then
            Return True
        End If

        Return False
    End Function

End Class
