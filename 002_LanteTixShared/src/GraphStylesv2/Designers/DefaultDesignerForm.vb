' Hosts a caller's control in a modal dialog with OK and Cancel buttons, behind
' IControlDisplayForm. Callers fill the panel, set the title and size, then show the dialog. Each
' button sets DialogResult before closing, and that value is what ShowDialog returns.
Namespace GraphStylesv2.Designers
Public Class DefaultDesignerForm
    Implements IControlDisplayForm

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.ShowInTaskbar = False
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub ShowControl(c As Control) Implements IControlDisplayForm.ShowControl
        PnlControl.Controls.Add(c)
        ' Docking to fill makes the hosted control follow the panel when DoResize changes the form
        ' size.
        c.Dock = DockStyle.Fill
    End Sub

    Public Sub SetHeaderText(text As String) Implements IControlDisplayForm.SetHeaderText
        Me.Text = text
    End Sub

    Public Sub DoResize(size As Size) Implements IControlDisplayForm.DoResize
        Me.Size = size
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This private explicit implementation is reachable only through the interface and forwards to
    ''' the Form's own ShowDialog.
    ''' </summary>
    Private Function IControlDisplayForm_ShowDialog() As DialogResult Implements IControlDisplayForm.ShowDialog
        Return ShowDialog()
    End Function

    Private Function IControlDisplayForm_ShowDialog(parent As IWin32Window) As DialogResult Implements IControlDisplayForm.ShowDialog
        Return ShowDialog(parent)
    End Function
End Class
End Namespace
