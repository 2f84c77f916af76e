' Draws a straight arrow between two points held in axis values, with an optional text label boxed
' at the arrow's tail, and lets the user edit it on the graph. Paint converts the stored values to
' pixels through the axes and draws the line with an arrow cap at the end point. It then places
' the label on the side of the start point facing away from the arrow. GetMouseHandles returns
' three handles in a fixed order (start, end, edit text), and UpDateByMouse reads its index in
' that same order. Paint records the current scaling factor, so the edit handle's offset follows
' the last drawn scale.
Imports System.ComponentModel
Imports System.Math
Imports SvgNet.SvgGdi
Imports prilarix.jwGraph.GraphObjects.clsGraphObject
Imports prilarix.Tools.StyledTextRenderer

Namespace GraphObjects
    Public Class AnnotationObject
        Inherits clsGraphObject

        ''' <summary>
        ''' Start and end are stored in axis values rather than pixels and converted at each paint,
        ''' so the arrow stays on the same data positions when axis ranges change; the end point
        ''' carries the arrow cap.
        ''' </summary>
        Public Property StartX As Double
        Public Property EndX As Double
        Public Property StartY As Double
        Public Property EndY As Double

        <Description("The text to display. Supports styling.")>
        <DisplayName("Text")>
        <Category("Content")>
        Public Property Text As String

        <Description("The font used to render the text")>
        <DisplayName("Font")>
        <Category("Layout")>
        Public Property Font As Font

        <Description("The size of the arrow cap")>
        <DisplayName("Arrow cap size")>
        <Category("Layout")>
        Public Property ArrowSize As Single

        <Description("The width of the arrow's line")>
        <DisplayName("Line width")>
        <Category("Layout")>
        Public Property LineWidth As Single

        <Description("The color of the arrow")>
        <DisplayName("Arrow color")>
        <Category("Colors")>
        Public Property ArrowColor As Color

        ''' <summary>
        ''' Scaling factor from the most recent Paint call, read by GetMouseHandles to place the
        ''' edit handle; it stays 1 until the first paint.
        ''' </summary>
        Private LastScale As Single = 1
        Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis)
            MyBase.New(Parent, XAxis, YAxis)
            Name = "Annotation"
            Text = "New Annotation"
            ArrowSize = 8
            LineWidth = 2
            ArrowColor = Color.Black
            Font = New Font("Arial Narrow", 11)
        End Sub

        ''' <summary>
        ''' Drawing happens inside a graphics container that is ended on both exit paths, so the
        ''' smoothing and text-rendering settings changed here do not carry over to whatever is
        ''' drawn next.
        ''' </summary>
        Public Overrides Sub Paint(ByRef g As IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
            Dim Container = g.BeginContainer
            Dim ScalingFactor = CSng(ScalingFactorD)
            LastScale = ScalingFactor

            Using ArrowPen As New Pen(ArrowColor, LineWidth * ScalingFactor)
                '-------------------------
                ' THE ARROW
                '-------------------------
                Dim pStartX, pEndX, pStartY, pEndY As Single
                pStartX = XAxis.ValueToPixelPosition(StartX)
                pStartY = YAxis.ValueToPixelPosition(StartY)
                pEndX = XAxis.ValueToPixelPosition(EndX)
                pEndY = YAxis.ValueToPixelPosition(EndY)

                ' phi is the arrow's direction in pixel space. Pixel Y grows downward, so a
                ' positive angle means the arrow points down on screen, which the label placement
                ' below relies on.
                Dim phi = Math.Atan2(pEndY - pStartY, pEndX - pStartX)
                Dim maxArrowSize = ArrowSize
                ' The cap is narrower than it is long: with ArrowSize 8 it is about 4.44 wide and
                ' 8 long. AdjustableArrowCap sizes are multiples of the pen width, so the cap also
                ' grows with LineWidth and the scaling factor.
                Dim minArrowSize = ArrowSize / 1.8F

                Dim ArrowPeak As New PointF(pEndX - CSng(Cos(phi) * maxArrowSize),
                                            pEndY - CSng(Sin(phi) * maxArrowSize))

                ' The line stops one pen width short of the end point along the arrow's direction;
                ' for a rightward arrow with LineWidth 2 at scale 1 it ends 2 pixels before pEndX.
                Dim PenEnd As New PointF(pEndX - CSng(Cos(phi) * ArrowPen.Width),
                                     pEndY - CSng(Sin(phi) * ArrowPen.Width))

                Using acap As New Drawing2D.AdjustableArrowCap(minArrowSize, maxArrowSize)
                    ArrowPen.CustomEndCap = acap

                    g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    g.DrawLine(ArrowPen, pStartX, pStartY, PenEnd.X, PenEnd.Y)
                End Using

                '-------------------------
                ' THE LABEL
                '-------------------------

                If String.IsNullOrEmpty(Text.Trim(Chr(10))) Then
                    ' Text made only of line feeds counts as empty: the arrow is kept, no label
                    ' box is drawn, and the container is closed before the early return.
                    g.EndContainer(Container)
                    Return
                End If

                Using sf As New StringFormat(StringFormat.GenericTypographic)
                    Using sFont = Parent.ScaleFont(Font)

                        ' Measurement and drawing both go through this renderer with the same
                        ' trimmed string and scaled font, so the box is sized to what is actually
                        ' drawn.
                        Dim tr As New TextStyledRenderer
                        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Center
                        sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.LineLimit

                        Dim txtBoundingRect As RectangleF
                        Dim ts = Text.Trim(Chr(10))
                        Dim tb As RectangleF = tr.MeasureStringBounds(g, ts, sFont)
                        Dim textSize = tb.Size

                        ' Padding between the text and the box border, scaled with the output;
                        ' every box below is the text size plus 2*margin in each direction.
                        Dim margin As Single = ScalingFactor * 5

                        ' The box goes on the side of the start point opposite the arrow's
                        ' direction, using 0.5 rad (about 29°) around horizontal as the cutoff.
                        ' Example: text 60×20 at scale 1 (margin 5) with a rightward arrow gives a
                        ' box at (pStartX-70, pStartY-15) sized 70×30, whose right edge touches
                        ' the start point.
                        If phi >= -0.5 AndAlso phi <= 0.5 Then 'Nach rechts
                            txtBoundingRect = New RectangleF(pStartX - textSize.Width - 2 * margin, pStartY - textSize.Height / 2 - margin, textSize.Width + 2 * margin, textSize.Height + 2 * margin)
                        ElseIf phi < -0.5 AndAlso phi >= -(PI - 0.5) Then 'nach oben
                            ' Upward arrow: the box's top edge sits at the start point and it is
                            ' centered horizontally, so the label hangs below the tail.
                            txtBoundingRect = New RectangleF(pStartX - textSize.Width / 2 - margin, pStartY, textSize.Width + 2 * margin, textSize.Height + 2 * margin)
                        ElseIf phi > 0.5 AndAlso phi <= PI - 0.5 Then 'nach unten
                            ' Downward arrow: the box's bottom edge sits at the start point,
                            ' placing the label above the tail.
                            txtBoundingRect = New RectangleF(pStartX - textSize.Width / 2 - margin, pStartY - textSize.Height - 2 * margin, textSize.Width + 2 * margin, textSize.Height + 2 * margin)
                        Else 'nach links
                            ' Leftward arrow: the box begins at the start point and extends to the
                            ' right.
                            txtBoundingRect = New RectangleF(pStartX, pStartY - textSize.Height / 2 - margin, textSize.Width + 2 * margin, textSize.Height + 2 * margin)
                        End If

                        ' Smoothing is turned off for the axis-aligned box so its fill and border
                        ' stay pixel-sharp, then turned back on for the text.
                        g.SmoothingMode = Drawing2D.SmoothingMode.None
                        g.FillRectangles(Brushes.GhostWhite, {txtBoundingRect})
                        Using bp As New Pen(ArrowColor, ScalingFactor)
                            g.DrawRectangles(bp, {txtBoundingRect})
                        End Using
                        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                        ' Centering the measured text size inside the box leaves an inset of
                        ' exactly margin on each side; only the top-left corner is handed to the
                        ' renderer.
                        Dim txtRec = New RectangleF(txtBoundingRect.X + txtBoundingRect.Width / 2 - textSize.Width / 2, txtBoundingRect.Y + txtBoundingRect.Height / 2 - textSize.Height / 2, textSize.Width, textSize.Height)
                        tr.DrawString(g, ts, sFont, txtRec.Location)
                    End Using
                End Using
            End Using
            g.EndContainer(Container)
        End Sub

        ''' <summary>
        ''' Fills a four-point arrowhead polygon: the peak lies aSize from center along LineAngle,
        ''' the two side corners lie bSize away at LineAngle±backAngle, and center itself is the
        ''' fourth vertex.
        ''' </summary>
        Private Sub DrawArrow(g As IGraphics, b As Brush, center As PointF, LineAngle As Double,
                     aSize As Single, bSize As Single, backAngle As Double)
            '    A+---+  
            '    . a. .  
            '+b.    C  .+c      
            '    . .  .  
            '    + - - +
            ' A: Peak
            ' B: Corner 1
            ' C: Corner 2
            ' Center
            Dim a As Double = backAngle

            With center
                'b, c Circle Intersection Points
                Dim p1 = New PointF(.X + CSng(Cos(LineAngle - a) * bSize),
                                    .Y + CSng(Sin(LineAngle - a) * bSize))
                Dim p2 = New PointF(.X + CSng(Cos(LineAngle + a) * bSize),
                                    .Y + CSng(Sin(LineAngle + a) * bSize))
                Dim ptop = New PointF(.X + CSng(Cos(LineAngle) * aSize),
                                      .Y + CSng(Sin(LineAngle) * aSize))
                Dim pcenter = New PointF(.X, .Y)

                g.FillPolygon(b, {pcenter, p1, ptop, p2})
            End With
        End Sub

        ''' <summary>
        ''' index follows the order of GetMouseHandles. Pixel deltas become value distances; deltaY
        ''' is negated because value Y grows opposite to pixel Y, the same assumption
        ''' RectangleObject.Paint makes when it takes the larger Y as the top edge.
        ''' </summary>
        Public Overrides Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
            Select Case index
                Case 0
                    StartX += (XAxis.PixelDistanceToValueDistance(deltaX))
                    StartY += (YAxis.PixelDistanceToValueDistance(-deltaY))
                Case 1
                    EndX += XAxis.PixelDistanceToValueDistance(deltaX)
                    EndY += YAxis.PixelDistanceToValueDistance(-deltaY)
                Case 2
                    ' The edit handle reacts only to a release with no movement, that is, a plain
                    ' click. After OK, each of the five properties is announced through Notify.
                    If MouseAction = enMouseAction.Up AndAlso deltaX = 0 AndAlso deltaY = 0 Then
                        Using sAnnotE As New EditAnnotationText(Me)
                            If sAnnotE.ShowDialog(Parent.FindForm) = DialogResult.OK Then
                                Text = sAnnotE.AnnotationText
                                Font = sAnnotE.SelectedFont
                                ArrowSize = sAnnotE.ArrowSize
                                LineWidth = sAnnotE.ArrowLineWidth
                                ArrowColor = sAnnotE.LineColor
                                Notify("Text")
                                Notify("Font")
                                Notify("ArrowSize")
                                Notify("LineWidth")
                                Notify("ArrowColor")
                            End If
                        End Using
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' While the object is being drawn, the start stays at the press point and the end follows
        ''' the current mouse position, both converted from pixels to axis values.
        ''' </summary>
        Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
            StartX = XAxis.PixelPositionToValue(Startpoint.X)
            StartY = YAxis.PixelPositionToValue(Startpoint.Y)
            EndX = XAxis.PixelPositionToValue(CurrentPoint.X)
            EndY = YAxis.PixelPositionToValue(CurrentPoint.Y)
        End Sub

        Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
            Dim Result As New List(Of ObjectMouseHandle)

            Dim pStartX, pEndX, pStartY, pEndY As Single

            pStartX = XAxis.ValueToPixelPosition(StartX)
            pStartY = YAxis.ValueToPixelPosition(StartY)
            pEndX = XAxis.ValueToPixelPosition(EndX)
            pEndY = YAxis.ValueToPixelPosition(EndY)

            Dim phi = Math.Atan2(pEndY - pStartY, pEndX - pStartX)

            ' The edit handle sits 30 scaled pixels from the start along the arrow, near the
            ' label. If start and end coincide, Atan2 gives 0 and the handle lands to the right of
            ' the start.
            Dim pEdit As New PointF(pStartX + CSng(Cos(phi) * LastScale * 30), pStartY + CSng(Sin(phi) * LastScale * 30))

            ' Order matters: UpDateByMouse treats index 0 as start, 1 as end and 2 as the
            ' edit-text handle.
            Result.Add(New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = pStartX, .Y = pStartY})
            Result.Add(New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.Move, .X = pEndX, .Y = pEndY})
            Result.Add(New ObjectMouseHandle With {.Type = ObjectMouseHandle.HandleType.EditText, .X = pEdit.X, .Y = pEdit.Y})

            Return Result.ToArray
        End Function
        ''' <summary>
        ''' Verify if the pixelPosition hits this GraphicObject. Used for MouseClick or MouseHoover
        ''' </summary>
        ''' <param name="MousePixelPosition">Current mouse position on screen</param>
        ''' <returns></returns>
        Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
            Dim XValue = XAxis.PixelPositionToValue(MousePixelPosition.X)
            Dim YValue = YAxis.PixelPositionToValue(MousePixelPosition.Y)

            '-----------------------------------------------
            '---------------------- Abstand der Gerade zum Punkt

            Dim x1 = StartX
            Dim y1 = StartY
            Dim x2 = EndX
            Dim y2 = EndY

            ' Perpendicular distance, in axis values, from the mouse to the infinite line through
            ' start and end. If start equals end this is 0/0, which is NaN, so every comparison
            ' below fails and the result is False.
            Dim d = Abs((y2 - y1) * XValue - (x2 - x1) * YValue + x2 * y1 - y2 * x1) / Sqrt((y2 - y1) ^ 2 + (x2 - x1) ^ 2)
            Dim w = Atan2((y2 - y1), (x2 - x1))

            Dim dX = d / Sin(w)
            Dim dY = d / Cos(w)

            Dim xMin = Min(x1, x2)
            Dim xMax = Max(x1, x2)
            Dim yMin = Min(y1, y2)
            Dim yMax = Max(y1, y2)

            ' Because d measures the infinite line, hits are also limited to the segment's
            ' bounding box grown by 10% of each axis range. Example: segment (0,0)-(10,0) on axes
            ' 0..100 gives a distance threshold of about 14.14; a mouse at (5,3) has d=3 and lies
            ' inside x -10..20, y -10..10, so it hits.
            Dim xmargin = (XAxis.Maximum - XAxis.Minimum) * 0.1 ' 10% of the xrange
            Dim ymargin = (YAxis.Maximum - YAxis.Minimum) * 0.1 ' 10% of the yrange
            'Distance from corner to corner

            Dim dAxsValues As Double = Sqrt((XAxis.Maximum - XAxis.Minimum) ^ 2 + (YAxis.Maximum - YAxis.Minimum) ^ 2)

            'User can click up to 10% of the screen diagonal away
            If d < dAxsValues * 0.1 AndAlso
                XValue >= xMin - xmargin AndAlso XValue <= xMax + xmargin AndAlso
                YValue >= yMin - ymargin AndAlso YValue <= yMax + ymargin Then
                Return True
            End If
            Return False
        End Function


        ''' <summary>
        ''' A new annotation is kept only if its length in axis values reaches DefaultMinsize (5%)
        ''' of the axis-range diagonal; with both axes spanning 0..100 that is about 7.07.
        ''' </summary>
        Public Overrides Function VerifyAfterCreate() As Boolean
            Dim w = XAxis.Maximum - XAxis.Minimum
            Dim h = YAxis.Maximum - YAxis.Minimum
            Dim dMinLength As Double = Sqrt(w ^ 2 + h ^ 2) * DefaultMinsize

            'hack the minimum object size
            Return Sqrt((StartX - EndX) ^ 2 + (StartY - EndY) ^ 2) >= dMinLength
        End Function

        ''' <summary>
        ''' Only Cancel discards the dialog; any other result applies it. Unlike the edit-handle
        ''' path, no Notify calls are made, and unlike the base version the parent is not
        ''' invalidated here.
        ''' </summary>
        Public Overrides Sub ShowSettings()
            Using sAnnotE As New EditAnnotationText(Me)
                If sAnnotE.ShowDialog(Parent.FindForm) = DialogResult.Cancel Then Return
                Text = sAnnotE.AnnotationText
                Font = sAnnotE.SelectedFont
                ArrowSize = sAnnotE.ArrowSize
                LineWidth = sAnnotE.ArrowLineWidth
                ArrowColor = sAnnotE.LineColor
            End Using
        End Sub

        Public Overrides Function GetClassName() As String
            Return "prilarix.jwGraph.GraphObjects.AnnotationObject"
        End Function

        ''' <summary>
        ''' Only these five style properties are exposed through the type descriptor, so property
        ''' editors and CopyStyleTo see them but not the coordinates or Name.
        ''' </summary>
        Public Overrides Function GetProperties() As PropertyDescriptorCollection
            Dim propText = TypeDescriptor.CreateProperty(Me.GetType, "Text", GetType(String), Nothing)
            Dim propFont = TypeDescriptor.CreateProperty(Me.GetType, "Font", GetType(Font), Nothing)
            Dim propAColor = TypeDescriptor.CreateProperty(Me.GetType, "ArrowColor", GetType(System.Drawing.Color), Nothing)
            Dim propLineWidth = TypeDescriptor.CreateProperty(Me.GetType, "LineWidth", GetType(Single), Nothing)
            Dim propASize = TypeDescriptor.CreateProperty(Me.GetType, "ArrowSize", GetType(Single), Nothing)
            Return New PropertyDescriptorCollection(New PropertyDescriptor() {propText, propFont, propAColor, propLineWidth, propASize})
        End Function

        Dim disposedValue As Boolean ' To detect redundant calls

        ''' <summary>
        ''' The Font is released only on an explicit Dispose; disposedValue turns repeated calls
        ''' into no-ops.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Me.Font?.Dispose()
                End If
                Me.disposedValue = True
            End If
        End Sub


    End Class
End Namespace
