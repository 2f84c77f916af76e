' Dialog for choosing a transmission-line model: either a predefined entry from a list, or a
' custom model built from five subcircuits (ZA, X1, Zeta, X2, ZB) in a Z or T layout. Changes to
' any subcircuit selector or to the type combo box go through HandleUpdateRequired, which
' refreshes the chosen-element label, the zero/infinity limits and the preview bitmap. The preview
' is drawn by rendering each subcircuit to its own bitmap, adding connector stubs, and placing
' copies at normalized spots on a ladder-shaped frame. The Circuit property reads the model string
' from whichever tab is active. Setting it switches tabs based on the "Tlmx[" prefix.
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports quasaNia.GeneralTools

Namespace EquivalentCircuitv2
Public Class TLMWizard
    Private Provider As clsChainProvider
    Private libBuiltinPath As String
    Private libUserPath As String
    <Obsolete> Private AppData As String
    <Obsolete> Private StartupPath As String
    ''' <summary>
    ''' Normalized positions and rotations where each part's icon is drawn in the preview. The five
    ''' lists must stay in the same order as the selector array and label array in
    ''' GetCustomTLMPreviewImage, because all three are matched by index.
    ''' </summary>
    Private ZASpots As New List(Of ImageLocation)
    Private x1Spots As New List(Of ImageLocation)
    Private ZetaSpots As New List(Of ImageLocation)
    Private X2Spots As New List(Of ImageLocation)
    Private ZBSpots As New List(Of ImageLocation)
    ''' <summary>
    ''' Ratio of the screen's horizontal DPI to 96. It scales pixel sizes, e.g. 144 DPI gives 1.5,
    ''' so the list item height becomes 30.
    ''' </summary>
    Private dpiscale As Single = 1

    Public Sub New(ByVal Provider As clsChainProvider, ByVal libBuiltInPath As String, ByVal libUserPath As String)

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()
        ' The form's icon comes from a parent form if there is one; otherwise no icon is shown.
        ' ShowDialog sets the icon again from the dialog owner.
        If Me.ParentForm IsNot Nothing Then
            Me.Icon = ParentForm.Icon
        Else
            Me.ShowIcon = False
        End If
        Using G = Me.CreateGraphics
            dpiscale = G.DpiX / 96.0F
        End Using
        ' DPI must be known before this point, so the Graphics object is created first.
        Me.lbLibraryItems.ItemHeight = 20 * dpiscale
        Me.Provider = Provider
        Me.libBuiltinPath = libBuiltInPath
        Me.libUserPath = libUserPath

        ' The library list is filled before the custom part is set up. Selecting item 0 there
        ' fills the library description through the SelectedIndexChanged handler.
        Me.SetupTLMLibrary()
        Me.SetupUserDefinedTLM()

        ' Forces the combo box to the Z layout, then applies the matching zero/infinity limits to
        ' the selectors.
        Me.CustomTLMType = "Z"
        Me.UpdateCustomTLMAvailabilities()
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Gets or sets the model string. The getter returns Nothing when the active tab has no valid
    ''' choice. The setter sends "Tlmx[...]" strings to the custom tab and every other string to a
    ''' library lookup.
    ''' </summary>
    Public Property Circuit As String
#Enable Warning IDE1006 ' Naming Styles
        Get
            Return Me.GetChosenElement
        End Get
        Set(value As String)
            Me.SetChosenElement(value)
        End Set
    End Property


    ''' <summary>
    ''' Maps the combo box onto a one-letter type: index 1 is "T" and any other index is "Z". When
    ''' set, only "T" selects index 1; every other value falls back to Z.
    ''' </summary>
    Private Property CustomTLMType As String
        Get
            If CbCustomTLMType.SelectedIndex = 1 Then
                Return "T"
            End If
            Return "Z"
        End Get
        Set(value As String)
            If value = "T" Then
                CbCustomTLMType.SelectedIndex = 1
            Else
                CbCustomTLMType.SelectedIndex = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shared handler for every subcircuit change and every type change. The label, the limits and
    ''' the preview are refreshed in that order.
    ''' </summary>
    Private Sub HandleUpdateRequired(sender As Object, e As EventArgs)
        Me.UpdateChosenElementDisplay()
        Me.UpdateCustomTLMAvailabilities()
        Me.UpdatePreview()
    End Sub

    Private Sub UpdateCustomTLMAvailabilities()
        ' Zeta may never be a short or an open circuit, whatever the type.
        Me.selZeta.AllowZero = False
        Me.selZeta.AllowInfinity = False
        If Me.CustomTLMType = "Z" Then
            Me.selZA.AllowInfinity = True
            Me.selZA.AllowZero = True
            Me.selZB.AllowInfinity = True
            Me.selZB.AllowZero = True
            Me.selX1.AllowInfinity = True
            Me.selX1.AllowZero = True
            Me.selX2.AllowInfinity = True
            Me.selX2.AllowZero = True
        Else
            Me.selZA.AllowInfinity = True
            Me.selZA.AllowZero = True
            Me.selZB.AllowInfinity = True
            Me.selZB.AllowZero = True
            Me.selX1.AllowInfinity = False
            Me.selX1.AllowZero = False
            Me.selX2.AllowInfinity = False
            Me.selX2.AllowZero = True
        End If
    End Sub

    Private Sub SetupUserDefinedTLM()

        'Initialize some values
        Me.selZA.Circuit = "R"
        Me.selX1.Circuit = "R"
        Me.selZeta.Circuit = "(R)(P)"
        Me.selX2.Circuit = "R"
        Me.selX2.Circuit = "0"
        Me.selZB.Circuit = "R"
        Me.selZB.Circuit = "inf"

        'Set the main parameters
        For Each item As SubcircuitSelector In {selZA, selX1, selZeta, selX2, selZB}
            item.Provider = Me.Provider
            item.libBuiltinPath = Me.libBuiltinPath
            item.libUserPath = Me.libUserPath
            RemoveHandler item.CircuitChanged, AddressOf Me.HandleUpdateRequired
            AddHandler item.CircuitChanged, AddressOf Me.HandleUpdateRequired
        Next

        RemoveHandler CbCustomTLMType.SelectedIndexChanged, AddressOf Me.HandleUpdateRequired
        AddHandler CbCustomTLMType.SelectedIndexChanged, AddressOf Me.HandleUpdateRequired

        'Initialize description positions
        ZASpots = New List(Of ImageLocation)
        x1Spots = New List(Of ImageLocation)
        ZetaSpots = New List(Of ImageLocation)
        X2Spots = New List(Of ImageLocation)
        ZBSpots = New List(Of ImageLocation)
        ZASpots.Add(New ImageLocation(New PointF(0, 0.5), 90))
        x1Spots.Add(New ImageLocation(New PointF(0.125, 0), 0))
        x1Spots.Add(New ImageLocation(New PointF(0.375, 0), 0))
        x1Spots.Add(New ImageLocation(New PointF(0.625, 0), 0))
        x1Spots.Add(New ImageLocation(New PointF(0.875, 0), 0))
        ZetaSpots.Add(New ImageLocation(New PointF(0.25, 0.5), 90))
        ZetaSpots.Add(New ImageLocation(New PointF(0.5, 0.5), 90))
        ZetaSpots.Add(New ImageLocation(New PointF(0.75, 0.5), 90))
        X2Spots.Add(New ImageLocation(New PointF(0.125, 1), 0))
        X2Spots.Add(New ImageLocation(New PointF(0.375, 1), 0))
        X2Spots.Add(New ImageLocation(New PointF(0.625, 1), 0))
        X2Spots.Add(New ImageLocation(New PointF(0.875, 1), 0))
        ZBSpots.Add(New ImageLocation(New PointF(1, 0.5), 90))

        ' The explanatory rich text for the custom tab is built once here and never rebuilt.
        Dim TextFontscale As Single = 1
        Dim TextFont As New Font("Arial", 10 * TextFontscale)
        Dim RTF As New RTFWriter(TextFont)
        RTF.AppendLine("Model description", New Font(TextFont.FontFamily, 14 * TextFontscale, FontStyle.Bold))
        RTF.AppendLine("The model is based on the full description of a transmission line with impedance contributions from an outer boundary, ZA, an inner boundary ZB and repeating elements consisting of an ionic conduction path Z_X1, a usually electronic conduction path Z_X2 and interfacial elements between the two, Z_Zeta.", TextFont)
        RTF.AppendLine("Each part of the model can be populated individually with subcircuits, or be set to open or short circuits.")
        RTF.AppendLine("X1 and X2 usually take the form of simple resistors, whereby X2 is often assumed to be a short circuit, meaning R_elec<<R_ion.")
        RTF.AppendLine("Z_Zeta can for example be modeled as (R)(P) to describe non-blocking conditions, or may even contain additional diffusion elements.")
        RTF.AppendLine()
        RTF.AppendLine("Units", New Font(TextFont, FontStyle.Bold))
        RTF.AppendLine("[ZA] and [ZB] are Ohm, since they describe non-scaling impedances. However, Z_X1, Z_X2 and Z_Zeta scale with the length of the pore L, which is another parameter of the model.", TextFont)
        RTF.AppendLine("The series impedances of X1 and X2 are proportional to L, while the parallel interfacial impedances are antiproportional to L.")
        RTF.AppendLine("Therefore, [Z_X1] and [Z_X2] are Ohm/m and [Z_Zeta] is Ohm*m. Hence, the former two need to be multiplied by L to get the macroscopic impedance, while the latter needs to be divided by L.")
        RTF.AppendLine("IMPORTANT: This does NOT mean that you simply divide or multiple each parameter by L. For e.g. simple resistors you can do that, but if you have more complicated models the parameter scaling of each parameter needs to be considered separately.", New Font(TextFont, FontStyle.Bold))
        RTF.AppendLine("If you don't want to do the math, a trick is to simulate the model twice in the Circuit Simulator, once with L=1 and once with L=10. Then change the other parameters to match the spectra again. This shows you how you need to scale each of them.")
        RTF.AppendLine("Alternatively, you can send the L=1-spectrum to LanteTix, fix L to 10 and fit the spectrum, e.g. using the Autofit.")
        RTF.AppendLine()
        RTF.AppendLine("Literature", New Font(TextFont, FontStyle.Bold))
        RTF.AppendBullet("Z-Type: Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000).")
        RTF.AppendBullet("T-Type: Siroma, Z., Elec. Acta., 160, pp. 313-322, (2015).")
        RTF.AppendLine()
        Me.rbGeneralizedNotes.Rtf = RTF.RTF

        ' The first preview is drawn after the spot lists exist, because the drawing code reads
        ' them.
        Me.UpdatePreview()

    End Sub

    ''' <summary>
    ''' Fills the library list with one description object per predefined model. The list draws and
    ''' selects items through these objects.
    ''' </summary>
    Private Sub SetupTLMLibrary()

        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlmqo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMQs)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Bo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Bs)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMeb)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_TLMenb)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlmo)
        Me.lbLibraryItems.Items.Add(New TLMDescriptions.TLMDescription_Tlms)

        ' Selecting the first entry means UpdateLibraryDisplay always has a selected item to cast.
        Me.lbLibraryItems.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Draws a new preview at 500x250 scaled by DPI. The previous bitmap is disposed before it is
    ''' replaced, because each call creates a new bitmap that the picture box then owns.
    ''' </summary>
    Private Sub UpdatePreview()

        Dim TargetSize As New Size(500 * dpiscale, 250 * dpiscale)

        Dim Bmp = GetCustomTLMPreviewImage(TargetSize)

        If Me.pbPreview.Image IsNot Nothing Then Me.pbPreview.Image.Dispose()
        Me.pbPreview.Image = Bmp
        Me.pbPreview.Width = Bmp.Width
        Me.pbPreview.Height = Bmp.Height

    End Sub

    ''' <summary>
    ''' Rounds up and converts to Integer. The preview code uses it so that fractional DPI-scaled
    ''' sizes never shrink a pixel dimension.
    ''' </summary>
    Private Function ICeil(s As Single) As Integer
        Return CInt(Math.Ceiling(s))
    End Function
    Private Function ICeil(s As Double) As Integer
        Return CInt(Math.Ceiling(s))
    End Function
    Private Function ICeil(s As Integer) As Integer
        Return Convert.ToInt32(Math.Ceiling(s))
    End Function

    ''' <summary>
    ''' Finds the rows where the wire leaves the left edge of a rendered subcircuit. It scans column
    ''' 0 from the top for the first pixel that differs from BackCol, then continues to the next
    ''' background pixel. For example, background in rows 0-9, wire in rows 10-11 and background
    ''' from row 12 gives (10, 11).
    ''' </summary>
    Private Function GetCablePos(img As Bitmap, BackCol As Color) As Tuple(Of Integer, Integer)

        Dim BeginIdx As Integer = 0
        For n = 0 To img.Height - 1
            Dim col = img.GetPixel(0, n)
            If col.R <> BackCol.R OrElse col.G <> BackCol.G OrElse col.B <> BackCol.B OrElse col.A <> BackCol.A Then
                BeginIdx = n
                Exit For
            End If
            ' If every pixel in column 0 matches the background, no wire is found and (-1, -1) is
            ' returned.
            If n = img.Height - 1 Then Return Tuple.Create(-1, -1)
        Next

        Dim EndIdx As Integer
        For n = BeginIdx To img.Height - 1
            Dim col = img.GetPixel(0, n)
            If col.R = BackCol.R AndAlso col.G = BackCol.G AndAlso col.B = BackCol.B AndAlso col.A = BackCol.A Then
                EndIdx = n - 1
                Exit For
            End If
            ' If the wire runs to the bottom edge without a background pixel after it, the last
            ' row is the end.
            If n = img.Height - 1 Then Return Tuple.Create(BeginIdx, img.Height - 1)
        Next

        Return Tuple.Create(BeginIdx, EndIdx)

    End Function

    ''' <summary>
    ''' Builds the custom-model preview in two passes. First one bitmap is made per selector, in
    ''' selector order. Then the frame, break marks, icons, labels and terminals are drawn onto an
    ''' image of OutputImgsize. The caller owns the returned bitmap.
    ''' </summary>
    Private Function GetCustomTLMPreviewImage(OutputImgsize As Size) As Bitmap

        'Calculate target pic size
        Dim BorderTangible As Single = 30 * dpiscale
        ' The frame area is narrower than the output by the DPI-scaled margin, which leaves room
        ' for the right terminal. At scale 1, 500 - 30 gives 470.
        Dim TargetSize As New Size(OutputImgsize.Width - ICeil(BorderTangible), OutputImgsize.Height)

        'ICS1= Individual circuit size
        Const FrequencyWidth As Single = 65
        Const AspectConstant As Double = 8 / 7
        ' Base icon box is 65 wide and CInt(65 / (8/7)) = 57 high. Zeta's box is enlarged by 1.2,
        ' to 78 x 69.
        Dim ICS1 As New Size(FrequencyWidth, CInt(FrequencyWidth / AspectConstant))

        'Get the subcircuit images that are needed
        Dim Selectors() As SubcircuitSelector = {selZA, selX1, selZeta, selX2, selZB}
        Dim Subimages As New List(Of Bitmap)
        Dim BackCol As Color = Color.White

        For Each Selector In Selectors
            Dim Desc = Selector.Circuit
            Dim CCS1 As Size = ICS1
            If Selector Is selZeta Then
                CCS1.Width = ICeil(CCS1.Width * 1.2F)
                CCS1.Height = ICeil(CCS1.Height * 1.2F)
            End If
            ' "0" is drawn as a plain horizontal wire with no background fill. "inf" is drawn as
            ' two dots at the box ends on a cleared background. Any other text is parsed as a
            ' circuit.
            If Desc = "0" Then
                'Draw cable
                Dim TargetImg As New Bitmap(CCS1.Width, ICeil(2 * dpiscale))
                Using Pen As Pen = New Pen(Color.Black, ICeil(2 * dpiscale))
                    Using G = Graphics.FromImage(TargetImg)
                        G.DrawLine(Pen, 0, ICeil(TargetImg.Height / 2), TargetImg.Width, ICeil(TargetImg.Height / 2))
                    End Using
                End Using
                Subimages.Add(TargetImg)
            ElseIf Desc = "inf" Then
                'Draw infinite
                Dim TargetImg As New Bitmap(CCS1.Width, ICeil(11 * dpiscale))
                Using Pen As Pen = New Pen(Color.Black, 2 * dpiscale)
                    Using G = Graphics.FromImage(TargetImg)
                        G.SmoothingMode = SmoothingMode.HighQuality
                        G.Clear(BackCol)
                        G.FillEllipse(Brushes.Black, 0, 0, ICeil(10 * dpiscale), ICeil(10 * dpiscale))
                        G.FillEllipse(Brushes.Black, ICeil(TargetImg.Width - 1 - 10 * dpiscale), 0, ICeil(10 * dpiscale), ICeil(10 * dpiscale))
                    End Using
                End Using
                Subimages.Add(TargetImg)
            Else
                Dim ThisChain = Provider.ChainFromString(clsChainProvider.CleanupCircuit(Desc))
                If ThisChain IsNot Nothing AndAlso (ThisChain.SubChains.Count > 0 OrElse ThisChain.ElementList.Count > 0) Then
                    ' A first render at zoom 1 only measures the natural size. The longer side
                    ' then decides the zoom; e.g. 200x100 at box width 65 gives zoom 0.325. The
                    ' measuring image is disposed straight away.
                    Dim TempImg = Provider.GetChainImage(ThisChain, 1, BackCol, False, 2)
                    Dim Zoom As Double
                    If TempImg.Width >= TempImg.Height Then
                        Zoom = CCS1.Width / CDbl(TempImg.Width)
                    Else
                        Zoom = CCS1.Height / CDbl(TempImg.Height)
                    End If
                    TempImg.Dispose()
                    Using TmpImg = Provider.GetChainImage(ThisChain, Zoom, BackCol, False, 2)
                        Dim pos = Me.GetCablePos(TmpImg, BackCol)
                        ' Without a detectable wire, the render is copied unchanged. The copy is
                        ' needed because the Using block disposes TmpImg.
                        If pos.Item1 = -1 OrElse pos.Item2 = -1 Then
                            Dim CopyImg = New Bitmap(TmpImg.Width, TmpImg.Height)
                            Using G = Graphics.FromImage(CopyImg)
                                G.DrawImageUnscaled(TmpImg, 0, 0)
                            End Using
                            Subimages.Add(CopyImg)
                            Continue For
                        End If
                        ' A padding strip is added on each side. In each strip, a black bar joins
                        ' the wire's bottom row to the image's vertical middle (Split), so the
                        ' icon's leads line up with the frame line when it is centered on a spot.
                        ' For example, height 40 gives Split 19, and a wire ending at row 11 gives
                        ' a bar from row 12 that is 7 rows tall.
                        Dim padding As Integer = ICeil(2 * dpiscale)
                        Dim TargetImg = New Bitmap(TmpImg.Width + 2 * padding, TmpImg.Height)
                        Using G = Graphics.FromImage(TargetImg)
                            G.Clear(BackCol)
                            Dim Split As Integer = CInt(TmpImg.Height / 2) - 1
                            Dim cablew As Integer = ICeil(2 * dpiscale)
                            Dim topoffset = Split - Math.Floor(cablew / 2)
                            Dim botoffset = Split + Math.Floor(cablew / 2) - If(cablew Mod 2 = 0, 1, 0)
                            Dim width = TargetImg.Width
                            G.DrawImageUnscaled(TmpImg, padding, 0)
                            G.SmoothingMode = SmoothingMode.Default
                            Using Pen As New Pen(Brushes.Red, ICeil(2 * dpiscale))
                            End Using
                            Dim Pt1 As New Point(0, Split)
                            Dim Pt2 As New Point(padding - 1, pos.Item2 + 1)
                            G.FillRectangle(Brushes.Black, Pt1.X, Math.Min(Pt1.Y, Pt2.Y), padding, Math.Abs(Pt1.Y - Pt2.Y))
                            Pt1 = New Point(TargetImg.Width - padding, Split)
                            Pt2 = New Point(TargetImg.Width - 1, pos.Item2 + 1)
                            G.FillRectangle(Brushes.Black, Pt1.X, Math.Min(Pt1.Y, Pt2.Y), padding, Math.Abs(Pt1.Y - Pt2.Y))
                            G.SmoothingMode = SmoothingMode.Default
                        End Using
                        Subimages.Add(TargetImg)
                    End Using
                Else
                    'Draw invalid
                    Dim TargetImg As New Bitmap(CCS1.Width, 20)
                    Using G = Graphics.FromImage(TargetImg)
                        G.SmoothingMode = SmoothingMode.HighQuality
                        Using Pen As New Pen(Color.Red, ICeil(3 * dpiscale))
                            G.DrawLine(Pen, 0, 0, TargetImg.Width, TargetImg.Height)
                            G.DrawLine(Pen, 0, TargetImg.Height, TargetImg.Width, 0)
                        End Using
                    End Using
                    Subimages.Add(TargetImg)
                End If
            End If
        Next

        'Draw final preview image
        Dim FinalImg = New Bitmap(OutputImgsize.Width, OutputImgsize.Height)
        Using G = Graphics.FromImage(FinalImg)

            'Initialize graphics, clear image
            G.Clear(BackCol)
            G.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            G.SmoothingMode = SmoothingMode.HighQuality
            G.CompositingQuality = CompositingQuality.HighQuality
            G.InterpolationMode = InterpolationMode.HighQualityBicubic

            ' The frame corners are found by mapping (0,0) and (1,1) through GetRealPoint with a
            ' 35-pixel border (scaled by DPI).
            Dim Border As Single = 35 * dpiscale
            Dim StartPointTl = Me.GetRealPoint(New ImageLocation(New PointF(0, 0), 0), Border, TargetSize.Width, TargetSize.Height)
            Dim StartpointBr = Me.GetRealPoint(New ImageLocation(New PointF(1, 1), 0), Border, TargetSize.Width, TargetSize.Height)

            Dim TLMTypeT As Boolean = Me.CustomTLMType = "T"

            Using Pen = New Pen(Color.Black, 2 * dpiscale)
                Using BackBrush As New SolidBrush(BackCol), TextFont = New Font("Arial", 9)

                    'Draw outer rectangle
                    G.SmoothingMode = SmoothingMode.Default
                    G.DrawRectangle(Pen, New Rectangle(New Point(CInt(StartPointTl.X), CInt(StartPointTl.Y)), New Size(CInt(StartpointBr.X - StartPointTl.X), CInt(StartpointBr.Y - StartPointTl.Y))))
                    G.SmoothingMode = SmoothingMode.HighQuality

                    ' Break marks on the top and bottom lines at mid-width. A short
                    ' background-colored rectangle, 1/50 of the frame width wide, blanks out the
                    ' line. Two parallel slashes are then drawn at its edges.
                    Dim ZQP1 = GetRealPoint(New PointF(0.5, 0), Border, TargetSize.Width, TargetSize.Height)
                    ZQP1.X = ZQP1.X + 15
                    G.FillRectangle(BackBrush, New Rectangle(ICeil(ZQP1.X), ICeil(ZQP1.Y - 15), ICeil(TargetSize.Width / 50), 30))
                    G.DrawLine(Pen, ICeil(ZQP1.X + 5), ICeil(ZQP1.Y - 15), ICeil(ZQP1.X - 5), ICeil(ZQP1.Y + 15))
                    G.DrawLine(Pen, ICeil(ZQP1.X + 5 + TargetSize.Width / 50), ICeil(ZQP1.Y - 15), ICeil(ZQP1.X - 5 + TargetSize.Width / 50), ICeil(ZQP1.Y + 15))

                    Dim ZQP2 = GetRealPoint(New PointF(0.5, 1), Border, TargetSize.Width, TargetSize.Height)
                    ZQP2.X = ZQP2.X + 15
                    G.FillRectangle(BackBrush, New Rectangle(ICeil(ZQP2.X), ICeil(ZQP2.Y - 15), ICeil(TargetSize.Width / 50), 30))
                    G.DrawLine(Pen, ICeil(ZQP2.X + 5), ICeil(ZQP2.Y - 15), ICeil(ZQP2.X - 5), ICeil(ZQP2.Y + 15))
                    G.DrawLine(Pen, ICeil(ZQP2.X + 5 + TargetSize.Width / 50), ICeil(ZQP2.Y - 15), ICeil(ZQP2.X - 5 + TargetSize.Width / 50), ICeil(ZQP2.Y + 15))

                    'Draw icons
                    Dim LocationSpots() As List(Of ImageLocation) = {ZASpots, x1Spots, ZetaSpots, X2Spots, ZBSpots}
                    Dim Descriptions() As String = {"ZA", "X1", "Zeta", "X2", "ZB"}

                    For n = 0 To LocationSpots.Count - 1

                        Dim bmp = Subimages(n)

                        For Each thisloc In LocationSpots(n)
                            Dim pt = Me.GetRealPoint(thisloc, Border, TargetSize.Width, TargetSize.Height)

                            'ZL-Helper lines
                            If LocationSpots(n) Is Me.ZetaSpots Then
                                G.SmoothingMode = SmoothingMode.Default
                                G.DrawLine(Pen, ICeil(pt.X), ICeil(StartPointTl.Y), ICeil(pt.X), ICeil(StartpointBr.Y))
                                G.SmoothingMode = SmoothingMode.HighQuality
                            End If

                            ' These transforms together draw the bitmap centered on pt and rotated
                            ' about its own center. The image is drawn at pt, shifted back by half
                            ' its size and by pt, rotated, then moved forward by pt again. Rotated
                            ' icons are also moved one pixel left.
                            G.TranslateTransform(ICeil(-bmp.Width / 2), ICeil(-bmp.Height / 2))
                            G.TranslateTransform(ICeil(-pt.X), ICeil(-pt.Y), Drawing2D.MatrixOrder.Append)

                            G.RotateTransform(thisloc.Angle, Drawing2D.MatrixOrder.Append)

                            'Hack to properly center icons
                            Dim xpoitoff = If(thisloc.Angle = 90, -1, 0)

                            G.TranslateTransform(ICeil(pt.X + xpoitoff), ICeil(pt.Y), Drawing2D.MatrixOrder.Append)
                            G.DrawImageUnscaled(bmp, New Point(ICeil(pt.X), ICeil(pt.Y)))
                            Using StrFmt = New StringFormat(StringFormat.GenericTypographic)
                                Dim TextSize = G.MeasureString(Descriptions(n), TextFont, 1000, StrFmt)
                                ' The label is placed in the same rotated frame, centered
                                ' horizontally under the icon's bottom edge, so it turns with the
                                ' icon.
                                G.DrawString(Descriptions(n), TextFont, Brushes.Black, ICeil(pt.X + bmp.Width / 2 - TextSize.Width / 2), ICeil(pt.Y + bmp.Height))
                            End Using
                            ' The transform is reset after each icon, because the next spot builds
                            ' its transforms from scratch.
                            G.ResetTransform()

                        Next
                    Next

                    'Draw fixed end points
                    Dim Ze1 As New Point(ICeil(StartPointTl.X - 15 * dpiscale), ICeil(StartPointTl.Y))
                    Dim Ze2 As New Point(ICeil(StartpointBr.X + 15 * dpiscale), ICeil(StartpointBr.Y))

                    Dim Zesize As Integer = ICeil(10 * dpiscale)

                    G.SmoothingMode = SmoothingMode.HighSpeed
                    G.DrawLine(Pen, StartPointTl, Ze1)
                    G.SmoothingMode = SmoothingMode.HighQuality

                    G.FillEllipse(BackBrush, ICeil(Ze1.X - 5 * dpiscale), ICeil(Ze1.Y - 5 * dpiscale), Zesize, Zesize)
                    G.DrawEllipse(Pens.Black, ICeil(Ze1.X - 5 * dpiscale), ICeil(Ze1.Y - 5 * dpiscale), Zesize, Zesize)

                    ' In the T layout, the right terminal joins the top line at the top-right
                    ' corner. In the Z layout, it joins the bottom-right corner.
                    If TLMTypeT Then
                        G.SmoothingMode = SmoothingMode.HighSpeed
                        G.DrawLine(Pen, New PointF(StartpointBr.X, StartPointTl.Y), New PointF(ICeil(Ze2.X), ICeil(Ze1.Y)))
                        G.SmoothingMode = SmoothingMode.HighQuality

                        G.FillEllipse(BackBrush, ICeil(Ze2.X - 5 * dpiscale), ICeil(Ze1.Y - 5 * dpiscale), Zesize, Zesize)
                        G.DrawEllipse(Pens.Black, ICeil(Ze2.X - 5 * dpiscale), ICeil(Ze1.Y - 5 * dpiscale), Zesize, Zesize)
                    Else
                        G.SmoothingMode = SmoothingMode.HighSpeed
                        G.DrawLine(Pen, StartpointBr, Ze2)
                        G.SmoothingMode = SmoothingMode.HighQuality

                        G.FillEllipse(BackBrush, ICeil(Ze2.X - 5 * dpiscale), ICeil(Ze2.Y - 5 * dpiscale), Zesize, Zesize)
                        G.DrawEllipse(Pens.Black, ICeil(Ze2.X - 5 * dpiscale), ICeil(Ze2.Y - 5 * dpiscale), Zesize, Zesize)
                    End If

                End Using
            End Using

        End Using

        ' The intermediate subimages are disposed here; only the final image leaves this method.
        For Each bmp In Subimages
            bmp.Dispose()
        Next

        Return FinalImg

    End Function

    ''' <summary>
    ''' Maps a normalized spot to pixels inside the frame area, inset by the border.
    ''' </summary>
    Private Function GetRealPoint(Loc As ImageLocation, Border As Single, Width As Single, Height As Single) As PointF
        Return Me.GetRealPoint(Loc.Location, Border, Width, Height)
    End Function

    Private Function GetRealPoint(p As PointF, border As Single, width As Single, height As Single) As PointF
        Dim RealX = border + (width - 2 * border) * p.X
        ' Points right of center are pushed right by 1/20 of the width, which opens a gap after
        ' the break marks. With width 470 and border 35, x = 0.75 maps to 35 + 400 * 0.75 + 23.5 =
        ' 358.5.
        If p.X > 0.5 Then RealX += width / 20
        Dim RealY = border + (height - 2 * border) * p.Y
        Return New PointF(RealX, RealY)
    End Function

    ''' <summary>
    ''' The custom model is valid when each selector holds "0", "inf" or text that the provider
    ''' parses into a chain. The first failure returns False.
    ''' </summary>
    Private Function IsCustomTLMValid() As Boolean

        Dim dsc As String
        For Each L As SubcircuitSelector In {selZA, selX1, selZeta, selX2, selZB}
            dsc = L.Circuit
            If dsc = "0" OrElse dsc = "inf" Then Continue For
            If Provider.ChainFromString(dsc) Is Nothing Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Shows the selected library entry's image, formula and description. The description sections
    ''' are turned into rich text with a bold heading each and a blank line after each.
    ''' </summary>
    Private Sub UpdateLibraryDisplay()

        Dim CI = DirectCast(Me.lbLibraryItems.SelectedItem, quasaNia.EquivalentCircuitv2.TLMDescriptions.TLMDescription)
        Me.pbLibraryImage.Image = CI.Image
        Me.pbLibraryformula.Image = CI.Formula

        Dim TextFontscale = 1
        Dim FontNormal = New Font("Arial", 10 * TextFontscale)
        Dim FontBold = New Font(FontNormal, FontStyle.Bold)
        Dim RTF As New RTFWriter(FontNormal)
        For Each itm In CI.DescriptionSectionsRTF
            RTF.AppendLine(itm.Item1, FontBold)
            Dim text = itm.Item2
            ' Literal "\n" sequences become line breaks. A leading "{BULLETS}" (9 characters)
            ' turns the whole section into bullets. A leading "{BOLD}" (6 characters) makes a
            ' single line bold, but only outside bullet sections, where the marker is simply
            ' stripped.
            text = text.Replace("\n", vbCrLf)
            Dim AsBullets As Boolean = text.StartsWith("{BULLETS}")
            If AsBullets Then
                text = text.Substring(9)
            End If
            For Each txtline In Split(text, vbCrLf)
                Dim ForceBold As Boolean = False
                If txtline.StartsWith("{BOLD}") Then
                    ForceBold = True
                    txtline = txtline.Substring(6)
                End If
                If AsBullets Then
                    RTF.AppendBullet(txtline)
                ElseIf Not ForceBold Then
                    RTF.AppendLine(txtline)
                Else
                    RTF.AppendLine(txtline, FontBold)
                End If
            Next
            RTF.AppendLine()
        Next

        ' Both fonts are disposed after the rich text is assigned.
        Me.rbLibraryDescription.Rtf = RTF.RTF
        FontBold.Dispose()
        FontNormal.Dispose()

    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Closing with OK lets the caller read Circuit. The OK button is only enabled while a
        ' valid element is chosen.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies colors, icon and font from the owner before showing the dialog. The owner must be a
    ''' Form, or the casts throw.
    ''' </summary>
    Public Overloads Function ShowDialog(Parent As IWin32Window) As DialogResult

        Me.BackColor = DirectCast(Parent, Form).BackColor
        Me.ForeColor = DirectCast(Parent, Form).ForeColor
        Me.Icon = DirectCast(Parent, Form).Icon
        Me.ShowIcon = Me.Icon IsNot Nothing
        Me.Font = DirectCast(Parent, Form).Font
        Return MyBase.ShowDialog(Parent)

    End Function

    ''' <summary>
    ''' Keeps the label and the OK button in step with the current choice. An empty or Nothing
    ''' result disables OK.
    ''' </summary>
    Private Sub UpdateChosenElementDisplay()

        Dim Circ = Me.GetChosenElement()

        If Not String.IsNullOrEmpty(Circ) Then
            'Display circuit name
            Me.lblChosenElement.Text = "Chosen element: " & Circ
            Me.btnOk.Enabled = True
        Else
            Me.lblChosenElement.Text = "Chosen element: Undefined"
            Me.btnOk.Enabled = False
        End If

    End Sub

    Private Sub SetChosenElement(element As String)
        ' Strings wrapped in "Tlmx[" and "]" are treated as custom models. Everything else is
        ' looked up by exact match among the library entries.
        If element.StartsWith("Tlmx[") AndAlso element.EndsWith("]") Then
            'It is a user defined TLM
            SetCurrentUserdefinedTLM(element)
        Else
            'It is a library TLM
            SetCurrentTLMLibraryElement(element)
        End If
        Return
    End Sub

    ''' <summary>
    ''' The result depends only on the visible tab, so switching tabs changes what Circuit returns.
    ''' </summary>
    Private Function GetChosenElement() As String
        If TabControl1.SelectedTab Is tpTLMLibrary Then
            Return GetCurrentTLMLibraryElement()
        Else
            Return GetCurrentUserdefinedTLM()
        End If
    End Function

    Private Function GetCurrentTLMLibraryElement() As String
        If lbLibraryItems.SelectedItem Is Nothing Then Return Nothing
        Return CType(lbLibraryItems.SelectedItem, TLMDescriptions.TLMDescription).Circuit
    End Function
    ''' <summary>
    ''' Switches to the library tab. If no entry's circuit string matches, the previous selection is
    ''' kept.
    ''' </summary>
    Private Sub SetCurrentTLMLibraryElement(element As String)
        TabControl1.SelectedTab = tpTLMLibrary
        For Each itm In lbLibraryItems.Items
            If CType(itm, TLMDescriptions.TLMDescription).Circuit = element Then
                lbLibraryItems.SelectedItem = itm
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the model string from the selectors, e.g. Tlmx[R,R,(R)(P),0,inf], with ",T" appended
    ''' for the T layout. Nothing is returned when any selector is invalid.
    ''' </summary>
    Private Function GetCurrentUserdefinedTLM() As String
        If IsCustomTLMValid() Then
            If Me.CustomTLMType = "Z" Then
                Return $"Tlmx[{selZA.Circuit},{selX1.Circuit},{selZeta.Circuit},{selX2.Circuit},{selZB.Circuit}]"
            End If
            Return $"Tlmx[{selZA.Circuit},{selX1.Circuit},{selZeta.Circuit},{selX2.Circuit},{selZB.Circuit},T]"
        Else
            Return Nothing
        End If
    End Function
    Private Sub SetCurrentUserdefinedTLM(element As String)
        TabControl1.SelectedTab = tpUserDefinedTLM
        ' Strips the 5-character prefix and the closing bracket, then splits on commas. Five
        ' fields means a Z model; six fields takes the type from the trimmed last field, where
        ' anything but "T" falls back to Z. Other counts change only the tab.
        Dim items = element.Substring(5, element.Length - 6).Split(","c)
        If items.Count = 5 Then
            Dim selectors = {selZA, selX1, selZeta, selX2, selZB}
            For n = 0 To items.Count - 1
                selectors(n).Circuit = items(n)
            Next
            Me.CustomTLMType = "Z"
        ElseIf items.Count = 6 Then
            Dim selectors = {selZA, selX1, selZeta, selX2, selZB}
            For n = 0 To items.Count - 2
                selectors(n).Circuit = items(n)
            Next
            Me.CustomTLMType = items.Last.Trim
        End If
    End Sub

    ''' <summary>
    ''' Changing the library selection refreshes both the description and the chosen-element label.
    ''' </summary>
    Private Sub lbLibraryItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLibraryItems.SelectedIndexChanged
        Me.UpdateLibraryDisplay()
        Me.UpdateChosenElementDisplay()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        UpdateChosenElementDisplay()
    End Sub

    ''' <summary>
    ''' Copies the current preview to the clipboard. Any exception from the copy is caught and
    ''' reported in a message box instead of being raised.
    ''' </summary>
    Private Sub CopyImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyImageToolStripMenuItem.Click
        If Me.pbPreview.Image IsNot Nothing Then
            Try
                modGeneralTools.SetImageToClipboardAdvanced(CType(Me.pbPreview.Image, System.Drawing.Bitmap))
                MessageBox.Show(Me, "Image was copied into the clipboard successfully.", "Image copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me, "Image could not be copied into the clipboard. Please try again.", "Image not copied", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub lbLibraryItems_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lbLibraryItems.DrawItem

        ' Selected items are redrawn with a custom blue background in place of the system
        ' highlight, by clearing the Selected flag and passing an explicit back color.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ' replace (High contrast) bad looking highlight with more pleasant ones
            e = New DrawItemEventArgs(e.Graphics, e.Font, e.Bounds, e.Index,
                                        e.State And Not DrawItemState.Selected, e.ForeColor,
                                        Color.FromArgb(0, 167, 255))
        End If
        e.DrawBackground()

        ' Each item's text is drawn with its own color from the description object, at the
        ' top-left of the item bounds.
        Dim CI = CType(DirectCast(sender, ListBox).Items(e.Index), TLMDescriptions.TLMDescription)

        Dim col = CI.TextColor
        Dim DrawTxt = CI.ToString
        Using Brush As New SolidBrush(col)
            e.Graphics.DrawString(DrawTxt, e.Font, Brush, New PointF(e.Bounds.X, e.Bounds.Y))
        End Using
        e.DrawFocusRectangle()

    End Sub

    ''' <summary>
    ''' Position of an icon in normalized frame coordinates, plus a rotation in degrees applied
    ''' about the icon's center.
    ''' </summary>
    Private Class ImageLocation
        Public Location As PointF
        Public Angle As Single
        Public Sub New(Location As PointF, angle As Single)
            Me.Location = Location
            Me.Angle = angle
        End Sub
    End Class

End Class
End Namespace
