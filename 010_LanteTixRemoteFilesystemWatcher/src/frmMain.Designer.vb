<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
		Me.btnStartStop = New System.Windows.Forms.Button()
		Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.LanteTixRemoteOptions1 = New LanteTix_SDK.Tools.LanteTixRemoteOptions()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.SuspendLayout()
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 1
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.btnStartStop, 0, 2)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 3
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(282, 527)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(3, 5)
		Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(35, 18)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Log"
		'
		'RichTextBox1
		'
		Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.RichTextBox1.Font = New System.Drawing.Font("Consolas", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.RichTextBox1.Location = New System.Drawing.Point(3, 26)
		Me.RichTextBox1.Name = "RichTextBox1"
		Me.RichTextBox1.Size = New System.Drawing.Size(276, 435)
		Me.RichTextBox1.TabIndex = 1
		Me.RichTextBox1.Text = "Welcome." & Global.Microsoft.VisualBasic.ChrW(10) & "Please set the Job and connection" & Global.Microsoft.VisualBasic.ChrW(10) & "options and start the watcher." & Global.Microsoft.VisualBasic.ChrW(10) & "-----------" &
    "----------------------" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.RichTextBox1.WordWrap = False
		'
		'btnStartStop
		'
		Me.btnStartStop.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.btnStartStop.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnStartStop.Location = New System.Drawing.Point(121, 467)
		Me.btnStartStop.Name = "btnStartStop"
		Me.btnStartStop.Size = New System.Drawing.Size(158, 57)
		Me.btnStartStop.TabIndex = 3
		Me.btnStartStop.Text = "Start/Stop Watching"
		Me.btnStartStop.UseVisualStyleBackColor = True
		'
		'NotifyIcon1
		'
		Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
		Me.NotifyIcon1.Text = "LanteTix Remote Filesystem Watcher"
		Me.NotifyIcon1.Visible = True
		'
		'ToolTip1
		'
		Me.ToolTip1.IsBalloon = True
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.LanteTixRemoteOptions1)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
		Me.SplitContainer1.Size = New System.Drawing.Size(817, 527)
		Me.SplitContainer1.SplitterDistance = 531
		Me.SplitContainer1.TabIndex = 1
		'
		'LanteTixRemoteOptions1
		'
		Me.LanteTixRemoteOptions1.AdditionalSettings = CType(resources.GetObject("LanteTixRemoteOptions1.AdditionalSettings"), System.Collections.Generic.Dictionary(Of String, Object))
		Me.LanteTixRemoteOptions1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LanteTixRemoteOptions1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LanteTixRemoteOptions1.Location = New System.Drawing.Point(0, 0)
		Me.LanteTixRemoteOptions1.Name = "LanteTixRemoteOptions1"
		Me.LanteTixRemoteOptions1.Size = New System.Drawing.Size(531, 527)
		Me.LanteTixRemoteOptions1.TabIndex = 0
		'
		'frmMain
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(817, 527)
		Me.Controls.Add(Me.SplitContainer1)
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmMain"
		Me.Text = "LanteTix Remote Filesystem Watcher"
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents LanteTixRemoteOptions1 As LanteTix_SDK.Tools.LanteTixRemoteOptions
	Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnStartStop As System.Windows.Forms.Button
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
