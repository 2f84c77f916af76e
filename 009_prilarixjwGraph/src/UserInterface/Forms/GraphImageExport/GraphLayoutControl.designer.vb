Namespace UserInterface.Forms.GraphImageExport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphLayoutControl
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ForeColorGroupbox1 = New prilarix.Tools.Controls.ForeColorGroupbox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.GraphOverrideBackColor = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.cbShowLegend = New System.Windows.Forms.CheckBox()
        Me.cbClearBack = New System.Windows.Forms.CheckBox()
        Me.cbForceLegend = New System.Windows.Forms.CheckBox()
        Me.ForeColorGroupbox2 = New prilarix.Tools.Controls.ForeColorGroupbox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbScaleElements = New System.Windows.Forms.CheckBox()
        Me.numFixedScale = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.rbScaleBySize = New System.Windows.Forms.RadioButton()
        Me.rbScaleFixed = New System.Windows.Forms.RadioButton()
        Me.cbScaleOnlyUp = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ForeColorGroupbox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.ForeColorGroupbox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ForeColorGroupbox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ForeColorGroupbox2, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(303, 197)
        Me.TableLayoutPanel1.TabIndex = 57
        '
        'ForeColorGroupbox1
        '
        Me.ForeColorGroupbox1.AutoSize = True
        Me.ForeColorGroupbox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ForeColorGroupbox1.Controls.Add(Me.TableLayoutPanel2)
        Me.ForeColorGroupbox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ForeColorGroupbox1.Location = New System.Drawing.Point(3, 3)
        Me.ForeColorGroupbox1.Name = "ForeColorGroupbox1"
        Me.ForeColorGroupbox1.Size = New System.Drawing.Size(297, 88)
        Me.ForeColorGroupbox1.TabIndex = 0
        Me.ForeColorGroupbox1.TabStop = False
        Me.ForeColorGroupbox1.Text = "Layout"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.GraphOverrideBackColor, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbShowLegend, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbClearBack, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbForceLegend, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(291, 69)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'GraphOverrideBackColor
        '
        Me.GraphOverrideBackColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphOverrideBackColor.Location = New System.Drawing.Point(135, 49)
        Me.GraphOverrideBackColor.Name = "GraphOverrideBackColor"
        Me.GraphOverrideBackColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GraphOverrideBackColor.Size = New System.Drawing.Size(153, 17)
        Me.GraphOverrideBackColor.TabIndex = 5
        '
        'cbShowLegend
        '
        Me.cbShowLegend.AutoSize = True
        Me.cbShowLegend.Checked = True
        Me.cbShowLegend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TableLayoutPanel2.SetColumnSpan(Me.cbShowLegend, 2)
        Me.cbShowLegend.Location = New System.Drawing.Point(3, 3)
        Me.cbShowLegend.Name = "cbShowLegend"
        Me.cbShowLegend.Size = New System.Drawing.Size(88, 17)
        Me.cbShowLegend.TabIndex = 4
        Me.cbShowLegend.Text = "Show legend"
        Me.cbShowLegend.UseVisualStyleBackColor = True
        '
        'cbClearBack
        '
        Me.cbClearBack.AutoSize = True
        Me.cbClearBack.Location = New System.Drawing.Point(3, 49)
        Me.cbClearBack.Name = "cbClearBack"
        Me.cbClearBack.Size = New System.Drawing.Size(126, 17)
        Me.cbClearBack.TabIndex = 3
        Me.cbClearBack.Text = "Change background:"
        Me.cbClearBack.UseVisualStyleBackColor = True
        '
        'cbForceLegend
        '
        Me.cbForceLegend.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.cbForceLegend, 2)
        Me.cbForceLegend.Location = New System.Drawing.Point(3, 26)
        Me.cbForceLegend.Name = "cbForceLegend"
        Me.cbForceLegend.Size = New System.Drawing.Size(115, 17)
        Me.cbForceLegend.TabIndex = 0
        Me.cbForceLegend.Text = "Force legend open"
        Me.cbForceLegend.UseVisualStyleBackColor = True
        '
        'ForeColorGroupbox2
        '
        Me.ForeColorGroupbox2.AutoSize = True
        Me.ForeColorGroupbox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ForeColorGroupbox2.Controls.Add(Me.TableLayoutPanel3)
        Me.ForeColorGroupbox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ForeColorGroupbox2.Location = New System.Drawing.Point(3, 97)
        Me.ForeColorGroupbox2.Name = "ForeColorGroupbox2"
        Me.ForeColorGroupbox2.Size = New System.Drawing.Size(297, 97)
        Me.ForeColorGroupbox2.TabIndex = 1
        Me.ForeColorGroupbox2.TabStop = False
        Me.ForeColorGroupbox2.Text = "Scaling"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.cbScaleElements, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.numFixedScale, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbScaleOnlyUp, 1, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(291, 78)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'cbScaleElements
        '
        Me.cbScaleElements.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbScaleElements.AutoSize = True
        Me.cbScaleElements.Checked = True
        Me.cbScaleElements.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbScaleElements.Location = New System.Drawing.Point(3, 32)
        Me.cbScaleElements.Name = "cbScaleElements"
        Me.cbScaleElements.Size = New System.Drawing.Size(128, 17)
        Me.cbScaleElements.TabIndex = 1
        Me.cbScaleElements.Text = "Scale graph elements"
        Me.cbScaleElements.UseVisualStyleBackColor = True
        '
        'numFixedScale
        '
        Me.numFixedScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numFixedScale.ChangeBackcolor = False
        Me.numFixedScale.ChangeForecolor = True
        Me.numFixedScale.ForeColor = System.Drawing.Color.Green
        Me.numFixedScale.FormatString = "G"
        Me.numFixedScale.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numFixedScale.InvalidForeColor = System.Drawing.Color.Red
        Me.numFixedScale.Location = New System.Drawing.Point(137, 55)
        Me.numFixedScale.Maximum = 100.0R
        Me.numFixedScale.Minimum = 0.1R
        Me.numFixedScale.Name = "numFixedScale"
        Me.numFixedScale.Size = New System.Drawing.Size(151, 20)
        Me.numFixedScale.TabIndex = 6
        Me.numFixedScale.Text = "1"
        Me.numFixedScale.ValidBackColor = System.Drawing.Color.White
        Me.numFixedScale.ValidForeColor = System.Drawing.Color.Green
        Me.numFixedScale.Value = 1.0R
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Fixed scale:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Scaling mode:"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.rbScaleBySize, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.rbScaleFixed, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(137, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(151, 23)
        Me.TableLayoutPanel4.TabIndex = 8
        '
        'rbScaleBySize
        '
        Me.rbScaleBySize.AutoSize = True
        Me.rbScaleBySize.Checked = True
        Me.rbScaleBySize.Location = New System.Drawing.Point(3, 3)
        Me.rbScaleBySize.Name = "rbScaleBySize"
        Me.rbScaleBySize.Size = New System.Drawing.Size(89, 17)
        Me.rbScaleBySize.TabIndex = 3
        Me.rbScaleBySize.TabStop = True
        Me.rbScaleBySize.Text = "By image size"
        Me.rbScaleBySize.UseVisualStyleBackColor = True
        '
        'rbScaleFixed
        '
        Me.rbScaleFixed.AutoSize = True
        Me.rbScaleFixed.Location = New System.Drawing.Point(98, 3)
        Me.rbScaleFixed.Name = "rbScaleFixed"
        Me.rbScaleFixed.Size = New System.Drawing.Size(50, 17)
        Me.rbScaleFixed.TabIndex = 4
        Me.rbScaleFixed.Text = "Fixed"
        Me.rbScaleFixed.UseVisualStyleBackColor = True
        '
        'cbScaleOnlyUp
        '
        Me.cbScaleOnlyUp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbScaleOnlyUp.AutoSize = True
        Me.cbScaleOnlyUp.Checked = True
        Me.cbScaleOnlyUp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbScaleOnlyUp.Location = New System.Drawing.Point(137, 32)
        Me.cbScaleOnlyUp.Name = "cbScaleOnlyUp"
        Me.cbScaleOnlyUp.Size = New System.Drawing.Size(94, 17)
        Me.cbScaleOnlyUp.TabIndex = 2
        Me.cbScaleOnlyUp.Text = "Only Scale Up"
        Me.cbScaleOnlyUp.UseVisualStyleBackColor = True
        '
        'GraphLayoutControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "GraphLayoutControl"
        Me.Size = New System.Drawing.Size(303, 197)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ForeColorGroupbox1.ResumeLayout(False)
        Me.ForeColorGroupbox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ForeColorGroupbox2.ResumeLayout(False)
        Me.ForeColorGroupbox2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label5 As Label
    Private WithEvents numFixedScale As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Label4 As Label
    Private WithEvents rbScaleFixed As RadioButton
    Private WithEvents rbScaleBySize As RadioButton
    Private WithEvents cbScaleElements As CheckBox
    Private WithEvents cbScaleOnlyUp As CheckBox
    Private WithEvents GraphOverrideBackColor As ColorEditor
    Private WithEvents cbShowLegend As CheckBox
    Private WithEvents cbForceLegend As CheckBox
    Private WithEvents cbClearBack As CheckBox
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents ForeColorGroupbox1 As prilarix.Tools.Controls.ForeColorGroupbox
    Private WithEvents TableLayoutPanel2 As TableLayoutPanel
    Private WithEvents ForeColorGroupbox2 As prilarix.Tools.Controls.ForeColorGroupbox
    Private WithEvents TableLayoutPanel3 As TableLayoutPanel
    Private WithEvents TableLayoutPanel4 As TableLayoutPanel
End Class
End Namespace
