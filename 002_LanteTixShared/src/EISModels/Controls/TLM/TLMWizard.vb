' A dialog that lets the user pick a transmission-line model and hands it back as a circuit string
' through the Circuit property. The model comes either from a fixed library list or from five
' subcircuit selectors (ZA, X1, Zeta, X2, ZB) on a second tab. Every selector change refreshes the
' chosen-element label and redraws a preview bitmap. The preview renders one small image per
' selector and places copies of it at normalized spots inside a frame. The selected tab decides
' which string Circuit returns, while setting Circuit switches the tab according to a "Tlmx[...]"
' wrapper.
Imports System.Drawing.Drawing2D
Imports LanteTix.MathNG.EISModels
Imports quasaNia.EquivalentCircuitv2

Namespace EISModels.Controls.TLM
Public Class TLMWizard
    ''' <summary>
    ''' Parses circuit strings and renders model images for the preview; the same instance is also
    ''' handed to every selector.
    ''' </summary>
    Private Provider As EISModelProvider
    Private libBuiltinPath As String
    Private libUserPath As String
    <Obsolete> Private AppData As String
    <Obsolete> Private StartupPath As String

    ''' <summary>
    ''' A spot on the preview frame. Location is normalized, 0..1 on each axis, and GetRealPoint
    ''' turns it into pixels. Angle is the rotation in degrees applied around the image centre
    ''' before drawing.
    ''' </summary>
    Private Class ImageLocation
        Public Location As PointF
        Public Angle As Single
        Public Sub New(Location As PointF, angle As Single)
            Me.Location = Location
            Angle = angle
        End Sub
    End Class
    ''' <summary>
    ''' One spot list per selector, kept in the same order as every selector array (ZA, X1, Zeta,
    ''' X2, ZB). Every spot in a list shows the same rendered subcircuit, so one image can appear
    ''' several times.
    ''' </summary>
    Dim ZASpots As New List(Of ImageLocation)
    Dim x1Spots As New List(Of ImageLocation)
    Dim ZetaSpots As New List(Of ImageLocation)
    Dim X2Spots As New List(Of ImageLocation)
    Dim ZBSpots As New List(Of ImageLocation)
    ''' <summary>
    ''' Ratio of the screen DPI to 96, so 144 DPI gives 1.5; the pixel constants used for layout and
    ''' drawing are multiplied by it.
    ''' </summary>
    Dim dpiscale As Single = 1
    ''' <summary>
    ''' The order matters: dpiscale must be known before ItemHeight is set and before
    ''' SetupUserDefinedTLM draws the preview, and Provider must be assigned before either setup
    ''' call runs.
    ''' </summary>
    Sub New(ByVal Provider As EISModelProvider, ByVal libBuiltInPath As String, ByVal libUserPath As String)
        InitializeComponent()
        ' ShowDialog later overwrites the icon and ShowIcon from the dialog's parent anyway.
        If ParentForm IsNot Nothing Then
            Me.Icon = ParentForm.Icon
        Else
            Me.ShowIcon = False
        End If
        Using g = Me.CreateGraphics
            dpiscale = g.DpiX / 96
        End Using
        ' Scaled row height for the owner-drawn list, e.g. 20 * 1.5 = 30 pixels.
        Me.lbLibraryItems.ItemHeight = 20 * dpiscale
        Me.Provider = Provider
        Me.libBuiltinPath = libBuiltInPath
        Me.libUserPath = libUserPath
        SetupTLMLibrary()
        SetupUserDefinedTLM()
    End Sub
    ''' <summary>
    ''' The getter returns Nothing when the active tab yields no valid circuit.
    ''' </summary>
    Public Property Circuit As String
        Get
            Return GetChosenElement()
        End Get
        Set(value As String)
            SetChosenElement(value)
        End Set
    End Property

    Private Sub SetupUserDefinedTLM()
        ' Defaults: X2 ends up as a short ("0") and ZB as an open ("inf"), because each is first
        ' set to "R" and then overwritten. ZA and X1 stay "R", and Zeta starts as "(R)(P)".
        Me.selZA.Circuit = "R"
        Me.selX1.Circuit = "R"
        Me.selZeta.Circuit = "(R)(P)"
        Me.selX2.Circuit = "R"
        Me.selX2.Circuit = "0"
        Me.selZB.Circuit = "R"
        Me.selZB.Circuit = "inf"

        Me.selZeta.ShowLimitingCases = False

        ' Each selector gets the shared provider and library paths, and any change to it refreshes
        ' both the chosen-element label and the preview.
        For Each sel In {Me.selZA, Me.selX1, Me.selZeta, Me.selX2, Me.selZB}
            sel.Provider = Me.Provider
            sel.libBuiltinPath = Me.libBuiltinPath
            sel.libUserPath = Me.libUserPath
            AddHandler sel.CircuitChanged, Sub(s, e)
                                               UpdateChosenElementDisplay()
                                               UpdatePreview()
                                           End Sub
        Next

        Me.ZASpots = New List(Of ImageLocation)
        Me.x1Spots = New List(Of ImageLocation)
        Me.ZetaSpots = New List(Of ImageLocation)
        Me.X2Spots = New List(Of ImageLocation)
        Me.ZBSpots = New List(Of ImageLocation)

        ' ZA sits on the left edge and ZB on the right, both rotated 90 degrees. X1 repeats at
        ' 1/8, 3/8, 5/8 and 7/8 along the top and X2 at the same x values along the bottom. The
        ' Zeta rungs at 1/4, 1/2 and 3/4 fall between neighbouring X1/X2 copies.
        Me.ZASpots.Add(New ImageLocation(New PointF(0, 0.5), 90))

        Me.x1Spots.Add(New ImageLocation(New PointF(0.125, 0), 0))
        Me.x1Spots.Add(New ImageLocation(New PointF(0.375, 0), 0))
        Me.x1Spots.Add(New ImageLocation(New PointF(0.625, 0), 0))
        Me.x1Spots.Add(New ImageLocation(New PointF(0.875, 0), 0))

        Me.ZetaSpots.Add(New ImageLocation(New PointF(0.25, 0.5), 90))
        Me.ZetaSpots.Add(New ImageLocation(New PointF(0.5, 0.5), 90))
        Me.ZetaSpots.Add(New ImageLocation(New PointF(0.75, 0.5), 90))

        Me.X2Spots.Add(New ImageLocation(New PointF(0.125, 1), 0))
        Me.X2Spots.Add(New ImageLocation(New PointF(0.375, 1), 0))
        Me.X2Spots.Add(New ImageLocation(New PointF(0.625, 1), 0))
        Me.X2Spots.Add(New ImageLocation(New PointF(0.875, 1), 0))

        Me.ZBSpots.Add(New ImageLocation(New PointF(1, 0.5), 90))
        ' Builds the fixed model notes as RTF once; they do not depend on the selectors.
        Dim font = New Font("Arial", 10)
        Dim sb = New quasaNia.GeneralTools.RTFWriter(font)
        sb.AppendLine("Model description", New Font("Arial", 14, FontStyle.Bold))
        sb.AppendLine("The model is based on the full description of a transmission line with impedance contributions from an outer boundary, ZA, an inner boundary ZB and repeating elements consisting of an ionic conduction path Z_X1, a usually electronic conduction path Z_X2 and interfacial elements between the two, Z_Zeta.", font)
        sb.AppendLine("Each part of the model can be populated individually with subcircuits, or be set to open or short circuits.")
        sb.AppendLine("X1 and X2 usually take the form of simple resistors, whereby X2 is often assumed to be a short circuit, meaning R_elec<<R_ion.")
        sb.AppendLine("Z_Zeta can for example be modeled as (R)(P) to describe non-blocking conditions, or may even contain additional diffusion elements.")
        sb.AppendLine()
        sb.AppendLine("Units", New Font(font, FontStyle.Bold))
        sb.AppendLine("[ZA] and [ZB] are Ohm, since they describe non-scaling impedances. However, Z_X1, Z_X2 and Z_Zeta scale with the length of the pore L, which is another parameter of the model.", font)
        sb.AppendLine("The series impedances of X1 and X2 are proportional to L, while the parallel interfacial impedances are antiproportional to L.")
        sb.AppendLine("Therefore, [Z_X1] and [Z_X2] are Ohm/m and [Z_Zeta] is Ohm*m. Hence, the former two need to be multiplied by L to get the macroscopic impedance, while the latter needs to be divided by L.")
        sb.AppendLine("IMPORTANT: This does NOT mean that you simply divide or multiple each parameter by L. For e.g. simple resistors you can do that, but if you have more complicated models the parameter scaling of each parameter needs to be considered separately.", New Font(font, FontStyle.Bold))
        sb.AppendLine("If you don't want to do the math, a trick is to simulate the model twice in the Circuit Simulator, once with L=1 and once with L=10. Then change the other parameters to match the spectra again. This shows you how you need to scale each of them.")
        sb.AppendLine("Alternatively, you can send the L=1-spectrum to LanteTix, fix L to 10 and fit the spectrum, e.g. using the Autofit.")
        sb.AppendLine()
        sb.AppendLine("Literature", New Font(font, FontStyle.Bold))
        sb.AppendBullet("Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000).")
        sb.AppendLine()
        Me.rbGeneralizedNotes.Rtf = sb.RTF
        ' This must come after the spot lists are filled, because the preview iterates over them.
        UpdatePreview()
    End Sub
    Private Sub SetupTLMLibrary()
        ' The add order is the display order, and SetCurrentTLMLibraryElement searches in this
        ' order too.
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlmqo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMQs)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Bo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Bs)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMeb)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMenb)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlmo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlms)


        ' Selecting index 0 raises SelectedIndexChanged, which fills the description pane and the
        ' chosen-element label.
        Me.lbLibraryItems.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Renders at 500x250 scaled by DPI. The old image is disposed before being replaced because
    ''' the picture box holds the only reference to it, and the box is resized to the bitmap.
    ''' </summary>
    Private Sub UpdatePreview()
        Dim SizeHint = New Size(500 * dpiscale, 250 * dpiscale)

        Dim Bmp = GetCustomTLMPreviewImage(SizeHint)
        If Me.pbPreview.Image IsNot Nothing Then Me.pbPreview.Image.Dispose()
        Me.pbPreview.Image = Bmp
        Me.pbPreview.Width = Bmp.Width
        Me.pbPreview.Height = Bmp.Height
    End Sub

    ''' <summary>
    ''' Rounds up to an Integer. For negative values this moves toward zero, e.g. ICeil(-32.5F) =
    ''' -32, which is what the centring offsets in the preview receive.
    ''' </summary>
    Private Function ICeil(s As Single) As Integer
        Return Math.Ceiling(s)
    End Function

    Private Function ICeil(s As Double) As Integer
        Return Math.Ceiling(s)
    End Function
    ''' <summary>
    ''' For an Integer argument the ceiling returns the same value.
    ''' </summary>
    Private Function ICeil(s As Integer) As Integer
        Return Math.Ceiling(s)
    End Function

    ''' <summary>
    ''' Scans pixel column 0 from the top for the rows where a subcircuit image's lead meets its
    ''' left edge. The top row is the first pixel that differs from BackCol, and the bottom row is
    ''' the last one before BackCol returns, with alpha included in the comparison. Example: rows
    ''' 0-9 white, 10-11 black, then white gives (10, 11). A column that is entirely background
    ''' gives (-1, -1). The input is expected to be a Bitmap.
    ''' </summary>
    Private Function GetCablePos(imgInput As Image, BackCol As Color) As Tuple(Of Integer, Integer)
        Dim bmp = TryCast(imgInput, Bitmap)
        Dim TopH As Integer
        Dim bottomH As Integer
        Dim y = 0
        Do
            Dim p = bmp.GetPixel(0, y)
            If p.R <> BackCol.R OrElse p.G <> BackCol.G OrElse p.B <> BackCol.B OrElse p.A <> BackCol.A Then
                TopH = y
                GoTo break1
            End If
            y += 1
        Loop Until y = bmp.Height

        Return Tuple.Create(-1, -1)
break1:
        ' The scan resumes below the top row, so a one-pixel lead at row 10 ends at the next
        ' background row and yields (10, 10).
        y += 1
        Do
            Dim p = bmp.GetPixel(0, y)
            If p.R = BackCol.R AndAlso p.G = BackCol.G AndAlso p.B = BackCol.B AndAlso p.A = BackCol.A Then
                bottomH = y - 1
                GoTo break2
            End If
            y += 1
        Loop Until y = bmp.Height
        ' The lead reaches the bottom edge, so the last row is reported as its end.
        Return Tuple.Create(TopH, bmp.Height - 1)

break2:
        Return Tuple.Create(TopH, bottomH)
    End Function
    ''' <summary>
    ''' Renders each selector's subcircuit into its own bitmap (in ZA, X1, Zeta, X2, ZB order), then
    ''' draws the frame, break marks, subcircuit copies, labels and terminals into a new bitmap. The
    ''' caller owns the returned bitmap.
    ''' </summary>
    Private Function GetCustomTLMPreviewImage(ByVal OutputImgsize As Size) As Bitmap
        Dim Bdsiz = 30 * dpiscale
        ' The frame area is narrower than the output by 30*dpiscale, which leaves room for the
        ' terminal leads drawn outside the frame.
        Dim TargetRectSize = New Size(OutputImgsize.Width - ICeil(Bdsiz), OutputImgsize.Height)
        Dim bmpSize As Single = 65
        Dim bmpRatio As Double = 8 / 7
        ' 65 wide by Ceiling(65 / (8/7)) = Ceiling(56.875) = 57 high.
        Dim DefaultSize = New Size(ICeil(bmpSize), ICeil(bmpSize / bmpRatio)) 'bitmap w/h
        Dim backcol = System.Drawing.Color.White
        Dim TLMCustomSubCirc = {Me.selZA, Me.selX1, Me.selZeta, Me.selX2, Me.selZB}
        Dim circuits = New List(Of Bitmap)
        Dim FrameBorder = 35 * dpiscale 'distance between the frame and the image edge
        For Each selector In TLMCustomSubCirc
            Dim tmp = selector.Circuit
            Dim Width = DefaultSize.Width
            Dim Height = DefaultSize.Height
            ' The Zeta rungs are drawn 20% larger, e.g. 65x57 becomes 78x69.
            If selector Is selZeta Then
                Width = ICeil(Width * 1.2F)
                Height = ICeil(Height * 1.2F)
            End If
            ' "0" (short) becomes a plain black line on a transparent background, since this
            ' bitmap is never cleared.
            If tmp = "0" Then
                Dim spBmp = New Bitmap(Width, ICeil(2 * dpiscale))
                Using p As Pen = New Pen(Color.Black, ICeil(2 * dpiscale))
                    Using g = Graphics.FromImage(spBmp)
                        g.DrawLine(p, 0, ICeil(spBmp.Height / 2), spBmp.Width, ICeil(spBmp.Height / 2))
                    End Using
                End Using
                circuits.Add(spBmp)
            ElseIf tmp = "inf" Then
                Dim spBmp = New Bitmap(Width, ICeil(11 * dpiscale))
                Using p As Pen = New Pen(Color.Black, 2 * dpiscale)
                    Using g = Graphics.FromImage(spBmp)
                        g.SmoothingMode = SmoothingMode.HighQuality
                        g.Clear(backcol)
                        g.FillEllipse(Brushes.Black, 0, 0, ICeil(10 * dpiscale), ICeil(10 * dpiscale))
                        g.FillEllipse(Brushes.Black, ICeil(spBmp.Width - 1 - 10 * dpiscale), 0, ICeil(10 * dpiscale), ICeil(10 * dpiscale))
                    End Using
                End Using
                circuits.Add(spBmp)
            Else
                Dim model As LanteTix.MathNG.EISModels.Model(Of Double) = Nothing
                Try
                    ' A string that does not parse falls through to the red-cross image below.
                    ' Only FormatException is caught.
                    model = Provider.Parse(tmp)
                Catch ex As FormatException
                    model = Nothing
                End Try
                If model IsNot Nothing Then
                    ' The first render at scale 1 is only used to measure. Scale then fits the
                    ' longer side into the slot, e.g. 130x40 gives 65/130 = 0.5, and the model is
                    ' rendered again at that scale.
                    Dim img As Image = Provider.GetModelImage(model, 1, backcol)


                    Dim scale As Double
                    If img.Width >= img.Height Then
                        scale = Width / img.Width
                    Else
                        scale = Height / img.Height
                    End If
                    img.Dispose()
                    Using scaledImg As Image = Provider.GetModelImage(model, scale, backcol)
                        Dim CableHeight = GetCablePos(scaledImg, backcol)
                        Dim newimg As Bitmap
                        ' When the left-column scan finds no lead rows, the scaled image is copied
                        ' as is.
                        If CableHeight.Item1 = -1 OrElse CableHeight.Item2 = -1 Then
                            newimg = New Bitmap(scaledImg.Width, scaledImg.Height)
                            Using g = Graphics.FromImage(newimg)
                                g.DrawImageUnscaled(scaledImg, 0, 0)
                            End Using
                        Else
                            ' Widens the image by cableOffset on each side and fills black bars
                            ' from the vertical middle h down or up to the lead row. This keeps
                            ' the rendered model's leads meeting the spot centre, which is where
                            ' the frame wires arrive. Example: height 40 gives h = 19, and a lead
                            ' ending at row 25 gives a bar covering rows 19..25.
                            Dim cableOffset = ICeil(2 * dpiscale)
                            newimg = New Bitmap(scaledImg.Width + 2 * cableOffset, scaledImg.Height)
                            Using g = Graphics.FromImage(newimg)
                                g.Clear(backcol)
                                ' CInt rounds half to even, so a height of 41 gives 20.5, then 20,
                                ' then h = 19.
                                Dim h As Integer = CInt(scaledImg.Height / 2.0F) - 1
                                g.DrawImageUnscaled(scaledImg, cableOffset, 0)
                                g.SmoothingMode = SmoothingMode.Default
                                Dim cableStart = New Point(0, h)
                                Dim cableEnd = New Point(cableOffset - 1, CableHeight.Item2 + 1)
                                g.FillRectangle(Brushes.Black, cableStart.X, Math.Min(cableStart.Y, cableEnd.Y), cableOffset, Math.Abs(cableStart.Y - cableEnd.Y))
                                cableStart = New Point(newimg.Width - cableOffset, h)
                                cableEnd = New Point(newimg.Width - 1, CableHeight.Item2 + 1)
                                g.FillRectangle(Brushes.Black, cableStart.X, Math.Min(cableStart.Y, cableEnd.Y), cableOffset, Math.Abs(cableStart.Y - cableEnd.Y))

                                g.SmoothingMode = SmoothingMode.Default
                            End Using
                        End If
                        circuits.Add(newimg)
                    End Using
                Else
                    'show error circuit
                    Dim spBmp = New Bitmap(Width, 20)
                    Using g = Graphics.FromImage(spBmp)
                        g.SmoothingMode = SmoothingMode.HighQuality
                        Using p As Pen = New Pen(Color.Red, ICeil(3 * dpiscale))
                            g.DrawLine(p, 0, 0, spBmp.Width, spBmp.Height)
                            g.DrawLine(p, 0, spBmp.Height, spBmp.Width, 0)
                        End Using
                    End Using
                    circuits.Add(spBmp)
                End If

            End If
        Next
        ' Frame corners tl and br come from normalized (0,0) and (1,1).
        Dim img2 = New Bitmap(OutputImgsize.Width, OutputImgsize.Height)
        Using g = Graphics.FromImage(img2)
            g.Clear(backcol)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            g.SmoothingMode = SmoothingMode.HighQuality
            g.CompositingQuality = CompositingQuality.HighQuality
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            Dim tl = GetRealPoint(New ImageLocation(New PointF(0, 0), 0), FrameBorder, TargetRectSize.Width, TargetRectSize.Height)
            Dim br = GetRealPoint(New ImageLocation(New PointF(1, 1), 0), FrameBorder, TargetRectSize.Width, TargetRectSize.Height)
            Using p As Pen = New Pen(Color.Black, 2 * dpiscale)
                Using br2 As New SolidBrush(backcol)
                    Using font As New Font("Arial", 9)
                        g.SmoothingMode = SmoothingMode.Default
                        g.DrawRectangle(p, New Rectangle(New Point(tl.X, tl.Y), New Size(br.X - tl.X, br.Y - tl.Y)))
                        g.SmoothingMode = SmoothingMode.HighQuality
                        ' Break marks on the top and bottom edges, placed 15 px right of centre. A
                        ' background-coloured strip Target/50 wide erases part of the frame line,
                        ' and two slanted strokes are drawn across it. At dpiscale 1 the strip is
                        ' Ceiling(470/50) = 10 px.
                        Dim pg = GetRealPoint(New PointF(0.5, 0), FrameBorder, TargetRectSize.Width, TargetRectSize.Height)
                        pg.X += 15
                        g.FillRectangle(br2, New Rectangle(ICeil(pg.X), ICeil(pg.Y - 15), ICeil(TargetRectSize.Width / 50), 30))
                        g.DrawLine(p, ICeil(pg.X + 5), ICeil(pg.Y - 15), ICeil(pg.X - 5), ICeil(pg.Y + 15))
                        g.DrawLine(p, ICeil(pg.X + 5 + TargetRectSize.Width / 50), ICeil(pg.Y - 15), ICeil(pg.X - 5 + TargetRectSize.Width / 50), ICeil(pg.Y + 15))

                        pg = GetRealPoint(New PointF(0.5, 1), FrameBorder, TargetRectSize.Width, TargetRectSize.Height)
                        pg.X += 15
                        g.FillRectangle(br2, New Rectangle(ICeil(pg.X), ICeil(pg.Y - 15), ICeil(TargetRectSize.Width / 50), 30))
                        g.DrawLine(p, ICeil(pg.X + 5), ICeil(pg.Y - 15), ICeil(pg.X - 5), ICeil(pg.Y + 15))
                        g.DrawLine(p, ICeil(pg.X + 5 + TargetRectSize.Width / 50), ICeil(pg.Y - 15), ICeil(pg.X - 5 + TargetRectSize.Width / 50), ICeil(pg.Y + 15))

                        ' spots, names and circuits share one index order, so imgid selects
                        ' matching entries from all three.
                        Dim spots = {Me.ZASpots, Me.x1Spots, Me.ZetaSpots, Me.X2Spots, Me.ZBSpots}
                        Dim names = {"ZA", "X1", "Zeta", "X2", "ZB"}

                        For imgid = 0 To spots.Count - 1
                            Dim img = circuits(imgid)
                            For Each imgloc In spots(imgid)
                                Dim p2 = GetRealPoint(imgloc, FrameBorder, TargetRectSize.Width, TargetRectSize.Height)
                                ' The rung's vertical wire spans the whole frame height and is
                                ' drawn before the image, so the image covers it.
                                If spots(imgid) Is Me.ZetaSpots Then
                                    g.SmoothingMode = SmoothingMode.Default
                                    'draw vert line
                                    g.DrawLine(p, ICeil(p2.X), ICeil(tl.Y), ICeil(p2.X), ICeil(br.Y))
                                    g.SmoothingMode = SmoothingMode.HighQuality
                                End If
                                ' The transform chain moves the image so its centre maps to the
                                ' origin, rotates it there, and moves it back to p2. As a result
                                ' the image drawn at p2 ends up centred on p2 and rotated by
                                ' Angle, clockwise in screen coordinates. The 90-degree spots are
                                ' shifted one pixel left.
                                g.TranslateTransform(ICeil(-img.Width / 2), ICeil(-img.Height / 2))
                                g.TranslateTransform(ICeil(-p2.X), ICeil(-p2.Y), MatrixOrder.Append)
                                g.RotateTransform(imgloc.Angle, MatrixOrder.Append)
                                Dim RotMod = If(imgloc.Angle = 90, -1, 0)
                                g.TranslateTransform(ICeil(p2.X + RotMod), ICeil(p2.Y), MatrixOrder.Append)
                                g.DrawImageUnscaled(img, New Point(ICeil(p2.X), ICeil(p2.Y)))

                                Using sf As New StringFormat(StringFormat.GenericTypographic)
                                    Dim namesize = g.MeasureString(names(imgid), font, 1000, sf)
                                    ' The label is drawn under the image with the same transform,
                                    ' so on rotated spots it turns with the image.
                                    g.DrawString(names(imgid), font, Brushes.Black, ICeil(p2.X + img.Width / 2 - namesize.Width / 2), ICeil(p2.Y + img.Height))
                                End Using

                                ' The transforms are reset here because they accumulate on the
                                ' Graphics object; without this every later spot would be offset
                                ' further.
                                g.ResetTransform()
                            Next
                            ' The two external terminals: short leads extending 15*dpiscale
                            ' outward from the top-left and bottom-right frame corners, each
                            ' ending in a background-filled circle with a black outline.
                            Dim edge1 = New Point(ICeil(tl.X - 15 * dpiscale), ICeil(tl.Y))
                            Dim edge2 = New Point(ICeil(br.X + 15 * dpiscale), ICeil(br.Y))

                            g.SmoothingMode = SmoothingMode.HighSpeed
                            g.DrawLine(p, tl, edge1)
                            g.DrawLine(p, br, edge2)
                            g.SmoothingMode = SmoothingMode.HighQuality
                            Dim wl = ICeil(10 * dpiscale)
                            g.FillEllipse(br2, ICeil(edge1.X - 5 * dpiscale), ICeil(edge1.Y - 5 * dpiscale), wl, wl)
                            g.DrawEllipse(Pens.Black, ICeil(edge1.X - 5 * dpiscale), ICeil(edge1.Y - 5 * dpiscale), wl, wl)
                            g.FillEllipse(br2, ICeil(edge2.X - 5 * dpiscale), ICeil(edge2.Y - 5 * dpiscale), wl, wl)
                            g.DrawEllipse(Pens.Black, ICeil(edge2.X - 5 * dpiscale), ICeil(edge2.Y - 5 * dpiscale), wl, wl)
                        Next
                    End Using
                End Using
            End Using
        End Using
        ' The per-selector bitmaps are only needed for composition; img2 is returned and becomes
        ' the picture box image.
        For Each c In circuits
            c.Dispose()
        Next
        Return img2
    End Function

    Private Function GetRealPoint(ByVal Loc As ImageLocation, ByVal Border As Single, ByVal Width As Single, ByVal Height As Single) As PointF
        Return GetRealPoint(Loc.Location, Border, Width, Height)
    End Function

    ''' <summary>
    ''' Maps a normalized point into the frame as border + (width - 2*border) * p. Points right of
    ''' centre move a further width/20 to open the gap at the break marks. Example with width 470
    ''' and border 35: x = 0.625 gives 35 + 400*0.625 + 23.5 = 308.5, while x = 0.5 gives 235.
    ''' </summary>
    Private Function GetRealPoint(ByVal p As PointF, ByVal border As Single, ByVal width As Single, ByVal height As Single) As PointF
        Dim x = border + (width - 2 * border) * p.X
        If p.X > 0.5 Then x += width / 20
        Dim y = border + (height - 2 * border) * p.Y
        Return New PointF(x, y)
    End Function

    ''' <summary>
    ''' "0" and "inf" are accepted without parsing. Empty or Nothing fails, and anything else must
    ''' parse without a FormatException; other exception types propagate to the caller.
    ''' </summary>
    Private Function IsCustomTLMValid() As Boolean
        For Each ctrl In {Me.selZA, Me.selX1, Me.selZeta, Me.selX2, Me.selZB}
            Dim s = ctrl.Circuit
            If s = "0" OrElse s = "inf" Then
                Continue For
            Else
                If String.IsNullOrEmpty(s) Then Return False
                Try
                    Provider.Parse(s)
                Catch ex As FormatException
                    Return False
                End Try
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds the RTF description for the selected library item. Each section title is bold, and
    ''' literal "\n" sequences become line breaks. A leading "{BULLETS}" (9 characters) turns every
    ''' line of the section into a bullet. A per-line "{BOLD}" (6 characters) is removed and bolds
    ''' that line, except inside bullet sections, where the bullet stays plain.
    ''' </summary>
    Private Sub UpdateLibraryDisplay()
        Dim TLMDesc = CType(Me.lbLibraryItems.SelectedItem, TLMDescriptions.TLMDescription)
        Me.pbLibraryImage.Image = TLMDesc.Image
        Me.pbLibraryformula.Image = TLMDesc.Formula
        Dim font = New Font("Arial", 10)
        Dim boldFont = New Font(font, FontStyle.Bold)
        Dim b = New quasaNia.GeneralTools.RTFWriter(font)
        For Each DescSection In TLMDesc.DescriptionSectionsRTF
            b.AppendLine(DescSection.Item1, boldFont)
            Dim txt = DescSection.Item2
            txt = txt.Replace("\n", vbCrLf)
            Dim bullets = txt.StartsWith("{BULLETS}")
            If bullets Then txt = txt.Substring(9)

            Dim lines = Split(txt, vbCrLf)
            For Each line In lines
                Dim bold = line.StartsWith("{BOLD}")
                If bold Then line = line.Substring(6)
                If bullets Then
                    b.AppendBullet(line)
                Else
                    If Not bold Then
                        b.AppendLine(line)
                    Else
                        b.AppendLine(line, boldFont)
                    End If
                End If
            Next
            b.AppendLine()
        Next
        Me.rbLibraryDescription.Rtf = b.RTF
        ' The fonts are disposed only after the RTF text has been produced from them.
        boldFont.Dispose()
        font.Dispose()
    End Sub
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies colours, font and icon from the parent, which must be a Form because of the casts.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Parent As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        Me.BackColor = CType(Parent, Form).BackColor
        Me.ForeColor = CType(Parent, Form).ForeColor
        Me.Icon = CType(Parent, Form).Icon
        Me.ShowIcon = (Me.Icon IsNot Nothing)
        Me.Font = CType(Parent, Form).Font
        Return MyBase.ShowDialog(Parent)
    End Function


    ''' <summary>
    ''' The OK button is enabled exactly when the active tab yields a non-empty circuit string.
    ''' </summary>
    Private Sub UpdateChosenElementDisplay()
        Dim name = GetChosenElement()
        If Not String.IsNullOrEmpty(name) Then
            Me.lblChosenElement.Text = "Chosen element: " & name
            Me.btnOk.Enabled = True
        Else
            Me.lblChosenElement.Text = "Chosen element: Undefined"
            Me.btnOk.Enabled = False
        End If
    End Sub

    Private Sub SetChosenElement(element As String)
        ' A "Tlmx[...]" wrapper selects the user-defined tab, and anything else is looked up in
        ' the library.
        If element.StartsWith("Tlmx[") AndAlso element.EndsWith("]") Then
            SetCurrentUserdefinedTLM(element)
        Else
            SetCurrentTLMLibraryElement(element)
        End If
    End Sub

    Private Function GetChosenElement() As String
        If Me.TabControl1.SelectedTab Is Me.tpTLMLibrary Then
            Return GetCurrentTLMLibraryElement()
        Else
            Return GetCurrentUserdefinedTLM()
        End If
    End Function

    Private Function GetCurrentTLMLibraryElement() As String
        If Me.lbLibraryItems.SelectedItem Is Nothing Then Return Nothing
        Return CType(Me.lbLibraryItems.SelectedItem, TLMDescriptions.TLMDescription).Circuit
    End Function
    ''' <summary>
    ''' If no library item matches, the tab still switches but the selection is left unchanged.
    ''' </summary>
    Private Sub SetCurrentTLMLibraryElement(element As String)
        Me.TabControl1.SelectedTab = Me.tpTLMLibrary
        For Each item In Me.lbLibraryItems.Items
            If CType(item, TLMDescriptions.TLMDescription).Circuit = element Then
                Me.lbLibraryItems.SelectedItem = item
                Return
            End If
        Next
    End Sub

    Private Function GetCurrentUserdefinedTLM() As String
        If IsCustomTLMValid() Then
            ' With the defaults this gives "Tlmx[R,R,(R)(P),0,inf]".
            Return $"Tlmx[{Me.selZA.Circuit},{Me.selX1.Circuit},{Me.selZeta.Circuit},{Me.selX2.Circuit},{Me.selZB.Circuit}]"
        Else
            Return Nothing

        End If
    End Function

    Private Sub SetCurrentUserdefinedTLM(element As String)
        'Tlmx[selZA.Circuit,selX1.Circuit,selZeta.Circuit,selX2.Circuit,selZB.Circuit]
        Me.TabControl1.SelectedTab = Me.tpUserDefinedTLM
        ' Strips "Tlmx[" (5 characters) and the closing "]", then splits on commas. Anything other
        ' than exactly five parts, for example a subcircuit containing a comma, leaves the
        ' selectors untouched, although the tab has already switched.
        Dim parts = element.Substring(5, element.Length - 6).Split(","c)
        If Not parts.Count = 5 Then Return
        Dim selectors = {Me.selZA, Me.selX1, Me.selZeta, Me.selX2, Me.selZB}
        For c = 0 To parts.Count - 1
            selectors(c).Circuit = parts(c)
        Next
    End Sub

    Private Sub lbLibraryItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLibraryItems.SelectedIndexChanged
        UpdateLibraryDisplay()
        UpdateChosenElementDisplay()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        UpdateChosenElementDisplay()
    End Sub

    Private Sub CopyImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyImageToolStripMenuItem.Click
        If pbPreview.Image Is Nothing Then Return
        Try
            quasaNia.GeneralTools.SetImageToClipboardAdvanced(pbPreview.Image)
            MessageBox.Show(Me, "Image was copied into the clipboard successfully.", "Image copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Me, "Image could not be copied into the clipboard. Please try again.", "Image not copied", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Owner-draw: a selected row gets its own blue background, done by rebuilding the event args
    ''' with the Selected flag cleared and a new back colour. The text colour comes from the item's
    ''' TextColor.
    ''' </summary>
    Private Sub lbLibraryItems_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lbLibraryItems.DrawItem
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e = New DrawItemEventArgs(e.Graphics, e.Font, e.Bounds, e.Index, e.State And Not DrawItemState.Selected, e.ForeColor, Color.FromArgb(0, 167, 255))
        End If

        e.DrawBackground()
        Dim m = CType(CType(sender, ListBox).Items(e.Index), TLMDescriptions.TLMDescription)
        Dim c = m.TextColor
        Dim txt = m.ToString()

        ' Draw the text.
        Using br = New SolidBrush(c)
            e.Graphics.DrawString(txt, e.Font, br, New PointF(e.Bounds.X, e.Bounds.Y))
        End Using
        e.DrawFocusRectangle()
    End Sub

End Class
End Namespace
