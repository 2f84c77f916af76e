' A dialog that draws each character in the "Symbol" font onto a DPI-scaled bitmap and places one
' picture box per character in the flp flow panel. Double-clicking a tile appends its character to
' TextBox1, which DefinedChars returns. Export closes with OK and Cancel closes with Cancel. Each
' bitmap is disposed together with its picture box.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class SpecialSymbolDialog

    Public ReadOnly Property DefinedChars As String
        Get
            Return TextBox1.Text
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Using font As New Font("Symbol", 16)

            Dim lastPictureBox As PictureBox = Nothing
            Dim text As New List(Of Char)
            ' Codes 0–32 and 127–160 are skipped, so only printable positions get tiles.
            For i As Byte = 33 To 126
                text.Add(Chr(i))
            Next
            ' The upper bound is 254. A bound of 255 would force the Byte counter to 256 on the
            ' last step and overflow.
            For i As Byte = 161 To 255 - 1
                text.Add(Chr(i))
            Next
            Dim scale As Single = 1F
            Using g As Graphics = Me.CreateGraphics
                ' For example, at 144 DPI the scale is 1.5, so each tile becomes 48×48 pixels.
                scale = g.DpiX / 96.0F
            End Using

            For i As Integer = 0 To text.Count - 1

                Dim bm As New Bitmap(CInt(32 * scale), CInt(32 * scale))

                Using g As Graphics = Graphics.FromImage(bm)
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.SmoothingMode = SmoothingMode.HighQuality
                    g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                    ' GenericTypographic removes the extra padding, so the glyph is centred within
                    ' the bitmap itself.
                    Using sf As New StringFormat(StringFormat.GenericTypographic)
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(text(i), font, Brushes.Black, New Rectangle(0, 0, bm.Width, bm.Height), sf)
                    End Using

                End Using


                Dim pb As New PictureBox
                pb.Image = bm
                pb.SizeMode = PictureBoxSizeMode.AutoSize
                ' The Tag keeps the character, so the shared double-click handler can read it from
                ' the sender.
                pb.Tag = text(i)
                AddHandler pb.DoubleClick,
                    Sub(s As Object, e As EventArgs)
                        Me.TextBox1.Text += CType(s, PictureBox).Tag.ToString
                    End Sub

                AddHandler pb.Disposed,
                    Sub(s As Object, e As EventArgs)
                        ' The lambda captures this iteration's bitmap, so each picture box frees
                        ' only its own image.
                        bm.Dispose()
                    End Sub

                flp.Controls.Add(pb)
                lastPictureBox = pb
            Next

            ' This ends the flow after the last tile.
            flp.SetFlowBreak(lastPictureBox, True)
        End Using

    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
