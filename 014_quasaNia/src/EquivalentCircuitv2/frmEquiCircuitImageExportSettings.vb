' Exports the equivalent-circuit preview as a PNG, either to a file or to the clipboard, with a
' chosen scale, background and element-name setting. The scale box and the track bar mirror each
' other, with the track bar holding ten times the scale, and a lock flag stops each one's handler
' from echoing back into the other. Every setting change reaches UpdateSizeEstimate, which delays
' bursts of changes and renders the image just to report its pixel size. Export renders again and
' signals success with a label blinked by two timers, and a user close only hides the form.
Imports System.IO

Namespace EquivalentCircuitv2
Public Class frmEquiCircuitImageExportSettings

  Private WorkingPreviewer As EquivalentCircuitPreview
  Private SelectedColor As Color = Color.White
  Private ShowNames As Boolean
  ''' <summary>
  ''' WorkingPreviewer is assigned before numScale.Value is set, so an estimate triggered by that
  ''' change can already render. The explicit calls afterwards fill in the size label and the
  ''' transparent-option text even if no event fired.
  ''' </summary>
  Public Sub New(WorkOnPreviwer As EquivalentCircuitPreview, ShowNames As Boolean, Scale As Double)
    Me.InitializeComponent()
    locktb = False
    Me.WorkingPreviewer = WorkOnPreviwer
    Me.numScale.Value = Scale
    Me.cbShowElementNames.Checked = ShowNames
    Me.ShowNames = ShowNames

    UpdateSizeEstimate()
    UpdateColorSelection()
  End Sub

  Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
    ' When the colour option is not selected, the background is Color.Transparent. A Nothing
    ' result is treated as a failed render.
    Using bmp As Bitmap = WorkingPreviewer.GetImage(numScale.Value, If(rbBGColor.Checked, SelectedColor, Color.Transparent), ShowNames)
      If bmp Is Nothing Then
        MessageBox.Show(Me, "The image could not be generated successfully. It may be too large.", "Export failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Sub
      End If
      If rbToClip.Checked Then
        Try
          Using MSpng As New MemoryStream
            Using ms As New MemoryStream
              ' dum_bmp is used only for the legacy Bitmap format with a transparent background.
              ' It flattens the image onto white, since that format can lose transparency, as the
              ' option text warns.
              Using dum_bmp As New Bitmap(bmp.Width, bmp.Height)
                Dim dob As New DataObject
                bmp.Save(MSpng, Imaging.ImageFormat.Png)
                ' The clipboard offers several formats side by side: a PNG stream that keeps
                ' alpha, a DIB written into ms, and optionally a plain Bitmap.
                dob.SetData("PNG", False, MSpng)
                Dim dib As New GeneralTools.DIB(bmp, ms)
                dob.SetData(DataFormats.Dib, ms)
                If cbLegacyClipboard.Checked Then
                  If Not rbBGColor.Checked Then
                    Using g As Graphics = Graphics.FromImage(dum_bmp)
                      g.Clear(Color.White)
                      g.DrawImageUnscaled(bmp, 0, 0)
                    End Using
                    dob.SetData(DataFormats.Bitmap, True, dum_bmp)
                  Else
                    dob.SetData(DataFormats.Bitmap, True, bmp)
                  End If
                End If
                Clipboard.Clear()
                ' The True argument keeps the data on the clipboard after the application exits.
                ' The clipboard is cleared first so no stale formats remain.
                Clipboard.SetDataObject(dob, True)
              End Using
            End Using
          End Using
          Me.BlinkMessage("Image placed in clipboard.")

        Catch ex As Exception
          MessageBox.Show(Me, "The clipboard is not ready. Please try again.", "Export failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

      Else
        Try
          'ask for file to store
          Dim sfdFileout As New SaveFileDialog
          sfdFileout.Filter = "PNG File|*.png"
          sfdFileout.AddExtension = True
          sfdFileout.DefaultExt = ".png"
          ' Cancelling leaves the Sub, but the outer Using still disposes bmp.
          If sfdFileout.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
          bmp.Save(sfdFileout.FileName, Imaging.ImageFormat.Png)
          Me.BlinkMessage("Image saved successfully.")
        Catch ex As Exception
          MessageBox.Show(Me, "The image could not be saved successfully due to an error: " & vbCrLf & vbCrLf & ex.Message, "Export failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
      End If
    End Using
  End Sub

  Private Sub btnSetColor_Click(sender As Object, e As EventArgs) Handles btnSetColor.Click
    Using dlg As New ColorDialog
      dlg.Color = SelectedColor
      If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
      SelectedColor = dlg.Color
      btnSetColor.BackColor = dlg.Color
      btnSetColor.Text = dlg.Color.Name
    End Using
  End Sub

  Dim lastupdate As DateTime = DateTime.Now
  Private timerupdate As Timer
  ''' <summary>
  ''' Changes arriving within 75 ms of the last render are deferred by a 100 ms timer that restarts
  ''' on each call. For example, with scroll events 30 ms apart, only the last one renders, about
  ''' 100 ms after it. The timer's tick then calls this method again, and enough time has passed for
  ''' it to render.
  ''' </summary>
  Private Sub UpdateSizeEstimate()
    Try
      If WorkingPreviewer Is Nothing OrElse numScale Is Nothing Then Exit Sub

      If (DateTime.Now - lastupdate).TotalMilliseconds < 75 Then
        If timerupdate Is Nothing Then
          timerupdate = New Timer With {.Interval = 100}
          AddHandler timerupdate.Tick, Sub(s As Object, e As EventArgs)
                                         UpdateSizeEstimate()
                                         timerupdate.Stop()
                                       End Sub
        End If
        timerupdate.Stop()
        timerupdate.Start()
        Exit Sub
      Else
        If timerupdate IsNot Nothing Then timerupdate.Stop()
      End If

      Dim scale As Double = numScale.Value
      Using bmp As Bitmap = WorkingPreviewer.GetImage(scale, SelectedColor, cbShowElementNames.Checked)
        If bmp Is Nothing Then
          lblImageSize.Text = "Invalid"
        Else
          lblImageSize.Text = bmp.Width & "px x " & bmp.Height & "px"
          ' Images whose pixel count exceeds this threshold are flagged. For example, 12000 ×
          ' 11000 = 132,000,000 pixels would be flagged.
          If bmp.Width * bmp.Height > 124500000 Then lblImageSize.Text &= " (Limit!!!)"
        End If
      End Using
      lastupdate = DateTime.Now
    Catch ex As Exception
      lblImageSize.Text = "Invalid (error)"
    End Try
  End Sub


  ''' <summary>
  ''' Set while one scale control updates the other, so the resulting change event on the second
  ''' control does not feed back.
  ''' </summary>
  Dim locktb As Boolean = False
  Private Sub numScale_TextChanged(sender As Object, e As EventArgs) Handles numScale.TextChanged
    If locktb Then Exit Sub
    locktb = True
    ' The track bar works in tenths and is clamped to its range. For example, a scale of 2.35
    ' becomes CInt(23.5), which rounds half to even and gives 24.
    If numScale.IsValid Then tbScale.Value = Math.Max(tbScale.Minimum, Math.Min(tbScale.Maximum, CInt(10 * numScale.Value)))
    UpdateSizeEstimate()
    locktb = False
  End Sub

  Private Sub tbScale_Scroll(sender As Object, e As EventArgs) Handles tbScale.Scroll
    If locktb Then Exit Sub
    locktb = True
    ' A track bar value of 15 becomes a scale of 1.5.
    numScale.Value = tbScale.Value / 10
    UpdateSizeEstimate()
    locktb = False
  End Sub

  Private Sub cbShowElementNames_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowElementNames.CheckedChanged
    ' Export reads this field, not the checkbox, so the two are kept in step here.
    ShowNames = cbShowElementNames.Checked
    UpdateSizeEstimate()
  End Sub

  ''' <summary>
  ''' The legacy-format checkbox applies only to clipboard export, so it is disabled for file
  ''' export.
  ''' </summary>
  Private Sub UpdateColorSelection()
    If rbToClip.Checked Then
      If cbLegacyClipboard.Checked Then
        rbBGTransparent.Text = "Transparent (may be lost in clipboard)"
      Else
        rbBGTransparent.Text = "Transparent"
      End If
      cbLegacyClipboard.Enabled = True
    Else
      cbLegacyClipboard.Enabled = False
      rbBGTransparent.Text = "Transparent"
    End If
  End Sub

  Private Sub ExportTargetChange(sender As Object, e As EventArgs) Handles rbToFile.CheckedChanged, rbToClip.CheckedChanged, cbLegacyClipboard.CheckedChanged
    UpdateColorSelection()
  End Sub

  Dim Blink As Boolean = True
  ''' <summary>
  ''' Each tick alternates the label between red and the form's text colour.
  ''' </summary>
  Private Sub tmrBlink_Tick(sender As Object, e As EventArgs) Handles tmrBlink.Tick
    If Blink Then
      Me.lblDidcopy.ForeColor = Color.Red
    Else
      Me.lblDidcopy.ForeColor = Me.ForeColor
    End If
    Blink = Not Blink
  End Sub

  Private Sub tmrStopBlink_Tick(sender As Object, e As EventArgs) Handles tmrStopBlink.Tick
    Me.tmrBlink.Stop()
    Me.lblDidcopy.Visible = False
  End Sub

  Private Sub BlinkMessage(Text As String)
    Blink = True
    Me.lblDidcopy.Text = Text
    Me.lblDidcopy.Visible = True
    ' Centres the label horizontally within the form's width.
    Me.lblDidcopy.Left = Me.Width / 2 - Me.lblDidcopy.Width / 2
    Me.tmrBlink.Start()
    Me.tmrStopBlink.Start()
  End Sub

  Private Sub frmEquiCircuitImageExportSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Closing by the user only hides the form, so the same instance can be shown again with its settings kept.
    If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
    e.Cancel = True
    Me.Hide()
  End Sub
End Class
End Namespace
