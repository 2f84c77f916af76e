' Provides a sub-circuit picker: a text box holding a circuit string, plus optional zero and
' infinity cases chosen by radio buttons. The constructor embeds a small "..." button inside the
' text box. That button opens a ModelBuilder dialog seeded with the current text and writes part
' of the split result back on OK. Circuit maps the radio state and text to and from a string, and
' each effective change raises CircuitChanged. Provider must be set before the button does
' anything.
Imports quasaNia.GeneralTools
Imports LanteTix_Shared.EISModels.Controls.ModelBuilder
Imports LanteTix.MathNG.EISModels

Imports System.Runtime.InteropServices

Namespace EISModels.Controls.TLM
Public Class SubcircuitSelector

    Private dpiscale As Single

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Using g = Me.CreateGraphics()
            ' At 144 DPI this gives 1.5, so the dialog later opens at 1275 by 900 pixels.
            dpiscale = g.DpiX / 96
        End Using

        Dim BtnEdit As New NoSelectButton
        BtnEdit.Width = 24
        BtnEdit.Height = tbCircuit.Height - 4
        tbCircuit.Controls.Add(BtnEdit)
        ' The button is right-aligned with a 4 pixel margin; ShowLimitingCases repeats this
        ' placement for the first child control.
        BtnEdit.Left = tbCircuit.Width - BtnEdit.Width - 4
        BtnEdit.Cursor = Cursors.Arrow
        AddHandler BtnEdit.Paint, Sub(s, e)
                                      Using stringFormat As New StringFormat(StringFormat.GenericTypographic)
                                          stringFormat.LineAlignment = StringAlignment.Center
                                          stringFormat.Alignment = StringAlignment.Center
                                          Using sb As New SolidBrush(Me.ForeColor)
                                              Using f As New Drawing.Font(Me.Font.FontFamily, 8 * 1)
                                                  ' Shifts the text up by three 96-DPI pixels, scaled
                                                  ' to the device DPI, before centring the ellipsis in
                                                  ' the button.
                                                  e.Graphics.TranslateTransform(0, e.Graphics.DpiX / 96 * -3)
                                                  e.Graphics.DrawString("...", f, sb, BtnEdit.ClientRectangle, stringFormat)
                                                  e.Graphics.ResetTransform()
                                              End Using
                                          End Using
                                      End Using
                                  End Sub
        BtnEdit.Padding = New Padding(0)
        BtnEdit.Font = New Font(Me.Font.FontFamily, 7)
        AddHandler BtnEdit.Click, AddressOf SelectChainClick

        ' The button width goes into the upper 16 bits of the last argument: 24 shifted left by 16
        ' is 1572864.
        SendMessage(tbCircuit.Handle, &HD3, New IntPtr(2), New IntPtr(BtnEdit.Width << 16))

    End Sub

    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    Public Event CircuitChanged As EventHandler


    Public WriteOnly Property ShowLimitingCases As Boolean
        Set(value As Boolean)
            rbZero.Visible = value
            rbInf.Visible = value

            If value = False Then
                rbNormal.Checked = True
            End If

            ' Recomputes the button position from the text box's current width, using the same 4
            ' pixel margin as the constructor.
            tbCircuit.Controls(0).Left = tbCircuit.Width - tbCircuit.Controls(0).Width - 4
        End Set
    End Property


    Public Property Provider As EISModelProvider

    Public Property libBuiltinPath As String
    Public Property libUserPath As String
    ''' <summary>
    ''' Blank text in normal mode reads as "0", so writing that value back selects the zero case
    ''' rather than normal. Setting "0" or "inf" leaves the text unchanged.
    ''' </summary>
    Public Property Circuit() As String
        Get
            If rbNormal.Checked Then
                If String.IsNullOrEmpty(tbCircuit.Text) Then
                    Return "0"
                Else
                    Return tbCircuit.Text
                End If
            Else
                If rbZero.Checked Then
                    Return "0"
                Else
                    Return "inf"
                End If
            End If
        End Get
        Set(value As String)
            If value = "0" Then
                rbZero.Checked = True
            Else
                If value = "inf" Then
                    rbInf.Checked = True
                Else
                    rbNormal.Checked = True
                    tbCircuit.Text = value
                End If
            End If
        End Set
    End Property

    Private Sub SelectChainClick(sender As Object, e As EventArgs)
        If Provider Is Nothing Then Exit Sub

        Using frm As New Form
            frm.ForeColor = Me.ParentForm.ForeColor
            frm.Icon = Me.ParentForm.Icon
            frm.BackColor = Me.ParentForm.BackColor
            frm.StartPosition = FormStartPosition.CenterParent
            frm.Text = "Change Sub-Circuit"
            frm.Size = New Size(850 * dpiscale, 600 * dpiscale)
            frm.StartPosition = FormStartPosition.CenterParent
            Using msel As New ModelBuilder.ModelBuilder
                msel.Setup(Provider, libBuiltinPath, libUserPath)


                msel.Model = tbCircuit.Text

                frm.Controls.Add(msel)
                msel.Dock = DockStyle.Fill

                If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                    ' Only the second item of the split result is written back to the text box.
                    Dim res = Parsers.LanteTix.LanteTixModelParser(Of Double).SplitModel(msel.Model)
                    tbCircuit.Text = res.Item2
                End If
            End Using
        End Using

    End Sub

    Private Sub Updateenabled()
        tbCircuit.Enabled = rbNormal.Checked
    End Sub

    Private Sub rbNormal_CheckedChanged(sender As Object, e As EventArgs) Handles rbNormal.CheckedChanged
        Updateenabled()
    End Sub

    ''' <summary>
    ''' A radio switch raises CheckedChanged on both the old and the new button. Reacting only to
    ''' the one becoming checked raises CircuitChanged once per switch, while every text edit raises
    ''' it.
    ''' </summary>
    Private Sub CheckedChanged(sender As Object, e As EventArgs) Handles rbNormal.CheckedChanged, tbCircuit.TextChanged, rbZero.CheckedChanged, rbInf.CheckedChanged
        If (TypeOf sender Is RadioButton AndAlso DirectCast(sender, RadioButton).Checked) OrElse TypeOf sender Is TextBox Then
            RaiseEvent CircuitChanged(Me, New EventArgs)
        End If

    End Sub

    Private Sub tbCircuit_MouseMove(sender As Object, e As MouseEventArgs) Handles tbCircuit.MouseMove
        ' The rightmost 24 pixels match the embedded button's width, so the arrow cursor shows
        ' over it.
        If e.X < tbCircuit.Width - 24 Then
            tbCircuit.Cursor = Cursors.IBeam
        Else
            tbCircuit.Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub tbCircuit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCircuit.KeyPress
        Dim allowedSpecialCharacters As String = "()-[],"
        ' Accepts letters, digits, control keys such as backspace, and the characters ( ) - [ ]
        ' and comma; any other typed character is discarded.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not allowedSpecialCharacters.Contains(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
