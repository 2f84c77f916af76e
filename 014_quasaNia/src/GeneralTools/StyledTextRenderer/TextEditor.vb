' Provides a toolbar button that paints its own caption and an editor control in which a text box
' holds tagged text and a picture box shows a rendered preview. Each text change replaces the
' preview bitmap with a new rendering in PreviewFont. The toolbar clicks create a
' StyledTextRenderer and ask it to insert the matching tag into the text box. The symbol dialog
' supplies chosen characters for a symbol tag.
Imports quasaNia.GeneralTools.StyledTextRenderer

Namespace GeneralTools.StyledTextRenderer
    Public Class CaptionDrawnToolstripbutton
        Inherits ToolStripButton

        Public Property Caption As String = "X"

        ''' <summary>
        ''' The base paint runs first, so the caption is drawn over the button's background.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)

            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Using sf = New StringFormat()
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Center

                Using sb = New SolidBrush(Me.ForeColor)
                    ' Centering within a rectangle the size of the whole button keeps the caption
                    ' in the middle at any size.
                    e.Graphics.DrawString(Caption, Me.Font, sb, New Rectangle(0, 0, Me.Width, Me.Height), sf)
                End Using
            End Using
        End Sub
    End Class

    Public Class StyledTextEditor
        Public Sub New()

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Set after InitializeComponent, so the preview font is Cambria 13 unless a caller
            ' changes PreviewFont.
            Me.PreviewFont = New Font("Cambria", 13)
            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        End Sub

        ''' <summary>
        ''' Setting this replaces the text box content, which raises TextChanged and redraws the
        ''' preview when the text differs.
        ''' </summary>
        Public Property DefinedText As String
            Get
                Return Me.tbText.Text
            End Get
            Set(value As String)
                Me.tbText.Text = value
            End Set
        End Property

        Public Property PreviewFont As Font

        Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles tbText.TextChanged
            ' The old bitmap is disposed before a new one is assigned, so repeated typing does not
            ' keep earlier GDI+ images alive.
            If Me.pbPreview.Image IsNot Nothing Then
                Me.pbPreview.Image.Dispose()
            End If

            ' The bitmap takes the picture box's size at the time of the change.
            Dim bmp As New Bitmap(Me.pbPreview.Width, Me.pbPreview.Height)
            Using grfx = Graphics.FromImage(bmp)
                Dim str As New StyledTextRenderer
                ' Measuring at the origin gives the bounds offset of the rendered text.
                Dim sizeText As RectangleF = str.MeasureStringBounds(grfx, Me.tbText.Text, PreviewFont, New PointF(0, 0))
                ' Subtracting that offset puts the top-left of the drawn text at (15, 10). For
                ' example, bounds starting at X 3, Y -2 are drawn from (12, 12).
                str.DrawString(grfx, Me.tbText.Text, PreviewFont, New PointF(15 - sizeText.X, 10 - sizeText.Y))
            End Using
            ' Assigned after the Graphics is disposed, so drawing is finished before the image is
            ' shown.
            Me.pbPreview.Image = bmp
        End Sub

        Private Sub tsbBold_Click(sender As Object, e As EventArgs) Handles tsbBold.Click
            Dim str As New StyledTextRenderer
            str.InsertToBoldTag(Me.tbText)
        End Sub

        Private Sub tsbItalic_Click(sender As Object, e As EventArgs) Handles tsbItalic.Click
            Dim str As New StyledTextRenderer
            str.InsertToItalicTag(Me.tbText)
        End Sub

        Private Sub tsbUnderline_Click(sender As Object, e As EventArgs) Handles tsbUnderline.Click
            Dim str As New StyledTextRenderer
            str.InsertToUnderlineTag(Me.tbText)
        End Sub

        Private Sub tsbStrikeOut_Click(sender As Object, e As EventArgs) Handles tsbStrikeOut.Click
            Dim str As New StyledTextRenderer
            str.InsertToStrikeOutTag(Me.tbText)
        End Sub

        Private Sub tsbSubscript_Click(sender As Object, e As EventArgs) Handles tsbSubscript.Click
            Dim str As New StyledTextRenderer
            str.InsertToLowerTag(Me.tbText)
        End Sub

        Private Sub tsbSuperscript_Click(sender As Object, e As EventArgs) Handles tsbSuperscript.Click
            Dim str As New StyledTextRenderer
            str.InsertToUpperTag(Me.tbText)
        End Sub

        Private Sub tsbSymbol_Click(sender As Object, e As EventArgs) Handles tsbSymbol.Click
            Dim str As New StyledTextRenderer
            str.InsertToSymbolTag(Me.tbText)
        End Sub

        Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
            Using dlg As New SpecialSymbolDialog
                ' Cancel leaves the text untouched, and an empty selection inserts nothing.
                If dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
                If dlg.DefinedChars.Length > 0 Then
                    Dim str As New StyledTextRenderer
                    str.InsertToSymbolTag(Me.tbText, dlg.DefinedChars)
                End If
            End Using
        End Sub
    End Class
End Namespace
