Option Strict On
Imports System.Drawing
Imports System.ComponentModel
Imports SvgNet.SvgGdi

''' <summary>
''' Vertical line across the whole plot height at value X.
''' </summary>
<TypeConverter(GetType(VerticalMarkerTypeConverter))>
Public Class VerticalMarker
    Inherits Marker

    ''' <summary>
    ''' Defines the default VerticalMarker at the position X = 0.0
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Y = 0
        Me.X = 0
        Me.YAxisType = Axis.enumAxisLocation.Primary
        Me.Color = Drawing.Color.Blue
    End Sub

    ''' <summary>
    ''' Defines a(n) VerticalMarker at the location X value
    ''' </summary>
    ''' <param name="X"></param>
    Public Sub New(X As Double)
        MyBase.New()
        Me.X = X
        Me.Color = Drawing.Color.Blue
    End Sub

    Public Overrides Sub Paint(ByRef g As IGraphics, XAxis As HorizontalAxis, YAxis As VerticalAxis, MarkerPen As Pen, Bounds As Rectangle, ScalingFactorD As Double)

        ' Scale the marker size with the graph scaling factor at 96 dpi
        Dim scalingFactor As Single = CSng(ScalingFactorD)
        Dim XPixel As Single = XAxis.ValueToPixelPosition(Me.X)

        Using pen = New Pen(LightenColor(MarkerPen.Color, 1.75), MarkerPen.Width)
            ' The lightened halo lines sit one scaled pixel either side of the line; the MarkerPen
            ' line is drawn last, so it stays on top.
            g.DrawLine(pen, XPixel - scalingFactor, 0, XPixel - scalingFactor, Bounds.Height)
            g.DrawLine(pen, XPixel + scalingFactor, 0, XPixel + scalingFactor, Bounds.Height)

            g.DrawLine(MarkerPen, XPixel, 0, XPixel, Bounds.Height)
        End Using
    End Sub


    Public Overrides Function HitTest(location As Point, XAxis As HorizontalAxis, YAxis As VerticalAxis, Bounds As Rectangle) As Boolean
        ' Only look at X direction
        Dim XPixel As Single = XAxis.ValueToPixelPosition(Me.X) + Bounds.Left

        ' The hit band spans the full plot height and is MarkerDragWidth wide, centred on the
        ' line. The mouse Y position is ignored.
        Dim rectY = New RectangleF(XPixel - CInt(Int(Me.MarkerDragWidth / 2)), Bounds.Top, Me.MarkerDragWidth, Bounds.Height)
        If rectY.Contains(location) Then
            Return True
        End If

        Return False
    End Function
End Class
