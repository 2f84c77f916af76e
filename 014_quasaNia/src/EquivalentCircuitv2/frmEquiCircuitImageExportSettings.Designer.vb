Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEquiCircuitImageExportSettings
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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
    Me.components = New System.ComponentModel.Container()
    Me.lblTitle = New System.Windows.Forms.Label()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.cbLegacyClipboard = New System.Windows.Forms.CheckBox()
    Me.cbShowElementNames = New System.Windows.Forms.CheckBox()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.rbToClip = New System.Windows.Forms.RadioButton()
    Me.rbToFile = New System.Windows.Forms.RadioButton()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnExport = New System.Windows.Forms.Button()
    Me.lblDidcopy = New System.Windows.Forms.Label()
    Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
    Me.tmrStopBlink = New System.Windows.Forms.Timer(Me.components)
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.btnSetColor = New System.Windows.Forms.Button()
    Me.rbBGColor = New System.Windows.Forms.RadioButton()
    Me.rbBGTransparent = New System.Windows.Forms.RadioButton()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.lblImageSize = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.tbScale = New System.Windows.Forms.TrackBar()
    Me.numScale = New quasaNia.GeneralTools.NumericInputbox()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.GroupBox2.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    CType(Me.tbScale, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblTitle
    '
    Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblTitle.BackColor = System.Drawing.Color.GhostWhite
    Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
    Me.lblTitle.ForeColor = System.Drawing.Color.MediumBlue
    Me.lblTitle.Location = New System.Drawing.Point(12, 9)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.Size = New System.Drawing.Size(338, 36)
    Me.lblTitle.TabIndex = 44
    Me.lblTitle.Text = "Please define export options"
    Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.cbLegacyClipboard)
    Me.GroupBox2.Controls.Add(Me.cbShowElementNames)
    Me.GroupBox2.Controls.Add(Me.Panel2)
    Me.GroupBox2.ForeColor = System.Drawing.Color.MediumBlue
    Me.GroupBox2.Location = New System.Drawing.Point(41, 59)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(281, 83)
    Me.GroupBox2.TabIndex = 46
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Export options"
    '
    'cbLegacyClipboard
    '
    Me.cbLegacyClipboard.AutoSize = True
    Me.cbLegacyClipboard.Location = New System.Drawing.Point(6, 41)
    Me.cbLegacyClipboard.Name = "cbLegacyClipboard"
    Me.cbLegacyClipboard.Size = New System.Drawing.Size(148, 17)
    Me.cbLegacyClipboard.TabIndex = 9
    Me.cbLegacyClipboard.Text = "Legacy Clipboard Support"
    Me.ToolTip1.SetToolTip(Me.cbLegacyClipboard, "This will place a legacy bitmap image in the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "clipboard as well, which will no" & 
        "t support" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "transparency but should work with older" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "applicati" & 
        "ons.")
    Me.cbLegacyClipboard.UseVisualStyleBackColor = True
    '
    'cbShowElementNames
    '
    Me.cbShowElementNames.AutoSize = True
    Me.cbShowElementNames.Checked = True
    Me.cbShowElementNames.CheckState = System.Windows.Forms.CheckState.Checked
    Me.cbShowElementNames.Location = New System.Drawing.Point(6, 60)
    Me.cbShowElementNames.Name = "cbShowElementNames"
    Me.cbShowElementNames.Size = New System.Drawing.Size(130, 17)
    Me.cbShowElementNames.TabIndex = 8
    Me.cbShowElementNames.Text = "Show Element Names"
    Me.cbShowElementNames.UseVisualStyleBackColor = True
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.Label3)
    Me.Panel2.Controls.Add(Me.rbToClip)
    Me.Panel2.Controls.Add(Me.rbToFile)
    Me.Panel2.Location = New System.Drawing.Point(6, 19)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(267, 18)
    Me.Panel2.TabIndex = 7
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(5, 1)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(58, 13)
    Me.Label3.TabIndex = 6
    Me.Label3.Text = "Export to..."
    '
    'rbToClip
    '
    Me.rbToClip.AutoSize = True
    Me.rbToClip.Checked = True
    Me.rbToClip.Location = New System.Drawing.Point(69, -1)
    Me.rbToClip.Name = "rbToClip"
    Me.rbToClip.Size = New System.Drawing.Size(69, 17)
    Me.rbToClip.TabIndex = 4
    Me.rbToClip.TabStop = True
    Me.rbToClip.Text = "Clipboard"
    Me.rbToClip.UseVisualStyleBackColor = True
    '
    'rbToFile
    '
    Me.rbToFile.AutoSize = True
    Me.rbToFile.Location = New System.Drawing.Point(144, -1)
    Me.rbToFile.Name = "rbToFile"
    Me.rbToFile.Size = New System.Drawing.Size(41, 17)
    Me.rbToFile.TabIndex = 5
    Me.rbToFile.Text = "File"
    Me.rbToFile.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Image = Global.quasaNia.My.Resources.Resources.Cancel
    Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.btnCancel.Location = New System.Drawing.Point(182, 333)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(105, 28)
    Me.btnCancel.TabIndex = 48
    Me.btnCancel.Text = "Close"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnExport
    '
    Me.btnExport.Image = Global.quasaNia.My.Resources.Resources.ArrowSingleRightSmall
    Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.btnExport.Location = New System.Drawing.Point(71, 333)
    Me.btnExport.Name = "btnExport"
    Me.btnExport.Size = New System.Drawing.Size(105, 28)
    Me.btnExport.TabIndex = 47
    Me.btnExport.Text = "Export"
    Me.btnExport.UseVisualStyleBackColor = True
    '
    'lblDidcopy
    '
    Me.lblDidcopy.AutoSize = True
    Me.lblDidcopy.Location = New System.Drawing.Point(113, 317)
    Me.lblDidcopy.Name = "lblDidcopy"
    Me.lblDidcopy.Size = New System.Drawing.Size(132, 13)
    Me.lblDidcopy.TabIndex = 51
    Me.lblDidcopy.Text = "Image copied to clipboard."
    Me.lblDidcopy.Visible = False
    '
    'tmrBlink
    '
    Me.tmrBlink.Interval = 150
    '
    'tmrStopBlink
    '
    Me.tmrStopBlink.Interval = 3000
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.btnSetColor)
    Me.GroupBox1.Controls.Add(Me.rbBGColor)
    Me.GroupBox1.Controls.Add(Me.rbBGTransparent)
    Me.GroupBox1.ForeColor = System.Drawing.Color.MediumBlue
    Me.GroupBox1.Location = New System.Drawing.Point(41, 236)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(281, 75)
    Me.GroupBox1.TabIndex = 52
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Background Color"
    '
    'btnSetColor
    '
    Me.btnSetColor.BackColor = System.Drawing.Color.White
    Me.btnSetColor.FlatAppearance.BorderColor = System.Drawing.Color.Black
    Me.btnSetColor.Location = New System.Drawing.Point(26, 42)
    Me.btnSetColor.Name = "btnSetColor"
    Me.btnSetColor.Size = New System.Drawing.Size(131, 23)
    Me.btnSetColor.TabIndex = 2
    Me.btnSetColor.Text = "White"
    Me.btnSetColor.UseVisualStyleBackColor = False
    '
    'rbBGColor
    '
    Me.rbBGColor.AutoSize = True
    Me.rbBGColor.Location = New System.Drawing.Point(6, 47)
    Me.rbBGColor.Name = "rbBGColor"
    Me.rbBGColor.Size = New System.Drawing.Size(14, 13)
    Me.rbBGColor.TabIndex = 1
    Me.rbBGColor.UseVisualStyleBackColor = True
    '
    'rbBGTransparent
    '
    Me.rbBGTransparent.AutoSize = True
    Me.rbBGTransparent.Checked = True
    Me.rbBGTransparent.Location = New System.Drawing.Point(6, 19)
    Me.rbBGTransparent.Name = "rbBGTransparent"
    Me.rbBGTransparent.Size = New System.Drawing.Size(235, 17)
    Me.rbBGTransparent.TabIndex = 0
    Me.rbBGTransparent.TabStop = True
    Me.rbBGTransparent.Text = "Transparent (may be lost in legacy clipboard)"
    Me.rbBGTransparent.UseVisualStyleBackColor = True
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.lblImageSize)
    Me.GroupBox3.Controls.Add(Me.Label2)
    Me.GroupBox3.Controls.Add(Me.Label1)
    Me.GroupBox3.Controls.Add(Me.tbScale)
    Me.GroupBox3.Controls.Add(Me.numScale)
    Me.GroupBox3.ForeColor = System.Drawing.Color.MediumBlue
    Me.GroupBox3.Location = New System.Drawing.Point(41, 159)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(281, 71)
    Me.GroupBox3.TabIndex = 53
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Scaling"
    '
    'lblImageSize
    '
    Me.lblImageSize.AutoSize = True
    Me.lblImageSize.Location = New System.Drawing.Point(109, 46)
    Me.lblImageSize.Name = "lblImageSize"
    Me.lblImageSize.Size = New System.Drawing.Size(76, 13)
    Me.lblImageSize.TabIndex = 4
    Me.lblImageSize.Text = "200px x 100px"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(6, 46)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(107, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Expected image size:"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(6, 22)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(37, 13)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "Scale:"
    '
    'tbScale
    '
    Me.tbScale.LargeChange = 50
    Me.tbScale.Location = New System.Drawing.Point(120, 19)
    Me.tbScale.Maximum = 500
    Me.tbScale.Minimum = 1
    Me.tbScale.Name = "tbScale"
    Me.tbScale.Size = New System.Drawing.Size(153, 45)
    Me.tbScale.SmallChange = 25
    Me.tbScale.TabIndex = 1
    Me.tbScale.TickFrequency = 20
    Me.tbScale.TickStyle = System.Windows.Forms.TickStyle.None
    Me.tbScale.Value = 10
    '
    'numScale
    '
    Me.numScale.ChangeBackcolor = False
    Me.numScale.ChangeForecolor = True
    Me.numScale.ForeColor = System.Drawing.Color.Green
    Me.numScale.FormatString = "G"
    Me.numScale.InvalidBackColor = System.Drawing.Color.PaleVioletRed
    Me.numScale.InvalidForeColor = System.Drawing.Color.Red
    Me.numScale.Location = New System.Drawing.Point(49, 19)
    Me.numScale.Maximum = 50.0R
    Me.numScale.Minimum = 0.01R
    Me.numScale.Name = "numScale"
    Me.numScale.Size = New System.Drawing.Size(65, 20)
    Me.numScale.TabIndex = 0
    Me.numScale.Text = "1"
    Me.numScale.ValidBackColor = System.Drawing.Color.White
    Me.numScale.ValidForeColor = System.Drawing.Color.Green
    Me.numScale.Value = 1.0R
    '
    'frmEquiCircuitImageExportSettings
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.LightSteelBlue
    Me.ClientSize = New System.Drawing.Size(362, 397)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.lblDidcopy)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnExport)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.lblTitle)
    Me.ForeColor = System.Drawing.Color.MediumBlue
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmEquiCircuitImageExportSettings"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Circuit Image Export"
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    CType(Me.tbScale, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblTitle As System.Windows.Forms.Label
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents rbToClip As System.Windows.Forms.RadioButton
  Friend WithEvents rbToFile As System.Windows.Forms.RadioButton
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnExport As System.Windows.Forms.Button
  Friend WithEvents lblDidcopy As System.Windows.Forms.Label
  Friend WithEvents tmrBlink As System.Windows.Forms.Timer
  Friend WithEvents tmrStopBlink As System.Windows.Forms.Timer
  Friend WithEvents cbShowElementNames As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents rbBGColor As System.Windows.Forms.RadioButton
  Friend WithEvents rbBGTransparent As System.Windows.Forms.RadioButton
  Friend WithEvents btnSetColor As System.Windows.Forms.Button
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents lblImageSize As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents tbScale As System.Windows.Forms.TrackBar
  Friend WithEvents numScale As quasaNia.GeneralTools.NumericInputbox
  Friend WithEvents cbLegacyClipboard As System.Windows.Forms.CheckBox
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
