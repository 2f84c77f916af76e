' Builds a picker dialog that draws character codes 33 to 126 and 161 to 254 in the Symbol font as
' DPI-scaled tiles in a flow panel. Double-clicking a tile appends its character to a text box,
' which DefinedChars exposes. The OK and Cancel buttons set DialogResult and close, so a caller
' reads DefinedChars after ShowDialog returns OK.
Imports prilarix.jwGraph
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace Global.prilarix.Tools.StyledTextRenderer
Public Class SpecialSymbolDialog

    Public ReadOnly Property DefinedChars As String
        Get
            Return TextBox1.Text
        End Get
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Using F As New Font("Symbol", 16)
            Dim lastPB As PictureBox = Nothing
            Dim charList As New List(Of Char)
            ' Byte counters suffice because both ranges stay below 256; codes 127 to 160 are left
            ' out of the list.
            For i As Byte = 33 To 126
                charList.Add(ChrW(i))
            Next
            For i As Byte = 161 To 254
                charList.Add(ChrW(i))
            Next

            Dim scalingFactor As Single = 1.0
            Using g As Graphics = Me.CreateGraphics()
                scalingFactor = g.DpiX / 96.0F ' Scaling factor for high DPI displays
            End Using


            For i = 0 To charList.Count - 1
                ' At 144 DPI the factor is 1.5, so each tile becomes a 48 by 48 pixel bitmap.
                Dim pic As New Bitmap(CInt(32 * scalingFactor), CInt(32 * scalingFactor))
                Using g = Graphics.FromImage(pic)
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.SmoothingMode = SmoothingMode.HighQuality
                    g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                    Using sf As New StringFormat(StringFormat.GenericTypographic)
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(CStr(charList(i)), F, Brushes.Black, New Rectangle(0, 0, pic.Width, pic.Height), sf)
                    End Using
                End Using

                Dim pb As New PictureBox
                pb.Image = pic
                pb.SizeMode = PictureBoxSizeMode.AutoSize
                ' The tile's Tag holds its Char, so the shared handler reads the clicked character
                ' from the sender.
                pb.Tag = charList(i)
                AddHandler pb.DoubleClick, Sub(s, e)
                                               Me.TextBox1.Text &= DirectCast(s, PictureBox).Tag.ToString
                                           End Sub
                flp.Controls.Add(pb)
                lastPB = pb
            Next
            ' The list is never empty, so lastPB is set by now; the flow breaks after the final
            ' tile.
            flp.SetFlowBreak(lastPB, True)
        End Using
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
