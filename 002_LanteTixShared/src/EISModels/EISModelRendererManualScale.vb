' Draws a circuit model through callbacks that the model's own Render method invokes, either onto
' a GDI+ image (Render), into an SVG string (RenderSVG), or into a list of element rectangles
' (GetElementBounds). Each public entry point builds a per-call state object, then hands the model
' one callback for line groups and one for elements. The line callback scales each line point,
' draws it and records the pair of model and pixel coordinates. The element callback searches
' those recorded pairs to attach its cable stubs to lines already drawn, so it only sees line ends
' recorded earlier in the same render. Every drawing helper scales model units by the clamped
' scale and floors the result to whole pixels.
Namespace EISModels
    Friend Class EISModelRendererManualScale(Of T)

        ''' <summary>
        ''' State shared by the drawing callbacks for one render pass; a new instance is made for
        ''' each Render or RenderSVG call, so recorded line ends never carry over between renders.
        ''' </summary>
        Private Class CallbackArgs
            Public Sub New(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal styles As Dictionary(Of LanteTix.MathNG.EISModels.CircuitElement(Of T), EISModelRendererElementStyle), ByVal scale As Double)
                Me.Styles = styles
                Me.Graphics = g
                Me.Scale = scale
                DrawnLineEnds.Clear()
            End Sub
            Public Property Graphics As SvgNet.SvgGdi.IGraphics
            Public Property Styles As Dictionary(Of LanteTix.MathNG.EISModels.CircuitElement(Of T), EISModelRendererElementStyle)
            Public Property Scale As Double

            ''' <summary>
            ''' Pixel position of a recorded line end touching the current element's left edge, or
            ''' Nothing; DrawElementCallback resets both before each element, and the Draw helpers
            ''' read them to choose the cable height and right end.
            ''' </summary>
            Public Property ThisCableLeft As System.Nullable(Of Point)
            Public Property ThisCableRight As System.Nullable(Of Point)

            ''' <summary>
            ''' Each entry pairs a line point in unscaled model units with the floored pixel point
            ''' it was drawn at; DrawCablesScaled appends to it and never removes entries, so it
            ''' grows for the whole render.
            ''' </summary>
            Public ReadOnly Property DrawnLineEnds As List(Of (LanteTix.MathNG.EISModels.ModelRendering.Point, Point)) = New List(Of (LanteTix.MathNG.EISModels.ModelRendering.Point, Point))

        End Class
        Public Sub New(ByVal drawNames As Boolean)
            _DrawNames = drawNames
        End Sub

        Private ReadOnly _DrawNames As Boolean
        Public ReadOnly Property DrawNames As Boolean
            Get
                Return _DrawNames
            End Get
        End Property

        ''' <summary>
        ''' Padding(3) puts 3 units on every side; it offsets the drawing and the reported element
        ''' bounds.
        ''' </summary>
        Public Property Padding As New Padding(3)

        Public Sub Render(ByVal image As Image, ByVal scale As Single, ByVal model As LanteTix.MathNG.EISModels.Model(Of T), ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal elementStyles As Dictionary(Of LanteTix.MathNG.EISModels.CircuitElement(Of T), EISModelRendererElementStyle))
            ' The scale is clamped before use, so a request of 10 draws at 5.
            Dim gdiScale = FixScale(scale)

            Using g = Graphics.FromImage(image)
                g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                ' Padding is multiplied by the scale here and floored, e.g. a left padding of 3 at
                ' scale 1.5 shifts the image by 4 pixels.
                g.TranslateTransform(RoundGdi(_Padding.Left * gdiScale), RoundGdi(_Padding.Top * gdiScale))
                Dim svgg = New SvgNet.SvgGdi.GdiGraphics(g)
                Dim s = New CallbackArgs(svgg, elementStyles, gdiScale)
                model.Render(geometry, AddressOf DrawElementCallback, AddressOf DrawLinesCallback, s)
            End Using
        End Sub

        Public Function RenderSVG(ByVal scale As Single, ByVal model As LanteTix.MathNG.EISModels.Model(Of T), ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal elementStyles As Dictionary(Of LanteTix.MathNG.EISModels.CircuitElement(Of T), EISModelRendererElementStyle)) As String

            Dim gdiScale = FixScale(scale)

            Dim s = New SvgNet.SvgGdi.SvgGraphics()
            ' The SVG surface is shifted by the unscaled padding, and the scale passed to the
            ' callbacks is the value as given, not the clamped one.
            s.TranslateTransform(_Padding.Left, _Padding.Top)
            Dim ca = New CallbackArgs(s, elementStyles, scale)
            model.Render(geometry, AddressOf DrawElementCallback, AddressOf DrawLinesCallback, ca)

            Return s.WriteSVGString()

        End Function


        ''' <summary>
        ''' Returns element rectangles in pixel units, with padding applied, paired with their
        ''' element; no drawing takes place.
        ''' </summary>
        Public Function GetElementBounds(ByVal scale As Single, ByVal model As LanteTix.MathNG.EISModels.Model(Of T), ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry) As IReadOnlyCollection(Of KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T)))
            Dim gdiScale = FixScale(scale)

            Dim b = New List(Of KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T)))
            ' The lines callback ignores its input, so only elements end up in the list.
            model.Render(geometry, AddressOf MeasureBoundsDrawElementCallback, AddressOf MeasureBoundsDrawLinesCallback, b)

            'multiply by scale
            Dim t = New List(Of KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T)))
            ' Padding is added before scaling, so it is scaled too; an element at X=10 with
            ' padding 3 at scale 2 is reported at X=26.
            For Each kvp In b
                Dim scr = kvp.Key.Scale(CSng(gdiScale))
                t.Add(New KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T))(scr, kvp.Value))
            Next

            Return t

        End Function

        ''' <summary>
        ''' Clamps to the range 0.1 to 5 and rounds to single precision, e.g. 0 becomes 0.1 and 7.5
        ''' becomes 5.
        ''' </summary>
        Private Shared Function FixScale(ByVal scale As Double) As Double
            Return CSng(Math.Min(Math.Max(0.1F, scale), 5))
        End Function

        Private Sub MeasureBoundsDrawLinesCallback(ByVal list As List(Of KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T))), ByVal lineGroup As LanteTix.MathNG.EISModels.ModelRendering.LinesToPaint)
            'do nothing
        End Sub

        Private Sub MeasureBoundsDrawElementCallback(ByVal list As List(Of KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T))), ByVal element As LanteTix.MathNG.EISModels.ModelRendering.ElementToPaint(Of T))
            Dim b = element.Bounds
            ' Bounds stay in unscaled model units here; GetElementBounds scales them afterwards.
            Dim moved = b.Offset(_Padding.Left, _Padding.Top)

            list.Add(New KeyValuePair(Of LanteTix.MathNG.EISModels.ModelRendering.Rectangle, LanteTix.MathNG.EISModels.CircuitElement(Of T))(moved, element.Element))
        End Sub

        Private Sub DrawLinesCallback(ByVal args As CallbackArgs, ByVal lineGroup As LanteTix.MathNG.EISModels.ModelRendering.LinesToPaint)
            Dim g = args.Graphics

            ' Line points arrive in model units; DrawCablesScaled both scales them and records
            ' them for later element lookups.
            DrawCablesScaled(g, lineGroup.LineGroup, args)

        End Sub

        Private Sub DrawElementCallback(ByVal args As CallbackArgs, ByVal element As LanteTix.MathNG.EISModels.ModelRendering.ElementToPaint(Of T))
            Dim g = args.Graphics

            ' Elements missing from the style map get a default style rather than failing.
            Dim style As EISModelRendererElementStyle
            If args.Styles.ContainsKey(element.Element) Then
                style = args.Styles(element.Element)
            Else
                style = New EISModelRendererElementStyle()
            End If

            ' The container undoes any SmoothingMode change made by the Draw helpers (CPE and
            ' inductor switch to HighQuality), so each element starts from the same state.
            Dim originalState = g.BeginContainer()
            Try
                g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                Dim b = element.Bounds
                Dim leftCoord As Nullable(Of Point) = Nothing
                Dim rightCoord As Nullable(Of Point) = Nothing
                ' Matching happens in unscaled model units, before b is scaled below. A line end
                ' counts as left when its X equals the element's left edge and its Y lies within
                ' the top-to-bottom range, both ends inclusive; the right edge is tested the same
                ' way. When several ends match, the last one in the list wins.
                For Each kvp In args.DrawnLineEnds
                    If (kvp.Item1.X = b.X AndAlso kvp.Item1.Y >= b.Top AndAlso kvp.Item1.Y <= b.Bottom) Then
                        leftCoord = kvp.Item2
                    End If
                    If (kvp.Item1.X = b.Right AndAlso kvp.Item1.Y >= b.Top AndAlso kvp.Item1.Y <= b.Bottom) Then
                        rightCoord = kvp.Item2
                    End If
                Next
                args.ThisCableLeft = leftCoord
                args.ThisCableRight = rightCoord


                'apply scale
                Dim s As New LanteTix.MathNG.EISModels.ModelRendering.Point(RoundGdi(b.X * args.Scale), RoundGdi(b.Y * args.Scale))
                Dim e As New LanteTix.MathNG.EISModels.ModelRendering.Size(RoundGdi(b.Width * args.Scale), RoundGdi(b.Height * args.Scale))
                b = New LanteTix.MathNG.EISModels.ModelRendering.Rectangle(s, e)

                ' IsAssignableFrom means subclasses of these types also take the matching branch.
                ' The checks run in this order, and any other element type falls through to
                ' DrawDefault.
                If GetType(LanteTix.MathNG.EISModels.CircuitElements.[Double].Resistor).IsAssignableFrom(element.Element.GetType()) Then
                    DrawResistor(g, element.Element, b, element.Geometry, style, args)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.[Double].Capacitor).IsAssignableFrom(element.Element.GetType()) Then
                    DrawCapacitor(g, element.Element, b, element.Geometry, style, args)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.[Double].ConstantPhaseElement).IsAssignableFrom(element.Element.GetType()) Then
                    DrawCPE(g, element.Element, b, element.Geometry, style, args)
                ElseIf GetType(LanteTix.MathNG.EISModels.CircuitElements.[Double].Inductor).IsAssignableFrom(element.Element.GetType()) Then
                    DrawInductor(g, element.Element, b, element.Geometry, style, args)
                Else
                    DrawDefault(g, element.Element, b, style, args)
                End If


                If DrawNames Then
                    '   draw abbreviation
                    Using fnt = New Font("Arial Narrow", Math.Max(1, RoundGdi(7 * args.Scale)))
                        Using sf = New StringFormat(StringFormat.GenericTypographic)
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                            ' The label box has the element's size and sits directly under it.
                            Dim moved = b.Offset(0, b.Height)
                            Dim rr = New Rectangle(moved.X, moved.Y, moved.Width, moved.Height)
                            Dim s2 = element.Element.GetType().Name

                            ' Type names longer than six characters keep their first five plus a
                            ' dot, so "Resistor" becomes "Resis."; a six-character name is shown
                            ' whole.
                            If s2.Length > 6 Then
                                s2 = $"{s2.Substring(0, 5)}."

                            End If
                            Using textBrush As New SolidBrush(style.Tint)
                                g.DrawString(s2, fnt, textBrush, rr, sf)
                            End Using

                        End Using

                    End Using
                End If
            Finally
                g.EndContainer(originalState)
            End Try

        End Sub

        Private Sub DrawResistor(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal e As LanteTix.MathNG.EISModels.CircuitElement(Of T), ByVal bounds As LanteTix.MathNG.EISModels.ModelRendering.Rectangle, ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal style As EISModelRendererElementStyle, ByVal args As CallbackArgs)

            ' The body is two thirds of the bounds, centred; for a 30 by 15 box, w=20, h=10, a=5
            ' and b=2.
            Dim h = CInt(bounds.Size.Height * 2 / 3)
            Dim w = CInt(bounds.Size.Width * 2 / 3)

            Dim a = (bounds.Size.Width - w) \ 2
            Dim b = (bounds.Size.Height - h) \ 2

            Dim rr As New Rectangle(bounds.X + a, bounds.Y + b, w, h)

            'draw cables
            Dim y = bounds.Center.Y
            If args.ThisCableLeft.HasValue Then
                y = args.ThisCableLeft.Value.Y
            End If
            Dim rightX = bounds.X + bounds.Width
            If args.ThisCableRight.HasValue Then
                rightX = args.ThisCableRight.Value.X
            End If
            ' The cable runs the full width and is drawn first, so the body painted next covers
            ' its middle.
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(bounds.X, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(rightX, y)}, args)

            'draw body
            Using b2 = New Drawing2D.LinearGradientBrush(rr, Color.DarkGray, Color.LightGray, 90.0F)
                Dim cb = New Drawing2D.ColorBlend(3)
                cb.Colors = {Color.DarkGray, Color.LightGray, Color.DarkGray}
                cb.Positions = {0.0F, 0.5F, 1.0F}
                b2.InterpolationColors = cb
                g.FillRectangle(b2, rr)
            End Using

            Using pen = New Pen(style.Tint, RoundGdi(1 * args.Scale))
                g.DrawRectangle(pen, rr)
            End Using

        End Sub

        Private Sub DrawCapacitor(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal e As LanteTix.MathNG.EISModels.CircuitElement(Of T), ByVal bounds As LanteTix.MathNG.EISModels.ModelRendering.Rectangle, ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal style As EISModelRendererElementStyle, ByVal args As CallbackArgs)

            ' The plates sit w pixels either side of the centre; at scale 1 they are 6 pixels
            ' apart.
            Dim w = RoundGdi(3 * args.Scale)

            Dim c = bounds.Center

            Dim y = c.Y
            If args.ThisCableLeft.HasValue Then
                y = args.ThisCableLeft.Value.Y
            End If
            Dim rightX = bounds.X + bounds.Width
            If args.ThisCableRight.HasValue Then
                rightX = args.ThisCableRight.Value.X
            End If

            ' The two cable pieces stop at the plates, leaving the gap between them empty.
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(bounds.X, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(c.X - w, y)}, args)
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(c.X + w, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(rightX, y)}, args)

            Dim x1 = c.X - w
            Dim x2 = c.X + w
            Using pen = New Pen(style.Tint, RoundGdi(2 * args.Scale))
                ' Plates span the full element height, regardless of the cable Y.
                g.DrawLine(pen, x1, bounds.Y, x1, bounds.Y + bounds.Height)
                g.DrawLine(pen, x2, bounds.Y, x2, bounds.Y + bounds.Height)
            End Using


        End Sub

        Private Sub DrawCPE(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal e As LanteTix.MathNG.EISModels.CircuitElement(Of T), ByVal bounds As LanteTix.MathNG.EISModels.ModelRendering.Rectangle, ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal style As EISModelRendererElementStyle, ByVal args As CallbackArgs)
            ' w sets the spacing of the two chevrons and s how far each arm reaches back to the
            ' left; at scale 1, w=4 and s=6.
            Dim w = RoundGdi(4 * args.Scale)
            Dim s = RoundGdi(6 * args.Scale)
            Dim c = bounds.Center

            Dim y = c.Y
            If args.ThisCableLeft.HasValue Then
                y = args.ThisCableLeft.Value.Y
            End If
            Dim rightX = bounds.X + bounds.Width
            If args.ThisCableRight.HasValue Then
                rightX = args.ThisCableRight.Value.X
            End If

            'w: width of half the brackets
            'draw cables
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(bounds.X, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(c.X - w + s \ 2 - 1, y)}, args)
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(c.X + w + s \ 2, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(rightX, y)}, args)

            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            Dim x = c.X - w + s \ 2
            Dim x2 = c.X + w + s \ 2
            Using pen = New Pen(style.Tint, RoundGdi(2 * args.Scale))
                Dim b = Math.Max(1, RoundGdi(1 * args.Scale))
                ' Inset alignment with round caps keeps the chevron strokes within the pen outline
                ' and gives rounded tips and arm ends.
                pen.Alignment = Drawing2D.PenAlignment.Inset
                pen.StartCap = Drawing2D.LineCap.Round
                pen.EndCap = Drawing2D.LineCap.Round
                Dim h = RoundGdi(bounds.Height / 2)
                Dim y1 = y - h
                Dim y2 = y + h
                ' Each chevron is three points: upper arm end, tip on the cable line, lower arm
                ' end, spanning half the element height above and below the cable Y.
                Dim arms As Point() = {New Point(x - s, y1), New Point(x, y), New Point(x - s, y2)}
                g.DrawLines(pen, arms)
                arms = {New Point(x2 - s, y1), New Point(x2, y), New Point(x2 - s, y2)}
                g.DrawLines(pen, arms)
            End Using
        End Sub

        Private Sub DrawInductor(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal e As LanteTix.MathNG.EISModels.CircuitElement(Of T), ByVal bounds As LanteTix.MathNG.EISModels.ModelRendering.Rectangle, ByVal geometry As LanteTix.MathNG.EISModels.ModelRendering.ModelGeometry, ByVal style As EISModelRendererElementStyle, ByVal args As CallbackArgs)
            ' w2 is the coil diameter and h the step between coils; the division result is
            ' converted to Integer, so a height of 15 gives w2=10 and h=7.
            Dim w2 = CInt(bounds.Height * 2 / 3)
            Dim h As Integer = w2 / 1.5

            Dim c = bounds.Center

            'draw cables 
            Dim y = c.Y
            If args.ThisCableLeft.HasValue Then
                y = args.ThisCableLeft.Value.Y
            End If
            Dim rightX = bounds.X + bounds.Width
            If args.ThisCableRight.HasValue Then
                rightX = args.ThisCableRight.Value.X
            End If

            ' Four coils stepping h from c.X-2h overlap and span about 3h+w2, e.g. from c.X-14 to
            ' c.X+17 in the example above. Their vertical position comes from the element centre,
            ' not from the cable Y.
            Dim x = c.X - (h * 2)
            Dim y2 = c.Y - CInt(w2 / 2)

            ' One cable crosses the whole element first; each coil is filled white before its
            ' outline so the cable is hidden inside it.
            DrawCables(g, New LanteTix.MathNG.EISModels.ModelRendering.Point() {New LanteTix.MathNG.EISModels.ModelRendering.Point(bounds.Location.X, y), New LanteTix.MathNG.EISModels.ModelRendering.Point(rightX, y)}, args)

            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using pen = New Pen(style.Tint, RoundGdi(2 * args.Scale))
                For I As Integer = 1 To 4
                    Dim rr As New Rectangle(x, y2, w2, w2)
                    g.FillEllipse(Brushes.White, rr)
                    g.DrawEllipse(pen, rr)
                    x += h
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Fallback for unknown element types: a shaded box with the element's abbreviation centred
        ''' inside.
        ''' </summary>
        Private Sub DrawDefault(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal e As LanteTix.MathNG.EISModels.CircuitElement(Of T), ByVal bounds As LanteTix.MathNG.EISModels.ModelRendering.Rectangle, ByVal style As EISModelRendererElementStyle, ByVal args As CallbackArgs)
            Dim rr As Rectangle = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)

            Using sf = New StringFormat(StringFormat.GenericDefault)
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Center
                ' NoClip lets the abbreviation extend past the box instead of being cut off.
                sf.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoClip

                ' The font is sized in pixels from the already scaled height, so the text grows
                ' with the element.
                Using fnt = New Font("Arial", CSng(bounds.Height / 1.2), GraphicsUnit.Pixel)
                    Using b2 = New Drawing2D.LinearGradientBrush(New Point(bounds.X, bounds.Y), New Point(bounds.X, bounds.Bottom), Color.White, Color.LightGray)
                        g.FillRectangle(b2, rr)
                    End Using

                    Using pen = New Pen(style.Tint, RoundGdi(1 * args.Scale))
                        g.DrawRectangle(pen, rr)
                    End Using

                    'draw abbreviation
                    Using textBrush As New SolidBrush(style.Tint)
                        g.DrawString(e.Abbreviation, fnt, textBrush, rr, sf)
                    End Using

                End Using

            End Using
        End Sub

        ''' <summary>
        ''' Points must already be in pixels; unlike DrawCablesScaled, nothing is scaled or
        ''' recorded, so element stubs never become match targets for other elements.
        ''' </summary>
        Private Sub DrawCables(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal line As IList(Of LanteTix.MathNG.EISModels.ModelRendering.Point), ByVal args As CallbackArgs)
            ' Its own container keeps the HighSpeed smoothing set here from leaking back into the
            ' caller's drawing.
            Dim originalCableState = g.BeginContainer()
            g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Try
                Dim b = Brushes.Black
                Using pen = New Pen(b, RoundGdi(2 * args.Scale))
                    pen.Alignment = Drawing2D.PenAlignment.Center
                    Dim points = line.Select(Function(p) New Point(p.X, p.Y)).ToArray()
                    g.DrawLines(pen, points)
                End Using

            Finally
                g.EndContainer(originalCableState)
            End Try
        End Sub
        Private Sub DrawCablesScaled(ByVal g As SvgNet.SvgGdi.IGraphics, ByVal line As IList(Of LanteTix.MathNG.EISModels.ModelRendering.Point), ByVal args As CallbackArgs)
            Dim originalCableState = g.BeginContainer()
            g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Try
                Dim b = Brushes.Black
                Using pen = New Pen(b, RoundGdi(2 * args.Scale))
                    pen.Alignment = Drawing2D.PenAlignment.Center
                    ' Each point is scaled and floored, then stored with its unscaled original so
                    ' DrawElementCallback can match element edges in model units and draw in
                    ' pixels.
                    Dim points = New Point(line.Count - 1) {}
                    For i As Integer = 0 To line.Count - 1
                        Dim ll = line(i)
                        Dim pp = New Point(RoundGdi(ll.X * args.Scale), RoundGdi(ll.Y * args.Scale))
                        points(i) = pp
                        args.DrawnLineEnds.Add((ll, pp))
                    Next
                    g.DrawLines(pen, points)
                End Using

            Finally
                g.EndContainer(originalCableState)
            End Try
        End Sub

        ''' <summary>
        ''' Always rounds toward negative infinity rather than to nearest, so 2.9 gives 2 and -0.5
        ''' gives -1; the Single and Double overloads behave the same.
        ''' </summary>
        Private Shared Function RoundGdi(ByVal v As Single) As Integer
            Return Math.Floor(v)
        End Function
        Private Shared Function RoundGdi(ByVal v As Double) As Integer
            Return Math.Floor(v)
        End Function

    End Class
End Namespace
