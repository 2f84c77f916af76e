Namespace IxnoTor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConnectionSettingsForm
    Inherits Form

    'Form inherits dispose to clean up the component list.
    <DebuggerNonUserCode()>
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
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TbServerAddress = New System.Windows.Forms.TextBox()
        Me.NumPort = New System.Windows.Forms.NumericUpDown()
        Me.CbForceTLS12 = New System.Windows.Forms.CheckBox()
        Me.CbUnicode = New System.Windows.Forms.CheckBox()
        Me.CbWarnSlow = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TbHostNameOverride = New System.Windows.Forms.TextBox()
        Me.BtnDefault = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TbPortCheckUrl = New System.Windows.Forms.TextBox()
        Me.BtnDefaultPortCheck = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnProxySettings = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TbFixedIPToOpen = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.RbNoIPPref = New System.Windows.Forms.RadioButton()
        Me.RbForceIPv4 = New System.Windows.Forms.RadioButton()
        Me.RbForceIPv6 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout
        CType(Me.NumPort,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TableLayoutPanel2.SuspendLayout
        Me.TableLayoutPanel3.SuspendLayout
        Me.SuspendLayout
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TbServerAddress, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NumPort, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CbForceTLS12, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CbUnicode, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CbWarnSlow, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TbHostNameOverride, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnDefault, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TbPortCheckUrl, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnDefaultPortCheck, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnProxySettings, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.TbFixedIPToOpen, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(464, 331)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(21, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Server Address:"
        '
        'TbServerAddress
        '
        Me.TbServerAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbServerAddress.Location = New System.Drawing.Point(109, 3)
        Me.TbServerAddress.Name = "TbServerAddress"
        Me.TbServerAddress.Size = New System.Drawing.Size(295, 20)
        Me.TbServerAddress.TabIndex = 0
        '
        'NumPort
        '
        Me.NumPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.NumPort.Location = New System.Drawing.Point(109, 30)
        Me.NumPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumPort.Name = "NumPort"
        Me.NumPort.Size = New System.Drawing.Size(295, 20)
        Me.NumPort.TabIndex = 1
        Me.NumPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CbForceTLS12
        '
        Me.CbForceTLS12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbForceTLS12.AutoSize = true
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbForceTLS12, 3)
        Me.CbForceTLS12.Location = New System.Drawing.Point(3, 130)
        Me.CbForceTLS12.Name = "CbForceTLS12"
        Me.CbForceTLS12.Size = New System.Drawing.Size(94, 17)
        Me.CbForceTLS12.TabIndex = 5
        Me.CbForceTLS12.Text = "Force TLS 1.2"
        Me.CbForceTLS12.UseVisualStyleBackColor = true
        '
        'CbUnicode
        '
        Me.CbUnicode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbUnicode.AutoSize = true
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbUnicode, 3)
        Me.CbUnicode.Location = New System.Drawing.Point(3, 107)
        Me.CbUnicode.Name = "CbUnicode"
        Me.CbUnicode.Size = New System.Drawing.Size(136, 17)
        Me.CbUnicode.TabIndex = 4
        Me.CbUnicode.Text = "Use Unicode Encoding"
        Me.CbUnicode.UseVisualStyleBackColor = true
        '
        'CbWarnSlow
        '
        Me.CbWarnSlow.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbWarnSlow.AutoSize = true
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbWarnSlow, 3)
        Me.CbWarnSlow.Location = New System.Drawing.Point(3, 84)
        Me.CbWarnSlow.Name = "CbWarnSlow"
        Me.CbWarnSlow.Size = New System.Drawing.Size(145, 17)
        Me.CbWarnSlow.TabIndex = 3
        Me.CbWarnSlow.Text = "Slow connection warning"
        Me.CbWarnSlow.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(41, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Server port:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(4, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Hostname override:"
        '
        'TbHostNameOverride
        '
        Me.TbHostNameOverride.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbHostNameOverride.Location = New System.Drawing.Point(109, 58)
        Me.TbHostNameOverride.Name = "TbHostNameOverride"
        Me.TbHostNameOverride.Size = New System.Drawing.Size(295, 20)
        Me.TbHostNameOverride.TabIndex = 8
        '
        'BtnDefault
        '
        Me.BtnDefault.AutoSize = true
        Me.BtnDefault.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnDefault.Location = New System.Drawing.Point(410, 29)
        Me.BtnDefault.Name = "BtnDefault"
        Me.BtnDefault.Size = New System.Drawing.Size(51, 23)
        Me.BtnDefault.TabIndex = 2
        Me.BtnDefault.Text = "Default"
        Me.BtnDefault.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(27, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Port check url:"
        '
        'TbPortCheckUrl
        '
        Me.TbPortCheckUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbPortCheckUrl.Location = New System.Drawing.Point(109, 154)
        Me.TbPortCheckUrl.Name = "TbPortCheckUrl"
        Me.TbPortCheckUrl.Size = New System.Drawing.Size(295, 20)
        Me.TbPortCheckUrl.TabIndex = 10
        '
        'BtnDefaultPortCheck
        '
        Me.BtnDefaultPortCheck.AutoSize = true
        Me.BtnDefaultPortCheck.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnDefaultPortCheck.Location = New System.Drawing.Point(410, 153)
        Me.BtnDefaultPortCheck.Name = "BtnDefaultPortCheck"
        Me.BtnDefaultPortCheck.Size = New System.Drawing.Size(51, 23)
        Me.BtnDefaultPortCheck.TabIndex = 11
        Me.BtnDefaultPortCheck.Text = "Default"
        Me.BtnDefaultPortCheck.UseVisualStyleBackColor = true
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.Controls.Add(Me.BtnOK, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.BtnCancel, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 331)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(464, 43)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BtnOK.Location = New System.Drawing.Point(154, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 28)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = true
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BtnCancel.Location = New System.Drawing.Point(235, 7)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 28)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = true
        '
        'BtnProxySettings
        '
        Me.BtnProxySettings.AutoSize = true
        Me.BtnProxySettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnProxySettings.Location = New System.Drawing.Point(3, 231)
        Me.BtnProxySettings.Name = "BtnProxySettings"
        Me.BtnProxySettings.Size = New System.Drawing.Size(82, 23)
        Me.BtnProxySettings.TabIndex = 12
        Me.BtnProxySettings.Text = "Proxy settings"
        Me.BtnProxySettings.UseVisualStyleBackColor = true
        Me.BtnProxySettings.Visible = false
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(16, 185)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Fixed IP to open:"
        '
        'TbFixedIPToOpen
        '
        Me.TbFixedIPToOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbFixedIPToOpen.Location = New System.Drawing.Point(109, 182)
        Me.TbFixedIPToOpen.Name = "TextBox1"
        Me.TbFixedIPToOpen.Size = New System.Drawing.Size(295, 20)
        Me.TbFixedIPToOpen.TabIndex = 14
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel3.AutoSize = true
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.RbNoIPPref, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RbForceIPv4, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RbForceIPv6, 2, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(106, 205)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(265, 23)
        Me.TableLayoutPanel3.TabIndex = 15
        '
        'RbNoIPPref
        '
        Me.RbNoIPPref.AutoSize = true
        Me.RbNoIPPref.Location = New System.Drawing.Point(3, 3)
        Me.RbNoIPPref.Name = "RbNoIPPref"
        Me.RbNoIPPref.Size = New System.Drawing.Size(93, 17)
        Me.RbNoIPPref.TabIndex = 0
        Me.RbNoIPPref.TabStop = true
        Me.RbNoIPPref.Text = "No preference"
        Me.RbNoIPPref.UseVisualStyleBackColor = true
        '
        'RbForceIPv4
        '
        Me.RbForceIPv4.AutoSize = true
        Me.RbForceIPv4.Location = New System.Drawing.Point(102, 3)
        Me.RbForceIPv4.Name = "RbForceIPv4"
        Me.RbForceIPv4.Size = New System.Drawing.Size(77, 17)
        Me.RbForceIPv4.TabIndex = 1
        Me.RbForceIPv4.TabStop = true
        Me.RbForceIPv4.Text = "Force IPv4"
        Me.RbForceIPv4.UseVisualStyleBackColor = true
        '
        'RbForceIPv6
        '
        Me.RbForceIPv6.AutoSize = true
        Me.RbForceIPv6.Location = New System.Drawing.Point(185, 3)
        Me.RbForceIPv6.Name = "RbForceIPv6"
        Me.RbForceIPv6.Size = New System.Drawing.Size(77, 17)
        Me.RbForceIPv6.TabIndex = 2
        Me.RbForceIPv6.TabStop = true
        Me.RbForceIPv6.Text = "Force IPv6"
        Me.RbForceIPv6.UseVisualStyleBackColor = true
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(3, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Public IP discovery:"
        '
        'ConnectionSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 374)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Name = "ConnectionSettingsForm"
        Me.Text = "Connection Settings"
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.TableLayoutPanel1.PerformLayout
        CType(Me.NumPort,System.ComponentModel.ISupportInitialize).EndInit
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.TableLayoutPanel3.ResumeLayout(false)
        Me.TableLayoutPanel3.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Private WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Private WithEvents Label2 As Windows.Forms.Label
    Private WithEvents TbServerAddress As Windows.Forms.TextBox
    Private WithEvents NumPort As Windows.Forms.NumericUpDown
    Private WithEvents Label1 As Windows.Forms.Label
    Private WithEvents CbForceTLS12 As Windows.Forms.CheckBox
    Private WithEvents CbUnicode As Windows.Forms.CheckBox
    Private WithEvents CbWarnSlow As Windows.Forms.CheckBox
    Private WithEvents BtnDefault As Windows.Forms.Button
    Private WithEvents TableLayoutPanel2 As Windows.Forms.TableLayoutPanel
    Private WithEvents BtnOK As Windows.Forms.Button
    Private WithEvents BtnCancel As Windows.Forms.Button
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents TbHostNameOverride As Windows.Forms.TextBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents TbPortCheckUrl As Windows.Forms.TextBox
    Private WithEvents BtnDefaultPortCheck As Windows.Forms.Button
    Friend WithEvents BtnProxySettings As Windows.Forms.Button
    Friend WithEvents TbFixedIPToOpen As Windows.Forms.TextBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents RbNoIPPref As RadioButton
    Friend WithEvents RbForceIPv4 As RadioButton
    Friend WithEvents RbForceIPv6 As RadioButton
    Friend WithEvents Label6 As Label
End Class
End Namespace
