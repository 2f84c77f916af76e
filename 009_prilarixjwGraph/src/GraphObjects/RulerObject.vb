' Draws a measuring line between two points held in axis value units, with a label box showing the
' end coordinates, deltas, angle and slope. Every paint and hit test converts the stored values to
' pixels through the object's X and Y axes, so the ruler stays on the same data points when the
' view changes. GetMouseHandles returns one handle per end, and UpDateByMouse moves the end whose
' index matches that order. While the ruler is being drawn, UpdateDuringCreate sets both ends from
' the drag, and VerifyAfterCreate then rejects rulers that are too small. GetProperties lists the
' styling and label switches shown in the property grid.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports prilarix.jwGraph.GraphObjects
Imports prilarix.Tools
Imports System.Text

Namespace GraphObjects
  Friend Class RulerObject
    Inherits clsGraphObject

    ''' <summary>
    ''' X1/Y1 is the start point and X2/Y2 the end point, both in axis value units rather than
    ''' pixels.
    ''' </summary>
    Public Property X1 As Double
    Public Property Y1 As Double
    Public Property X2 As Double
    Public Property Y2 As Double

    <Description("The color of the line"),
      DisplayName("Line color"),
      Category("Colors")>
    Public Property LineColor As Color

    <Description("The width of the line"),
      DisplayName("Line width"),
      Category("Layout")>
    Public Property LineWidth As Single
    <Description("The style of the cap at the end of the line"),
      DisplayName("End cap"),
      Category("Layout")>
    Public Property EndCap As LineCap
    <Description("The style of the cap at the start of the line"),
      DisplayName("Start cap"),
      Category("Layout")>
    Public Property StartCap As LineCap

    ''' <summary>
    ''' Paint uses this as the height of the custom arrow cap; the cap width is derived from it.
    ''' </summary>
    <Description("The size of the arrow cap. Only used if Start- or Endcap is set to ArrowAnchor"),
    DisplayName("Arrow size"),
    Category("Layout")>
    Public Property ArrowSize As Single

    ''' <summary>
    ''' Paint uses this to choose between a label rotated along the line and an axis-aligned box
    ''' centred on the line's midpoint.
    ''' </summary>
    <Description("Defines if the ruler values are draw rotated to the ruler line angle or not."),
    DisplayName("Rotate text box to line angle"),
    Category("Layout")>
    Public Property DrawRotated As Boolean

    <Description("Whether to show the absolute values of start and end of the ruler"),
      DisplayName("Show absolute values"),
      Category("Data")>
    Public Property ShowAbsoluteValues As Boolean
    <Description("Whether to show the absolute difference between the start and end points"),
      DisplayName("Show deltas"),
      Category("Data")>
    Public Property ShowDeltas As Boolean
    <Description("Whether to show the ruler angle calculated from the values"),
      DisplayName("Show ruler angle"),
      Category("Data")>
    Public Property ShowAngle As Boolean
    <Description("Whether to show the slope calculated from the values"),
      DisplayName("Show ruler slope"),
      Category("Data")>
    Public Property ShowSlope As Boolean

    ''' <summary>
    ''' Default setup is arrows at both ends, a 2-wide green line and a label with absolute values,
    ''' deltas and slope, with the angle lines turned off.
    ''' </summary>
    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis,
                   X1 As Double, Y1 As Double,
                   X2 As Double, Y2 As Double)
      MyBase.New(Parent, XAxis, YAxis)
      Name = "Ruler"
      Me.X1 = X1
      Me.Y1 = Y1
      Me.X2 = X2
      Me.Y2 = Y2
      StartCap = LineCap.ArrowAnchor
      EndCap = LineCap.ArrowAnchor
      LineColor = Color.ForestGreen
      LineWidth = 2
      ArrowSize = 5
      ShowAbsoluteValues = True
      ShowDeltas = True
      ShowAngle = False
      ShowSlope = True
      DrawRotated = True
    End Sub

    ''' <summary>
    ''' The order matters: index 0 is the start point and index 1 the end point, the same indices
    ''' UpDateByMouse uses.
    ''' </summary>
    Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
      Dim lst As New List(Of ObjectMouseHandle)

      Dim p As New PointF(XAxis.ValueToPixelPosition(X1), YAxis.ValueToPixelPosition(Y1))
      Dim h As New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = p.X, .Y = p.Y}
      lst.Add(h)

      Dim p2 As New PointF(XAxis.ValueToPixelPosition(X2), YAxis.ValueToPixelPosition(Y2))
      Dim h2 As New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = p2.X, .Y = p2.Y}
      lst.Add(h2)

      Return lst.ToArray
    End Function

    Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
      Dim PropYAxis As Boolean = False
      ' The pixel slope line is left out of the label only when the parent scales proportionally
      ' and the ruler uses the parent's Y1 axis.
      If Parent IsNot Nothing AndAlso Parent.ScaleProportional AndAlso YAxis Is Parent.Y1Axis Then
        PropYAxis = True
      End If

      Dim ScalingFactor As Single = ScalingFactorD

      ' The container holds the smoothing and text settings changed below; it is ended both at the
      ' early exit and at the end.
      Dim gc = g.BeginContainer()
      g.SmoothingMode = SmoothingMode.HighQuality

      Dim p As New PointF(XAxis.ValueToPixelPosition(X1), YAxis.ValueToPixelPosition(Y1))
      Dim p2 As New PointF(XAxis.ValueToPixelPosition(X2), YAxis.ValueToPixelPosition(Y2))


      Using BR As New SolidBrush(LineColor),
        p1 As New Pen(BR)
        Dim capHeight = Me.ArrowSize
        ' Arrow cap width is the height divided by 1.4; the default ArrowSize of 5 gives about
        ' 3.57.
        Dim capWidth = capHeight / 1.4
        Using acl As New AdjustableArrowCap(capWidth, capHeight)
          If StartCap = LineCap.ArrowAnchor Then
            ' SVG output gets the standard ArrowAnchor cap; any other graphics gets the
            ' AdjustableArrowCap sized by ArrowSize, shared by both ends.
            If g.GetType = GetType(SvgNet.SvgGdi.SvgGraphics) Then
              p1.StartCap = LineCap.ArrowAnchor
            Else
              p1.StartCap = LineCap.Custom
              p1.CustomStartCap = acl
            End If
          Else
            p1.StartCap = StartCap
          End If
          If EndCap = LineCap.ArrowAnchor Then
            If g.GetType = GetType(SvgNet.SvgGdi.SvgGraphics) Then
              p1.EndCap = LineCap.ArrowAnchor
            Else
              p1.EndCap = LineCap.Custom
              p1.CustomEndCap = acl
            End If
          Else
            p1.EndCap = EndCap
          End If

          p1.Width = Me.Parent.ScaleSingle(Me.LineWidth)
          g.DrawLine(p1, p, p2)
        End Using
      End Using

      ' dx and dy are value units per pixel, so dividing the deltas by them gives the line's
      ' on-screen proportions. With Bounds of 100x50 and both axes from 0 to 10, dx=0.1 and
      ' dy=0.2, so (0,0)→(10,10) gives a = atan2(50,100) ≈ 26.57°; a2 is that direction turned by
      ' −90°.
      Dim dx As Double = (XAxis.Maximum - XAxis.Minimum) / Bounds.Width
      Dim dy As Double = (YAxis.Maximum - YAxis.Minimum) / Bounds.Height
      Dim a As Double = Math.Atan2((Y2 - Y1) / dy, (X2 - X1) / dx)
      Dim a2 As Double = a - Math.PI / 2

      ' The data angle is first taken from absolute deltas (0 to 90°), then negated when the line
      ' falls as x grows or rises as x shrinks; (0,0)→(1,−1) gives −45°. The pixel angle gets no
      ' sign and stays between 0 and 90°.
      Dim ruler_angle As Double = Math.Atan2(Math.Abs(Y2 - Y1), Math.Abs(X2 - X1)) / Math.PI * 180
      Dim ruler_angle_pixels As Double = Math.Atan2(Math.Abs(p2.Y - p.Y), Math.Abs(p2.X - p.X)) / Math.PI * 180
      If (X1 < X2 AndAlso Y1 > Y2) OrElse (X1 > X2 AndAlso Y1 < Y2) Then ruler_angle *= -1

      ' For lines that run leftward, m flips the side the label is offset to and rot adds 180° to
      ' the text rotation, so the text is not drawn upside down.
      Dim m As Integer = 1
      Dim rot As Integer = 0
      If X2 > X1 Then
        m = 1
        rot = 0
      Else
        m = -1
        rot = 180
      End If

      Dim mx As Double = (X1 + X2) / 2
      Dim my As Double = (Y1 + Y2) / 2

      ' With X1 = X2 these Double divisions do not throw; they give Infinity or NaN, and the label
      ' shows that.
      Dim slope As Double = (Y1 - Y2) / (X1 - X2)
      Dim slope_pixels As Double = (p.Y - p2.Y) / (p.X - p2.X)

      g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
      Using fC As New Font("Consolas", 8),
        f As Font = Parent.ScaleFont(fC)
        Dim tx As New StringBuilder
        Dim dis_x As Double = Math.Abs(X1 - X2)
        Dim dis_y As Double = Math.Abs(Y1 - Y2)
        ' Y values in the label are tagged 1 or 2 depending on which parent Y axis the ruler uses.
        Dim yaxnum As String = If(YAxis Is Parent.Y1Axis, "1", "2")
        If Me.ShowAbsoluteValues Then
          tx.AppendLine($"X = {X1:G5} → {X2:G5}")
          tx.AppendLine($"Y{yaxnum} = {Y1:G5} → {Y2:G5}")
        End If
        If Me.ShowDeltas Then
          tx.AppendLine($"Δx = {dis_x:G8}")
          tx.AppendLine($"Δy{yaxnum} = {dis_y:G8}")
        End If
        If Me.ShowAngle Then
          tx.AppendLine($"Angle: {ruler_angle:0.00}°")
          tx.AppendLine($"Angle [px]: {ruler_angle_pixels:0.00}°")
        End If
        If Me.ShowSlope Then
          tx.AppendLine($"Slope: {slope:G8}")
          If Not PropYAxis Then tx.AppendLine($"Slope [px]: {slope_pixels:G8}")
        End If

        ' With every label switch off there is no text, so the outer container is closed before
        ' returning.
        If tx.Length = 0 Then g.EndContainer(gc) : Exit Sub
        Dim tx2 As String = tx.ToString()
        Dim gc2 = g.BeginContainer

        Using sf As New StringFormat(StringFormat.GenericTypographic)
          sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip Or StringFormatFlags.FitBlackBox

          Dim whitespace As Integer = CInt(3 * ScalingFactor)
          ' Measuring with Integer.MaxValue width and NoWrap keeps each label line on one row.
          Dim sz = g.MeasureString(tx2, f, Integer.MaxValue, sf)
          If Me.DrawRotated Then
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' The label is pushed off the line by half its height plus 10 scaled pixels, along the
            ' perpendicular a2 from the data midpoint. A 24-pixel-high label at scale 1 gives m2 =
            ' 22. That distance is converted to value units separately for each axis.
            Dim m2 As Single = sz.Height / 2 + 10 * ScalingFactor
            Dim X_Text As Double = mx + m * Math.Cos(a2) * Me.XAxis.PixelDistanceToValueDistance(m2)
            Dim Y_Text As Double = my + m * Math.Sin(a2) * Me.YAxis.PixelDistanceToValueDistance(m2)
            Using SBr As New SolidBrush(Color.Black)
              ' The rotation is a converted to degrees and negated, plus the 180° from rot for
              ' leftward lines.
              Call GeneralTools.DrawRotatedString(g, tx2, f, SBr, XAxis.ValueToPixelPosition(X_Text), YAxis.ValueToPixelPosition(Y_Text), CSng(-a / Math.PI * 180 + rot), sf, Pens.Black, Brushes.White, whitespace)
            End Using
          Else
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            ' The box is centred on the pixel midpoint. r holds the text, and r2 grows it by
            ' whitespace on every side for the white fill and black border.
            Dim c As New PointF((p.X + p2.X) / 2, (p.Y + p2.Y) / 2)
            Dim x As Single = c.X - sz.Width / 2
            Dim y As Single = c.Y - sz.Height / 2
            Dim r As Rectangle = New Rectangle(x, y, sz.Width, sz.Height)
            x -= whitespace
            y -= whitespace
            Dim r2 As Rectangle = New Rectangle(x, y, sz.Width + whitespace * 2, sz.Height + whitespace * 2)

            Using bs As New SolidBrush(Color.FromArgb(128, Color.White))
              g.FillRectangle(Brushes.White, r2)
            End Using
            g.DrawRectangle(Pens.Black, r2)
            g.DrawString(tx2,
                         f,
                         Brushes.Black,
                         r,
                         sf)
          End If

        End Using
        g.EndContainer(gc2)
      End Using

      g.EndContainer(gc)
    End Sub

    ''' <summary>
    ''' The value size of one pixel is the difference between the values at pixels 1 and 2. If those
    ''' are 0.00 and 0.05, DeltaX = 10 moves the point by 0.5. Index 0 moves the start, index 1 the
    ''' end, and any other index changes nothing.
    ''' </summary>
    Public Overrides Sub UpDateByMouse(index As Integer, DeltaX As Integer, DeltaY As Integer, MouseAction As enMouseAction)
      Dim a As Double
      Dim v As Double

      a = XAxis.PixelPositionToValue(1)
      v = XAxis.PixelPositionToValue(2) - a
      v *= DeltaX

      Dim b As Double
      Dim w As Double
      b = YAxis.PixelPositionToValue(1)
      w = YAxis.PixelPositionToValue(2) - b
      w *= DeltaY

      Select Case index
        Case 0
          X1 += v
          Y1 += w
        Case 1
          X2 += v
          Y2 += w
      End Select
    End Sub

    ''' <summary>
    ''' The drag origin becomes the start point and the current mouse position the end point.
    ''' </summary>
    Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
      X1 = XAxis.PixelPositionToValue(Startpoint.X)
      Y1 = YAxis.PixelPositionToValue(Startpoint.Y)
      X2 = XAxis.PixelPositionToValue(CurrentPoint.X)
      Y2 = YAxis.PixelPositionToValue(CurrentPoint.Y)
    End Sub

    Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
      Dim n, m As Double
      n = XAxis.PixelPositionToValue(MousePixelPosition.X)
      m = YAxis.PixelPositionToValue(MousePixelPosition.Y)
      ' A is the perpendicular distance in value units from the mouse point to the infinite line
      ' through both ends. If both ends coincide the divisor is 0, A becomes NaN, the comparison
      ' below is false and the result is False.
      Dim A = Math.Abs((Y2 - Y1) * n - (X2 - X1) * m + X2 * Y1 - Y2 * X1) / Math.Sqrt((Y2 - Y1) ^ 2 + (X2 - X1) ^ 2)
      Dim a2 = Math.Atan2((Y2 - Y1), (X2 - X1))
      Dim dx2 = A / Math.Sin(a2)
      Dim dy2 = A / Math.Cos(a2)

      Dim MinX As Double = Math.Min(X1, X2)
      Dim MaxX As Double = Math.Max(X1, X2)
      Dim MinY As Double = Math.Min(Y1, Y2)
      Dim MaxY As Double = Math.Max(Y1, Y2)
      Dim dx As Double = (XAxis.Maximum - XAxis.Minimum) * 0.1
      Dim dy As Double = (YAxis.Maximum - YAxis.Minimum) * 0.1
      Dim diag As Double = Math.Sqrt((XAxis.Maximum - XAxis.Minimum) ^ 2 + (YAxis.Maximum - YAxis.Minimum) ^ 2)

      ' Near means within 10% of the axis-range diagonal of the line, and inside the segment's
      ' bounding box widened by 10% of each axis range.
      If A < diag * 0.1 AndAlso
         n >= MinX - dx AndAlso n <= MaxX + dx AndAlso
         m >= MinY - dy AndAlso m <= MaxY + dy Then
        Return True
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' The ruler is kept if either its pixel width or its pixel height exceeds 5; 3 px wide and 8
    ''' px tall passes.
    ''' </summary>
    Public Overrides Function VerifyAfterCreate() As Boolean
      Dim mw = XAxis.ValueDistanceToPixelDistance(Math.Abs(X2 - X1))
      Dim mh = YAxis.ValueDistanceToPixelDistance(Math.Abs(Y2 - Y1))
      Return mw > 5 OrElse mh > 5
    End Function

    Public Overrides Function GetClassName() As String
      Return "prilarix.jwGraph.GraphObjects.RulerObject"
    End Function

    ''' <summary>
    ''' The endpoint coordinates are not listed here, so the grid shows only these ten style and
    ''' label settings.
    ''' </summary>
    Public Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection
      Dim LW As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "LineWidth", GetType(Single))
      Dim LC As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "LineColor", GetType(Color))
      Dim AS_ As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "ArrowSize", GetType(Single))
      Dim SC As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "StartCap", GetType(LineCap))
      Dim EC As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "EndCap", GetType(LineCap))
      Dim DR As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "DrawRotated", GetType(Boolean))
      Dim SV As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "ShowAbsoluteValues", GetType(Boolean))
      Dim SDelta As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "ShowDeltas", GetType(Boolean))
      Dim SAngle As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "ShowAngle", GetType(Boolean))
      Dim SSlope As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "ShowSlope", GetType(Boolean))

      Return New PropertyDescriptorCollection(New PropertyDescriptor() {LW, LC, AS_, SC, EC, DR, SV, SDelta, SAngle, SSlope})
    End Function

    ''' <summary>
    ''' Nothing is held to dispose; the pens, brushes, caps and fonts are created and disposed
    ''' inside Paint.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
    End Sub

  End Class
End Namespace
