Namespace UserInterface.Forms.GraphImageExport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphExportSetupDialog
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ImageSizeControl1 = New ImageSizeControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GraphLayoutControl1 = New GraphLayoutControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.AxisLegendEditControl1 = New AxisLegendEditControl()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnSave = New prilarix.Tools.Controls.HQToolStripButton()
        Me.BtnLoad = New prilarix.Tools.Controls.HQToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ForeColorGroupbox1 = New prilarix.Tools.Controls.ForeColorGroupbox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbToClip = New System.Windows.Forms.RadioButton()
        Me.rbToFile = New System.Windows.Forms.RadioButton()
        Me.rbToSvg = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.BtnExport = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ForeColorGroupbox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TabControl1, 2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(339, 262)
        Me.TabControl1.TabIndex = 56
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ImageSizeControl1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(331, 236)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Image Size"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ImageSizeControl1
        '
        Me.ImageSizeControl1.DefinedSize = New System.Drawing.Size(320, 240)
        Me.ImageSizeControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageSizeControl1.Location = New System.Drawing.Point(3, 3)
        Me.ImageSizeControl1.Name = "ImageSizeControl1"
        Me.ImageSizeControl1.ScaleInnerGraph = False
        Me.ImageSizeControl1.Size = New System.Drawing.Size(325, 230)
        Me.ImageSizeControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GraphLayoutControl1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(331, 236)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Layout / Scaling"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GraphLayoutControl1
        '
        Me.GraphLayoutControl1.AutoSize = True
        Me.GraphLayoutControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GraphLayoutControl1.ChangeBackground = False
        Me.GraphLayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphLayoutControl1.FixedScalingFactor = 1.0R
        Me.GraphLayoutControl1.KeepLegendOpen = False
        Me.GraphLayoutControl1.Location = New System.Drawing.Point(3, 3)
        Me.GraphLayoutControl1.Name = "GraphLayoutControl1"
        Me.GraphLayoutControl1.OnlyScaleUp = True
        Me.GraphLayoutControl1.OverrideColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GraphLayoutControl1.ScaleGraphElements = True
        Me.GraphLayoutControl1.ShowLegend = True
        Me.GraphLayoutControl1.Size = New System.Drawing.Size(325, 230)
        Me.GraphLayoutControl1.TabIndex = 0
        Me.GraphLayoutControl1.UseFixedScaling = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.AxisLegendEditControl1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(331, 236)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Text Overrides"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'AxisLegendEditControl1
        '
        Me.AxisLegendEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisLegendEditControl1.Location = New System.Drawing.Point(3, 3)
        Me.AxisLegendEditControl1.Name = "AxisLegendEditControl1"
        Me.AxisLegendEditControl1.OverrideX = False
        Me.AxisLegendEditControl1.OverrideXTitle = ""
        Me.AxisLegendEditControl1.OverrideY1 = False
        Me.AxisLegendEditControl1.OverrideY1Title = ""
        Me.AxisLegendEditControl1.OverrideY2 = False
        Me.AxisLegendEditControl1.OverrideY2Title = ""
        Me.AxisLegendEditControl1.Size = New System.Drawing.Size(325, 230)
        Me.AxisLegendEditControl1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSave, Me.BtnLoad})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(355, 39)
        Me.ToolStrip1.TabIndex = 57
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnSave
        '
        Me.BtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnSave.Image = My.Resources.Resources.Save
        Me.BtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(36, 36)
        Me.BtnSave.Text = "Save options preset"
        '
        'BtnLoad
        '
        Me.BtnLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnLoad.Image = My.Resources.Resources.Open
        Me.BtnLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(36, 36)
        Me.BtnLoad.Text = "Load options preset"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ForeColorGroupbox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnExport, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(345, 351)
        Me.TableLayoutPanel1.TabIndex = 58
        '
        'ForeColorGroupbox1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ForeColorGroupbox1, 2)
        Me.ForeColorGroupbox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.ForeColorGroupbox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ForeColorGroupbox1.Location = New System.Drawing.Point(3, 271)
        Me.ForeColorGroupbox1.Name = "ForeColorGroupbox1"
        Me.ForeColorGroupbox1.Size = New System.Drawing.Size(339, 43)
        Me.ForeColorGroupbox1.TabIndex = 57
        Me.ForeColorGroupbox1.TabStop = False
        Me.ForeColorGroupbox1.Text = "Export Target"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.rbToClip)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbToFile)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbToSvg)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(333, 24)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'rbToClip
        '
        Me.rbToClip.AutoSize = True
        Me.rbToClip.Checked = True
        Me.rbToClip.Location = New System.Drawing.Point(3, 3)
        Me.rbToClip.Name = "rbToClip"
        Me.rbToClip.Size = New System.Drawing.Size(69, 17)
        Me.rbToClip.TabIndex = 8
        Me.rbToClip.TabStop = True
        Me.rbToClip.Text = "Clipboard"
        Me.rbToClip.UseVisualStyleBackColor = True
        '
        'rbToFile
        '
        Me.rbToFile.AutoSize = True
        Me.rbToFile.Location = New System.Drawing.Point(78, 3)
        Me.rbToFile.Name = "rbToFile"
        Me.rbToFile.Size = New System.Drawing.Size(41, 17)
        Me.rbToFile.TabIndex = 9
        Me.rbToFile.Text = "File"
        Me.rbToFile.UseVisualStyleBackColor = True
        '
        'rbToSvg
        '
        Me.rbToSvg.AutoSize = True
        Me.rbToSvg.Location = New System.Drawing.Point(125, 3)
        Me.rbToSvg.Name = "rbToSvg"
        Me.rbToSvg.Size = New System.Drawing.Size(47, 17)
        Me.rbToSvg.TabIndex = 10
        Me.rbToSvg.TabStop = True
        Me.rbToSvg.Text = "SVG"
        Me.rbToSvg.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(175, 320)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 28)
        Me.btnCancel.TabIndex = 59
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BtnExport.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.BtnExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnExport.Location = New System.Drawing.Point(64, 320)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(105, 28)
        Me.BtnExport.TabIndex = 58
        Me.BtnExport.Text = "Export"
        Me.BtnExport.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(355, 361)
        Me.Panel1.TabIndex = 59
        '
        'GraphExportSetupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(355, 400)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "GraphExportSetupDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Graph Image Export"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ForeColorGroupbox1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TabControl1 As TabControl
    Private WithEvents TabPage1 As TabPage
    Private WithEvents ImageSizeControl1 As ImageSizeControl
    Private WithEvents TabPage2 As TabPage
    Private WithEvents GraphLayoutControl1 As GraphLayoutControl
    Private WithEvents TabPage3 As TabPage
    Private WithEvents AxisLegendEditControl1 As AxisLegendEditControl
    Private WithEvents ToolStrip1 As ToolStrip
    Private WithEvents BtnSave As prilarix.Tools.Controls.HQToolStripButton
    Private WithEvents BtnLoad As prilarix.Tools.Controls.HQToolStripButton
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents ForeColorGroupbox1 As prilarix.Tools.Controls.ForeColorGroupbox
    Private WithEvents btnCancel As Button
    Private WithEvents BtnExport As Button
    Private WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Private WithEvents rbToClip As RadioButton
    Private WithEvents rbToFile As RadioButton
    Private WithEvents rbToSvg As RadioButton
    Friend WithEvents Panel1 As Panel
End Class
End Namespace
