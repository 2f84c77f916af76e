' A modal dialog through which a caller presets and reads back two whole numbers and a yes/no
' flag. The values live only in the dialog's controls. The caller should read them after
' ShowDialog returns OK.
Namespace LanteTixUI
Public Class FrmEveryNthInput
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property Nth As Integer
        Get
            Return NumNth.Value
        End Get
        Set(value As Integer)
            NumNth.Value = value
        End Set
    End Property
    Public Property Offset As Integer
        Get
            Return NumOffset.Value
        End Get
        Set(value As Integer)
            NumOffset.Value = value
        End Set
    End Property
    Public Property Tick As Boolean
        Get
            Return RbTick.Checked
        End Get
        Set(value As Boolean)
            RbTick.Checked = value
        End Set
    End Property

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Setting DialogResult before Close makes ShowDialog return OK, which is the caller's
        ' signal to read the properties.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
