' Draws an impedance circuit model either onto a GDI+ bitmap or into an SVG string, and can also
' report the scaled rectangle each circuit element occupies. Every public entry point first clamps
' the scale. It then passes the model's Render an element callback, a lines callback and a context
' object that is handed back to those callbacks. For drawing, the context is a CallbackArgs
' holding the target IGraphics and the per-element style map. For measuring, the context is the
' list that collects bounds. An element's symbol is chosen from its runtime type, and any
' unrecognised type falls back to a labelled box.
Imports System.Drawing.Drawing2D
Imports LanteTix_Shared.EISModels
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.CircuitElements.Double
Imports LanteTix.MathNG.EISModels.ModelRendering
Imports SvgNet.SvgGdi

Namespace EISModels
Friend Class EISModelRendererAutoScale(Of T)

  Public Sub New(drawNames As Boolean)
    Me.DrawNames = drawNames
  End Sub

  Public ReadOnly Property DrawNames As Boolean

  ''' <summary>
  ''' Offset in unscaled model units, applied both as a drawing translation and to measured bounds,
  ''' so hit rectangles line up with the drawn symbols.
  ''' </summary>
  Public Property Padding As System.Windows.Forms.Padding = New System.Windows.Forms.Padding(3)

  Public Sub Render(image As Image, scale As Single, model As Model(Of T), geometry As ModelGeometry, elementStyles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle))

    ' Clamps the scale to 0.1 through 5 and rounds it to two decimals, for example 7 becomes 5 and
    ' 1.234 becomes 1.23.
    scale = FixScale(scale)

    Using g = System.Drawing.Graphics.FromImage(image)

      g.SmoothingMode = SmoothingMode.HighSpeed

      ' The scale is set before the translation, so a model point is shifted by the padding and
      ' then scaled. With padding 3 and scale 2, the point (10,0) lands near (26,6).
      g.ScaleTransform(scale, scale)
      ' The bitmap path adds an extra half-unit shift that the SVG path and GetElementBounds do
      ' not.
      g.TranslateTransform(Padding.Left - 0.5F, Padding.Top - 0.5F)

      Dim gfx = New GdiGraphics(g)
      Dim callbackArgs = New CallbackArgs(gfx, elementStyles)

      model.Render(Of CallbackArgs)(geometry, AddressOf DrawElementCallback, AddressOf DrawLinesCallback, callbackArgs)

    End Using

  End Sub

  Public Function RenderSVG(scale As Single, model As Model(Of T), geometry As ModelGeometry, elementStyles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle)) As String

    scale = FixScale(scale)

    Dim gfx = New SvgGraphics()

    gfx.ScaleTransform(scale, scale)
    gfx.TranslateTransform(Padding.Left, Padding.Top)

    Dim callbackArgs = New CallbackArgs(gfx, elementStyles)

    model.Render(Of CallbackArgs)(geometry, AddressOf DrawElementCallback, AddressOf DrawLinesCallback, callbackArgs)

    ' The SVG output comes from the same callbacks as the bitmap path, so both produce the same
    ' symbols.
    Return gfx.WriteSVGString()

  End Function


  Public Function GetElementBounds(scale As Single, model As Model(Of T), geometry As ModelGeometry) As IReadOnlyCollection(Of KeyValuePair(Of Rectangle, CircuitElement(Of T)))

    scale = FixScale(scale)

    Dim boundsSource As New List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T)))

    ' Only element rectangles are collected here, because the lines callback for measuring does
    ' nothing.
    model.Render(Of List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))))(geometry, AddressOf MeasureBoundsDrawElementCallback, AddressOf MeasureBoundsDrawLinesCallback, boundsSource)

    Dim result As New List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T)))

    For Each kvp In boundsSource
      ' Scaling after the padding offset copies the draw transform order, so each returned
      ' rectangle is in output pixels.
      Dim scaledBounds = kvp.Key.Scale(scale)
      result.Add(New KeyValuePair(Of Rectangle, CircuitElement(Of T))(scaledBounds, kvp.Value))
    Next

    Return result

  End Function

  ''' <summary>
  ''' Takes a Double but returns a Single, and the Min/Max pair keeps out-of-range scales from
  ''' blowing up or collapsing the drawing.
  ''' </summary>
  Private Shared Function FixScale(scale As Double) As Single
    Return CSng(Math.Round(Math.Min(Math.Max(0.1F, scale), 5) * 100) / 100)
  End Function


#Region "Measure bounds"

  Private Sub MeasureBoundsDrawLinesCallback(list As List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))), lineGroup As LinesToPaint)
  End Sub

  Private Sub MeasureBoundsDrawElementCallback(list As List(Of KeyValuePair(Of Rectangle, CircuitElement(Of T))), element As ElementToPaint(Of T))
    ' Padding is added before any scaling, matching the translation used when drawing.
    Dim adjustedBounds = element.Bounds.Offset(Padding.Left, Padding.Top)
    list.Add(New KeyValuePair(Of Rectangle, CircuitElement(Of T))(adjustedBounds, element.Element))
  End Sub

#End Region

#Region "Draw"

  ''' <summary>
  ''' Connecting wires are always drawn in black, whatever the element styles say.
  ''' </summary>
  Private Sub DrawLinesCallback(args As CallbackArgs, lineGroup As LinesToPaint)
    Dim g = args.Graphics
    DrawLines(g, lineGroup.LineGroup)
  End Sub

  Private Sub DrawElementCallback(args As CallbackArgs, element As ElementToPaint(Of T))

    Dim g = args.Graphics

    Dim style As EISModelRendererElementStyle

    ' An element missing from the style map is drawn with a freshly constructed default style.
    If args.Styles.ContainsKey(element.Element) Then
      style = args.Styles(element.Element)
    Else
      style = New EISModelRendererElementStyle()
    End If

    ' The container keeps the smoothing changes made by the symbol helpers, such as HighQuality
    ' for CPE and inductor, from leaking into later elements. The Finally block restores it even
    ' if drawing throws.
    Dim container = g.BeginContainer()

    Try

      g.SmoothingMode = SmoothingMode.HighSpeed

      ' The first matching check wins, and IsAssignableFrom lets subclasses of these element types
      ' reuse the base symbol.
      If GetType(Resistor).IsAssignableFrom(element.Element.GetType()) Then
        DrawResistor(g, element.Element, element.Bounds, element.Geometry, style)
      ElseIf GetType(Capacitor).IsAssignableFrom(element.Element.GetType()) Then
        DrawCapacitor(g, element.Element, element.Bounds, element.Geometry, style)
      ElseIf GetType(ConstantPhaseElement).IsAssignableFrom(element.Element.GetType()) Then
        DrawCPE(g, element.Element, element.Bounds, element.Geometry, style)
      ElseIf GetType(Inductor).IsAssignableFrom(element.Element.GetType()) Then
        DrawInductor(g, element.Element, element.Bounds, element.Geometry, style)
      Else
        DrawDefault(g, element.Element, element.Bounds, style)
      End If

      If DrawNames Then

        Using f As New Font("Arial Narrow", 7.0F)

          Using sf As New StringFormat(StringFormat.GenericTypographic)

            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            ' The label box is the element's bounds moved down by one full height, so the name
            ' sits directly under the symbol.
            Dim adjustedBounds = element.Bounds.Offset(0, element.Bounds.Height)
            Dim bounds = New System.Drawing.Rectangle(adjustedBounds.X, adjustedBounds.Y, adjustedBounds.Width, adjustedBounds.Height)

            Dim name = element.Element.GetType().Name

            ' Names longer than six characters are cut to five plus a dot, so "Capacitor" becomes
            ' "Capac.", while a six-letter name stays whole.
            If name.Length > 6 Then
              name = name.Substring(0, 5) & "."
            End If

            Using b As New SolidBrush(style.Tint)
              g.DrawString(name, f, b, bounds, sf)
            End Using

          End Using

        End Using

      End If

    Finally
      g.EndContainer(container)
    End Try

  End Sub

  Private Sub DrawResistor(g As IGraphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)

    ' The body is two-thirds of the bounds, centred. A width of 30 gives an inner width of 20 and
    ' an xOffset of 5.
    Dim innerHeight = CInt(bounds.Size.Height * 2 / 3)
    Dim innerWidth = CInt(bounds.Size.Width * 2 / 3)
    Dim xOffset = (bounds.Size.Width - innerWidth) \ 2
    Dim yOffset = (bounds.Size.Height - innerHeight) \ 2

    Dim innerBounds = New System.Drawing.Rectangle(bounds.X + xOffset, bounds.Y + yOffset, innerWidth, innerHeight)

    Dim lineY = bounds.Center.Y

    ' The wire runs across the full width first, so the filled body covers its middle.
    DrawLines(g, New Point() {
      New Point(bounds.X, lineY),
      New Point(bounds.X + bounds.Width, lineY)
    })

    Using b As New LinearGradientBrush(innerBounds, Color.DarkGray, Color.LightGray, 90.0F)

      ' A vertical dark-light-dark blend shades the body like a cylinder. The three colours need
      ' three positions.
      Dim cBlend = New ColorBlend(3) With {
        .Colors = {Color.DarkGray, Color.LightGray, Color.DarkGray},
        .Positions = {0.0F, 0.5F, 1.0F}
      }

      b.InterpolationColors = cBlend

      g.FillRectangle(b, innerBounds)

    End Using

    Using p As New Pen(style.Tint, 1.5F)
      g.DrawRectangle(p, innerBounds)
    End Using

  End Sub

  Private Sub DrawCapacitor(g As IGraphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)

    ' The two plates sit at centre ±3, and each lead stops exactly at its plate.
    Dim hw = 3

    Dim c = bounds.Center

    'draw left line
    DrawLines(g, New Point() {
      New Point(bounds.X, c.Y),
      New Point(c.X - hw, c.Y)
    })

    'draw right line
    DrawLines(g, New Point() {
      New Point(c.X + hw, c.Y),
      New Point(bounds.Location.X + bounds.Size.Width, c.Y)
    })

    Dim lx As Integer = c.X - hw
    Dim rx As Integer = c.X + hw

    Using p As New Pen(style.Tint, 2.0F)
      g.DrawLine(p, lx, bounds.Y, lx, bounds.Y + bounds.Height)
      g.DrawLine(p, rx, bounds.Y, rx, bounds.Y + bounds.Height)
    End Using

  End Sub

  Private Sub DrawCPE(g As IGraphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)

    Dim hw = 4
    Dim xOffset = 6

    ' With a centre X of 50, the left lead ends at 48 and the right lead starts at 57. The chevron
    ' tips are at 49 and 57, and their open ends are at 43 and 51.
    Dim x1 = bounds.Center.X - hw + xOffset \ 2 - 1
    Dim x2 = bounds.Center.X + hw + xOffset \ 2

    'draw left line 
    DrawLines(g, New Point() {
      New Point(bounds.X, bounds.Center.Y),
      New Point(x1, bounds.Center.Y)
    })

    'draw right line
    DrawLines(g, New Point() {
      New Point(x2, bounds.Center.Y),
      New Point(bounds.Right, bounds.Center.Y)
    })

    g.SmoothingMode = SmoothingMode.HighQuality

    Dim x1a = bounds.Center.X - hw + xOffset \ 2
    Dim x2a = bounds.Center.X + hw + xOffset \ 2

    Using p As New Pen(style.Tint, 2.0F)

      ' This evaluates to 1, which keeps the chevron ends one unit inside the top and bottom
      ' edges.
      Dim pad = Math.Max(1, 1)

      ' Inset alignment and round caps keep the 2-unit strokes of the chevrons tidy at their
      ' points and tips.
      p.Alignment = PenAlignment.Inset
      p.StartCap = LineCap.Round
      p.EndCap = LineCap.Round

      g.DrawLines(p, New System.Drawing.Point() {
        New System.Drawing.Point(x1a - xOffset, bounds.Y + pad),
        New System.Drawing.Point(x1a, bounds.Center.Y),
        New System.Drawing.Point(x1a - xOffset, bounds.Bottom - pad)
      })

      g.DrawLines(p, New System.Drawing.Point() {
        New System.Drawing.Point(x2a - xOffset, bounds.Y + pad),
        New System.Drawing.Point(x2a, bounds.Center.Y),
        New System.Drawing.Point(x2a - xOffset, bounds.Bottom - pad)
      })

    End Using

  End Sub

  Private Sub DrawInductor(g As IGraphics, e As CircuitElement(Of T), bounds As Rectangle, geometry As ModelGeometry, style As EISModelRendererElementStyle)

    ' Loops are two-thirds of the height, and the pitch is smaller than the diameter so
    ' neighbouring loops overlap. A height of 18 gives a diameter of 12 and a pitch of 8, so the
    ' loops span from centre−16 to centre+20.
    Dim diameter = CInt(bounds.Height * 2 / 3)
    Dim pitch = CInt(diameter / 1.5)

    Dim x = bounds.Center.X - pitch * 2
    Dim y = bounds.Center.Y - CInt(diameter / 2)

    'draw line from left
    DrawLines(g, New Point() {
      New Point(bounds.Location.X, bounds.Center.Y),
      New Point(bounds.Right, bounds.Center.Y)
    })

    g.SmoothingMode = SmoothingMode.HighQuality

    Using p As New Pen(style.Tint, 2.0F)

      ' Each loop is filled with white before it is outlined. This hides the wire and the
      ' overlapping arc of the previous loop, so every new loop appears in front.
      For xx = 1 To 4

        Dim rc = New System.Drawing.Rectangle(x, y, diameter, diameter)

        ' fill circles with white to erase horizontal lines
        g.FillEllipse(Brushes.White, rc)
        g.DrawEllipse(p, rc)

        x += pitch

      Next

    End Using

  End Sub

  Private Sub DrawDefault(g As IGraphics, e As CircuitElement(Of T), bounds As Rectangle, style As EISModelRendererElementStyle)

    ' Converts the model's rectangle type to System.Drawing.Rectangle for the graphics calls.
    Dim rc = New System.Drawing.Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height)

    Using sf As New StringFormat(StringFormat.GenericDefault)

      sf.LineAlignment = StringAlignment.Center
      sf.Alignment = StringAlignment.Center

      ' NoClip lets a wide abbreviation spill past the box instead of being cut off.
      sf.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoClip

      ' The font's pixel height scales with the box, for example a height of 24 gives 20 px.
      Using f As New Font("Arial", CSng(bounds.Height / 1.2), GraphicsUnit.Pixel)

        Using b As New LinearGradientBrush(New System.Drawing.Point(bounds.X, bounds.Y), New System.Drawing.Point(bounds.X, bounds.Bottom), Color.White, Color.LightGray)
          g.FillRectangle(b, rc)
        End Using

        Using p As New Pen(style.Tint, 1.0F)
          g.DrawRectangle(p, rc)
        End Using

        Using b As New SolidBrush(style.Tint)
          g.DrawString(e.Abbreviation, f, b, rc, sf)
        End Using

      End Using

    End Using

  End Sub

  Private Sub DrawLines(g As IGraphics, line As IList(Of Point))

    ' A container is used so that forcing HighSpeed for the wires does not change the caller's
    ' smoothing mode.
    Dim graph = g.BeginContainer()

    g.SmoothingMode = SmoothingMode.HighSpeed

    Try

      Dim brush = Brushes.Black

      Using p As New Pen(brush, 2.0F)
        ' Converts the model's point type to System.Drawing.Point, because the graphics call needs
        ' that array type.
        g.DrawLines(p, line.Select(Function(k) New System.Drawing.Point(k.X, k.Y)).ToArray())
      End Using

    Finally
      g.EndContainer(graph)
    End Try

  End Sub

#End Region

  ''' <summary>
  ''' Context passed through the model's Render to each draw callback, pairing the output surface
  ''' with the style lookup.
  ''' </summary>
  Private Class CallbackArgs

    Public Sub New(g As IGraphics, styles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle))
      Me.Styles = styles
      Me.Graphics = g
    End Sub

    Public Property Graphics As IGraphics

    Public Property Styles As Dictionary(Of CircuitElement(Of T), EISModelRendererElementStyle)

  End Class

End Class
End Namespace
