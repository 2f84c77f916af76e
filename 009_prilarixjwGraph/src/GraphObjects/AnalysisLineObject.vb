Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GraphObjects
  ''' <summary>
  ''' Analysis line: the straight line through two value-space points, drawn across its clip area,
  ''' with its slope as text when ShowSlope is set. Handle 0 sits on (X1, Y1), handle 1 on (X2, Y2).
  ''' </summary>
  Public Class AnalysisLineObject
    Inherits clsClippedGraphObject

    Public Property X1 As Double
    Public Property Y1 As Double
    Public Property X2 As Double
    Public Property Y2 As Double

    <Description("The color of the line"), DisplayName("Line color"), Category("Colors")>
    Public Property LineColor As Color = Color.DarkRed

    <Description("The width of the line"), DisplayName("Line width"), Category("Layout")>
    Public Property LineWidth As Single = 1.5F

    <Description("Whether to show the slope calculated from the values"), DisplayName("Show slope"), Category("Data")>
    Public Property ShowSlope As Boolean

    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, clip As enClipArea)
      MyBase.New(Parent, XAxis, YAxis)
      Name = "Analysis line"
      Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
      ClipArea = clip
    End Sub

    Public ReadOnly Property Slope As Double
      Get
        Return (Y2 - Y1) / (X2 - X1)
      End Get
    End Property

    Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
      Dim p1 As New PointF(XAxis.ValueToPixelPosition(X1), YAxis.ValueToPixelPosition(Y1))
      Dim p2 As New PointF(XAxis.ValueToPixelPosition(X2), YAxis.ValueToPixelPosition(Y2))
      If Not jwGraphControl.IsOK(p1.X) OrElse Not jwGraphControl.IsOK(p1.Y) OrElse Not jwGraphControl.IsOK(p2.X) OrElse Not jwGraphControl.IsOK(p2.Y) Then Return
      Dim dx = p2.X - p1.X, dy = p2.Y - p1.Y
      Dim len = Math.Sqrt(dx * dx + dy * dy)
      Dim gc = g.BeginContainer()
      g.SmoothingMode = SmoothingMode.HighQuality
      g.SetClip(GetClipArea(ClipArea, YAxis, Bounds))
      Using p As New Pen(LineColor, Parent.ScaleSingle(LineWidth))
        If len > 0 Then
          ' Extended far beyond both points; the clip area cuts it.
          Dim f = CSng((Bounds.Width + Bounds.Height) * 2 / len)
          g.DrawLine(p, p1.X - dx * f, p1.Y - dy * f, p2.X + dx * f, p2.Y + dy * f)
        End If
      End Using
      If ShowSlope Then
        Using f = Parent.ScaleFont(New Font("Arial", 8))
          g.DrawString($"Slope: {Slope:G5}", f, Brushes.Black, (p1.X + p2.X) / 2 + Parent.ScaleSingle(4), (p1.Y + p2.Y) / 2 + Parent.ScaleSingle(4))
        End Using
      End If
      g.EndContainer(gc)
    End Sub

    Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
      Return {New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = XAxis.ValueToPixelPosition(X1), .Y = YAxis.ValueToPixelPosition(Y1)},
              New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = XAxis.ValueToPixelPosition(X2), .Y = YAxis.ValueToPixelPosition(Y2)}}
    End Function

    Public Overrides Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
      Dim v = XAxis.PixelDistanceToValueDistance(deltaX)
      Dim w = -YAxis.PixelDistanceToValueDistance(deltaY)
      If index = 0 Then
        X1 += v : Y1 += w
      Else
        X2 += v : Y2 += w
      End If
    End Sub

    Protected Overrides Sub UpdateClippedDuringCreate(Startpoint As Point, CurrentPoint As Point)
      X1 = XAxis.PixelPositionToValue(Startpoint.X)
      Y1 = YAxis.PixelPositionToValue(Startpoint.Y)
      X2 = XAxis.PixelPositionToValue(CurrentPoint.X)
      Y2 = YAxis.PixelPositionToValue(CurrentPoint.Y)
    End Sub

    ''' <summary>Within 5 pixels of the line.</summary>
    Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
      Dim ax = XAxis.ValueToPixelPosition(X1), ay = YAxis.ValueToPixelPosition(Y1)
      Dim bx = XAxis.ValueToPixelPosition(X2), by = YAxis.ValueToPixelPosition(Y2)
      Dim len = Math.Sqrt((bx - ax) ^ 2 + (by - ay) ^ 2)
      If len = 0 OrElse Not jwGraphControl.IsOK(len) Then Return False
      Dim d = Math.Abs((by - ay) * MousePixelPosition.X - (bx - ax) * MousePixelPosition.Y + bx * ay - by * ax) / len
      Return d <= Parent.ScaleSingle(5)
    End Function

    Public Overrides Function VerifyAfterCreate() As Boolean
      Return XAxis.ValueDistanceToPixelDistance(Math.Abs(X2 - X1)) > 5 OrElse YAxis.ValueDistanceToPixelDistance(Math.Abs(Y2 - Y1)) > 5
    End Function

    Public Overrides Function GetClassName() As String
      Return "prilarix.jwGraph.GraphObjects.AnalysisLineObject"
    End Function

    Public Overrides Function GetProperties() As PropertyDescriptorCollection
      Return New PropertyDescriptorCollection({TypeDescriptor.CreateProperty(Me.GetType(), "LineColor", GetType(Color)),
                                               TypeDescriptor.CreateProperty(Me.GetType(), "LineWidth", GetType(Single)),
                                               TypeDescriptor.CreateProperty(Me.GetType(), "ShowSlope", GetType(Boolean))})
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
    End Sub
  End Class

  ''' <summary>
  ''' Analysis circle: centre (X1, Y1) and a point (X2, Y2) on the circle, in axis values; drawn
  ''' with its centre and radius as text. Handle 0 moves the whole circle, handle 1 the radius point.
  ''' </summary>
  Public Class AnalysisCircleObject
    Inherits clsGraphObject

    Public Property X1 As Double
    Public Property Y1 As Double
    Public Property X2 As Double
    Public Property Y2 As Double

    <Description("The color of the circle"), DisplayName("Line color"), Category("Colors")>
    Public Property LineColor As Color = Color.DarkBlue

    <Description("The width of the circle line"), DisplayName("Line width"), Category("Layout")>
    Public Property LineWidth As Single = 1.5F

    <Description("Whether to show centre and radius"), DisplayName("Show values"), Category("Data")>
    Public Property ShowValues As Boolean = True

    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
      MyBase.New(Parent, XAxis, YAxis)
      Name = "Analysis circle"
      Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
    End Sub

    Public ReadOnly Property Radius As Double
      Get
        Return Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
      End Get
    End Property

    Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
      Dim cx = XAxis.ValueToPixelPosition(X1), cy = YAxis.ValueToPixelPosition(Y1)
      Dim rx = XAxis.ValueDistanceToPixelDistance(Radius), ry = YAxis.ValueDistanceToPixelDistance(Radius)
      If Not jwGraphControl.IsOK(cx) OrElse Not jwGraphControl.IsOK(cy) OrElse Not jwGraphControl.IsOK(rx) OrElse Not jwGraphControl.IsOK(ry) Then Return
      Dim gc = g.BeginContainer()
      g.SmoothingMode = SmoothingMode.HighQuality
      Using p As New Pen(LineColor, Parent.ScaleSingle(LineWidth))
        g.DrawEllipse(p, cx - rx, cy - ry, 2 * rx, 2 * ry)
        g.DrawLine(p, cx - Parent.ScaleSingle(3), cy, cx + Parent.ScaleSingle(3), cy)
        g.DrawLine(p, cx, cy - Parent.ScaleSingle(3), cx, cy + Parent.ScaleSingle(3))
      End Using
      If ShowValues Then
        Using f = Parent.ScaleFont(New Font("Arial", 8))
          g.DrawString($"Center: ({X1:G5}, {Y1:G5}){vbNewLine}Radius: {Radius:G5}", f, Brushes.Black, cx + Parent.ScaleSingle(4), cy + Parent.ScaleSingle(4))
        End Using
      End If
      g.EndContainer(gc)
    End Sub

    Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
      Return {New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = XAxis.ValueToPixelPosition(X1), .Y = YAxis.ValueToPixelPosition(Y1)},
              New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = XAxis.ValueToPixelPosition(X2), .Y = YAxis.ValueToPixelPosition(Y2)}}
    End Function

    Public Overrides Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
      Dim v = XAxis.PixelDistanceToValueDistance(deltaX)
      Dim w = -YAxis.PixelDistanceToValueDistance(deltaY)
      If index = 0 Then
        X1 += v : Y1 += w
      End If
      X2 += v : Y2 += w
    End Sub

    Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
      X1 = XAxis.PixelPositionToValue(Startpoint.X)
      Y1 = YAxis.PixelPositionToValue(Startpoint.Y)
      X2 = XAxis.PixelPositionToValue(CurrentPoint.X)
      Y2 = YAxis.PixelPositionToValue(CurrentPoint.Y)
    End Sub

    ''' <summary>Within 5 pixels of the circle line.</summary>
    Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
      Dim cx = XAxis.ValueToPixelPosition(X1), cy = YAxis.ValueToPixelPosition(Y1)
      Dim rx = XAxis.ValueDistanceToPixelDistance(Radius), ry = YAxis.ValueDistanceToPixelDistance(Radius)
      If rx <= 0 OrElse ry <= 0 Then Return False
      Dim nx = (MousePixelPosition.X - cx) / rx, ny = (MousePixelPosition.Y - cy) / ry
      Dim d = Math.Sqrt(nx * nx + ny * ny)
      Return Math.Abs(d - 1) * Math.Min(rx, ry) <= Parent.ScaleSingle(5)
    End Function

    Public Overrides Function VerifyAfterCreate() As Boolean
      Return XAxis.ValueDistanceToPixelDistance(Radius) > 5
    End Function

    Public Overrides Function GetClassName() As String
      Return "prilarix.jwGraph.GraphObjects.AnalysisCircleObject"
    End Function

    Public Overrides Function GetProperties() As PropertyDescriptorCollection
      Return New PropertyDescriptorCollection({TypeDescriptor.CreateProperty(Me.GetType(), "LineColor", GetType(Color)),
                                               TypeDescriptor.CreateProperty(Me.GetType(), "LineWidth", GetType(Single)),
                                               TypeDescriptor.CreateProperty(Me.GetType(), "ShowValues", GetType(Boolean))})
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
    End Sub
  End Class
End Namespace
