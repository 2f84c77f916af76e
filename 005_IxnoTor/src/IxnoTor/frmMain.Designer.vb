Namespace IxnoTor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tbLog = New System.Windows.Forms.RichTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnSettings = New System.Windows.Forms.Button()
        Me.btnRunTests = New System.Windows.Forms.Button()
        Me.btnCopyLog = New System.Windows.Forms.Button()
        Me.btnResetCodemeter = New System.Windows.Forms.Button()
        Me.Border1 = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.pbStatus = New System.Windows.Forms.PictureBox()
        Me.cbRemember = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.tbUsername = New System.Windows.Forms.TextBox()
        Me.tbIP = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnSearchIP = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.lblRemain = New System.Windows.Forms.Label()
        Me.pbUpdateAvailable = New System.Windows.Forms.PictureBox()
        Me.ttUpdate = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblRemain2 = New System.Windows.Forms.Label()
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpStatus = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.tlpAdvanced = New System.Windows.Forms.TableLayoutPanel()
        Me.cmsTray.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Border1.SuspendLayout()
        CType(Me.pbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbUpdateAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpParent.SuspendLayout()
        Me.tlpStatus.SuspendLayout()
        Me.tlpAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbLog
        '
        Me.tbLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLog.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.tbLog.Location = New System.Drawing.Point(3, 20)
        Me.tbLog.Name = "tbLog"
        Me.tbLog.Size = New System.Drawing.Size(479, 219)
        Me.tbLog.TabIndex = 10
        Me.tbLog.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Log:"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipText = "Disconnected"
        Me.NotifyIcon1.BalloonTipTitle = "LanteTix Online Client"
        Me.NotifyIcon1.ContextMenuStrip = Me.cmsTray
        Me.NotifyIcon1.Text = "LanteTix Online Client: Disconnected"
        Me.NotifyIcon1.Visible = True
        '
        'cmsTray
        '
        Me.cmsTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowClientToolStripMenuItem, Me.CloseClientToolStripMenuItem})
        Me.cmsTray.Name = "cmsTray"
        Me.cmsTray.Size = New System.Drawing.Size(138, 48)
        '
        'ShowClientToolStripMenuItem
        '
        Me.ShowClientToolStripMenuItem.Name = "ShowClientToolStripMenuItem"
        Me.ShowClientToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ShowClientToolStripMenuItem.Text = "Show Client"
        '
        'CloseClientToolStripMenuItem
        '
        Me.CloseClientToolStripMenuItem.Name = "CloseClientToolStripMenuItem"
        Me.CloseClientToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.CloseClientToolStripMenuItem.Text = "Close Client"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(479, 56)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 185.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSettings, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRunTests, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCopyLog, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnResetCodemeter, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(473, 37)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'BtnSettings
        '
        Me.BtnSettings.Location = New System.Drawing.Point(99, 3)
        Me.BtnSettings.Name = "BtnSettings"
        Me.BtnSettings.Size = New System.Drawing.Size(90, 28)
        Me.BtnSettings.TabIndex = 11
        Me.BtnSettings.Text = "Settings"
        Me.BtnSettings.UseVisualStyleBackColor = True
        '
        'btnRunTests
        '
        Me.btnRunTests.Location = New System.Drawing.Point(3, 3)
        Me.btnRunTests.Name = "btnRunTests"
        Me.btnRunTests.Size = New System.Drawing.Size(90, 28)
        Me.btnRunTests.TabIndex = 5
        Me.btnRunTests.Text = "Run Tests"
        Me.btnRunTests.UseVisualStyleBackColor = True
        '
        'btnCopyLog
        '
        Me.btnCopyLog.Location = New System.Drawing.Point(195, 3)
        Me.btnCopyLog.Name = "btnCopyLog"
        Me.btnCopyLog.Size = New System.Drawing.Size(90, 28)
        Me.btnCopyLog.TabIndex = 10
        Me.btnCopyLog.Text = "Copy Log"
        Me.btnCopyLog.UseVisualStyleBackColor = True
        '
        'btnResetCodemeter
        '
        Me.btnResetCodemeter.Image = My.Resources.AsAdmin
        Me.btnResetCodemeter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetCodemeter.Location = New System.Drawing.Point(291, 3)
        Me.btnResetCodemeter.Name = "btnResetCodemeter"
        Me.btnResetCodemeter.Size = New System.Drawing.Size(115, 28)
        Me.btnResetCodemeter.TabIndex = 6
        Me.btnResetCodemeter.Text = "Reset Codemeter"
        Me.btnResetCodemeter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnResetCodemeter.UseVisualStyleBackColor = True
        '
        'Border1
        '
        Me.Border1.Controls.Add(Me.LinkLabel1)
        Me.Border1.Controls.Add(Me.pbStatus)
        Me.Border1.Controls.Add(Me.cbRemember)
        Me.Border1.Controls.Add(Me.Label1)
        Me.Border1.Controls.Add(Me.Label5)
        Me.Border1.Controls.Add(Me.Label11)
        Me.Border1.Controls.Add(Me.Label6)
        Me.Border1.Controls.Add(Me.tbPassword)
        Me.Border1.Controls.Add(Me.btnDisconnect)
        Me.Border1.Controls.Add(Me.tbUsername)
        Me.Border1.Controls.Add(Me.tbIP)
        Me.Border1.Controls.Add(Me.Label12)
        Me.Border1.Controls.Add(Me.btnSearchIP)
        Me.Border1.Controls.Add(Me.btnConnect)
        Me.Border1.Controls.Add(Me.Label8)
        Me.Border1.Controls.Add(Me.Label9)
        Me.Border1.Controls.Add(Me.Label10)
        Me.Border1.Location = New System.Drawing.Point(3, 3)
        Me.Border1.Name = "Border1"
        Me.Border1.Size = New System.Drawing.Size(325, 236)
        Me.Border1.TabIndex = 22
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(12, 214)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(174, 13)
        Me.LinkLabel1.TabIndex = 23
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Connection problems? Click here...."
        '
        'pbStatus
        '
        Me.pbStatus.Location = New System.Drawing.Point(262, 156)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(50, 50)
        Me.pbStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbStatus.TabIndex = 22
        Me.pbStatus.TabStop = False
        '
        'cbRemember
        '
        Me.cbRemember.AutoSize = True
        Me.cbRemember.Checked = True
        Me.cbRemember.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbRemember.Location = New System.Drawing.Point(78, 142)
        Me.cbRemember.Name = "cbRemember"
        Me.cbRemember.Size = New System.Drawing.Size(77, 17)
        Me.cbRemember.TabIndex = 4
        Me.cbRemember.Text = "Remember"
        Me.cbRemember.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Step 1:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Password:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label11.Location = New System.Drawing.Point(69, 166)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Connect"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Username:"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(78, 115)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.tbPassword.Size = New System.Drawing.Size(200, 20)
        Me.tbPassword.TabIndex = 3
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Enabled = False
        Me.btnDisconnect.Location = New System.Drawing.Point(103, 183)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(82, 28)
        Me.btnDisconnect.TabIndex = 6
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'tbUsername
        '
        Me.tbUsername.Location = New System.Drawing.Point(78, 89)
        Me.tbUsername.Name = "tbUsername"
        Me.tbUsername.Size = New System.Drawing.Size(200, 20)
        Me.tbUsername.TabIndex = 2
        '
        'tbIP
        '
        Me.tbIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbIP.Location = New System.Drawing.Point(15, 33)
        Me.tbIP.Name = "tbIP"
        Me.tbIP.Size = New System.Drawing.Size(248, 26)
        Me.tbIP.TabIndex = 0
        Me.tbIP.Text = "---"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label12.Location = New System.Drawing.Point(12, 163)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 17)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Step 3:"
        '
        'btnSearchIP
        '
        Me.btnSearchIP.Location = New System.Drawing.Point(269, 33)
        Me.btnSearchIP.Name = "btnSearchIP"
        Me.btnSearchIP.Size = New System.Drawing.Size(42, 26)
        Me.btnSearchIP.TabIndex = 1
        Me.btnSearchIP.Text = "Auto"
        Me.btnSearchIP.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(15, 183)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(82, 28)
        Me.btnConnect.TabIndex = 5
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label8.Location = New System.Drawing.Point(69, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(232, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Check that this is the public IP of your computer"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label9.Location = New System.Drawing.Point(69, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Enter the credentials you received"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label10.Location = New System.Drawing.Point(12, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 17)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Step 2:"
        '
        'btnAdvanced
        '
        Me.btnAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvanced.Location = New System.Drawing.Point(247, 3)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(75, 23)
        Me.btnAdvanced.TabIndex = 0
        Me.btnAdvanced.Text = "Advanced..."
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'lblRemain
        '
        Me.lblRemain.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemain.Location = New System.Drawing.Point(111, 0)
        Me.lblRemain.Name = "lblRemain"
        Me.lblRemain.Size = New System.Drawing.Size(102, 26)
        Me.lblRemain.TabIndex = 23
        Me.lblRemain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbUpdateAvailable
        '
        Me.pbUpdateAvailable.Location = New System.Drawing.Point(3, 3)
        Me.pbUpdateAvailable.Name = "pbUpdateAvailable"
        Me.tlpStatus.SetRowSpan(Me.pbUpdateAvailable, 2)
        Me.pbUpdateAvailable.Size = New System.Drawing.Size(32, 32)
        Me.pbUpdateAvailable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbUpdateAvailable.TabIndex = 24
        Me.pbUpdateAvailable.TabStop = False
        Me.ttUpdate.SetToolTip(Me.pbUpdateAvailable, "A new version of this client is available!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please check the ""Advanced"" fiel" & _
                "d to find" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a download link.")
        '
        'lblRemain2
        '
        Me.lblRemain2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRemain2.AutoSize = True
        Me.lblRemain2.Location = New System.Drawing.Point(136, 29)
        Me.lblRemain2.Name = "lblRemain2"
        Me.lblRemain2.Size = New System.Drawing.Size(52, 13)
        Me.lblRemain2.TabIndex = 25
        Me.lblRemain2.Text = "remaining"
        Me.lblRemain2.Visible = False
        '
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 2
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpParent.Controls.Add(Me.tlpStatus, 0, 1)
        Me.tlpParent.Controls.Add(Me.Border1, 0, 0)
        Me.tlpParent.Controls.Add(Me.tlpAdvanced, 1, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(0, 0)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 2
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpParent.Size = New System.Drawing.Size(822, 310)
        Me.tlpParent.TabIndex = 26
        '
        'tlpStatus
        '
        Me.tlpStatus.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpStatus.ColumnCount = 3
        Me.tlpStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpStatus.Controls.Add(Me.pbUpdateAvailable, 0, 0)
        Me.tlpStatus.Controls.Add(Me.btnAdvanced, 2, 0)
        Me.tlpStatus.Controls.Add(Me.lblRemain, 1, 0)
        Me.tlpStatus.Controls.Add(Me.lblRemain2, 1, 1)
        Me.tlpStatus.Controls.Add(Me.lblVersion, 2, 1)
        Me.tlpStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpStatus.Location = New System.Drawing.Point(3, 245)
        Me.tlpStatus.Name = "tlpStatus"
        Me.tlpStatus.RowCount = 2
        Me.tlpStatus.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpStatus.Size = New System.Drawing.Size(325, 62)
        Me.tlpStatus.TabIndex = 0
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(273, 29)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(49, 13)
        Me.lblVersion.TabIndex = 26
        Me.lblVersion.Text = "v.2.0.0.0"
        '
        'tlpAdvanced
        '
        Me.tlpAdvanced.ColumnCount = 1
        Me.tlpAdvanced.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAdvanced.Controls.Add(Me.Label3, 0, 0)
        Me.tlpAdvanced.Controls.Add(Me.tbLog, 0, 1)
        Me.tlpAdvanced.Controls.Add(Me.GroupBox1, 0, 2)
        Me.tlpAdvanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAdvanced.Location = New System.Drawing.Point(334, 3)
        Me.tlpAdvanced.Name = "tlpAdvanced"
        Me.tlpAdvanced.RowCount = 3
        Me.tlpParent.SetRowSpan(Me.tlpAdvanced, 2)
        Me.tlpAdvanced.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAdvanced.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAdvanced.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAdvanced.Size = New System.Drawing.Size(485, 304)
        Me.tlpAdvanced.TabIndex = 1
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 310)
        Me.Controls.Add(Me.tlpParent)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(87, 311)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanteTix Online Client"
        Me.cmsTray.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Border1.ResumeLayout(False)
        Me.Border1.PerformLayout()
        CType(Me.pbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbUpdateAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpParent.ResumeLayout(False)
        Me.tlpStatus.ResumeLayout(False)
        Me.tlpStatus.PerformLayout()
        Me.tlpAdvanced.ResumeLayout(False)
        Me.tlpAdvanced.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents tbUsername As System.Windows.Forms.TextBox
    Friend WithEvents tbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents tbIP As System.Windows.Forms.TextBox
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSearchIP As System.Windows.Forms.Button
    Friend WithEvents cbRemember As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Border1 As System.Windows.Forms.Panel
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents pbStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblRemain As System.Windows.Forms.Label
    Friend WithEvents pbUpdateAvailable As System.Windows.Forms.PictureBox
    Friend WithEvents ttUpdate As System.Windows.Forms.ToolTip
    Friend WithEvents lblRemain2 As System.Windows.Forms.Label
    Friend WithEvents tlpStatus As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpParent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpAdvanced As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnRunTests As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cmsTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnResetCodemeter As System.Windows.Forms.Button
    Friend WithEvents btnCopyLog As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BtnSettings As Button
End Class
End Namespace
