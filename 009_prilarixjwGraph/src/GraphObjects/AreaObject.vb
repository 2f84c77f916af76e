' Defines an abstract rectangle given by two corner points in axis value units, and a
' shaded-region object built on it. UpdateDuringCreate turns a start pixel and a current mouse
' pixel into corners sorted so that X1 <= X2 and Y1 <= Y2. VerifyAfterCreate then rejects shapes
' smaller than 5 pixels on either side. For editing, GetMouseHandles places four corner handles,
' and UpDateByMouse takes an index in the same order and shifts the two coordinates that meet at
' that corner. AreaObject tints everything outside the rectangle and outlines the rectangle
' itself.
Imports System.ComponentModel
Imports SvgNet.SvgGdi

Namespace GraphObjects

    ''' <summary>
    ''' Corners are stored in axis value units, and every pixel position is recomputed from them
    ''' through the axes on each call.
    ''' </summary>
    Public MustInherit Class RectangularObject
        Inherits clsGraphObject

        Private _X1 As Double
        Property X1() As Double
            Get
                Return _X1
            End Get
            Set(ByVal value As Double)
                ' An equal value returns early, so Notify fires only on a real change; the other
                ' three setters work the same way.
                If value = _X1 Then Exit Property
                _X1 = value
                Notify("X1")
            End Set
        End Property
        Private _Y1 As Double
        Property Y1() As Double
            Get
                Return _Y1
            End Get
            Set(ByVal value As Double)
                If value = _Y1 Then Exit Property
                _Y1 = value
                Notify("Y1")
            End Set
        End Property
        Private _X2 As Double
        Property X2() As Double
            Get
                Return _X2
            End Get
            Set(ByVal value As Double)
                If value = _X2 Then Exit Property
                _X2 = value
                Notify("X2")
            End Set
        End Property
        Private _Y2 As Double
        Property Y2() As Double
            Get
                Return _Y2
            End Get
            Set(ByVal value As Double)
                If value = _Y2 Then Exit Property
                _Y2 = value
                Notify("Y2")
            End Set
        End Property

        Public Sub New(ByVal Parent As jwGraphControl, ByVal XAxis As Axis, ByVal YAxis As Axis, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
            MyBase.New(Parent, XAxis, YAxis)
            ' Backing fields are assigned directly, so construction raises no Notify for the
            ' corners.
            _X1 = X1
            _X2 = X2
            _Y1 = Y1
            _Y2 = Y2
            Name = "Area"
        End Sub
        Public Overrides Sub UpDateByMouse(ByVal index As Integer, ByVal deltaX As Integer, ByVal deltaY As Integer, ByVal MouseAction As enMouseAction)
            'Check index
            'Calculate delta x/y based in index
            'Based on delta x and y change one or two of x1,y1,x2,y2

            Dim DeltaXValue As Double = XAxis.PixelDistanceToValueDistance(deltaX)
            ' The Y pixel delta is negated before it is added, so vertical mouse movement is
            ' applied in the opposite sense in value space, while X keeps its sign.
            Dim DeltaYValue As Double = -YAxis.PixelDistanceToValueDistance(deltaY)

            ' index follows the order of GetMouseHandles: 0 is the left/top-pixel handle and moves
            ' X1 and Y2, 1 is right/bottom and moves X2 and Y1, 2 is left/bottom and moves X1 and
            ' Y1, and any other index moves X2 and Y2. Each += goes through a setter, so each
            ' changed coordinate raises its own Notify.
            If index = 0 Then
                X1 += DeltaXValue
                Y2 += DeltaYValue
            ElseIf index = 1 Then
                X2 += DeltaXValue
                Y1 += DeltaYValue
            ElseIf index = 2 Then
                X1 += DeltaXValue
                Y1 += DeltaYValue
            Else
                X2 += DeltaXValue
                Y2 += DeltaYValue
            End If
        End Sub
        Public Overrides Sub UpdateDuringCreate(ByVal Startpoint As Point, ByVal CurrentPoint As Point)
            'called while mouse is done
            Dim IX As Double = XAxis.PixelPositionToValue(Startpoint.X)
            Dim SX As Double = XAxis.PixelPositionToValue(CurrentPoint.X)
            Dim IY As Double = YAxis.PixelPositionToValue(Startpoint.Y)
            Dim SY As Double = YAxis.PixelPositionToValue(CurrentPoint.Y)

            ' Min/Max let the drag go in any direction: dragging from value X 3 back to X 1 still
            ' gives X1 = 1 and X2 = 3, and likewise for Y.
            X1 = Math.Min(IX, SX)
            Y1 = Math.Min(SY, IY)
            X2 = Math.Max(IX, SX)
            Y2 = Math.Max(SY, IY)
        End Sub

        Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
            'CE TL BL TR BR
            Dim X1P As Integer = XAxis.ValueToPixelPosition(Math.Min(X1, X2))
            Dim X2P As Integer = XAxis.ValueToPixelPosition(Math.Max(X1, X2))
            Dim Y1P As Integer = YAxis.ValueToPixelPosition(Math.Max(Y1, Y2))
            Dim Y2P As Integer = YAxis.ValueToPixelPosition(Math.Min(Y1, Y2))
            ' The swaps force X1P <= X2P and Y1P <= Y2P whichever way each axis runs, so handle 0
            ' is always the smallest-pixel corner and the handle order below stays fixed.
            If X1P > X2P Then
                Dim A As Integer = X1P
                X1P = X2P
                X2P = A
            End If
            If Y1P > Y2P Then
                Dim A As Integer = Y1P
                Y1P = Y2P
                Y2P = A
            End If

            ' Handles come in the order UpDateByMouse expects: left-top and right-bottom use the
            ' TLBR type, left-bottom and right-top use the TRBL type.
            Return New List(Of ObjectMouseHandle) From {New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeDiagonalTLBR, .X = X1P, .Y = Y1P},
                                               New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeDiagonalTLBR, .X = X2P, .Y = Y2P},
                                               New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeDiagonalTRBL, .X = X1P, .Y = Y2P},
                                               New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.ResizeDiagonalTRBL, .X = X2P, .Y = Y1P}
                                              }.ToArray
        End Function
        Public Overrides Function IsMouseNear(ByVal MousePixelPosition As Point) As Boolean
            Dim X As Double = XAxis.PixelPositionToValue(MousePixelPosition.X)
            Dim Y As Double = YAxis.PixelPositionToValue(MousePixelPosition.Y)
            Dim XMin As Double = Math.Min(X1, X2)
            Dim XMax As Double = Math.Max(X1, X2)
            Dim YMin As Double = Math.Min(Y1, Y2)
            Dim YMax As Double = Math.Max(Y1, Y2)
            ' A 20-pixel margin is converted to value units separately for each axis, so the
            ' tolerance is the same on screen at any scale.
            Dim SensitivtyX As Double = XAxis.PixelDistanceToValueDistance(20)
            Dim SensitivtyY As Double = YAxis.PixelDistanceToValueDistance(20)
            ' The test covers the whole enlarged box with strict bounds, so any point inside the
            ' rectangle counts as near, not only points close to its edges.
            If X > XMin - SensitivtyX AndAlso X < XMax + SensitivtyX AndAlso Y > YMin - SensitivtyY AndAlso Y < YMax + SensitivtyY Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function VerifyAfterCreate() As Boolean
            'Called when object is complete and check if it is large enough.
            Dim X1P As Integer = XAxis.ValueToPixelPosition(Math.Min(X1, X2))
            Dim X2P As Integer = XAxis.ValueToPixelPosition(Math.Max(X1, X2))
            Dim Y1P As Integer = YAxis.ValueToPixelPosition(Math.Max(Y1, Y2))
            Dim Y2P As Integer = YAxis.ValueToPixelPosition(Math.Min(Y1, Y2))
            ' A shape under 5 pixels in width or height fails; a drag ending 4 pixels right of its
            ' start returns False.
            If Math.Abs(X1P - X2P) < 5 OrElse Math.Abs(Y1P - Y2P) < 5 Then
                Return False
            Else
                Return True
            End If
        End Function

    End Class

    Public Class AreaObject
        Inherits RectangularObject

        ''' <summary>
        ''' Paint uses only the RGB of this color: the fill forces alpha 100 and the outline alpha
        ''' 255.
        ''' </summary>
        Private _OuterColor As Color = Color.IndianRed
        <Description("The color around the area")> _
        <Category("Colors")>
        <DisplayName("Outer color")>
        Public Property OuterColor() As System.Drawing.Color
            Get
                Return _OuterColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _OuterColor = value
            End Set
        End Property

        Public Sub New(ByVal Parent As jwGraphControl, ByVal XAxis As Axis, ByVal YAxis As Axis, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
            MyBase.New(Parent, XAxis, YAxis, X1, Y1, X2, Y2)
        End Sub

        Public Overrides Sub Paint(ByRef g As IGraphics, Bounds As System.Drawing.Rectangle, ScalingFactorD As Double)
            Dim X1P As Integer = XAxis.ValueToPixelPosition(Math.Min(X1, X2))
            Dim X2P As Integer = XAxis.ValueToPixelPosition(Math.Max(X1, X2))
            Dim Y1P As Integer = YAxis.ValueToPixelPosition(Math.Min(Y1, Y2))
            Dim Y2P As Integer = YAxis.ValueToPixelPosition(Math.Max(Y1, Y2))

            ' The container restores any graphics state changed inside on exit through Finally,
            ' even if drawing throws.
            Dim oldstate As System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer()
            Try

                ' Y2P comes from the larger Y value and serves as the rectangle top, while width
                ' and height are absolute pixel differences.
                Dim r As New Rectangle(X1P, Y2P, Math.Abs(X2P - X1P), Math.Abs(Y1P - Y2P))

                'Punch out a rectangle from a bigger rectangle.
                Dim basecolor As System.Drawing.Color = OuterColor
                ' Top and bottom bands span the full Bounds width, but left and right bands cover
                ' only the rectangle's rows, so no pixel is tinted twice; all bands start at 0,
                ' not at Bounds.X or Bounds.Y.
                Using s As New SolidBrush(Color.FromArgb(100, basecolor.R, basecolor.G, basecolor.B))
                    g.FillRectangle(s, 0, 0, Bounds.Width, r.Top)   'upper band
                    g.FillRectangle(s, 0, r.Bottom, Bounds.Width, Math.Abs(Bounds.Height - r.Bottom))    'lower band
                    g.FillRectangle(s, 0, r.Top, r.Left, r.Height)  'left band
                    g.FillRectangle(s, r.Right, r.Top, Math.Abs(Bounds.Width - r.Right), r.Height) ' right band
                End Using
                ' The same color, fully opaque, keeps the edge visible over the tint.
                Using p As New Pen(Color.FromArgb(255, basecolor.R, basecolor.G, basecolor.B))
                    g.DrawRectangle(p, r)
                End Using


            Finally
                g.EndContainer(oldstate)
            End Try
        End Sub

        Public Overrides Function GetClassName() As String
            Return "prilarix.jwGraph.GraphObjects.AreaObject"
        End Function

        Public Overrides Function GetProperties() As PropertyDescriptorCollection
            ' OuterColor is the only property exposed here.
            Dim propOuterColor As PropertyDescriptor = TypeDescriptor.CreateProperty(Me.GetType, "OuterColor", GetType(Color), Nothing)
            Return New PropertyDescriptorCollection(New PropertyDescriptor() {propOuterColor})
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        End Sub
    End Class


End Namespace
