Imports System.Collections.Generic
Imports System.Windows.Forms
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.ModelRendering

Namespace EISModels
    ''' <summary>
    ''' Provides window rendering functionality for an EIS model.
    ''' </summary>
    ''' <typeparam name="T">The number type used by the elements in the model.</typeparam>
    Friend Class EISModelRenderer(Of T)
        ''' <summary>
        ''' Clamped copy of the scale from the last Render or GetElementBounds call. Every drawing
        ''' helper reads this field, so it must be set before model.Render invokes the callbacks.
        ''' </summary>
        Private scale As Single = 1.0!

        ''' <summary>
        ''' Defines whether element names will be drawn or not.
        ''' </summary>
        Private _DrawNames As Boolean

        ''' <summary>
        ''' The name setting is fixed for the life of the renderer because DrawNames has no setter.
        ''' </summary>
        Sub New(drawNames As Boolean)
            _DrawNames = drawNames
        End Sub

        Public ReadOnly Property DrawNames As Boolean
            Get
                Return Me._DrawNames
            End Get
        End Property

        ''' <summary>
        ''' Renders the circuit model onto the specified image.
        ''' </summary>
        ''' <param name="image">The image.</param>
        ''' <param name="scale">The rendering scale to apply.</param>
        ''' <param name="model">The EIS Model to render.</param>
        ''' <param name="geometry">The geometry in which to render the model.</param>
        ''' <param name="elementStyles">The element styles to use for rendering.</param>
        Public Sub Render(image As Image, scale As Single, model As LanteTix.MathNG.EISModels.Model(Of T), geometry As ModelGeometry, elementStyles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle))
            'Ensure that scale is in our min-max range
            Me.scale = Math.Min(Math.Max(0.1!, scale), 5!)

            ' Padding is applied as an unscaled pixel translation, while the helpers multiply
            ' element coordinates by scale. With Padding 3 at scale 2, x = 10 lands at 3 + 20 =
            ' 23.
            Using g = Graphics.FromImage(image)
                g.TranslateTransform(Padding.Left, Padding.Top)
                Dim args As New CallbackArgs(g, elementStyles)
                ' The model decides element and line positions and calls back here. The geometry
                ' and styles travel through args rather than instance fields.
                model.Render(geometry,
                             New PaintElementCallback(Of CallbackArgs, T)(AddressOf DrawElementCallback),
                             New PaintLinesCallback(Of CallbackArgs)(AddressOf DrawLinesCallback),
                             args)
            End Using
        End Sub

        ''' <summary>
        ''' Gets the bounds of the model elements.
        ''' </summary>
        ''' <param name="scale">The rendering scale to apply.</param>
        ''' <param name="model">The EIS Model to render.</param>
        ''' <param name="geometry">The geometry in which to render the model.</param>
        ''' <returns>The bounds of the model elements.</returns>
        Public Function GetElementBounds(scale As Single, model As LanteTix.MathNG.EISModels.Model(Of T), geometry As ModelGeometry) As IReadOnlyCollection(Of KeyValuePair(Of Rectangle, CircuitElement(Of T)))
            'Ensure that scale is in our min-max range
            Me.scale = Math.Min(Math.Max(0.1!, scale), 5!)

            ' Element bounds are collected in the order in which the model invokes the element
            ' callback.
            Dim list As New List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T)))

            ' This pass uses measuring callbacks only, so no Graphics is created and nothing is
            ' drawn.
            model.Render(geometry,
                         New PaintElementCallback(Of List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))), T)(AddressOf MeasureBoundsDrawElementCallback),
                         New PaintLinesCallback(Of List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))))(AddressOf MeasureBoundsDrawLinesCallback),
                         list)

            Return list
        End Function

        ''' <summary>
        ''' A callback method that draws the model lines. Used when determining the bounds of the model.
        ''' </summary>
        ''' <param name="list">The results collection of element bounds and elements.</param>
        ''' <param name="lineGroup">The information for the specified line group.</param>
        Private Sub MeasureBoundsDrawLinesCallback(list As List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))), lineGroup As LinesToPaint)
            'Do nothing
        End Sub

        ''' <summary>
        ''' A callback method that is executed to draw the element. Used when determining the bounds of the model.
        ''' </summary>
        ''' <param name="list">The results collection of element bounds and elements.</param>
        ''' <param name="element">The information on the element.</param>
        ''' <remarks>
        ''' This method is implemented as a callback because it needs to conform to a specific set of method parameters
        ''' determined by the implementation of EISModels.
        ''' </remarks>
        Private Sub MeasureBoundsDrawElementCallback(list As List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))), element As ElementToPaint(Of T))
            'Offset the bounds according to the padding before adding them to the list
            Dim b = element.Bounds
            ' The returned rectangles are model bounds scaled and then shifted by the padding, as
            ' Render draws them.
            Dim paddedBounds = b.Scale(scale).Offset(Padding.Left, Padding.Top)
            list.Add(New KeyValuePair(Of Rectangle, CircuitElement(Of T))(paddedBounds, element.Element))
        End Sub

        ''' <summary>
        ''' Can contain the arguments required to render the model as a callback parameter in order to make this code thread-safe.
        ''' </summary>
        Private Class CallbackArgs
            ''' <summary>
            ''' Holds the Graphics and style map for one Render call, so they reach the callbacks
            ''' through model.Render instead of through fields.
            ''' </summary>
            Public Sub New(g As Graphics, styles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle))
                Me.Styles = styles
                Me.Graphics = g
            End Sub

            Public Property Graphics As Graphics
            Public Property Styles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle)
        End Class

        ''' <summary>
        ''' A callback method that draws the model element segments.
        ''' </summary>
        ''' <param name="args">The information needed to draw the element.</param>
        Private Sub DrawLinesCallback(args As CallbackArgs, lineGroup As LinesToPaint)
            Dim g = args.Graphics
            DrawLines(g, lineGroup.LineGroup)
        End Sub

        ''' <summary>
        ''' A callback method that is executed to draw the element.
        ''' </summary>
        ''' <param name="args">The callback arguments.</param>
        ''' <param name="element">The information on the element.</param>
        ''' <remarks>
        ''' This method is implemented as a callback because it needs to conform to a specific set of method parameters
        ''' determined by the implementation of EISModels.
        ''' </remarks>
        Private Sub DrawElementCallback(args As CallbackArgs, element As ElementToPaint(Of T))
            Dim g = args.Graphics
            Dim decStyle As EISModelRendererElementStyle
            ' Elements without an entry in the style map use a fresh default style, which draws in
            ' black.
            If args.Styles.ContainsKey(element.Element) Then
                decStyle = args.Styles(element.Element)
            Else
                decStyle = New EISModelRendererElementStyle()
            End If

            ' The container is always closed in Finally, so SmoothingMode changes made by DrawCPE
            ' and DrawInductor do not carry over to the next element, even if a helper throws.
            Dim state = g.BeginContainer

            Try
                'Check if the element is a Resistor, Capacitor, CPE or Inductor element
                If GetType(LanteTix.MathNG.EISModels.CircuitElements.Double.Resistor).IsAssignableFrom(element.Element.GetType) Then
                    DrawResistor(g, element.Element, element.Bounds, element.Geometry, decStyle)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.Double.Capacitor).IsAssignableFrom(element.Element.GetType) Then
                    DrawCapacitor(g, element.Element, element.Bounds, element.Geometry, decStyle)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.Double.ConstantPhaseElement).IsAssignableFrom(element.Element.GetType) Then
                    DrawCPE(g, element.Element, element.Bounds, element.Geometry, decStyle)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.Double.Inductor).IsAssignableFrom(element.Element.GetType) Then
                    DrawInductor(g, element.Element, element.Bounds, element.Geometry, decStyle)
                Else
                    DrawDefault(g, element.Element, element.Bounds, decStyle)
                End If

                'Draw boundary
                Dim scaledR = element.Bounds.Scale(scale)
                ' A red outline of the scaled bounds is drawn around every element, whatever its
                ' style.
                g.DrawRectangle(Pens.Red, scaledR.Left, scaledR.Top, scaledR.Width, scaledR.Height)

                'Draw name
                If Me.DrawNames Then
                    ' The font size is truncated to an integer number of points. At scale 1 this
                    ' gives 7, and at the minimum scale of 0.1 it gives CInt(0.7) = 1, so the size
                    ' never reaches 0.
                    Using f As Font = New Drawing.Font("Arial Narrow", CInt(7 * scale))
                        Using sf As StringFormat = New StringFormat(StringFormat.GenericTypographic)
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center

                            ' The label box has the same size as the element box and sits one
                            ' element height below it. It is scaled after the offset.
                            Dim scaledLabelBounds = element.Bounds.Offset(0, element.Bounds.Height).Scale(scale)

                            Dim scaledLabelBoundsR As New Drawing.Rectangle(scaledLabelBounds.X, scaledLabelBounds.Y, scaledLabelBounds.Width, scaledLabelBounds.Height)

                            Dim typeName = element.Element.GetType.Name
                            ' Names longer than 6 characters are cut to 5 characters plus a dot,
                            ' so "Capacitor" becomes "Capac.". A 6-character name is kept whole.
                            If typeName.Length > 6 Then typeName = typeName.Substring(0, 5) & "."

                            Using sb As New SolidBrush(decStyle.Tint)
                                g.DrawString(typeName, f, sb, scaledLabelBoundsR, sf)
                            End Using
                        End Using
                    End Using
                End If

            Finally
                g.EndContainer(state)
            End Try
        End Sub

        ''' <summary>
        ''' Draws a Resistor element within the specified bounds.
        ''' </summary>
        ''' <param name="g">The Graphics object to draw on.</param>
        ''' <param name="bounds">The bounds to draw the resistor in.</param>
        ''' <param name="geometry">Geometry information for the model.</param>
        ''' <param name="e">The element to draw.</param>
        Private Sub DrawResistor(g As Graphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)
            Dim originalBounds = bounds
            bounds = bounds.Scale(scale)

            ' The resistor box is two-thirds of the scaled bounds and centred in them. For 30x15
            ' bounds at scale 1, the box is 20x10 with margins of 5 and 2.
            Dim rectHeight = CInt(bounds.Size.Height * 2 / 3)
            Dim rectWidth = CInt(bounds.Size.Width * 2 / 3)

            Dim marginLeft = (bounds.Size.Width - rectWidth) \ 2
            Dim marginTop = (bounds.Size.Height - rectHeight) \ 2

            'draw the black rectangle
            Dim rect As New Drawing.Rectangle(bounds.X + marginLeft, bounds.Y + marginTop, rectWidth, rectHeight)

            'draw line can not use the scale modified bounds as they describe the middle of a white wire, not the resistor
            Dim yLine = originalBounds.Y + originalBounds.Height \ 2
            ' DrawLines applies the scale itself, so it receives unscaled points. Passing scaled
            ' points would scale them twice.
            DrawLines(g, New Point() {
                            New Point(originalBounds.X, yLine),
                            New Point(originalBounds.X + originalBounds.Width, yLine)})

            ' The wire is drawn first so that the filled box covers its middle. The 90 degree
            ' gradient runs top to bottom, dark, light, dark.
            Using lgb = New Drawing2D.LinearGradientBrush(rect, Color.DarkGray, Color.LightGray, 90)
                Dim cb = New Drawing2D.ColorBlend(3)
                cb.Colors = {Color.DarkGray, Color.LightGray, Color.DarkGray}
                cb.Positions = {0, 0.5, 1.0}
                lgb.InterpolationColors = cb
                g.FillRectangle(lgb, rect)
            End Using

            ' CInt(1 * scale) rounds to 0 for scales at or below 0.5.
            Using p As New Pen(style.Tint, CInt(1 * scale))
                g.DrawRectangle(p, rect)
            End Using
        End Sub

        ''' <summary>
        ''' Draws a conventional Capacitor element within the specified bounds.
        ''' </summary>
        ''' <param name="g">The Graphics object to draw on.</param>
        ''' <param name="bounds">The bounds to draw the capacitor in.</param>
        ''' <param name="geometry">Geometry information for the model.</param>
        ''' <param name="e">The element to draw.</param>
        Private Sub DrawCapacitor(g As Graphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)
            Dim originalBounds = bounds
            bounds = bounds.Scale(scale)

            ' The gap is scaled and rounded to an integer. At scale 1 it is 3, so the plates are 6
            ' px apart and the wires end exactly at them.
            Dim gap As Integer = 3 * scale
            Dim wireGap As Integer = 3
            Dim cc = originalBounds.Center

            'draw line can not use the scale modified bounds as they describe the middle of a white wire, not the capacitor
            DrawLines(g, New Point() {
                      New Point(originalBounds.X, cc.Y),
                      New Point(cc.X - wireGap, cc.Y)})

            DrawLines(g, New Point() {
                      New Point(cc.X + wireGap, cc.Y),
                      New Point(originalBounds.Location.X + originalBounds.Size.Width, cc.Y)})

            ' The plates use the scaled centre and span the full scaled height of the bounds.
            Dim cc2 = bounds.Center
            Dim platesLeft As Integer = cc2.X - gap
            Dim platesRight As Integer = cc2.X + gap
            Using p As New Pen(style.Tint, CInt(2 * scale))
                g.DrawLine(p, platesLeft, bounds.Y, platesLeft, bounds.Y + bounds.Height)
                g.DrawLine(p, platesRight, bounds.Y, platesRight, bounds.Y + bounds.Height)
            End Using
        End Sub

        ''' <summary>
        ''' Draws a Constant Phase element (CPE) within the specified bounds.
        ''' </summary>
        ''' <param name="bounds">
        ''' The bounds to draw the cpe within.
        ''' </param>
        ''' <param name="g">The Graphics object to draw on.</param>
        ''' <param name="e">The element to draw.</param>
        Private Sub DrawCPE(g As Graphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)
            Dim originalBounds = bounds
            bounds = bounds.Scale(scale)

            'Draw element
            Dim gapFromCenter As Integer = 4
            Dim widthFactor As Integer = 6
            Dim gap As Integer = gapFromCenter * scale
            Dim plateWidth As Integer = widthFactor * scale

            'draw line can not use the scale modified bounds as they describe the middle of a white wire, not the capacitor
            Dim plateBeginX As Integer = originalBounds.Center.X - gapFromCenter + widthFactor \ 2 - 1
            Dim plateEndX As Integer = originalBounds.Center.X + gapFromCenter + widthFactor \ 2
            DrawLines(g, New Point() {
                      New Point(originalBounds.X, originalBounds.Center.Y),
                      New Point(plateBeginX, originalBounds.Center.Y)})

            DrawLines(g, New Point() {
                                    New Point(plateEndX, originalBounds.Center.Y),
                                    New Point(originalBounds.Right, originalBounds.Center.Y)})


            ' This smoothing mode is reset by EndContainer in DrawElementCallback.
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' Each plate is a chevron whose tip is at cpePoint and whose arms reach plateWidth to
            ' the left. At scale 1 with a centre x of 50, the tips are at 49 and 57 and the arm
            ' ends at 43 and 51.
            Dim cpePointLeft As Integer = bounds.Center.X - gap + plateWidth \ 2
            Dim cpePointRight As Integer = bounds.Center.X + gap + plateWidth \ 2
            Using p As New Pen(style.Tint, CInt(2 * scale))
                ' The arm ends are kept one line width inside the top and bottom edges. Math.Max
                ' keeps this at least 1 px when CInt(1 * scale) rounds to 0.
                Dim lw = Math.Max(CInt(1 * scale), 1)
                p.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
                p.StartCap = Drawing2D.LineCap.Round
                p.EndCap = Drawing2D.LineCap.Round
                Dim pts As Drawing.Point() = {
                        New Drawing.Point(cpePointLeft - plateWidth, bounds.Y + lw),
                        New Drawing.Point(cpePointLeft, bounds.Center.Y),
                        New Drawing.Point(cpePointLeft - plateWidth, bounds.Bottom - lw)}

                g.DrawLines(p, pts)
                pts = {
                        New Drawing.Point(cpePointRight - plateWidth, bounds.Y + lw),
                        New Drawing.Point(cpePointRight, bounds.Center.Y),
                        New Drawing.Point(cpePointRight - plateWidth, bounds.Bottom - lw)}

                g.DrawLines(p, pts)
            End Using
        End Sub

        ''' <summary>
        ''' Draws an Inductor element within the specified bounds.
        ''' </summary>
        ''' <param name="g">The Graphics object to draw on.</param>
        ''' <param name="bounds">The bounds to draw the inductor in.</param>
        ''' <param name="geometry">Geometry information for the model.</param>
        ''' <param name="e">The element to draw.</param>
        Private Sub DrawInductor(g As Graphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)
            Dim originalBounds = bounds
            bounds = bounds.Scale(scale)

            ' Four overlapping circles with a diameter of two-thirds of the scaled height, each
            ' shifted by diameter / 1.5. For a height of 15 at scale 1, the diameter is 10 and the
            ' step is 7. The circles start at centre - 3 - 7 = centre - 10, and their top is
            ' centre y - 5.
            Dim diameter As Integer = bounds.Height * (2 / 3)
            Dim translation As Integer = diameter / 1.5
            Dim initialX As Integer = bounds.Center.X - translation \ 2 - translation
            Dim initialY As Integer = bounds.Center.Y - (diameter / 2)

            'draw line can not use the scale modified bounds as they describe the middle of a white wire, not the resistor
            DrawLines(g, New Point() {
                      New Point(originalBounds.Location.X, originalBounds.Center.Y),
                      New Point(originalBounds.Right, originalBounds.Center.Y)})

            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using p As New Pen(style.Tint, 2 * scale)
                For num = 1 To 4
                    Dim r As New Drawing.Rectangle(initialX, initialY, diameter, diameter)
                    ' Filling each circle white before outlining it hides the wire and the
                    ' overlapping part of the previous circle.
                    g.FillEllipse(Brushes.White, r)
                    g.DrawEllipse(p, r)
                    initialX += translation
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Fallback for any other element: a gradient box with the element abbreviation centred
        ''' inside it. The font is in pixels at height / 1.1, so a 22 px box gives a 20 px font.
        ''' NoClip lets text that is wider than the box draw past its edges.
        ''' </summary>
        Private Sub DrawDefault(g As Graphics, e As CircuitElement(Of T), bounds As Rectangle, style As EISModelRendererElementStyle)
            'Draw element
            bounds = bounds.Scale(scale)
            Dim r As New Drawing.Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)

            Using sf As StringFormat = New StringFormat(StringFormat.GenericTypographic)
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Center
                sf.FormatFlags = Drawing.StringFormatFlags.NoClip
                ' A scaled height that rounds to a font size of 0 is rejected by the Font
                ' constructor.
                Using f As Font = New Font("Arial", CInt(bounds.Height / 1.1), GraphicsUnit.Pixel)
                    Using lgb = New Drawing2D.LinearGradientBrush(New Drawing.Point(bounds.X, bounds.Y), New Drawing.Point(bounds.X, bounds.Bottom), Color.White, Color.LightGray)
                        g.FillRectangle(lgb, r)
                    End Using
                    Using p As New Pen(style.Tint, CInt(1 * scale))
                        g.DrawRectangle(p, r)
                    End Using
                    Using sb As New SolidBrush(style.Tint)
                        g.DrawString(e.Abbreviation, f, sb, r, sf)
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Draws the specified line, applying the current scale.
        ''' </summary>
        Private Sub DrawLines(g As Graphics, line As IList(Of Point))
            ' DrawLines uses its own container so that SmoothingMode.None, which keeps wires
            ' crisp, does not leak into the caller's state.
            Dim state = g.BeginContainer

            Try
                g.SmoothingMode = Drawing2D.SmoothingMode.None
                Dim b = Brushes.Black
                Using p As New Pen(b, CInt(2 * scale))
                    ' Points arrive unscaled and are multiplied by scale and rounded here. This is
                    ' the only place where wire coordinates are scaled.
                    Dim scaledLine As Drawing.Point() = line.Select(Function(l) New Drawing.Point(CInt(l.X * scale), CInt(l.Y * scale))).ToArray
                    g.DrawLines(p, scaledLine)
                End Using
            Finally
                g.EndContainer(state)
            End Try
        End Sub

        ''' <summary>
        ''' The padding is in unscaled pixels. Render applies it through the transform and
        ''' GetElementBounds applies it through Offset.
        ''' </summary>
        Public Property Padding As Padding = New Padding(3)
    End Class
End Namespace
