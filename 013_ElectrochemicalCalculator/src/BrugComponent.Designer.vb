<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrugComponent
    Inherits System.Windows.Forms.UserControl

    'BrugComponent overrides dispose to clean up the component list.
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
        Me.tlpCPEOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.tcCPEType = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.tlpFromRPInner = New System.Windows.Forms.TableLayoutPanel()
        Me.rbSerial = New System.Windows.Forms.RadioButton()
        Me.cbRElUnit = New System.Windows.Forms.ComboBox()
        Me.rbParallel = New System.Windows.Forms.RadioButton()
        Me.cbRParallelDim = New System.Windows.Forms.ComboBox()
        Me.numREl = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbQ1dim = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.numRParallel = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.numAlpha1 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numQ1 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.tlpFromOmegaMaxInner = New System.Windows.Forms.TableLayoutPanel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.numOmega = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbOmega = New System.Windows.Forms.ComboBox()
        Me.numQ2 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbQ2dim = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.numalpha2 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.pbBrugFormel = New System.Windows.Forms.PictureBox()
        Me.tlpCPEOuter.SuspendLayout()
        Me.tcCPEType.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.tlpFromRPInner.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.tlpFromOmegaMaxInner.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.pbBrugFormel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpCPEOuter
        '
        Me.tlpCPEOuter.ColumnCount = 3
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.Controls.Add(Me.tcCPEType, 0, 0)
        Me.tlpCPEOuter.Controls.Add(Me.FlowLayoutPanel3, 0, 1)
        Me.tlpCPEOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCPEOuter.Location = New System.Drawing.Point(0, 0)
        Me.tlpCPEOuter.Name = "tlpCPEOuter"
        Me.tlpCPEOuter.RowCount = 2
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCPEOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCPEOuter.Size = New System.Drawing.Size(434, 393)
        Me.tlpCPEOuter.TabIndex = 84
        '
        'tcCPEType
        '
        Me.tlpCPEOuter.SetColumnSpan(Me.tcCPEType, 3)
        Me.tcCPEType.Controls.Add(Me.TabPage4)
        Me.tcCPEType.Controls.Add(Me.TabPage5)
        Me.tcCPEType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCPEType.Location = New System.Drawing.Point(10, 10)
        Me.tcCPEType.Margin = New System.Windows.Forms.Padding(10)
        Me.tcCPEType.Name = "tcCPEType"
        Me.tcCPEType.SelectedIndex = 0
        Me.tcCPEType.Size = New System.Drawing.Size(414, 327)
        Me.tcCPEType.TabIndex = 6
        '
        'TabPage4
        '
        Me.TabPage4.AutoScroll = True
        Me.TabPage4.Controls.Add(Me.tlpFromRPInner)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(406, 301)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "From Q/R/α"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'tlpFromRPInner
        '
        Me.tlpFromRPInner.ColumnCount = 3
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.Controls.Add(Me.rbSerial, 0, 0)
        Me.tlpFromRPInner.Controls.Add(Me.cbRElUnit, 2, 4)
        Me.tlpFromRPInner.Controls.Add(Me.rbParallel, 2, 0)
        Me.tlpFromRPInner.Controls.Add(Me.cbRParallelDim, 2, 3)
        Me.tlpFromRPInner.Controls.Add(Me.numREl, 1, 4)
        Me.tlpFromRPInner.Controls.Add(Me.cbQ1dim, 2, 1)
        Me.tlpFromRPInner.Controls.Add(Me.Label12, 0, 1)
        Me.tlpFromRPInner.Controls.Add(Me.Label25, 0, 4)
        Me.tlpFromRPInner.Controls.Add(Me.numRParallel, 1, 3)
        Me.tlpFromRPInner.Controls.Add(Me.Label15, 0, 2)
        Me.tlpFromRPInner.Controls.Add(Me.numAlpha1, 1, 2)
        Me.tlpFromRPInner.Controls.Add(Me.Label16, 0, 3)
        Me.tlpFromRPInner.Controls.Add(Me.numQ1, 1, 1)
        Me.tlpFromRPInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFromRPInner.Location = New System.Drawing.Point(3, 3)
        Me.tlpFromRPInner.Name = "tlpFromRPInner"
        Me.tlpFromRPInner.RowCount = 6
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFromRPInner.Size = New System.Drawing.Size(400, 295)
        Me.tlpFromRPInner.TabIndex = 71
        '
        'rbSerial
        '
        Me.rbSerial.AutoSize = True
        Me.rbSerial.Checked = True
        Me.tlpFromRPInner.SetColumnSpan(Me.rbSerial, 2)
        Me.rbSerial.Image = My.Resources.Resources.RPbase
        Me.rbSerial.Location = New System.Drawing.Point(3, 3)
        Me.rbSerial.Name = "rbSerial"
        Me.rbSerial.Size = New System.Drawing.Size(165, 42)
        Me.rbSerial.TabIndex = 500
        Me.rbSerial.TabStop = True
        Me.rbSerial.UseVisualStyleBackColor = True
        '
        'cbRElUnit
        '
        Me.cbRElUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbRElUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRElUnit.FormattingEnabled = True
        Me.cbRElUnit.Items.AddRange(New Object() {"Ω", "kΩ", "MΩ"})
        Me.cbRElUnit.Location = New System.Drawing.Point(174, 131)
        Me.cbRElUnit.Name = "cbRElUnit"
        Me.cbRElUnit.Size = New System.Drawing.Size(125, 21)
        Me.cbRElUnit.TabIndex = 508
        '
        'rbParallel
        '
        Me.rbParallel.AutoSize = True
        Me.rbParallel.Image = My.Resources.Resources.RRPpar
        Me.rbParallel.Location = New System.Drawing.Point(174, 3)
        Me.rbParallel.Name = "rbParallel"
        Me.rbParallel.Size = New System.Drawing.Size(102, 42)
        Me.rbParallel.TabIndex = 501
        Me.rbParallel.UseVisualStyleBackColor = True
        '
        'cbRParallelDim
        '
        Me.cbRParallelDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbRParallelDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRParallelDim.FormattingEnabled = True
        Me.cbRParallelDim.Items.AddRange(New Object() {"Ω", "kΩ", "MΩ"})
        Me.cbRParallelDim.Location = New System.Drawing.Point(174, 104)
        Me.cbRParallelDim.Name = "cbRParallelDim"
        Me.cbRParallelDim.Size = New System.Drawing.Size(125, 21)
        Me.cbRParallelDim.TabIndex = 506
        '
        'numREl
        '
        Me.numREl.ChangeBackcolor = False
        Me.numREl.ChangeForecolor = True
        Me.numREl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numREl.ForeColor = System.Drawing.Color.Green
        Me.numREl.FormatString = "G"
        Me.numREl.InvalidBackColor = System.Drawing.Color.White
        Me.numREl.InvalidForeColor = System.Drawing.Color.Red
        Me.numREl.Location = New System.Drawing.Point(47, 131)
        Me.numREl.Maximum = 1.0E+307R
        Me.numREl.Minimum = -1.0E+307R
        Me.numREl.Name = "numREl"
        Me.numREl.Size = New System.Drawing.Size(121, 20)
        Me.numREl.TabIndex = 507
        Me.numREl.Text = "0"
        Me.numREl.ValidBackColor = System.Drawing.Color.White
        Me.numREl.ValidForeColor = System.Drawing.Color.Green
        Me.numREl.Value = 0.0R
        '
        'cbQ1dim
        '
        Me.cbQ1dim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbQ1dim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQ1dim.FormattingEnabled = True
        Me.cbQ1dim.Items.AddRange(New Object() {"F*s^(α-1)", "mF*s^(α-1)", "µF*s^(α-1)", "nF*s^(α-1)"})
        Me.cbQ1dim.Location = New System.Drawing.Point(174, 51)
        Me.cbQ1dim.Name = "cbQ1dim"
        Me.cbQ1dim.Size = New System.Drawing.Size(125, 21)
        Me.cbQ1dim.TabIndex = 503
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(17, 55)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Q ="
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(3, 135)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(38, 13)
        Me.Label25.TabIndex = 68
        Me.Label25.Text = "R(el) ="
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numRParallel
        '
        Me.numRParallel.ChangeBackcolor = False
        Me.numRParallel.ChangeForecolor = True
        Me.numRParallel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numRParallel.ForeColor = System.Drawing.Color.Green
        Me.numRParallel.FormatString = "G"
        Me.numRParallel.InvalidBackColor = System.Drawing.Color.White
        Me.numRParallel.InvalidForeColor = System.Drawing.Color.Red
        Me.numRParallel.Location = New System.Drawing.Point(47, 104)
        Me.numRParallel.Maximum = 1.0E+307R
        Me.numRParallel.Minimum = -1.0E+307R
        Me.numRParallel.Name = "numRParallel"
        Me.numRParallel.Size = New System.Drawing.Size(121, 20)
        Me.numRParallel.TabIndex = 505
        Me.numRParallel.Text = "1"
        Me.numRParallel.ValidBackColor = System.Drawing.Color.White
        Me.numRParallel.ValidForeColor = System.Drawing.Color.Green
        Me.numRParallel.Value = 1.0R
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 81)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "α ="
        '
        'numAlpha1
        '
        Me.numAlpha1.ChangeBackcolor = False
        Me.numAlpha1.ChangeForecolor = True
        Me.numAlpha1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAlpha1.ForeColor = System.Drawing.Color.Green
        Me.numAlpha1.FormatString = "G"
        Me.numAlpha1.InvalidBackColor = System.Drawing.Color.White
        Me.numAlpha1.InvalidForeColor = System.Drawing.Color.Red
        Me.numAlpha1.Location = New System.Drawing.Point(47, 78)
        Me.numAlpha1.Maximum = 1.0E+307R
        Me.numAlpha1.Minimum = -1.0E+307R
        Me.numAlpha1.Name = "numAlpha1"
        Me.numAlpha1.Size = New System.Drawing.Size(121, 20)
        Me.numAlpha1.TabIndex = 504
        Me.numAlpha1.Text = "1"
        Me.numAlpha1.ValidBackColor = System.Drawing.Color.White
        Me.numAlpha1.ValidForeColor = System.Drawing.Color.Green
        Me.numAlpha1.Value = 1.0R
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(17, 108)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 13)
        Me.Label16.TabIndex = 63
        Me.Label16.Text = "R ="
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numQ1
        '
        Me.numQ1.ChangeBackcolor = False
        Me.numQ1.ChangeForecolor = True
        Me.numQ1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numQ1.ForeColor = System.Drawing.Color.Green
        Me.numQ1.FormatString = "G"
        Me.numQ1.InvalidBackColor = System.Drawing.Color.White
        Me.numQ1.InvalidForeColor = System.Drawing.Color.Red
        Me.numQ1.Location = New System.Drawing.Point(47, 51)
        Me.numQ1.Maximum = 1.0E+307R
        Me.numQ1.Minimum = -1.0E+307R
        Me.numQ1.Name = "numQ1"
        Me.numQ1.Size = New System.Drawing.Size(121, 20)
        Me.numQ1.TabIndex = 502
        Me.numQ1.Text = "1"
        Me.numQ1.ValidBackColor = System.Drawing.Color.White
        Me.numQ1.ValidForeColor = System.Drawing.Color.Green
        Me.numQ1.Value = 1.0R
        '
        'TabPage5
        '
        Me.TabPage5.AutoScroll = True
        Me.TabPage5.Controls.Add(Me.tlpFromOmegaMaxInner)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(406, 301)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "From ω-max"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'tlpFromOmegaMaxInner
        '
        Me.tlpFromOmegaMaxInner.ColumnCount = 3
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.Label22, 0, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.Label13, 2, 2)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.numOmega, 1, 2)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.cbOmega, 0, 2)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.numQ2, 1, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.cbQ2dim, 2, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.Label14, 0, 1)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.numalpha2, 1, 1)
        Me.tlpFromOmegaMaxInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFromOmegaMaxInner.Location = New System.Drawing.Point(3, 3)
        Me.tlpFromOmegaMaxInner.Name = "tlpFromOmegaMaxInner"
        Me.tlpFromOmegaMaxInner.RowCount = 4
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFromOmegaMaxInner.Size = New System.Drawing.Size(400, 295)
        Me.tlpFromOmegaMaxInner.TabIndex = 74
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 13)
        Me.Label22.TabIndex = 67
        Me.Label22.Text = "Q ="
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(180, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 13)
        Me.Label13.TabIndex = 71
        Me.Label13.Text = "Hz"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numOmega
        '
        Me.numOmega.ChangeBackcolor = False
        Me.numOmega.ChangeForecolor = True
        Me.numOmega.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numOmega.ForeColor = System.Drawing.Color.Green
        Me.numOmega.FormatString = "G"
        Me.numOmega.InvalidBackColor = System.Drawing.Color.White
        Me.numOmega.InvalidForeColor = System.Drawing.Color.Red
        Me.numOmega.Location = New System.Drawing.Point(71, 56)
        Me.numOmega.Maximum = 1.0E+307R
        Me.numOmega.Minimum = -1.0E+307R
        Me.numOmega.Name = "numOmega"
        Me.numOmega.Size = New System.Drawing.Size(103, 20)
        Me.numOmega.TabIndex = 504
        Me.numOmega.Text = "1"
        Me.numOmega.ValidBackColor = System.Drawing.Color.White
        Me.numOmega.ValidForeColor = System.Drawing.Color.Green
        Me.numOmega.Value = 1.0R
        '
        'cbOmega
        '
        Me.cbOmega.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbOmega.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOmega.FormattingEnabled = True
        Me.cbOmega.Items.AddRange(New Object() {"f-max =", "ω-max ="})
        Me.cbOmega.Location = New System.Drawing.Point(3, 56)
        Me.cbOmega.Name = "cbOmega"
        Me.cbOmega.Size = New System.Drawing.Size(62, 21)
        Me.cbOmega.TabIndex = 503
        '
        'numQ2
        '
        Me.numQ2.ChangeBackcolor = False
        Me.numQ2.ChangeForecolor = True
        Me.numQ2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numQ2.ForeColor = System.Drawing.Color.Green
        Me.numQ2.FormatString = "G"
        Me.numQ2.InvalidBackColor = System.Drawing.Color.White
        Me.numQ2.InvalidForeColor = System.Drawing.Color.Red
        Me.numQ2.Location = New System.Drawing.Point(71, 3)
        Me.numQ2.Maximum = 1.0E+307R
        Me.numQ2.Minimum = -1.0E+307R
        Me.numQ2.Name = "numQ2"
        Me.numQ2.Size = New System.Drawing.Size(103, 20)
        Me.numQ2.TabIndex = 500
        Me.numQ2.Text = "1"
        Me.numQ2.ValidBackColor = System.Drawing.Color.White
        Me.numQ2.ValidForeColor = System.Drawing.Color.Green
        Me.numQ2.Value = 1.0R
        '
        'cbQ2dim
        '
        Me.cbQ2dim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbQ2dim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQ2dim.FormattingEnabled = True
        Me.cbQ2dim.Items.AddRange(New Object() {"F*s^(α-1)", "mF*s^(α-1)", "µF*s^(α-1)", "nF*s^(α-1)"})
        Me.cbQ2dim.Location = New System.Drawing.Point(180, 3)
        Me.cbQ2dim.Name = "cbQ2dim"
        Me.cbQ2dim.Size = New System.Drawing.Size(125, 21)
        Me.cbQ2dim.TabIndex = 501
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "α ="
        '
        'numalpha2
        '
        Me.numalpha2.ChangeBackcolor = False
        Me.numalpha2.ChangeForecolor = True
        Me.numalpha2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numalpha2.ForeColor = System.Drawing.Color.Green
        Me.numalpha2.FormatString = "G"
        Me.numalpha2.InvalidBackColor = System.Drawing.Color.White
        Me.numalpha2.InvalidForeColor = System.Drawing.Color.Red
        Me.numalpha2.Location = New System.Drawing.Point(71, 30)
        Me.numalpha2.Maximum = 1.0E+307R
        Me.numalpha2.Minimum = -1.0E+307R
        Me.numalpha2.Name = "numalpha2"
        Me.numalpha2.Size = New System.Drawing.Size(103, 20)
        Me.numalpha2.TabIndex = 502
        Me.numalpha2.Text = "1"
        Me.numalpha2.ValidBackColor = System.Drawing.Color.White
        Me.numalpha2.ValidForeColor = System.Drawing.Color.Green
        Me.numalpha2.Value = 1.0R
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpCPEOuter.SetColumnSpan(Me.FlowLayoutPanel3, 3)
        Me.FlowLayoutPanel3.Controls.Add(Me.Label52)
        Me.FlowLayoutPanel3.Controls.Add(Me.pbBrugFormel)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 350)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(159, 40)
        Me.FlowLayoutPanel3.TabIndex = 513
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(3, 27)
        Me.Label52.Margin = New System.Windows.Forms.Padding(3, 27, 3, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(47, 13)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Formula:"
        '
        'pbBrugFormel
        '
        Me.pbBrugFormel.Location = New System.Drawing.Point(56, 3)
        Me.pbBrugFormel.Name = "pbBrugFormel"
        Me.pbBrugFormel.Size = New System.Drawing.Size(100, 24)
        Me.pbBrugFormel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbBrugFormel.TabIndex = 1
        Me.pbBrugFormel.TabStop = False
        '
        'BrugComponent
        '
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.Controls.Add(Me.tlpCPEOuter)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "BrugComponent"
        Me.Size = New System.Drawing.Size(434, 393)
        Me.tlpCPEOuter.ResumeLayout(False)
        Me.tlpCPEOuter.PerformLayout()
        Me.tcCPEType.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.tlpFromRPInner.ResumeLayout(False)
        Me.tlpFromRPInner.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.tlpFromOmegaMaxInner.ResumeLayout(False)
        Me.tlpFromOmegaMaxInner.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        CType(Me.pbBrugFormel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpCPEOuter As TableLayoutPanel
    Friend WithEvents tcCPEType As TabControl
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents tlpFromRPInner As TableLayoutPanel
    Friend WithEvents rbSerial As RadioButton
    Friend WithEvents cbRElUnit As ComboBox
    Friend WithEvents rbParallel As RadioButton
    Friend WithEvents cbRParallelDim As ComboBox
    Friend WithEvents numREl As GeneralTools.NumericInputbox
    Friend WithEvents cbQ1dim As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents numRParallel As GeneralTools.NumericInputbox
    Friend WithEvents Label15 As Label
    Friend WithEvents numAlpha1 As GeneralTools.NumericInputbox
    Friend WithEvents Label16 As Label
    Friend WithEvents numQ1 As GeneralTools.NumericInputbox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents tlpFromOmegaMaxInner As TableLayoutPanel
    Friend WithEvents Label22 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents numOmega As GeneralTools.NumericInputbox
    Friend WithEvents cbOmega As ComboBox
    Friend WithEvents numQ2 As GeneralTools.NumericInputbox
    Friend WithEvents cbQ2dim As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents numalpha2 As GeneralTools.NumericInputbox
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents Label52 As Label
    Friend WithEvents pbBrugFormel As PictureBox
End Class
