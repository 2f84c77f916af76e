' Draws a straight line segment between two points, with configurable color, width, end caps and
' arrow size. The points are kept in axis value coordinates, and Paint, GetMouseHandles and
' IsMouseNear all map them through the X and Y axes, so the line follows axis rescaling. While the
' line is being created, UpdateDuringCreate sets both endpoints from the drag. VerifyAfterCreate
' then rejects lines that are only a few pixels long. Afterwards GetMouseHandles returns two
' handles in start/end order, and UpDateByMouse uses that same order as its index to decide which
' endpoint to shift.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GraphObjects

    Public Class SimpleLine
        Inherits clsGraphObject


        ''' <summary>
        ''' Stores the endpoints as axis values, not pixels, and sets the default style: flat caps
        ''' at both ends, a black line of width 2, and an arrow size of 8 that only matters once a
        ''' cap is switched to ArrowAnchor.
        ''' </summary>
        Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
            MyBase.New(Parent, XAxis, YAxis)

            Me.Name = "Line"

            Me.X1 = X1
            Me.Y1 = Y1
            Me.X2 = X2
            Me.Y2 = Y2
            StartCap = LineCap.Flat
            EndCap = LineCap.Flat
            Me.Name = "Line"
            Me.LineColor = Color.Black
            Me.LineWidth = 2
            Me.ArrowSize = 8
        End Sub

        ''' <summary>
        ''' Defines the first point on the line
        ''' </summary>
        Public Property X1 As Double

        ''' <summary>
        ''' Defines the first point on the line
        ''' </summary>
        Public Property Y1 As Double

        ''' <summary>
        ''' Defines the second point on the line
        ''' </summary>
        Public Property X2 As Double

        ''' <summary>
        ''' Defines the second point on the line
        ''' </summary>
        Public Property Y2 As Double

        <Description("The color of the line")>
        <DisplayName("Line color")>
        <Category("Colors")>
        Public Property LineColor As Color

        <Description("The width of the line")>
        <DisplayName("Line width")>
        <Category("Layout")>
        Public Property LineWidth As Single

        <Description("The style of the cap at the end of the line")>
        <DisplayName("End cap")>
        <Category("Layout")>
        Public Property EndCap As LineCap

        <Description("The style of the cap at the start of the line")>
        <DisplayName("Start cap")>
        <Category("Layout")>
        Public Property StartCap As LineCap

        <Description("The size of the arrow cap. Only used if Start- or Endcap is set to ArrowAnchor")>
        <DisplayName("Arrow size")>
        <Category("Layout")>
        Public Property ArrowSize As Single

        ''' <summary>
        ''' Returns two Move handles at the pixel positions of the start and end points, in that
        ''' order; UpDateByMouse relies on index 0 being the start point and index 1 the end point.
        ''' </summary>
        Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
            Dim MH = New List(Of ObjectMouseHandle)

            Dim position1 = New PointF(XAxis.ValueToPixelPosition(X1), YAxis.ValueToPixelPosition(Y1))
            Dim HandleStart As New ObjectMouseHandle
            With HandleStart
                .Type = ObjectMouseHandle.HandleType.Move
                .X = position1.X : .Y = position1.Y
            End With
            MH.Add(HandleStart)

            Dim position2 = New PointF(XAxis.ValueToPixelPosition(X2), YAxis.ValueToPixelPosition(Y2))
            Dim HandleEnd As New ObjectMouseHandle
            With HandleEnd
                .Type = ObjectMouseHandle.HandleType.Move
                .X = position2.X : .Y = position2.Y
            End With
            MH.Add(HandleEnd)

            Return MH.ToArray
        End Function

        ''' <summary>
        ''' Drawing happens inside a container, so the HighQuality smoothing set here is undone by
        ''' EndContainer and does not carry over to later drawing on the same graphics.
        ''' </summary>
        Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
            Dim GP As GraphicsContainer = g.BeginContainer
            g.SmoothingMode = SmoothingMode.HighQuality

            Dim position1 = New PointF(XAxis.ValueToPixelPosition(X1), YAxis.ValueToPixelPosition(Y1))
            Dim position2 = New PointF(XAxis.ValueToPixelPosition(X2), YAxis.ValueToPixelPosition(Y2))

            Using LineBrush = New SolidBrush(LineColor)
                Using Pen = New Pen(LineBrush)
                    ' The arrow is as long as ArrowSize and narrower by a factor of 1.8; with the
                    ' default of 8 the cap is 8 high and about 4.44 wide. One cap object serves
                    ' both ends.
                    Dim capHeight = ArrowSize
                    Dim capWidth = ArrowSize / 1.8F
                    Using ArrowCap = New AdjustableArrowCap(capWidth, capHeight)
                        If StartCap = LineCap.ArrowAnchor Then
                            ' Only a graphics object whose exact type is SvgGraphics keeps the
                            ' plain ArrowAnchor cap; every other graphics, including a subclass of
                            ' SvgGraphics, gets the AdjustableArrowCap sized above.
                            If g.GetType Is GetType(SvgNet.SvgGdi.SvgGraphics) Then
                                Pen.StartCap = LineCap.ArrowAnchor
                            Else
                                Pen.StartCap = LineCap.Custom
                                Pen.CustomStartCap = ArrowCap
                            End If
                        Else
                            Pen.StartCap = StartCap
                        End If
                        If EndCap = LineCap.ArrowAnchor Then
                            If g.GetType Is GetType(SvgNet.SvgGdi.SvgGraphics) Then
                                Pen.EndCap = LineCap.ArrowAnchor
                            Else
                                Pen.EndCap = LineCap.Custom
                                Pen.CustomEndCap = ArrowCap
                            End If
                        Else
                            Pen.EndCap = EndCap
                        End If

                        ' LineWidth is passed through Parent.ScaleSingle before use, so the drawn
                        ' pen width can differ from the stored property value.
                        Pen.Width = Parent.ScaleSingle(LineWidth)
                        g.DrawLine(Pen, position1, position2)
                    End Using
                End Using
            End Using

            g.EndContainer(GP)
        End Sub

        ''' <summary>
        ''' Converts a pixel drag into a value shift: the value change per pixel is the difference
        ''' between the axis values at pixels 1 and 2, multiplied by the drag delta. For example, if
        ''' pixel 1 maps to 10.0 and pixel 2 to 10.5, a deltaX of 4 moves the point by 2.0. Index 0
        ''' moves the start point and 1 the end point; any other index changes nothing.
        ''' </summary>
        Public Overrides Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
            Dim StartValue As Double = XAxis.PixelPositionToValue(1)
            Dim PixelStepSize = XAxis.PixelPositionToValue(2) - StartValue
            PixelStepSize = PixelStepSize * deltaX

            Dim StartValueY As Double = YAxis.PixelPositionToValue(1)
            Dim PixelStepSizeY = YAxis.PixelPositionToValue(2) - StartValueY
            PixelStepSizeY = PixelStepSizeY * deltaY

            Select Case index
                Case 0
                    X1 = X1 + PixelStepSize
                    Y1 = Y1 + PixelStepSizeY
                Case 1
                    X2 = X2 + PixelStepSize
                    Y2 = Y2 + PixelStepSizeY
            End Select
        End Sub

        ''' <summary>
        ''' While the line is being dragged out, the start point stays where the drag began and the
        ''' end point follows the cursor, both converted to axis values.
        ''' </summary>
        Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
            X1 = XAxis.PixelPositionToValue(Startpoint.X)
            Y1 = YAxis.PixelPositionToValue(Startpoint.Y)
            X2 = XAxis.PixelPositionToValue(CurrentPoint.X)
            Y2 = YAxis.PixelPositionToValue(CurrentPoint.Y)

        End Sub

        ''' <summary>
        ''' Hit test in value space: the perpendicular distance from the mouse to the infinite line
        ''' through both endpoints must be under 10% of the diagonal of the axis ranges. The mouse
        ''' must also lie inside the endpoints' bounding box widened by 10% of each axis range,
        ''' which keeps points far beyond the ends from matching. With both axes spanning 0 to 100,
        ''' the distance limit is about 14.1 and the box grows by 10 on every side. A zero-length
        ''' line gives 0/0 = NaN as the distance, so the comparison fails and the method returns
        ''' False.
        ''' </summary>
        Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
            Const QuadrantEpsilon As Double = 0.1
            Dim PointX = XAxis.PixelPositionToValue(MousePixelPosition.X)
            Dim PointY = YAxis.PixelPositionToValue(MousePixelPosition.Y)

            'From https://www.codeproject.com/Articles/198793/Shortest-Distance-from-point-to-Line
            Dim Distance = Math.Abs((Y2 - Y1) * PointX - (X2 - X1) * PointY + X2 * Y1 - Y2 * X1) / Math.Sqrt((Y2 - Y1) ^ 2 + (X2 - X1) ^ 2)
            Dim Angle = Math.Atan2(Y2 - Y1, X2 - X1)
            Dim XDist = Distance / Math.Sin(Angle)
            Dim YDist = Distance / Math.Cos(Angle)

            Dim px1 = Math.Min(X1, X2)
            Dim px2 = Math.Max(X1, X2)
            Dim py1 = Math.Min(Y1, Y2)
            Dim py2 = Math.Max(Y1, Y2)
            Dim epsiX = (XAxis.Maximum - XAxis.Minimum) * QuadrantEpsilon
            Dim epsiY = (YAxis.Maximum - YAxis.Minimum) * QuadrantEpsilon
            Dim fullDistance = Math.Sqrt((XAxis.Maximum - XAxis.Minimum) ^ 2 + (YAxis.Maximum - YAxis.Minimum) ^ 2)

            If Distance < fullDistance * 0.1 AndAlso PointX >= px1 - epsiX AndAlso PointX <= px2 + epsiX AndAlso PointY >= py1 - epsiY AndAlso PointY <= py2 + epsiY Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Accepts the new line only if its horizontal or vertical extent exceeds 5 pixels; a drag
        ''' of 3 pixels across and 7 down passes, while 4 by 4 fails.
        ''' </summary>
        Public Overrides Function VerifyAfterCreate() As Boolean
            Dim MinimumDistance As Single
            MinimumDistance = 5

            Dim pixX = XAxis.ValueDistanceToPixelDistance(Math.Abs(X2 - X1))
            Dim pixY = YAxis.ValueDistanceToPixelDistance(Math.Abs(Y2 - Y1))

            Return pixX > MinimumDistance OrElse pixY > MinimumDistance


        End Function

        Public Overrides Function GetClassName() As String
            Return "prilarix.jwGraph.GraphObjects.SimpleLineObject"
        End Function

        ''' <summary>
        ''' Builds descriptors for the five styling properties only; the endpoint coordinates are
        ''' not part of this collection.
        ''' </summary>
        Public Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection
            Dim LineWidthPD = TypeDescriptor.CreateProperty(Me.GetType, "LineWidth", GetType(Single))
            Dim LineColorPD = TypeDescriptor.CreateProperty(Me.GetType, "LineColor", GetType(Color))
            Dim ArrowSizePD = TypeDescriptor.CreateProperty(Me.GetType, "ArrowSize", GetType(Single))
            Dim StartCapPD = TypeDescriptor.CreateProperty(Me.GetType, "StartCap", GetType(LineCap))
            Dim EndCapPD = TypeDescriptor.CreateProperty(Me.GetType, "EndCap", GetType(LineCap))
            Return New PropertyDescriptorCollection({LineWidthPD, LineColorPD, ArrowSizePD, StartCapPD, EndCapPD})
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)

        End Sub
    End Class
End Namespace
