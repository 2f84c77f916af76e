Imports Electrochemical_Calculator.GeneralTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConductivityComponent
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
        Me.tlpConductivityOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.pbConductivityFormula = New System.Windows.Forms.PictureBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.tcCellConstantCond = New System.Windows.Forms.TabControl()
        Me.tpCCDirect = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbCellConstDim = New System.Windows.Forms.ComboBox()
        Me.numCellConstCond = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.tpCCAD = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbThicknessDim = New System.Windows.Forms.ComboBox()
        Me.numArea = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.numThickness = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbAreaDim = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbThicknessDiaDim = New System.Windows.Forms.ComboBox()
        Me.cbDiaDim = New System.Windows.Forms.ComboBox()
        Me.NumThicknessDia = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.numDiameter = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tpCellConstantStandard = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cbCellConstStandResi = New System.Windows.Forms.ComboBox()
        Me.cbCellConstStandCondu = New System.Windows.Forms.ComboBox()
        Me.numCellConstStandResi = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.numCellConstStandCondu = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numResistance = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbResiDim = New System.Windows.Forms.ComboBox()
        Me.tlpConductivityOuter.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        CType(Me.pbConductivityFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.tcCellConstantCond.SuspendLayout()
        Me.tpCCDirect.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.tpCCAD.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tpCellConstantStandard.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpConductivityOuter
        '
        Me.tlpConductivityOuter.ColumnCount = 3
        Me.tlpConductivityOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpConductivityOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpConductivityOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpConductivityOuter.Controls.Add(Me.FlowLayoutPanel4, 0, 2)
        Me.tlpConductivityOuter.Controls.Add(Me.GroupBox6, 0, 0)
        Me.tlpConductivityOuter.Controls.Add(Me.Label1, 0, 1)
        Me.tlpConductivityOuter.Controls.Add(Me.numResistance, 1, 1)
        Me.tlpConductivityOuter.Controls.Add(Me.cbResiDim, 2, 1)
        Me.tlpConductivityOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpConductivityOuter.Location = New System.Drawing.Point(0, 0)
        Me.tlpConductivityOuter.Name = "tlpConductivityOuter"
        Me.tlpConductivityOuter.RowCount = 3
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpConductivityOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpConductivityOuter.Size = New System.Drawing.Size(434, 393)
        Me.tlpConductivityOuter.TabIndex = 85
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.AutoSize = True
        Me.FlowLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpConductivityOuter.SetColumnSpan(Me.FlowLayoutPanel4, 3)
        Me.FlowLayoutPanel4.Controls.Add(Me.Label53)
        Me.FlowLayoutPanel4.Controls.Add(Me.pbConductivityFormula)
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(3, 343)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(135, 47)
        Me.FlowLayoutPanel4.TabIndex = 514
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(3, 19)
        Me.Label53.Margin = New System.Windows.Forms.Padding(3, 19, 3, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(47, 13)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "Formula:"
        '
        'pbConductivityFormula
        '
        Me.pbConductivityFormula.Image = My.Resources.Direct
        Me.pbConductivityFormula.Location = New System.Drawing.Point(56, 3)
        Me.pbConductivityFormula.Name = "pbConductivityFormula"
        Me.pbConductivityFormula.Size = New System.Drawing.Size(76, 41)
        Me.pbConductivityFormula.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbConductivityFormula.TabIndex = 1
        Me.pbConductivityFormula.TabStop = False
        '
        'GroupBox6
        '
        Me.tlpConductivityOuter.SetColumnSpan(Me.GroupBox6, 3)
        Me.GroupBox6.Controls.Add(Me.tcCellConstantCond)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(428, 307)
        Me.GroupBox6.TabIndex = 58
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Cell Constant"
        '
        'tcCellConstantCond
        '
        Me.tcCellConstantCond.Controls.Add(Me.tpCCDirect)
        Me.tcCellConstantCond.Controls.Add(Me.tpCCAD)
        Me.tcCellConstantCond.Controls.Add(Me.TabPage3)
        Me.tcCellConstantCond.Controls.Add(Me.tpCellConstantStandard)
        Me.tcCellConstantCond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCellConstantCond.Location = New System.Drawing.Point(3, 16)
        Me.tcCellConstantCond.Name = "tcCellConstantCond"
        Me.tcCellConstantCond.SelectedIndex = 0
        Me.tcCellConstantCond.Size = New System.Drawing.Size(422, 288)
        Me.tcCellConstantCond.TabIndex = 6
        '
        'tpCCDirect
        '
        Me.tpCCDirect.Controls.Add(Me.TableLayoutPanel5)
        Me.tpCCDirect.Location = New System.Drawing.Point(4, 22)
        Me.tpCCDirect.Name = "tpCCDirect"
        Me.tpCCDirect.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCCDirect.Size = New System.Drawing.Size(414, 262)
        Me.tpCCDirect.TabIndex = 0
        Me.tpCCDirect.Text = "Direct"
        Me.tpCCDirect.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cbCellConstDim, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.numCellConstCond, 1, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(408, 256)
        Me.TableLayoutPanel5.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "K ="
        '
        'cbCellConstDim
        '
        Me.cbCellConstDim.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cbCellConstDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCellConstDim.FormattingEnabled = True
        Me.cbCellConstDim.Items.AddRange(New Object() {"1/cm", "1/mm", "1/m", "1/inch"})
        Me.cbCellConstDim.Location = New System.Drawing.Point(141, 3)
        Me.cbCellConstDim.Name = "cbCellConstDim"
        Me.cbCellConstDim.Size = New System.Drawing.Size(125, 21)
        Me.cbCellConstDim.TabIndex = 9
        '
        'numCellConstCond
        '
        Me.numCellConstCond.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.numCellConstCond.ChangeBackcolor = False
        Me.numCellConstCond.ChangeForecolor = True
        Me.numCellConstCond.ForeColor = System.Drawing.Color.Green
        Me.numCellConstCond.FormatString = "G"
        Me.numCellConstCond.InvalidBackColor = System.Drawing.Color.White
        Me.numCellConstCond.InvalidForeColor = System.Drawing.Color.Red
        Me.numCellConstCond.Location = New System.Drawing.Point(32, 3)
        Me.numCellConstCond.Maximum = 1.0E+100R
        Me.numCellConstCond.Minimum = 1.0E-100R
        Me.numCellConstCond.Name = "numCellConstCond"
        Me.numCellConstCond.Size = New System.Drawing.Size(103, 20)
        Me.numCellConstCond.TabIndex = 1
        Me.numCellConstCond.Text = "1"
        Me.numCellConstCond.ValidBackColor = System.Drawing.Color.White
        Me.numCellConstCond.ValidForeColor = System.Drawing.Color.Green
        Me.numCellConstCond.Value = 1.0R
        '
        'tpCCAD
        '
        Me.tpCCAD.Controls.Add(Me.TableLayoutPanel4)
        Me.tpCCAD.Location = New System.Drawing.Point(4, 22)
        Me.tpCCAD.Name = "tpCCAD"
        Me.tpCCAD.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCCAD.Size = New System.Drawing.Size(414, 262)
        Me.tpCCAD.TabIndex = 1
        Me.tpCCAD.Text = "Area/Thickness"
        Me.tpCCAD.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 4
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cbThicknessDim, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.numArea, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.numThickness, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.cbAreaDim, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(408, 256)
        Me.TableLayoutPanel4.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Area ="
        '
        'cbThicknessDim
        '
        Me.cbThicknessDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbThicknessDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbThicknessDim.FormattingEnabled = True
        Me.cbThicknessDim.Items.AddRange(New Object() {"mm", "cm", "m", "µm", "nm", "pm", "inch"})
        Me.cbThicknessDim.Location = New System.Drawing.Point(183, 30)
        Me.cbThicknessDim.Name = "cbThicknessDim"
        Me.cbThicknessDim.Size = New System.Drawing.Size(125, 21)
        Me.cbThicknessDim.TabIndex = 9
        '
        'numArea
        '
        Me.numArea.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numArea.ChangeBackcolor = False
        Me.numArea.ChangeForecolor = True
        Me.numArea.ForeColor = System.Drawing.Color.Green
        Me.numArea.FormatString = "G"
        Me.numArea.InvalidBackColor = System.Drawing.Color.White
        Me.numArea.InvalidForeColor = System.Drawing.Color.Red
        Me.numArea.Location = New System.Drawing.Point(74, 3)
        Me.numArea.Maximum = 1.0E+100R
        Me.numArea.Minimum = 1.0E-100R
        Me.numArea.Name = "numArea"
        Me.numArea.Size = New System.Drawing.Size(103, 20)
        Me.numArea.TabIndex = 6
        Me.numArea.Text = "1"
        Me.numArea.ValidBackColor = System.Drawing.Color.White
        Me.numArea.ValidForeColor = System.Drawing.Color.Green
        Me.numArea.Value = 1.0R
        '
        'numThickness
        '
        Me.numThickness.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numThickness.ChangeBackcolor = False
        Me.numThickness.ChangeForecolor = True
        Me.numThickness.ForeColor = System.Drawing.Color.Green
        Me.numThickness.FormatString = "G"
        Me.numThickness.InvalidBackColor = System.Drawing.Color.White
        Me.numThickness.InvalidForeColor = System.Drawing.Color.Red
        Me.numThickness.Location = New System.Drawing.Point(74, 30)
        Me.numThickness.Maximum = 1.0E+100R
        Me.numThickness.Minimum = 1.0E-100R
        Me.numThickness.Name = "numThickness"
        Me.numThickness.Size = New System.Drawing.Size(103, 20)
        Me.numThickness.TabIndex = 7
        Me.numThickness.Text = "1"
        Me.numThickness.ValidBackColor = System.Drawing.Color.White
        Me.numThickness.ValidForeColor = System.Drawing.Color.Green
        Me.numThickness.Value = 1.0R
        '
        'cbAreaDim
        '
        Me.cbAreaDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbAreaDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAreaDim.FormattingEnabled = True
        Me.cbAreaDim.Items.AddRange(New Object() {"cm²", "mm²", "m²", "inch²"})
        Me.cbAreaDim.Location = New System.Drawing.Point(183, 3)
        Me.cbAreaDim.Name = "cbAreaDim"
        Me.cbAreaDim.Size = New System.Drawing.Size(125, 21)
        Me.cbAreaDim.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Thickness ="
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(414, 262)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Diameter/Thickness"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbThicknessDiaDim, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cbDiaDim, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.NumThicknessDia, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.numDiameter, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(408, 256)
        Me.TableLayoutPanel3.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Diameter ="
        '
        'cbThicknessDiaDim
        '
        Me.cbThicknessDiaDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbThicknessDiaDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbThicknessDiaDim.FormattingEnabled = True
        Me.cbThicknessDiaDim.Items.AddRange(New Object() {"mm", "cm", "m", "µm", "nm", "pm", "inch"})
        Me.cbThicknessDiaDim.Location = New System.Drawing.Point(183, 30)
        Me.cbThicknessDiaDim.Name = "cbThicknessDiaDim"
        Me.cbThicknessDiaDim.Size = New System.Drawing.Size(125, 21)
        Me.cbThicknessDiaDim.TabIndex = 9
        '
        'cbDiaDim
        '
        Me.cbDiaDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbDiaDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDiaDim.FormattingEnabled = True
        Me.cbDiaDim.Items.AddRange(New Object() {"mm", "cm", "m", "µm", "nm", "pm", "inch"})
        Me.cbDiaDim.Location = New System.Drawing.Point(183, 3)
        Me.cbDiaDim.Name = "cbDiaDim"
        Me.cbDiaDim.Size = New System.Drawing.Size(125, 21)
        Me.cbDiaDim.TabIndex = 10
        '
        'NumThicknessDia
        '
        Me.NumThicknessDia.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.NumThicknessDia.ChangeBackcolor = False
        Me.NumThicknessDia.ChangeForecolor = True
        Me.NumThicknessDia.ForeColor = System.Drawing.Color.Green
        Me.NumThicknessDia.FormatString = "G"
        Me.NumThicknessDia.InvalidBackColor = System.Drawing.Color.White
        Me.NumThicknessDia.InvalidForeColor = System.Drawing.Color.Red
        Me.NumThicknessDia.Location = New System.Drawing.Point(74, 30)
        Me.NumThicknessDia.Maximum = 1.0E+100R
        Me.NumThicknessDia.Minimum = 1.0E-100R
        Me.NumThicknessDia.Name = "NumThicknessDia"
        Me.NumThicknessDia.Size = New System.Drawing.Size(103, 20)
        Me.NumThicknessDia.TabIndex = 7
        Me.NumThicknessDia.Text = "1"
        Me.NumThicknessDia.ValidBackColor = System.Drawing.Color.White
        Me.NumThicknessDia.ValidForeColor = System.Drawing.Color.Green
        Me.NumThicknessDia.Value = 1.0R
        '
        'numDiameter
        '
        Me.numDiameter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numDiameter.ChangeBackcolor = False
        Me.numDiameter.ChangeForecolor = True
        Me.numDiameter.ForeColor = System.Drawing.Color.Green
        Me.numDiameter.FormatString = "G"
        Me.numDiameter.InvalidBackColor = System.Drawing.Color.White
        Me.numDiameter.InvalidForeColor = System.Drawing.Color.Red
        Me.numDiameter.Location = New System.Drawing.Point(74, 3)
        Me.numDiameter.Maximum = 1.0E+100R
        Me.numDiameter.Minimum = 1.0E-100R
        Me.numDiameter.Name = "numDiameter"
        Me.numDiameter.Size = New System.Drawing.Size(103, 20)
        Me.numDiameter.TabIndex = 6
        Me.numDiameter.Text = "1"
        Me.numDiameter.ValidBackColor = System.Drawing.Color.White
        Me.numDiameter.ValidForeColor = System.Drawing.Color.Green
        Me.numDiameter.Value = 1.0R
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Thickness ="
        '
        'tpCellConstantStandard
        '
        Me.tpCellConstantStandard.Controls.Add(Me.TableLayoutPanel6)
        Me.tpCellConstantStandard.Location = New System.Drawing.Point(4, 22)
        Me.tpCellConstantStandard.Name = "tpCellConstantStandard"
        Me.tpCellConstantStandard.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCellConstantStandard.Size = New System.Drawing.Size(414, 262)
        Me.tpCellConstantStandard.TabIndex = 3
        Me.tpCellConstantStandard.Text = "Measured Standard"
        Me.tpCellConstantStandard.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.Label56, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cbCellConstStandResi, 2, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.cbCellConstStandCondu, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.numCellConstStandResi, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.numCellConstStandCondu, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label57, 0, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 3
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(408, 256)
        Me.TableLayoutPanel6.TabIndex = 12
        '
        'Label56
        '
        Me.Label56.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(3, 7)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(120, 13)
        Me.Label56.TabIndex = 4
        Me.Label56.Text = "Standard Conductivity ="
        '
        'cbCellConstStandResi
        '
        Me.cbCellConstStandResi.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCellConstStandResi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCellConstStandResi.FormattingEnabled = True
        Me.cbCellConstStandResi.Items.AddRange(New Object() {"Ω", "kΩ", "MΩ"})
        Me.cbCellConstStandResi.Location = New System.Drawing.Point(238, 30)
        Me.cbCellConstStandResi.Name = "cbCellConstStandResi"
        Me.cbCellConstStandResi.Size = New System.Drawing.Size(125, 21)
        Me.cbCellConstStandResi.TabIndex = 9
        '
        'cbCellConstStandCondu
        '
        Me.cbCellConstStandCondu.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCellConstStandCondu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCellConstStandCondu.FormattingEnabled = True
        Me.cbCellConstStandCondu.Items.AddRange(New Object() {"S/cm", "mS/cm", "µS/cm", "nS/cm"})
        Me.cbCellConstStandCondu.Location = New System.Drawing.Point(238, 3)
        Me.cbCellConstStandCondu.Name = "cbCellConstStandCondu"
        Me.cbCellConstStandCondu.Size = New System.Drawing.Size(125, 21)
        Me.cbCellConstStandCondu.TabIndex = 10
        '
        'numCellConstStandResi
        '
        Me.numCellConstStandResi.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numCellConstStandResi.ChangeBackcolor = False
        Me.numCellConstStandResi.ChangeForecolor = True
        Me.numCellConstStandResi.ForeColor = System.Drawing.Color.Green
        Me.numCellConstStandResi.FormatString = "G"
        Me.numCellConstStandResi.InvalidBackColor = System.Drawing.Color.White
        Me.numCellConstStandResi.InvalidForeColor = System.Drawing.Color.Red
        Me.numCellConstStandResi.Location = New System.Drawing.Point(129, 30)
        Me.numCellConstStandResi.Maximum = 1.0E+100R
        Me.numCellConstStandResi.Minimum = 1.0E-100R
        Me.numCellConstStandResi.Name = "numCellConstStandResi"
        Me.numCellConstStandResi.Size = New System.Drawing.Size(103, 20)
        Me.numCellConstStandResi.TabIndex = 7
        Me.numCellConstStandResi.Text = "1"
        Me.numCellConstStandResi.ValidBackColor = System.Drawing.Color.White
        Me.numCellConstStandResi.ValidForeColor = System.Drawing.Color.Green
        Me.numCellConstStandResi.Value = 1.0R
        '
        'numCellConstStandCondu
        '
        Me.numCellConstStandCondu.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numCellConstStandCondu.ChangeBackcolor = False
        Me.numCellConstStandCondu.ChangeForecolor = True
        Me.numCellConstStandCondu.ForeColor = System.Drawing.Color.Green
        Me.numCellConstStandCondu.FormatString = "G"
        Me.numCellConstStandCondu.InvalidBackColor = System.Drawing.Color.White
        Me.numCellConstStandCondu.InvalidForeColor = System.Drawing.Color.Red
        Me.numCellConstStandCondu.Location = New System.Drawing.Point(129, 3)
        Me.numCellConstStandCondu.Maximum = 1.0E+100R
        Me.numCellConstStandCondu.Minimum = 1.0E-100R
        Me.numCellConstStandCondu.Name = "numCellConstStandCondu"
        Me.numCellConstStandCondu.Size = New System.Drawing.Size(103, 20)
        Me.numCellConstStandCondu.TabIndex = 6
        Me.numCellConstStandCondu.Text = "1413"
        Me.numCellConstStandCondu.ValidBackColor = System.Drawing.Color.White
        Me.numCellConstStandCondu.ValidForeColor = System.Drawing.Color.Green
        Me.numCellConstStandCondu.Value = 1413.0R
        '
        'Label57
        '
        Me.Label57.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(4, 34)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(119, 13)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = "Measured Resistance ="
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(72, 320)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Resistance ="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numResistance
        '
        Me.numResistance.ChangeBackcolor = False
        Me.numResistance.ChangeForecolor = True
        Me.numResistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numResistance.ForeColor = System.Drawing.Color.Green
        Me.numResistance.FormatString = "G"
        Me.numResistance.InvalidBackColor = System.Drawing.Color.White
        Me.numResistance.InvalidForeColor = System.Drawing.Color.Red
        Me.numResistance.Location = New System.Drawing.Point(147, 316)
        Me.numResistance.Maximum = 1.0E+100R
        Me.numResistance.Minimum = 1.0E-100R
        Me.numResistance.Name = "numResistance"
        Me.numResistance.Size = New System.Drawing.Size(138, 20)
        Me.numResistance.TabIndex = 60
        Me.numResistance.Text = "1"
        Me.numResistance.ValidBackColor = System.Drawing.Color.White
        Me.numResistance.ValidForeColor = System.Drawing.Color.Green
        Me.numResistance.Value = 1.0R
        '
        'cbResiDim
        '
        Me.cbResiDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbResiDim.FormattingEnabled = True
        Me.cbResiDim.Items.AddRange(New Object() {"Ω", "kΩ", "MΩ"})
        Me.cbResiDim.Location = New System.Drawing.Point(291, 316)
        Me.cbResiDim.Name = "cbResiDim"
        Me.cbResiDim.Size = New System.Drawing.Size(56, 21)
        Me.cbResiDim.TabIndex = 62
        '
        'ConductivityComponent
        '
        Me.Controls.Add(Me.tlpConductivityOuter)
        Me.Name = "ConductivityComponent"
        Me.Size = New System.Drawing.Size(434, 393)
        Me.tlpConductivityOuter.ResumeLayout(False)
        Me.tlpConductivityOuter.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        CType(Me.pbConductivityFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.tcCellConstantCond.ResumeLayout(False)
        Me.tpCCDirect.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.tpCCAD.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tpCellConstantStandard.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpConductivityOuter As Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel4 As Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label53 As Windows.Forms.Label
    Friend WithEvents pbConductivityFormula As Windows.Forms.PictureBox
    Friend WithEvents GroupBox6 As Windows.Forms.GroupBox
    Friend WithEvents tcCellConstantCond As Windows.Forms.TabControl
    Friend WithEvents tpCCDirect As Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel5 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents cbCellConstDim As Windows.Forms.ComboBox
    Friend WithEvents numCellConstCond As NumericInputbox
    Friend WithEvents tpCCAD As Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel4 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents cbThicknessDim As Windows.Forms.ComboBox
    Friend WithEvents numArea As NumericInputbox
    Friend WithEvents numThickness As NumericInputbox
    Friend WithEvents cbAreaDim As Windows.Forms.ComboBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents TabPage3 As Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel3 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents cbThicknessDiaDim As Windows.Forms.ComboBox
    Friend WithEvents cbDiaDim As Windows.Forms.ComboBox
    Friend WithEvents NumThicknessDia As NumericInputbox
    Friend WithEvents numDiameter As NumericInputbox
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents tpCellConstantStandard As Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel6 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label56 As Windows.Forms.Label
    Friend WithEvents cbCellConstStandResi As Windows.Forms.ComboBox
    Friend WithEvents cbCellConstStandCondu As Windows.Forms.ComboBox
    Friend WithEvents numCellConstStandResi As NumericInputbox
    Friend WithEvents numCellConstStandCondu As NumericInputbox
    Friend WithEvents Label57 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents numResistance As NumericInputbox
    Friend WithEvents cbResiDim As Windows.Forms.ComboBox
End Class
