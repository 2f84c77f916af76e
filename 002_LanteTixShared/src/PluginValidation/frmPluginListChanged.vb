Namespace PluginValidation
''' <summary>
''' The designer hides the control box, so the OK button is the way to close it.
''' </summary>
Public Class frmPluginListChanged
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.Resources.LanteTix3_SDK_Icon_256_v4
    End Sub

    Public Sub Setup(Plugins As PluginListTrifecta, ExpandKnown As Boolean)
        KnownPluginDisplay1.Setup(Plugins, ExpandKnown)
    End Sub

    Private Sub ScaledImageButton1_Click(sender As Object, e As EventArgs) Handles ScaledImageButton1.Click
        ' The dialog result is set before closing so ShowDialog returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub HideWarning()
        KnownPluginDisplay1.HideWarning()
    End Sub
End Class
End Namespace
