' Marks a vertical band between two X values that covers the full drawing height. The band has a
' translucent fill, dotted edges and a dotted double arrow drawn across it at a fixed fraction of
' the Y range. There are three handles: one for each edge at that arrow height and one to move the
' band. Their order matches the indices UpDateByMouse handles. X1 and X2 may be in either order,
' because painting and hit testing use their minimum and maximum.
Imports System.ComponentModel
Imports prilarix.Tools
Namespace GraphObjects
  Public Class VerticalAreaObject
    Inherits clsGraphObject

    Private _X1 As Double
    Private _X2 As Double

    ''' <summary>
    ''' Each set calls Notify with the property name, including every update during a creation drag;
    ''' the constructor writes the fields directly and skips this.
    ''' </summary>
    Public Property X1 As Double
      Get
        Return _X1
      End Get
      Set(value As Double)
        _X1 = value
        Me.Notify("X1")
      End Set
    End Property

    Public Property X2 As Double
      Get
        Return _X2
      End Get
      Set(value As Double)
        _X2 = value
        Me.Notify("X2")
      End Set
    End Property

    <Description("The background color of the vertical area"),
     DisplayName("Background color"),
     Category("Colors")>
    Public Property BackColor As Color

    ''' <summary>
    ''' Fraction of the Y range at which the width arrow and edge handles sit; the constructor
    ''' clamps it to 0.1–0.9, so 1.5 becomes 0.9.
    ''' </summary>
    Private mHandlePerc As Double
    ''' <summary>
    ''' Uses a handle fraction of 0.5.
    ''' </summary>
    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, X2 As Double)
      Me.New(Parent, XAxis, YAxis, X1, X2, 0.5)
    End Sub

    Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, X2 As Double, HandlePerc As Double)
      MyBase.New(Parent, XAxis, YAxis)
      _X1 = X1
      _X2 = X2
      Name = "Area"
      Me.BackColor = Color.Yellow
      mHandlePerc = Math.Min(Math.Max(HandlePerc, 0.1), 0.9)
    End Sub

    Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As System.Drawing.Rectangle, ScalingFactorD As Double)
      Dim ScalingFactor As Single = ScalingFactorD

      ' Ordering with Min/Max lets the band draw the same way whichever edge is larger; it spans
      ' from pixel row 0 to Bounds.Height.
      Dim x1p As Single = XAxis.ValueToPixelPosition(Math.Min(X1, X2))
      Dim x2p As Single = XAxis.ValueToPixelPosition(Math.Max(X1, X2))
      Dim r As RectangleF = New RectangleF(x1p, 0, Math.Abs(x2p - x1p), Bounds.Height)
      Dim c As Color = Me.BackColor
      ' The fill is BackColor at alpha 100, while the outline uses the opaque colour.
      Using sb As New SolidBrush(Color.FromArgb(100, c.R, c.G, c.B))
        g.FillRectangle(sb, r)
      End Using
      Using p As New Pen(c)
        g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
      End Using

      ' The handle fraction, given with the range 0 to 1, is passed to Interpolate with the Y axis
      ' range to get the arrow height as a Y value.
      Dim PositionY = GeneralTools.Interpolate(Me.mHandlePerc, 0, 1, YAxis.Minimum, YAxis.Maximum)
      Dim PositionPixelsY As Single = YAxis.ValueToPixelPosition(PositionY)

      Using p As New Pen(Color.MediumBlue)
        p.Width = 1.5 * ScalingFactor
        p.DashStyle = Drawing2D.DashStyle.Dot
        Using acl As New Drawing2D.AdjustableArrowCap(ScalingFactor * 3, ScalingFactor * 5)
          p.CustomEndCap = acl
          p.CustomStartCap = acl
          g.DrawLine(p, r.Left, PositionPixelsY, r.Right, PositionPixelsY)
        End Using
        ' The caps are reset to Flat after the arrow is drawn, so the dotted edge lines reuse the
        ' pen without arrowheads.
        p.StartCap = Drawing2D.LineCap.Flat
        p.EndCap = Drawing2D.LineCap.Flat
        g.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom)
        g.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
      End Using

    End Sub

    ''' <summary>
    ''' The pixel delta is converted with the same one-pixel value step as elsewhere. Index 0 moves
    ''' X1, index 1 moves X2 and index 2 moves both, keeping the width. DeltaY is ignored.
    ''' </summary>
    Public Overrides Sub UpDateByMouse(index As Integer, DeltaX As Integer, DeltaY As Integer, MouseAction As enMouseAction)
      Dim a As Double
      Dim v As Double
      a = XAxis.PixelPositionToValue(1)
      v = XAxis.PixelPositionToValue(2) - a
      v *= DeltaX
      Select Case index
        Case 0
          X1 += v
        Case 1
          X2 += v
        Case 2 'move directly
          X1 += v
          X2 += v
      End Select
    End Sub

    Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
      Dim n1, n2 As Double
      n1 = XAxis.PixelPositionToValue(Startpoint.X)
      n2 = XAxis.PixelPositionToValue(CurrentPoint.X)
      X1 = n1
      X2 = n2
    End Sub

    Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
      Dim lst As New List(Of ObjectMouseHandle)
      Dim m As Double = GeneralTools.Interpolate(Me.mHandlePerc, 0, 1, YAxis.Minimum, YAxis.Maximum)
      Dim m2 As Single = YAxis.ValueToPixelPosition(m)

      Dim pstart As New PointF(XAxis.ValueToPixelPosition(X1), m2)
      Dim hstart As New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeHorizontal, .X = pstart.X, .Y = pstart.Y}
      lst.Add(hstart)

      Dim pend As New PointF(XAxis.ValueToPixelPosition(X2), m2)
      Dim hend As New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeHorizontal, .X = pend.X, .Y = pend.Y}
      lst.Add(hend)

      ' The move handle sits at the band's centre X, 30 pixels from the pixel position of the Y
      ' maximum.
      Dim pdrag As New PointF(XAxis.ValueToPixelPosition((X2 + X1) / 2), YAxis.ValueToPixelPosition(YAxis.Maximum) + 30)
      Dim hdrag As New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = pdrag.X, .Y = pdrag.Y}
      lst.Add(hdrag)

      Return lst.ToArray
    End Function

    ''' <summary>
    ''' Only X is tested: the mouse counts as near within 10% of the X range beyond either edge, so
    ''' a 40–60 band on a 0–100 axis reacts from 30 to 70.
    ''' </summary>
    Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
      Dim X As Double = XAxis.PixelPositionToValue(MousePixelPosition.X)
      Dim M1 As Double = Math.Min(X1, X2)
      Dim M2 As Double = Math.Max(X1, X2)
      Dim dx As Double = (XAxis.Maximum - XAxis.Minimum) * 0.1
      Return X >= M1 - dx AndAlso X <= M2 + dx
    End Function

    ''' <summary>
    ''' The minimum width is the fraction DefaultMinsize of the visible X range.
    ''' </summary>
    Public Overrides Function VerifyAfterCreate() As Boolean
      Dim min_w As Double = (XAxis.Maximum - XAxis.Minimum) * DefaultMinsize
      Return Math.Abs(X2 - X1) >= min_w
    End Function

    Public Overrides Function GetClassName() As String
      Return "prilarix.jwGraph.GraphObjects.VerticalAreaObject"
    End Function

    ''' <summary>
    ''' Only BackColor is offered for editing.
    ''' </summary>
    Public Overrides Function GetProperties() As PropertyDescriptorCollection
      Dim BC As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType(), "BackColor", GetType(Color))
      Return New PropertyDescriptorCollection(New PropertyDescriptor() {BC})
    End Function

    ''' <summary>
    ''' No disposable fields are held; the pens, brushes and caps are disposed inside Paint.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)

    End Sub
  End Class
End Namespace
