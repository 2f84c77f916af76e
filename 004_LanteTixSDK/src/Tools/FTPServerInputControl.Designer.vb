Namespace Tools
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FTPServerInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbServer = New System.Windows.Forms.TextBox()
        Me.cbUsePassive = New System.Windows.Forms.CheckBox()
        Me.tbUsername = New System.Windows.Forms.TextBox()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.cbKeepAlive = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbUseSSL = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbServer
        '
        Me.tbServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbServer.Location = New System.Drawing.Point(105, 0)
        Me.tbServer.Name = "tbServer"
        Me.tbServer.Size = New System.Drawing.Size(173, 20)
        Me.tbServer.TabIndex = 16
        Me.tbServer.Text = "localhost"
        '
        'cbUsePassive
        '
        Me.cbUsePassive.AutoSize = True
        Me.cbUsePassive.Checked = True
        Me.cbUsePassive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUsePassive.Location = New System.Drawing.Point(103, 0)
        Me.cbUsePassive.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cbUsePassive.Name = "cbUsePassive"
        Me.cbUsePassive.Size = New System.Drawing.Size(93, 17)
        Me.cbUsePassive.TabIndex = 22
        Me.cbUsePassive.Text = "Passive Mode"
        Me.cbUsePassive.UseVisualStyleBackColor = True
        '
        'tbUsername
        '
        Me.tbUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbUsername.Location = New System.Drawing.Point(105, 26)
        Me.tbUsername.Name = "tbUsername"
        Me.tbUsername.Size = New System.Drawing.Size(173, 20)
        Me.tbUsername.TabIndex = 17
        Me.tbUsername.Text = "LanteTix"
        '
        'tbPassword
        '
        Me.tbPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPassword.Location = New System.Drawing.Point(105, 52)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(173, 20)
        Me.tbPassword.TabIndex = 18
        Me.tbPassword.Text = "<password>"
        Me.tbPassword.UseSystemPasswordChar = True
        '
        'cbKeepAlive
        '
        Me.cbKeepAlive.AutoSize = True
        Me.cbKeepAlive.Checked = True
        Me.cbKeepAlive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbKeepAlive.Location = New System.Drawing.Point(199, 0)
        Me.cbKeepAlive.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cbKeepAlive.Name = "cbKeepAlive"
        Me.cbKeepAlive.Size = New System.Drawing.Size(76, 17)
        Me.cbKeepAlive.TabIndex = 20
        Me.cbKeepAlive.Text = "Keep alive"
        Me.cbKeepAlive.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Username:"
        '
        'cbUseSSL
        '
        Me.cbUseSSL.AutoSize = True
        Me.cbUseSSL.Checked = True
        Me.cbUseSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUseSSL.Location = New System.Drawing.Point(32, 0)
        Me.cbUseSSL.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cbUseSSL.Name = "cbUseSSL"
        Me.cbUseSSL.Size = New System.Drawing.Size(68, 17)
        Me.cbUseSSL.TabIndex = 19
        Me.cbUseSSL.Text = "Use SSL"
        Me.cbUseSSL.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(43, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Password:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(75, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "ftp://"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Server adress:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbKeepAlive)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbUsePassive)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbUseSSL)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 78)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(278, 24)
        Me.FlowLayoutPanel1.TabIndex = 26
        '
        'FTPServerInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.tbServer)
        Me.Controls.Add(Me.tbUsername)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "FTPServerInputControl"
        Me.Size = New System.Drawing.Size(278, 102)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbServer As TextBox
    Friend WithEvents cbUsePassive As CheckBox
    Friend WithEvents tbUsername As TextBox
    Friend WithEvents tbPassword As TextBox
    Friend WithEvents cbKeepAlive As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cbUseSSL As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
End Namespace
