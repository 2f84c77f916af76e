Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GraphStyleDesigner
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphStyleDesigner))
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TbName = New System.Windows.Forms.TextBox()
        Me.TbDescription = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DgvPlotStyles = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnAddPlot = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnRemovePlot = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnDuplicatePlot = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnAssignPlots = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.HqToolStripDropdownButton1 = New quasaNia.GeneralTools.CustomControls.HQToolStripDropdownButton()
        Me.OuterGraphStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AxesStylesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LegendStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsbHelp = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DgvPlotStyles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(668, 381)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Graph style definition"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TbName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TbDescription, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DgvPlotStyles, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(662, 362)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Style name:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 32)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Description:"
        '
        'TbName
        '
        Me.TbName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbName.Location = New System.Drawing.Point(72, 3)
        Me.TbName.Name = "TbName"
        Me.TbName.Size = New System.Drawing.Size(587, 20)
        Me.TbName.TabIndex = 0
        '
        'TbDescription
        '
        Me.TbDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbDescription.Location = New System.Drawing.Point(72, 29)
        Me.TbDescription.Name = "TbDescription"
        Me.TbDescription.Size = New System.Drawing.Size(587, 20)
        Me.TbDescription.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Plot styles:"
        '
        'DgvPlotStyles
        '
        Me.DgvPlotStyles.AllowDrop = True
        Me.DgvPlotStyles.AllowPaste = True
        Me.DgvPlotStyles.AllowUserToAddRows = False
        Me.DgvPlotStyles.AllowUserToDeleteRows = False
        Me.DgvPlotStyles.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MediumBlue
        Me.DgvPlotStyles.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DgvPlotStyles.AutoCommitCheckboxColumns = True
        Me.DgvPlotStyles.AutoCommitComboboxColumns = True
        Me.DgvPlotStyles.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.DgvPlotStyles.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DgvPlotStyles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.DgvPlotStyles, 2)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvPlotStyles.DefaultCellStyle = DataGridViewCellStyle2
        Me.DgvPlotStyles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvPlotStyles.DontAutoFormat = False
        Me.DgvPlotStyles.DoubleBuffered = True
        Me.DgvPlotStyles.Location = New System.Drawing.Point(3, 99)
        Me.DgvPlotStyles.Marker = Nothing
        Me.DgvPlotStyles.Name = "DgvPlotStyles"
        Me.DgvPlotStyles.NoLinesText = Nothing
        Me.DgvPlotStyles.RowHeadersVisible = False
        Me.DgvPlotStyles.Size = New System.Drawing.Size(656, 260)
        Me.DgvPlotStyles.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip1, 2)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnAddPlot, Me.BtnRemovePlot, Me.BtnDuplicatePlot, Me.BtnAssignPlots, Me.HqToolStripDropdownButton1, Me.TsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 71)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(662, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnAddPlot
        '
        Me.BtnAddPlot.Image = CType(resources.GetObject("BtnAddPlot.Image"), System.Drawing.Image)
        Me.BtnAddPlot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAddPlot.Name = "BtnAddPlot"
        Me.BtnAddPlot.Size = New System.Drawing.Size(49, 22)
        Me.BtnAddPlot.Text = "Add"
        '
        'BtnRemovePlot
        '
        Me.BtnRemovePlot.Image = Global.LanteTix_Shared.My.Resources.Resources.RemoveTest
        Me.BtnRemovePlot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRemovePlot.Name = "BtnRemovePlot"
        Me.BtnRemovePlot.Size = New System.Drawing.Size(60, 22)
        Me.BtnRemovePlot.Text = "Delete"
        '
        'BtnDuplicatePlot
        '
        Me.BtnDuplicatePlot.Image = Global.LanteTix_Shared.My.Resources.Resources.Convert2To3
        Me.BtnDuplicatePlot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDuplicatePlot.Name = "BtnDuplicatePlot"
        Me.BtnDuplicatePlot.Size = New System.Drawing.Size(77, 22)
        Me.BtnDuplicatePlot.Text = "Duplicate"
        '
        'BtnAssignPlots
        '
        Me.BtnAssignPlots.Image = Global.LanteTix_Shared.My.Resources.Resources.ResultPreview2
        Me.BtnAssignPlots.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAssignPlots.Name = "BtnAssignPlots"
        Me.BtnAssignPlots.Size = New System.Drawing.Size(62, 22)
        Me.BtnAssignPlots.Text = "Assign"
        '
        'HqToolStripDropdownButton1
        '
        Me.HqToolStripDropdownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OuterGraphStyleToolStripMenuItem, Me.AxesStylesToolStripMenuItem, Me.LegendStyleToolStripMenuItem})
        Me.HqToolStripDropdownButton1.Image = Global.LanteTix_Shared.My.Resources.Resources.ParameterSpread
        Me.HqToolStripDropdownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HqToolStripDropdownButton1.Name = "HqToolStripDropdownButton1"
        Me.HqToolStripDropdownButton1.Size = New System.Drawing.Size(81, 22)
        Me.HqToolStripDropdownButton1.Text = "Spread..."
        '
        'OuterGraphStyleToolStripMenuItem
        '
        Me.OuterGraphStyleToolStripMenuItem.Name = "OuterGraphStyleToolStripMenuItem"
        Me.OuterGraphStyleToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OuterGraphStyleToolStripMenuItem.Text = "Outer graph style"
        '
        'AxesStylesToolStripMenuItem
        '
        Me.AxesStylesToolStripMenuItem.Name = "AxesStylesToolStripMenuItem"
        Me.AxesStylesToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.AxesStylesToolStripMenuItem.Text = "Axes styles"
        '
        'LegendStyleToolStripMenuItem
        '
        Me.LegendStyleToolStripMenuItem.Name = "LegendStyleToolStripMenuItem"
        Me.LegendStyleToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.LegendStyleToolStripMenuItem.Text = "Legend style"
        '
        'TsbHelp
        '
        Me.TsbHelp.Image = Global.LanteTix_Shared.My.Resources.Resources.Help
        Me.TsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbHelp.Name = "TsbHelp"
        Me.TsbHelp.Size = New System.Drawing.Size(52, 22)
        Me.TsbHelp.Text = "Help"
        '
        'GraphStyleDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "GraphStyleDesigner"
        Me.Size = New System.Drawing.Size(668, 381)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DgvPlotStyles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As UserInterface.ForeColorGroupbox
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents TbName As Windows.Forms.TextBox
    Friend WithEvents TbDescription As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents DgvPlotStyles As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Friend WithEvents ToolStrip1 As Windows.Forms.ToolStrip
    Friend WithEvents BtnAddPlot As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnRemovePlot As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnAssignPlots As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnDuplicatePlot As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents HqToolStripDropdownButton1 As quasaNia.GeneralTools.CustomControls.HQToolStripDropdownButton
    Friend WithEvents OuterGraphStyleToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AxesStylesToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents LegendStyleToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents TsbHelp As quasaNia.GeneralTools.CustomControls.HQToolStripButton
End Class
End Namespace
