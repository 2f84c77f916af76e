' Provides a user control for choosing a sub-circuit. Three radio buttons choose between a typed
' circuit string, a fixed "0" or "inf", and a small "..." button inside the text box opens a modal
' ModelBuilder dialog for editing the string. The constructor measures the DPI scale once, builds
' the embedded button and reserves a right margin in the text box so that text does not run under
' the button. Circuit reads and writes the combined state and normalizes typed text through
' clsChainProvider. CircuitChanged is raised when the text changes or a radio button becomes
' checked. The button does nothing until Provider is set, and the control must sit on a form.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports quasaNia.GeneralTools

Namespace EquivalentCircuitv2

    Public Class SubcircuitSelector

        ''' <summary>
        ''' Ratio of the screen's horizontal DPI to 96, measured once in the constructor; at 120 DPI
        ''' it is 1.25, and SelectChainClick uses it to scale the dialog size.
        ''' </summary>
        Private dpiscale As Single
        Public Sub New()

            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            Using gr As Graphics = Me.CreateGraphics()
                dpiscale = gr.DpiX / 96.0F
            End Using
            ' The button is a child of the text box itself. It is 24 px wide, 4 px shorter than
            ' the box and placed 4 px from the box's right edge; the 24 must stay in step with the
            ' cursor test in tbCircuit_MouseMove.
            Dim btn As New NoSelectButton
            btn.Width = 24
            btn.Height = tbCircuit.Height - 4
            tbCircuit.Controls.Add(btn)
            btn.Left = tbCircuit.Width - btn.Width - 4
            btn.Cursor = Cursors.Arrow
            ' Custom paint draws a centered ellipsis shifted up by 3 px at 96 DPI (4.5 px at 144
            ' DPI) so the dots sit near the middle of the button. The transform is reset
            ' afterwards so later drawing on the same Graphics is unaffected.
            AddHandler btn.Paint, Sub(s, e)
                                      Using sf As New StringFormat(StringFormat.GenericTypographic)
                                          sf.LineAlignment = StringAlignment.Center
                                          sf.Alignment = StringAlignment.Center
                                          Using b As New SolidBrush(ForeColor), Font As New Font(Me.Font.FontFamily, 8)
                                              e.Graphics.TranslateTransform(0, e.Graphics.DpiX / 96.0F * -3)
                                              e.Graphics.DrawString("...", Font, b, e.ClipRectangle, sf)
                                              e.Graphics.ResetTransform()
                                          End Using
                                      End Using
                                  End Sub
            btn.Padding = New Padding(0)
            btn.Font = New Font(Me.Font.FontFamily, 7)
            AddHandler btn.Click, AddressOf SelectChainClick
            ' Sends EM_SETMARGINS with EC_RIGHTMARGIN; the high word of lParam carries the right
            ' margin, here the button width, so typed text stops short of the button.
            SendMessage(tbCircuit.Handle, &HD3, 2, (btn.Width << 16))

        End Sub

        ''' <summary>
        ''' Chain provider handed to the ModelBuilder; while it is Nothing, clicking the button does
        ''' nothing.
        ''' </summary>
        Public Property Provider() As clsChainProvider

        <Obsolete>
        Public Property AppData() As String

        <Obsolete>
        Public Property StartupPath() As String

        ''' <summary>
        ''' Passed unchanged, together with libUserPath, to ModelBuilder.Setup each time the dialog
        ''' opens.
        ''' </summary>
        Public Property libBuiltinPath() As String

        Public Property libUserPath() As String

        ''' <summary>
        ''' Turning this off also hides the infinity option, and if that option was selected the
        ''' control falls back to normal text mode, so Circuit stops reporting "inf".
        ''' </summary>
        Public Property AllowInfinity As Boolean
            Get
                Return rbInf.Enabled
            End Get
            Set(value As Boolean)
                rbInf.Enabled = value
                rbInf.Visible = value
                If Not value AndAlso rbInf.Checked Then rbNormal.Checked = True
            End Set
        End Property
        ''' <summary>
        ''' Works like AllowInfinity, for the zero option.
        ''' </summary>
        Public Property AllowZero As Boolean
            Get
                Return rbZero.Enabled
            End Get
            Set(value As Boolean)
                rbZero.Enabled = value
                rbZero.Visible = value
                If Not value AndAlso rbZero.Checked Then rbNormal.Checked = True
            End Set
        End Property
        ''' <summary>
        ''' Builds a temporary modal form that copies the parent form's colors and icon and is sized
        ''' 850 by 600 times dpiscale. It hosts a ModelBuilder loaded with the current text and
        ''' writes back only when the dialog returns OK; ParentForm is read without a check, so the
        ''' control must be on a form.
        ''' </summary>
        Private Sub SelectChainClick(sender As Object, e As EventArgs)
            If Provider IsNot Nothing Then
                Using Dlg As New Form
                    Dlg.ForeColor = Me.ParentForm.ForeColor
                    Dlg.Icon = Me.ParentForm.Icon
                    Dlg.BackColor = Me.ParentForm.BackColor
                    Dlg.StartPosition = FormStartPosition.CenterParent
                    Dlg.Text = "Change Sub-Circuit"
                    Dlg.Size = New Size(850 * dpiscale, 600 * dpiscale)
                    Dlg.StartPosition = FormStartPosition.CenterParent
                    Using FC As New ModelBuilder.ModelBuilder()
                        FC.Setup(Provider, libBuiltinPath, libUserPath)
                        FC.Model = tbCircuit.Text
                        Dlg.Controls.Add(FC)
                        FC.Dock = DockStyle.Fill
                        If Dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then

                            ' Only the chain part of the edited model is kept; assigning Text
                            ' raises CircuitChanged through TextChanged.
                            Me.tbCircuit.Text = clsChainProvider.GetChainPart(FC.Model)

                        End If

                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' The getter maps the three modes to strings: empty text in normal mode gives "0", the
        ''' same as zero mode, and other text passes through CleanupCircuit. The setter recognizes
        ''' only the exact strings "0" and "inf"; anything else selects normal mode and is stored as
        ''' given, which can raise CircuitChanged twice, once for the radio and once for the text.
        ''' </summary>
        Public Property Circuit As String
            Get
                If rbNormal.Checked Then
                    If String.IsNullOrEmpty(tbCircuit.Text) Then Return "0"
                    Return clsChainProvider.CleanupCircuit(tbCircuit.Text)
                ElseIf rbZero.Checked Then
                    Return "0"
                Else
                    Return "inf"
                End If
            End Get
            Set(value As String)
                If value = "0" Then rbZero.Checked = True : Return
                If value = "inf" Then rbInf.Checked = True : Return
                rbNormal.Checked = True
                tbCircuit.Text = value
            End Set
        End Property

        Public Event CircuitChanged As EventHandler

        Private Sub Updateenabled()
            tbCircuit.Enabled = rbNormal.Checked
        End Sub

        Private Sub rbNormal_CheckedChanged(sender As Object, e As EventArgs) Handles rbNormal.CheckedChanged
            Updateenabled()
        End Sub

        ''' <summary>
        ''' CheckedChanged fires for the radio being unchecked as well as for the one being checked,
        ''' so testing Checked makes one mode switch raise CircuitChanged once, while every text
        ''' edit raises it.
        ''' </summary>
        Private Sub CheckedChanged(sender As Object, e As EventArgs) Handles rbZero.CheckedChanged, rbInf.CheckedChanged, rbNormal.CheckedChanged, tbCircuit.TextChanged
            If (TypeOf sender Is TextBox) OrElse (TypeOf sender Is RadioButton AndAlso CType(sender, RadioButton).Checked) Then
                RaiseEvent CircuitChanged(Me, New EventArgs)
            End If
        End Sub

        ''' <summary>
        ''' The right 24 px of the box is the button's area, so the cursor switches to an arrow
        ''' there.
        ''' </summary>
        Private Sub tbCircuit_MouseMove(sender As Object, e As MouseEventArgs) Handles tbCircuit.MouseMove
            If e.X < tbCircuit.Width - 24 Then
                tbCircuit.Cursor = Cursors.IBeam
            Else
                tbCircuit.Cursor = Cursors.Arrow
            End If
        End Sub

        ''' <summary>
        ''' Typed characters other than letters, digits, control characters (so backspace and
        ''' clipboard shortcuts keep working) and the listed punctuation are swallowed by marking
        ''' the event handled.
        ''' </summary>
        Private Sub tbCircuit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCircuit.KeyPress
            Dim allowedChar As String = "()-[]," 'doesn't use Array, because that's slower
            If Not Char.IsControl(e.KeyChar) AndAlso
               Not Char.IsLetter(e.KeyChar) AndAlso
               Not Char.IsDigit(e.KeyChar) AndAlso
               Not allowedChar.Contains(e.KeyChar) Then
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' Win32 SendMessage, used only for the margin message in the constructor.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SendMessage")>
        Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
        End Function
    End Class
End Namespace
