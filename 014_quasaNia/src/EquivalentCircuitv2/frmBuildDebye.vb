' Lets the user choose an optional CInf term, counts of Hv, Co and Cd terms, and an optional Sig
' term, then shows them as one formula image and returns the choice as a model string. The
' constructor loads the formula bitmaps into a lookup table, draws the first preview, and only
' then hooks the check boxes and numeric fields to redraw on every change. UpdatePreview and
' SelectedModel read the same controls in the same order, so the picture and the string list the
' terms alike.
Namespace EquivalentCircuitv2
Public Class frmBuildDebye
    ''' <summary>
    ''' Center is the fraction of the bitmap's height, measured from the top, that is placed on the
    ''' shared baseline; for example, 0.5 aligns the middle of "+".
    ''' </summary>
    Private Class FormulaImage
        Public Image As Bitmap
        Public Center As Double
        Public Name As String
    End Class

    Private Images As Dictionary(Of String, FormulaImage)

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Images = New Dictionary(Of String, FormulaImage)
        ' UpdatePreview looks images up by these keys, and it compares Name against "+" and
        ' "CEqual" to decide the spacing.
        Images.Add("CEqual", New FormulaImage With {.Image = My.Resources.FormulaCEqual, .Center = 0.56, .Name = "CEqual"})
        Images.Add("CInf", New FormulaImage With {.Image = My.Resources.FormulaCInf, .Center = 0.3888888888888889, .Name = "CInf"})
        Images.Add("Sig", New FormulaImage With {.Image = My.Resources.FormulaSig, .Center = 0.3953488372093023, .Name = "Sig"})
        Images.Add("Hv", New FormulaImage With {.Image = My.Resources.FormulaHV, .Center = 0.46, .Name = "Hv"})
        Images.Add("Co", New FormulaImage With {.Image = My.Resources.FormulaCo, .Center = 0.46938775510204084, .Name = "Co"})
        Images.Add("Cd", New FormulaImage With {.Image = My.Resources.FormulaCd, .Center = 0.46, .Name = "Cd"})
        Images.Add("+", New FormulaImage With {.Image = My.Resources.FormulaPlus, .Center = 0.5, .Name = "+"})

        ' This runs before the handlers are attached, so the starting control values are drawn
        ' without any event firing.
        UpdatePreview()

        For Each ctl In New Control() {cbCInf, cbCond, numNHV, numNCO, numNCD}
            If TypeOf ctl Is CheckBox Then
                AddHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf HandleChanges
            ElseIf TypeOf ctl Is NumericUpDown Then
                AddHandler DirectCast(ctl, NumericUpDown).ValueChanged, AddressOf HandleChanges
            End If
        Next
    End Sub

    Public Overloads Function ShowDialog(Parent As IWin32Window) As DialogResult
        ' The dialog copies the owner's icon, colours and font so that it looks like the owner;
        ' the owner passed in must be a Form.
        Me.Icon = CType(Parent, Form).Icon
        Me.BackColor = CType(Parent, Form).BackColor
        Me.ForeColor = CType(Parent, Form).ForeColor
        Me.Font = CType(Parent, Form).Font
        Return MyBase.ShowDialog(Parent)
    End Function

    Public ReadOnly Property SelectedModel As String
        Get
            ' Terms are added in the order C, Hv, Co, Cd, Sig. For example, CInf checked, two Hv
            ' and Sig checked give "(C)(Hv)(Hv)(Sig)".
            Dim str As New Text.StringBuilder()

            If cbCInf.Checked Then str.Append("(C)")

            ' Convert.ToInt32 rounds the Decimal value, and a count of zero skips the loop
            ' entirely.
            For i = 1 To Convert.ToInt32(numNHV.Value)
                str.Append("(Hv)")
            Next

            For i = 1 To Convert.ToInt32(numNCO.Value)
                str.Append("(Co)")
            Next

            For i = 1 To Convert.ToInt32(numNCD.Value)
                str.Append("(Cd)")
            Next

            If cbCond.Checked Then str.Append("(Sig)")

            Return str.ToString()
        End Get
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub HandleChanges(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Private Sub UpdatePreview()
        'Bilder erzeugen
        Dim lst As New List(Of FormulaImage)

        If cbCInf.Checked Then lst.Add(Images("CInf"))

        For i = 1 To Convert.ToInt32(numNHV.Value)
            ' A "+" goes before every term except the first, so the image never starts with a
            ' plus.
            If lst.Count > 0 Then lst.Add(Images("+"))
            lst.Add(Images("Hv"))
        Next

        For i = 1 To Convert.ToInt32(numNCO.Value)
            If lst.Count > 0 Then lst.Add(Images("+"))
            lst.Add(Images("Co"))
        Next

        For i = 1 To Convert.ToInt32(numNCD.Value)
            If lst.Count > 0 Then lst.Add(Images("+"))
            lst.Add(Images("Cd"))
        Next

        If cbCond.Checked Then
            If lst.Count > 0 Then lst.Add(Images("+"))
            lst.Add(Images("Sig"))
        End If

        ' When no term is chosen, the old bitmap is released and the preview is left empty instead
        ' of showing a lone equals image.
        If lst.Count = 0 Then
            If pbFormula.Image IsNot Nothing Then pbFormula.Image.Dispose()
            pbFormula.Image = Nothing
            Return
        End If

        'Imagepart for image equal should not be empty
        If lst.Count > 0 Then lst.Insert(0, Images("CEqual"))

        'image scaling
        Dim scaleX As Double
        Using g As Graphics = CreateGraphics()
            ' The scale is taken relative to 96 DPI. At 144 DPI, scaleX is 1.5, yScale is 1.125
            ' and the gap xNext is 5.625 px.
            scaleX = g.DpiX / 96.0
        End Using
        Dim yScale = 0.75 * (scaleX)
        Dim xNext = 5.0 * yScale

        'Size-calculation
        Dim imgWidth As Double = 0
        Dim imgAbove As Double = 0
        Dim imgBelow As Double = 0
        ' The height is the largest part above the baseline plus the largest part below it. For
        ' example, a 50 px CEqual at yScale 1 gives 28 above and 22 below.
        For Each fi In lst
            Dim imgHeight = fi.Image.Height * yScale
            Dim above = imgHeight * fi.Center
            Dim below = imgHeight * (1 - fi.Center)

            If above > imgAbove Then imgAbove = above
            If below > imgBelow Then imgBelow = below

            imgWidth += fi.Image.Width * yScale

            ' "+" gets a gap on both sides and CEqual only after it; this must match the x
            ' advances in the drawing loop.
            If fi.Name = "+" Then imgWidth += 2 * xNext

            If fi.Name = "CEqual" Then imgWidth += xNext
        Next

        'Composite image
        Dim img As New Bitmap(CInt(Math.Ceiling(imgWidth)), CInt(imgAbove + imgBelow))
        Dim center = imgAbove

        Using gp As Graphics = Graphics.FromImage(img)
            Dim x As Single = 0

            gp.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gp.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            For Each fi In lst
                If fi.Name = "+" Then x += CSng(xNext)

                Dim imgHeight = CSng(fi.Image.Height * yScale)
                Dim partWidth = CSng(fi.Image.Width * yScale)
                ' This places the part's Center fraction exactly on the baseline, which is at
                ' imgAbove.
                Dim imgY = CSng(center - imgHeight * fi.Center)
                gp.DrawImage(fi.Image, New RectangleF(x, imgY, partWidth, imgHeight))
                x += partWidth

                If fi.Name = "+" OrElse fi.Name = "CEqual" Then x += CSng(xNext)
            Next
        End Using

        ' Each update creates a new bitmap, so the previous one is disposed before it is replaced.
        If pbFormula.Image IsNot Nothing Then pbFormula.Image.Dispose()
        pbFormula.Image = img
        pbFormula.Refresh()
    End Sub
End Class
End Namespace
