Namespace EISModels.Controls.ModelLibrary
Partial Class ModelGroupTabpage
    Inherits TabPage

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            Me.ClearControls
            flc.Dispose()
        End If
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ModelGroupTabpage
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
