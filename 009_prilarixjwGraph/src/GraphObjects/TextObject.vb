' Draws a text label, optionally inside a filled box, anchored to one point in axis value
' coordinates and placed around that point according to a ContentAlignment. Paint measures the
' styled text, works out where its top-left corner must go, and stores the padded rectangle in
' BufferedBounds. IsMouseNear tests against that stored rectangle, so hit testing reflects the
' last Paint; before the first Paint it uses the 1×1 rectangle set in the constructor. Creation
' puts the anchor at the current mouse point, dragging the single Move handle shifts it, and
' Dispose releases the font.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design
Imports prilarix.Tools.StyledTextRenderer
Imports System.ComponentModel.Design

Namespace GraphObjects

    Public Class TextObject
        Inherits clsGraphObject


        ''' <summary>
        ''' The defaults give top-center alignment, 12-point Arial, padding of 5 on every side, a
        ''' white box with a black border of width 1 in the Simple style, and black text.
        ''' </summary>
        Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis)
            MyBase.New(Parent, XAxis, YAxis)
            Me.Name = "Text"
            Me.Align = ContentAlignment.TopCenter
            Me.Text = "New Text"
            Me.X = 0
            Me.Y = 0
            Me.Font = New Font("Arial", 12)
            Me.Padding = New Padding(5)
            Me.BorderWidth = 1
            Me.BorderColor = Color.Black
            Me.FillColor = Color.White
            BufferedBounds = New RectangleF(0, 0, 1, 1)
            Me.TextColor = Color.Black
            Me.DrawBox = True
            Me.BoxBorderStyle = TextboxBorderStyle.Simple
        End Sub

        ''' <summary>
        ''' Simple draws only the fill and border; Shadow also paints a black offset rectangle
        ''' behind the box in Paint.
        ''' </summary>
        Public Enum TextboxBorderStyle
            Simple
            Shadow
        End Enum

        ''' <summary>
        ''' Anchor point in axis values; Align decides which part of the text sits on it.
        ''' </summary>
        Public Property X As Double

        Public Property Y As Double

        <Description("When true, a box is drawn around the text")>
        <DisplayName("Box visible")>
        <Category("Layout")>
        Public Property DrawBox As Boolean

        <Description("The style of the box around the text")>
        <DisplayName("Box border style")>
        <Category("Layout")>
        Public Property BoxBorderStyle As TextboxBorderStyle

        <Description("The relation of the text to the mouse handle")>
        <DisplayName("Text alignment")>
        <Category("Layout")>
        Public Property Align As ContentAlignment

        <Description("The text to display. Supports styling.")>
        <DisplayName("Text")>
        <Category("Content")>
        <Editor(GetType(MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))>
        Public Property Text As String

        <Description("The font used to render the text")>
        <DisplayName("Font")>
        <Category("Layout")>
        Public Property Font As Font

        <Description("The color of the text")>
        <DisplayName("Text color")>
        <Category("Colors")>
        Public Property TextColor As Color

        <Description("The border between outer rectangle and text")>
        <DisplayName("Padding")>
        <Category("Layout")>
        Public Property Padding As Padding

        <Description("The color of the rectangle border")>
        <DisplayName("Border color")>
        <Category("Colors")>
        Public Property BorderColor As Color

        <Description("The width of the rectangle border")>
        <DisplayName("Border width")>
        <Category("Layout")>
        Public Property BorderWidth As Single

        <Description("The color used as the background color of the rectangle")>
        <DisplayName("Fill color")>
        <Category("Colors")>
        Public Property FillColor As Color


        ''' <summary>
        ''' Padded text rectangle in pixels from the last Paint; IsMouseNear reads it and
        ''' temporarily inflates it in place.
        ''' </summary>
        Private BufferedBounds As RectangleF
        ''' <summary>
        ''' Placement is recomputed from the measured text bounds on every call, so it follows
        ''' changes to text, font and axes.
        ''' </summary>
        Public Overrides Sub Paint(ByRef g As SvgNet.SvgGdi.IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
            Dim GP As GraphicsContainer = g.BeginContainer

            Dim Renderer As New TextStyledRenderer
            Dim textbounds = Renderer.MeasureStringBounds(g, Me.Text, Me.Font)
            Dim sx = XAxis.ValueToPixelPosition(Me.X)
            Dim sy = YAxis.ValueToPixelPosition(Me.Y)
            Dim x As Single
            ' Horizontal placement: Left alignments shift the text by its full width so its right
            ' edge lands on the anchor, Center alignments by half the width, and Right alignments
            ' leave its left edge at the anchor. textbounds.Left is subtracted in every case. With
            ' sx = 100, Left = 2 and Width = 40, the results are x = 58, 78 and 98.
            If Align = ContentAlignment.BottomLeft OrElse Align = ContentAlignment.MiddleLeft OrElse Align = ContentAlignment.TopLeft Then
                x = sx - textbounds.Left - textbounds.Width
            ElseIf Align = ContentAlignment.BottomCenter OrElse Align = ContentAlignment.MiddleCenter OrElse Align = ContentAlignment.TopCenter Then
                x = sx - textbounds.Left - textbounds.Width / 2
            Else
                x = sx - textbounds.Left
            End If
            Dim y As Single

            ' Vertical placement: Bottom alignments put the top of the text on the anchor's pixel
            ' row, Middle alignments raise it by half the measured height, and Top alignments by
            ' the full height. With sy = 200 and Height = 20, y is 200, 190 or 180.
            If Align = ContentAlignment.BottomLeft OrElse Align = ContentAlignment.BottomCenter OrElse Align = ContentAlignment.BottomRight Then
                y = sy
            ElseIf Align = ContentAlignment.MiddleLeft OrElse Align = ContentAlignment.MiddleCenter OrElse Align = ContentAlignment.MiddleRight Then
                y = sy - textbounds.Height / 2
            Else
                y = sy - textbounds.Height
            End If

            'Add padding and save bounds for mouse detection
            BufferedBounds = New RectangleF(x - Padding.Left, y - Padding.Top, textbounds.Width + Padding.Left + Padding.Right, textbounds.Height + Padding.Top + Padding.Bottom)

            ' The box extends beyond the text by the padding on each side; with x = 58, Width = 40
            ' and padding 5 it spans 53 to 103. The box is only drawn when DrawBox is set, but the
            ' bounds are stored either way, so hit testing still works without a box.
            If DrawBox Then
                If BoxBorderStyle = TextboxBorderStyle.Shadow Then
                    'Exclude a rectangle where the outer rectangle is
                    'to avoid mixed up transparency
                    g.ExcludeClip(New Rectangle(CInt(BufferedBounds.X), CInt(BufferedBounds.Y), CInt(BufferedBounds.Width), CInt(BufferedBounds.Height)))
                    ' The shadow has the box's size but is offset right and down by ScaleSingle(5
                    ' + BorderWidth / 2), which is 5.5 before scaling with the default border.
                    ' Because the box area was excluded from the clip, only the strip sticking out
                    ' past the box is painted. ResetClip then restores clipping before the fill
                    ' and border are drawn.
                    Dim inner = New RectangleF(BufferedBounds.X + Parent.ScaleSingle(5 + BorderWidth / 2), BufferedBounds.Y + Parent.ScaleSingle(5 + BorderWidth / 2), BufferedBounds.Width, BufferedBounds.Height)
                    g.FillRectangle(Brushes.Black, inner)
                    g.ResetClip()
                End If

                Using Brush As New SolidBrush(FillColor)
                    g.FillRectangle(Brush, BufferedBounds)
                End Using

                ' The border width and the shadow offset pass through Parent.ScaleSingle, while
                ' the padding is added as raw pixels.
                Using Pen As New Pen(BorderColor, Parent.ScaleSingle(BorderWidth))
                    g.DrawRectangles(Pen, {BufferedBounds})
                End Using
            End If

            Renderer.TextColor = Me.TextColor
            ' The text is drawn last, at the same x and y used for the box, so it lies on top of
            ' the fill.
            Renderer.DrawString(g, Me.Text, Me.Font, New PointF(x, y))

            g.EndContainer(GP)
        End Sub

        ''' <summary>
        ''' Moves the anchor by the drag delta times the per-pixel value step between pixels 1 and
        ''' 2. There is only one handle, so the index is not consulted.
        ''' </summary>
        Public Overrides Sub UpDateByMouse(index As Integer, deltaX As Integer, deltaY As Integer, MouseAction As enMouseAction)
            Dim StartValue As Double = XAxis.PixelPositionToValue(1)
            Dim PixelStepSize = XAxis.PixelPositionToValue(2) - StartValue
            PixelStepSize = PixelStepSize * deltaX

            Dim StartValueY As Double = YAxis.PixelPositionToValue(1)
            Dim PixelStepSizeY = YAxis.PixelPositionToValue(2) - StartValueY
            PixelStepSizeY = PixelStepSizeY * deltaY

            X = X + PixelStepSize
            Y = Y + PixelStepSizeY
        End Sub

        ''' <summary>
        ''' During creation the anchor follows the cursor, and the drag start point is ignored.
        ''' </summary>
        Public Overrides Sub UpdateDuringCreate(Startpoint As Point, CurrentPoint As Point)
            X = XAxis.PixelPositionToValue(CurrentPoint.X)
            Y = YAxis.PixelPositionToValue(CurrentPoint.Y)
        End Sub

        ''' <summary>
        ''' The single Move handle sits on the anchor, not on the box, so its position relative to
        ''' the text depends on Align.
        ''' </summary>
        Public Overrides Function GetMouseHandles() As ObjectMouseHandle()
            Dim position1 = New PointF(XAxis.ValueToPixelPosition(X), YAxis.ValueToPixelPosition(Y))

            Dim HandleXY As New ObjectMouseHandle
            With HandleXY
                .Type = ObjectMouseHandle.HandleType.Move
                .X = position1.X : .Y = position1.Y
            End With

            Return {HandleXY}
        End Function
        ''' <summary>
        ''' Tests the box from the last Paint, grown by ScaleSingle(10) on every side, after
        ''' shifting the mouse point by the top-left corner of Parent.InnerChartArea. RectangleF is
        ''' a structure, so Inflate changes the field itself; the second Inflate with the negated
        ''' size puts it back, so the stored bounds are the same before and after each call.
        ''' </summary>
        Public Overrides Function IsMouseNear(MousePixelPosition As Point) As Boolean
            Dim innerRectangle As Rectangle = Parent.InnerChartArea
            Dim BorderSize As Single = Parent.ScaleSingle(10)
            BufferedBounds.Inflate(BorderSize, BorderSize)
            Dim Result = BufferedBounds.Contains(New PointF(
                MousePixelPosition.X - innerRectangle.Left,
                MousePixelPosition.Y - innerRectangle.Top))
            BufferedBounds.Inflate(-BorderSize, -BorderSize)
            Return Result
        End Function


        ''' <summary>
        ''' Creation is always accepted; unlike the line, there is no minimum drag size.
        ''' </summary>
        Public Overrides Function VerifyAfterCreate() As Boolean
            Return True
        End Function

        Public Overrides Function GetClassName() As String
            Return "prilarix.jwGraph.GraphObjects.TextObject"
        End Function

        ''' <summary>
        ''' Exposes the content and styling properties for editing; the anchor X and Y are not
        ''' included.
        ''' </summary>
        Public Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection
            Dim TextPD = TypeDescriptor.CreateProperty(Me.GetType, "Text", GetType(String))
            Dim FontPD = TypeDescriptor.CreateProperty(Me.GetType, "Font", GetType(Font))
            Dim AlignPD = TypeDescriptor.CreateProperty(Me.GetType, "Align", GetType(ContentAlignment))
            Dim PaddingPD = TypeDescriptor.CreateProperty(Me.GetType, "Padding", GetType(Padding))
            Dim FontColorPD = TypeDescriptor.CreateProperty(Me.GetType, "TextColor", GetType(Color))
            Dim BorderColorPD = TypeDescriptor.CreateProperty(Me.GetType, "BorderColor", GetType(Color))
            Dim FillColorPD = TypeDescriptor.CreateProperty(Me.GetType, "FillColor", GetType(Color))
            Dim BorderWidthPD = TypeDescriptor.CreateProperty(Me.GetType, "BorderWidth", GetType(Single))
            Dim DrawBoxPD = TypeDescriptor.CreateProperty(Me.GetType, "DrawBox", GetType(Boolean))
            Dim BoxBorderStylePD = TypeDescriptor.CreateProperty(Me.GetType, "BoxBorderStyle", GetType(TextboxBorderStyle))
            Return New PropertyDescriptorCollection({TextPD, FontPD, AlignPD, PaddingPD, FontColorPD,
                                                     BorderColorPD, FillColorPD, BorderWidthPD, DrawBoxPD, BoxBorderStylePD})
        End Function

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overrides Sub Dispose(disposing As Boolean)
            ' The flag makes repeated calls do nothing. The font is disposed only when disposing
            ' is True.
            If Not Me.disposedValue Then
                If disposing Then
                    Me.Font?.Dispose()
                End If

                Me.disposedValue = True
            End If
        End Sub

#End Region

    End Class
End Namespace
