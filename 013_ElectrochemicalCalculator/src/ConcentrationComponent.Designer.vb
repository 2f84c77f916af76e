<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConcentrationComponent
    Inherits System.Windows.Forms.UserControl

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
        Me.tlpCPEOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpGetMass = New System.Windows.Forms.TabPage()
        Me.tlpFromRPInner = New System.Windows.Forms.TableLayoutPanel()
        Me.cbcdim = New System.Windows.Forms.ComboBox()
        Me.cbVDim = New System.Windows.Forms.ComboBox()
        Me.numc = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbMdim = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.numV = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numM = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.tpConcFromMass = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbCfmVunit = New System.Windows.Forms.ComboBox()
        Me.numCfmmass = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbCfmMunit = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numCfmV = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numCfmM = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbCfmMassUnit = New System.Windows.Forms.ComboBox()
        Me.tpmFromRho = New System.Windows.Forms.TabPage()
        Me.tlpFromOmegaMaxInner = New System.Windows.Forms.TableLayoutPanel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.numm1 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbm1dim = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.numrho1 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbRhoDim = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numV2 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbV2dim = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numRho2 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.cbRho2Dim = New System.Windows.Forms.ComboBox()
        Me.tlpCPEOuter.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpGetMass.SuspendLayout()
        Me.tlpFromRPInner.SuspendLayout()
        Me.tpConcFromMass.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tpmFromRho.SuspendLayout()
        Me.tlpFromOmegaMaxInner.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpCPEOuter
        '
        Me.tlpCPEOuter.ColumnCount = 3
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpCPEOuter.Controls.Add(Me.tcMain, 0, 0)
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
        'tcMain
        '
        Me.tlpCPEOuter.SetColumnSpan(Me.tcMain, 3)
        Me.tcMain.Controls.Add(Me.tpGetMass)
        Me.tcMain.Controls.Add(Me.tpConcFromMass)
        Me.tcMain.Controls.Add(Me.tpmFromRho)
        Me.tcMain.Controls.Add(Me.TabPage1)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Location = New System.Drawing.Point(10, 10)
        Me.tcMain.Margin = New System.Windows.Forms.Padding(10)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(414, 373)
        Me.tcMain.TabIndex = 6
        '
        'tpGetMass
        '
        Me.tpGetMass.AutoScroll = True
        Me.tpGetMass.Controls.Add(Me.tlpFromRPInner)
        Me.tpGetMass.Location = New System.Drawing.Point(4, 22)
        Me.tpGetMass.Name = "tpGetMass"
        Me.tpGetMass.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGetMass.Size = New System.Drawing.Size(406, 347)
        Me.tpGetMass.TabIndex = 0
        Me.tpGetMass.Text = "Mass of Component"
        Me.tpGetMass.UseVisualStyleBackColor = True
        '
        'tlpFromRPInner
        '
        Me.tlpFromRPInner.ColumnCount = 3
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromRPInner.Controls.Add(Me.cbcdim, 2, 2)
        Me.tlpFromRPInner.Controls.Add(Me.cbVDim, 2, 1)
        Me.tlpFromRPInner.Controls.Add(Me.numc, 1, 2)
        Me.tlpFromRPInner.Controls.Add(Me.cbMdim, 2, 0)
        Me.tlpFromRPInner.Controls.Add(Me.Label12, 0, 0)
        Me.tlpFromRPInner.Controls.Add(Me.Label25, 0, 2)
        Me.tlpFromRPInner.Controls.Add(Me.numV, 1, 1)
        Me.tlpFromRPInner.Controls.Add(Me.Label16, 0, 1)
        Me.tlpFromRPInner.Controls.Add(Me.numM, 1, 0)
        Me.tlpFromRPInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFromRPInner.Location = New System.Drawing.Point(3, 3)
        Me.tlpFromRPInner.Name = "tlpFromRPInner"
        Me.tlpFromRPInner.RowCount = 4
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromRPInner.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFromRPInner.Size = New System.Drawing.Size(400, 341)
        Me.tlpFromRPInner.TabIndex = 71
        '
        'cbcdim
        '
        Me.cbcdim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbcdim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbcdim.FormattingEnabled = True
        Me.cbcdim.Items.AddRange(New Object() {"mol/m³ = mmol/L", "mol/L"})
        Me.cbcdim.Location = New System.Drawing.Point(161, 57)
        Me.cbcdim.Name = "cbcdim"
        Me.cbcdim.Size = New System.Drawing.Size(125, 21)
        Me.cbcdim.TabIndex = 508
        '
        'cbVDim
        '
        Me.cbVDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbVDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVDim.FormattingEnabled = True
        Me.cbVDim.Items.AddRange(New Object() {"mL", "L", "µL"})
        Me.cbVDim.Location = New System.Drawing.Point(161, 30)
        Me.cbVDim.Name = "cbVDim"
        Me.cbVDim.Size = New System.Drawing.Size(125, 21)
        Me.cbVDim.TabIndex = 506
        '
        'numc
        '
        Me.numc.ChangeBackcolor = False
        Me.numc.ChangeForecolor = True
        Me.numc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numc.ForeColor = System.Drawing.Color.Green
        Me.numc.FormatString = "G"
        Me.numc.InvalidBackColor = System.Drawing.Color.White
        Me.numc.InvalidForeColor = System.Drawing.Color.Red
        Me.numc.Location = New System.Drawing.Point(34, 57)
        Me.numc.Maximum = 1E+307R
        Me.numc.Minimum = -1E+307R
        Me.numc.Name = "numc"
        Me.numc.Size = New System.Drawing.Size(121, 20)
        Me.numc.TabIndex = 507
        Me.numc.Text = "10"
        Me.numc.ValidBackColor = System.Drawing.Color.White
        Me.numc.ValidForeColor = System.Drawing.Color.Green
        Me.numc.Value = 10.0R
        '
        'cbMdim
        '
        Me.cbMdim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbMdim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMdim.FormattingEnabled = True
        Me.cbMdim.Items.AddRange(New Object() {"g/mol"})
        Me.cbMdim.Location = New System.Drawing.Point(161, 3)
        Me.cbMdim.Name = "cbMdim"
        Me.cbMdim.Size = New System.Drawing.Size(125, 21)
        Me.cbMdim.TabIndex = 503
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "M ="
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 61)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(22, 13)
        Me.Label25.TabIndex = 68
        Me.Label25.Text = "c ="
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numV
        '
        Me.numV.ChangeBackcolor = False
        Me.numV.ChangeForecolor = True
        Me.numV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numV.ForeColor = System.Drawing.Color.Green
        Me.numV.FormatString = "G"
        Me.numV.InvalidBackColor = System.Drawing.Color.White
        Me.numV.InvalidForeColor = System.Drawing.Color.Red
        Me.numV.Location = New System.Drawing.Point(34, 30)
        Me.numV.Maximum = 1E+307R
        Me.numV.Minimum = -1E+307R
        Me.numV.Name = "numV"
        Me.numV.Size = New System.Drawing.Size(121, 20)
        Me.numV.TabIndex = 505
        Me.numV.Text = "1"
        Me.numV.ValidBackColor = System.Drawing.Color.White
        Me.numV.ValidForeColor = System.Drawing.Color.Green
        Me.numV.Value = 1.0R
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 34)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 13)
        Me.Label16.TabIndex = 63
        Me.Label16.Text = "V ="
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numM
        '
        Me.numM.ChangeBackcolor = False
        Me.numM.ChangeForecolor = True
        Me.numM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numM.ForeColor = System.Drawing.Color.Green
        Me.numM.FormatString = "G"
        Me.numM.InvalidBackColor = System.Drawing.Color.White
        Me.numM.InvalidForeColor = System.Drawing.Color.Red
        Me.numM.Location = New System.Drawing.Point(34, 3)
        Me.numM.Maximum = 1E+307R
        Me.numM.Minimum = -1E+307R
        Me.numM.Name = "numM"
        Me.numM.Size = New System.Drawing.Size(121, 20)
        Me.numM.TabIndex = 502
        Me.numM.Text = "1"
        Me.numM.ValidBackColor = System.Drawing.Color.White
        Me.numM.ValidForeColor = System.Drawing.Color.Green
        Me.numM.Value = 1.0R
        '
        'tpConcFromMass
        '
        Me.tpConcFromMass.Controls.Add(Me.TableLayoutPanel2)
        Me.tpConcFromMass.Location = New System.Drawing.Point(4, 22)
        Me.tpConcFromMass.Name = "tpConcFromMass"
        Me.tpConcFromMass.Padding = New System.Windows.Forms.Padding(3)
        Me.tpConcFromMass.Size = New System.Drawing.Size(406, 347)
        Me.tpConcFromMass.TabIndex = 3
        Me.tpConcFromMass.Text = "Concentration from Mass"
        Me.tpConcFromMass.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.cbCfmVunit, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.numCfmmass, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbCfmMunit, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.numCfmV, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.numCfmM, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbCfmMassUnit, 2, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(400, 341)
        Me.TableLayoutPanel2.TabIndex = 72
        '
        'cbCfmVunit
        '
        Me.cbCfmVunit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCfmVunit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCfmVunit.FormattingEnabled = True
        Me.cbCfmVunit.Items.AddRange(New Object() {"mL", "L", "µL"})
        Me.cbCfmVunit.Location = New System.Drawing.Point(161, 30)
        Me.cbCfmVunit.Name = "cbCfmVunit"
        Me.cbCfmVunit.Size = New System.Drawing.Size(125, 21)
        Me.cbCfmVunit.TabIndex = 506
        '
        'numCfmmass
        '
        Me.numCfmmass.ChangeBackcolor = False
        Me.numCfmmass.ChangeForecolor = True
        Me.numCfmmass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numCfmmass.ForeColor = System.Drawing.Color.Green
        Me.numCfmmass.FormatString = "G"
        Me.numCfmmass.InvalidBackColor = System.Drawing.Color.White
        Me.numCfmmass.InvalidForeColor = System.Drawing.Color.Red
        Me.numCfmmass.Location = New System.Drawing.Point(34, 57)
        Me.numCfmmass.Maximum = 1E+307R
        Me.numCfmmass.Minimum = -1E+307R
        Me.numCfmmass.Name = "numCfmmass"
        Me.numCfmmass.Size = New System.Drawing.Size(121, 20)
        Me.numCfmmass.TabIndex = 507
        Me.numCfmmass.Text = "10"
        Me.numCfmmass.ValidBackColor = System.Drawing.Color.White
        Me.numCfmmass.ValidForeColor = System.Drawing.Color.Green
        Me.numCfmmass.Value = 10.0R
        '
        'cbCfmMunit
        '
        Me.cbCfmMunit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCfmMunit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCfmMunit.FormattingEnabled = True
        Me.cbCfmMunit.Items.AddRange(New Object() {"g/mol"})
        Me.cbCfmMunit.Location = New System.Drawing.Point(161, 3)
        Me.cbCfmMunit.Name = "cbCfmMunit"
        Me.cbCfmMunit.Size = New System.Drawing.Size(125, 21)
        Me.cbCfmMunit.TabIndex = 503
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "M ="
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "m ="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numCfmV
        '
        Me.numCfmV.ChangeBackcolor = False
        Me.numCfmV.ChangeForecolor = True
        Me.numCfmV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numCfmV.ForeColor = System.Drawing.Color.Green
        Me.numCfmV.FormatString = "G"
        Me.numCfmV.InvalidBackColor = System.Drawing.Color.White
        Me.numCfmV.InvalidForeColor = System.Drawing.Color.Red
        Me.numCfmV.Location = New System.Drawing.Point(34, 30)
        Me.numCfmV.Maximum = 1E+307R
        Me.numCfmV.Minimum = -1E+307R
        Me.numCfmV.Name = "numCfmV"
        Me.numCfmV.Size = New System.Drawing.Size(121, 20)
        Me.numCfmV.TabIndex = 505
        Me.numCfmV.Text = "1"
        Me.numCfmV.ValidBackColor = System.Drawing.Color.White
        Me.numCfmV.ValidForeColor = System.Drawing.Color.Green
        Me.numCfmV.Value = 1.0R
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 63
        Me.Label5.Text = "V ="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numCfmM
        '
        Me.numCfmM.ChangeBackcolor = False
        Me.numCfmM.ChangeForecolor = True
        Me.numCfmM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numCfmM.ForeColor = System.Drawing.Color.Green
        Me.numCfmM.FormatString = "G"
        Me.numCfmM.InvalidBackColor = System.Drawing.Color.White
        Me.numCfmM.InvalidForeColor = System.Drawing.Color.Red
        Me.numCfmM.Location = New System.Drawing.Point(34, 3)
        Me.numCfmM.Maximum = 1E+307R
        Me.numCfmM.Minimum = -1E+307R
        Me.numCfmM.Name = "numCfmM"
        Me.numCfmM.Size = New System.Drawing.Size(121, 20)
        Me.numCfmM.TabIndex = 502
        Me.numCfmM.Text = "1"
        Me.numCfmM.ValidBackColor = System.Drawing.Color.White
        Me.numCfmM.ValidForeColor = System.Drawing.Color.Green
        Me.numCfmM.Value = 1.0R
        '
        'cbCfmMassUnit
        '
        Me.cbCfmMassUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbCfmMassUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCfmMassUnit.FormattingEnabled = True
        Me.cbCfmMassUnit.Items.AddRange(New Object() {"g", "mg", "kg"})
        Me.cbCfmMassUnit.Location = New System.Drawing.Point(161, 57)
        Me.cbCfmMassUnit.Name = "cbCfmMassUnit"
        Me.cbCfmMassUnit.Size = New System.Drawing.Size(125, 21)
        Me.cbCfmMassUnit.TabIndex = 508
        '
        'tpmFromRho
        '
        Me.tpmFromRho.AutoScroll = True
        Me.tpmFromRho.Controls.Add(Me.tlpFromOmegaMaxInner)
        Me.tpmFromRho.Location = New System.Drawing.Point(4, 22)
        Me.tpmFromRho.Name = "tpmFromRho"
        Me.tpmFromRho.Padding = New System.Windows.Forms.Padding(3)
        Me.tpmFromRho.Size = New System.Drawing.Size(406, 347)
        Me.tpmFromRho.TabIndex = 1
        Me.tpmFromRho.Text = "Volume from Mass"
        Me.tpmFromRho.UseVisualStyleBackColor = True
        '
        'tlpFromOmegaMaxInner
        '
        Me.tlpFromOmegaMaxInner.ColumnCount = 3
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.Label22, 0, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.numm1, 1, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.cbm1dim, 2, 0)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.Label14, 0, 1)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.numrho1, 1, 1)
        Me.tlpFromOmegaMaxInner.Controls.Add(Me.cbRhoDim, 2, 1)
        Me.tlpFromOmegaMaxInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFromOmegaMaxInner.Location = New System.Drawing.Point(3, 3)
        Me.tlpFromOmegaMaxInner.Name = "tlpFromOmegaMaxInner"
        Me.tlpFromOmegaMaxInner.RowCount = 4
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFromOmegaMaxInner.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFromOmegaMaxInner.Size = New System.Drawing.Size(400, 341)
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
        Me.Label22.Text = "m ="
        '
        'numm1
        '
        Me.numm1.ChangeBackcolor = False
        Me.numm1.ChangeForecolor = True
        Me.numm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numm1.ForeColor = System.Drawing.Color.Green
        Me.numm1.FormatString = "G"
        Me.numm1.InvalidBackColor = System.Drawing.Color.White
        Me.numm1.InvalidForeColor = System.Drawing.Color.Red
        Me.numm1.Location = New System.Drawing.Point(33, 3)
        Me.numm1.Maximum = 1E+307R
        Me.numm1.Minimum = -1E+307R
        Me.numm1.Name = "numm1"
        Me.numm1.Size = New System.Drawing.Size(103, 20)
        Me.numm1.TabIndex = 500
        Me.numm1.Text = "1"
        Me.numm1.ValidBackColor = System.Drawing.Color.White
        Me.numm1.ValidForeColor = System.Drawing.Color.Green
        Me.numm1.Value = 1.0R
        '
        'cbm1dim
        '
        Me.cbm1dim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbm1dim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbm1dim.FormattingEnabled = True
        Me.cbm1dim.Items.AddRange(New Object() {"g", "mg", "kg"})
        Me.cbm1dim.Location = New System.Drawing.Point(142, 3)
        Me.cbm1dim.Name = "cbm1dim"
        Me.cbm1dim.Size = New System.Drawing.Size(125, 21)
        Me.cbm1dim.TabIndex = 501
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 34)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(22, 13)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "ρ ="
        '
        'numrho1
        '
        Me.numrho1.ChangeBackcolor = False
        Me.numrho1.ChangeForecolor = True
        Me.numrho1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numrho1.ForeColor = System.Drawing.Color.Green
        Me.numrho1.FormatString = "G"
        Me.numrho1.InvalidBackColor = System.Drawing.Color.White
        Me.numrho1.InvalidForeColor = System.Drawing.Color.Red
        Me.numrho1.Location = New System.Drawing.Point(33, 30)
        Me.numrho1.Maximum = 1E+307R
        Me.numrho1.Minimum = -1E+307R
        Me.numrho1.Name = "numrho1"
        Me.numrho1.Size = New System.Drawing.Size(103, 20)
        Me.numrho1.TabIndex = 502
        Me.numrho1.Text = "1"
        Me.numrho1.ValidBackColor = System.Drawing.Color.White
        Me.numrho1.ValidForeColor = System.Drawing.Color.Green
        Me.numrho1.Value = 1.0R
        '
        'cbRhoDim
        '
        Me.cbRhoDim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbRhoDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRhoDim.FormattingEnabled = True
        Me.cbRhoDim.Items.AddRange(New Object() {"g/cm³", "g/L", "g/m³", "kg/m³"})
        Me.cbRhoDim.Location = New System.Drawing.Point(142, 30)
        Me.cbRhoDim.Name = "cbRhoDim"
        Me.cbRhoDim.Size = New System.Drawing.Size(125, 21)
        Me.cbRhoDim.TabIndex = 505
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(406, 347)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Mass From Volume"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numV2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbV2dim, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numRho2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbRho2Dim, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(400, 341)
        Me.TableLayoutPanel1.TabIndex = 75
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "V ="
        '
        'numV2
        '
        Me.numV2.ChangeBackcolor = False
        Me.numV2.ChangeForecolor = True
        Me.numV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numV2.ForeColor = System.Drawing.Color.Green
        Me.numV2.FormatString = "G"
        Me.numV2.InvalidBackColor = System.Drawing.Color.White
        Me.numV2.InvalidForeColor = System.Drawing.Color.Red
        Me.numV2.Location = New System.Drawing.Point(32, 3)
        Me.numV2.Maximum = 1E+307R
        Me.numV2.Minimum = -1E+307R
        Me.numV2.Name = "numV2"
        Me.numV2.Size = New System.Drawing.Size(103, 20)
        Me.numV2.TabIndex = 500
        Me.numV2.Text = "1"
        Me.numV2.ValidBackColor = System.Drawing.Color.White
        Me.numV2.ValidForeColor = System.Drawing.Color.Green
        Me.numV2.Value = 1.0R
        '
        'cbV2dim
        '
        Me.cbV2dim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbV2dim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbV2dim.FormattingEnabled = True
        Me.cbV2dim.Items.AddRange(New Object() {"mL=cm³", "µL", "L", "m³"})
        Me.cbV2dim.Location = New System.Drawing.Point(141, 3)
        Me.cbV2dim.Name = "cbV2dim"
        Me.cbV2dim.Size = New System.Drawing.Size(125, 21)
        Me.cbV2dim.TabIndex = 501
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "ρ ="
        '
        'numRho2
        '
        Me.numRho2.ChangeBackcolor = False
        Me.numRho2.ChangeForecolor = True
        Me.numRho2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numRho2.ForeColor = System.Drawing.Color.Green
        Me.numRho2.FormatString = "G"
        Me.numRho2.InvalidBackColor = System.Drawing.Color.White
        Me.numRho2.InvalidForeColor = System.Drawing.Color.Red
        Me.numRho2.Location = New System.Drawing.Point(32, 30)
        Me.numRho2.Maximum = 1E+307R
        Me.numRho2.Minimum = -1E+307R
        Me.numRho2.Name = "numRho2"
        Me.numRho2.Size = New System.Drawing.Size(103, 20)
        Me.numRho2.TabIndex = 502
        Me.numRho2.Text = "1"
        Me.numRho2.ValidBackColor = System.Drawing.Color.White
        Me.numRho2.ValidForeColor = System.Drawing.Color.Green
        Me.numRho2.Value = 1.0R
        '
        'cbRho2Dim
        '
        Me.cbRho2Dim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbRho2Dim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRho2Dim.FormattingEnabled = True
        Me.cbRho2Dim.Items.AddRange(New Object() {"g/cm³", "g/L", "g/m³", "kg/m³"})
        Me.cbRho2Dim.Location = New System.Drawing.Point(141, 30)
        Me.cbRho2Dim.Name = "cbRho2Dim"
        Me.cbRho2Dim.Size = New System.Drawing.Size(125, 21)
        Me.cbRho2Dim.TabIndex = 505
        '
        'ConcentrationComponent
        '
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.Controls.Add(Me.tlpCPEOuter)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "ConcentrationComponent"
        Me.Size = New System.Drawing.Size(434, 393)
        Me.tlpCPEOuter.ResumeLayout(False)
        Me.tcMain.ResumeLayout(False)
        Me.tpGetMass.ResumeLayout(False)
        Me.tlpFromRPInner.ResumeLayout(False)
        Me.tlpFromRPInner.PerformLayout()
        Me.tpConcFromMass.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tpmFromRho.ResumeLayout(False)
        Me.tlpFromOmegaMaxInner.ResumeLayout(False)
        Me.tlpFromOmegaMaxInner.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpCPEOuter As TableLayoutPanel
    Friend WithEvents tcMain As TabControl
    Friend WithEvents tpGetMass As TabPage
    Friend WithEvents tlpFromRPInner As TableLayoutPanel
    Friend WithEvents cbcdim As ComboBox
    Friend WithEvents cbVDim As ComboBox
    Friend WithEvents numc As GeneralTools.NumericInputbox
    Friend WithEvents cbMdim As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents numV As GeneralTools.NumericInputbox
    Friend WithEvents Label16 As Label
    Friend WithEvents numM As GeneralTools.NumericInputbox
    Friend WithEvents tpmFromRho As TabPage
    Friend WithEvents tlpFromOmegaMaxInner As TableLayoutPanel
    Friend WithEvents Label22 As Label
    Friend WithEvents numm1 As GeneralTools.NumericInputbox
    Friend WithEvents cbm1dim As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents numrho1 As GeneralTools.NumericInputbox
    Friend WithEvents cbRhoDim As ComboBox
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents numV2 As GeneralTools.NumericInputbox
    Friend WithEvents cbV2dim As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents numRho2 As GeneralTools.NumericInputbox
    Friend WithEvents cbRho2Dim As ComboBox
    Friend WithEvents tpConcFromMass As TabPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents cbCfmVunit As ComboBox
    Friend WithEvents numCfmmass As GeneralTools.NumericInputbox
    Friend WithEvents cbCfmMunit As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents numCfmV As GeneralTools.NumericInputbox
    Friend WithEvents Label5 As Label
    Friend WithEvents numCfmM As GeneralTools.NumericInputbox
    Friend WithEvents cbCfmMassUnit As ComboBox
End Class
