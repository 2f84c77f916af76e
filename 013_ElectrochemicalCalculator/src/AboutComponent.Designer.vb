<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AboutComponent
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label51
        '
        Me.Label51.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(0, 0)
        Me.Label51.Margin = New System.Windows.Forms.Padding(25, 10, 25, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Padding = New System.Windows.Forms.Padding(0, 25, 0, 0)
        Me.Label51.Size = New System.Drawing.Size(434, 393)
        Me.Label51.TabIndex = 1
        Me.Label51.Text = "Electrochemical Calculator" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for LanteTix 3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "v{Version}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(c) 2" &
    "014-{year} Fenmetor Jaldaro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Distributed by:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "brilato instruments GmbH && Co. KG" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "www.brilato-instruments.de"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AboutComponent
        '
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.Controls.Add(Me.Label51)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "AboutComponent"
        Me.Size = New System.Drawing.Size(434, 393)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label51 As System.Windows.Forms.Label

End Class
