''' <summary>
''' Info dialog whose only set-up is taking the main form's icon.
''' </summary>
Public Class frmShowInfo

    Sub New()
        InitializeComponent()
        Icon = Appforms.frmMain.Icon
    End Sub

End Class
