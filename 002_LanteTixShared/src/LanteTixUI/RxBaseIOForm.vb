' Dialog shell that shows a given control filling ContentPanel under a given title, with OK and
' Cancel buttons that set DialogResult and close the form.
Namespace LanteTixUI
Public Class RxBaseIOForm
    Inherits RxBaseForm3

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The control is added on each call, so a form shown again gets a further control unless the
    ''' earlier one is removed.
    ''' </summary>
    Public Overloads Function ShowDialog(parent As IWin32Window, title As String, control As Control) As DialogResult
        Text = title
        ContentPanel.Controls.Add(control)
        control.Dock = DockStyle.Fill
        Return ShowDialog(parent)
    End Function

    ''' <summary>
    ''' Maps the Enter and Esc keys to the OK and Cancel buttons.
    ''' </summary>
    Public Sub EnableAcceptCancelButton()
        AcceptButton = BtnOK
        CancelButton = BtnCancel
    End Sub

#Region "Everything else you could ever want in life"

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

#End Region

End Class
End Namespace
