<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CircuitElementWizard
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CircuitElementWizard))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.NoTabControl1 = New quasaNia.NoTabControl()
        Me.tpStart = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.tbFormula = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.tbAbbreviation = New System.Windows.Forms.TextBox()
        Me.tpParameters = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numParameters = New System.Windows.Forms.NumericUpDown()
        Me.dgvParameters = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnHelp = New quasaNia.GeneralTools.ScaledImageButton()
        Me.tpCalculation = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbImpedance = New System.Windows.Forms.RadioButton()
        Me.rbAdmittance = New System.Windows.Forms.RadioButton()
        Me.rbCapacitance = New System.Windows.Forms.RadioButton()
        Me.rbElastance = New System.Windows.Forms.RadioButton()
        Me.tbCalcCode = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RtbCalcHelp = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.epRequired = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.NoTabControl1.SuspendLayout()
        Me.tpStart.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tpParameters.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.numParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCalculation.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.epRequired, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.NoTabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(685, 406)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'NoTabControl1
        '
        Me.NoTabControl1.Controls.Add(Me.tpStart)
        Me.NoTabControl1.Controls.Add(Me.tpParameters)
        Me.NoTabControl1.Controls.Add(Me.tpCalculation)
        Me.NoTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NoTabControl1.HideTabs = True
        Me.NoTabControl1.Location = New System.Drawing.Point(13, 13)
        Me.NoTabControl1.Name = "NoTabControl1"
        Me.NoTabControl1.SelectedIndex = 0
        Me.NoTabControl1.Size = New System.Drawing.Size(659, 337)
        Me.NoTabControl1.TabIndex = 0
        '
        'tpStart
        '
        Me.tpStart.Controls.Add(Me.TableLayoutPanel3)
        Me.tpStart.Location = New System.Drawing.Point(4, 22)
        Me.tpStart.Name = "tpStart"
        Me.tpStart.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStart.Size = New System.Drawing.Size(651, 311)
        Me.tpStart.TabIndex = 0
        Me.tpStart.Text = "tpStart"
        Me.tpStart.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tbName, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tbFormula, 1, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.tbDescription, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.tbAbbreviation, 1, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.Padding = New System.Windows.Forms.Padding(10, 10, 25, 10)
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(645, 305)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(101, 41)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Abbreviation:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(100, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Plugin Name:"
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(176, 13)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(441, 20)
        Me.tbName.TabIndex = 0
        '
        'tbFormula
        '
        Me.tbFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFormula.Location = New System.Drawing.Point(176, 91)
        Me.tbFormula.Name = "tbFormula"
        Me.tbFormula.Size = New System.Drawing.Size(441, 20)
        Me.tbFormula.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 93)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 39)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Formula:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Just a text reprensentation." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Not used for actual c" & _
    "alculation!)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(107, 67)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Description:"
        '
        'tbDescription
        '
        Me.tbDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDescription.Location = New System.Drawing.Point(176, 65)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(441, 20)
        Me.tbDescription.TabIndex = 2
        '
        'tbAbbreviation
        '
        Me.tbAbbreviation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAbbreviation.Location = New System.Drawing.Point(176, 39)
        Me.tbAbbreviation.Name = "tbAbbreviation"
        Me.tbAbbreviation.Size = New System.Drawing.Size(441, 20)
        Me.tbAbbreviation.TabIndex = 1
        '
        'tpParameters
        '
        Me.tpParameters.Controls.Add(Me.TableLayoutPanel4)
        Me.tpParameters.Location = New System.Drawing.Point(4, 22)
        Me.tpParameters.Name = "tpParameters"
        Me.tpParameters.Padding = New System.Windows.Forms.Padding(3)
        Me.tpParameters.Size = New System.Drawing.Size(651, 311)
        Me.tpParameters.TabIndex = 1
        Me.tpParameters.Text = "tpParameters"
        Me.tpParameters.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.numParameters, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.dgvParameters, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.BtnHelp, 1, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.Padding = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(645, 305)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 15)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Number of Parameters:"
        '
        'numParameters
        '
        Me.numParameters.Location = New System.Drawing.Point(134, 13)
        Me.numParameters.Name = "numParameters"
        Me.numParameters.Size = New System.Drawing.Size(120, 20)
        Me.numParameters.TabIndex = 1
        '
        'dgvParameters
        '
        Me.dgvParameters.AllowDrop = True
        Me.dgvParameters.AllowPaste = True
        Me.dgvParameters.AllowUserToAddRows = False
        Me.dgvParameters.AllowUserToDeleteRows = False
        Me.dgvParameters.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.MediumBlue
        Me.dgvParameters.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvParameters.AutoCommitCheckboxColumns = True
        Me.dgvParameters.AutoCommitComboboxColumns = True
        Me.dgvParameters.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.dgvParameters.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel4.SetColumnSpan(Me.dgvParameters, 2)
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvParameters.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvParameters.DontAutoFormat = False
        Me.dgvParameters.DoubleBuffered = True
        Me.dgvParameters.Location = New System.Drawing.Point(13, 68)
        Me.dgvParameters.Marker = Nothing
        Me.dgvParameters.Name = "dgvParameters"
        Me.dgvParameters.NoLinesText = Nothing
        Me.dgvParameters.RowHeadersVisible = False
        Me.dgvParameters.Size = New System.Drawing.Size(619, 224)
        Me.dgvParameters.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 49)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Define Parameters:"
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BtnHelp.AutoSize = True
        Me.BtnHelp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnHelp.BaseImage = My.Resources.Resources.Help
        Me.BtnHelp.Checked = False
        Me.BtnHelp.CheckOnClick = False
        Me.BtnHelp.ForceCenter = False
        Me.BtnHelp.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.BtnHelp.Location = New System.Drawing.Point(577, 39)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Padding = New System.Windows.Forms.Padding(16, 0, 0, 0)
        Me.BtnHelp.Selectable = True
        Me.BtnHelp.Size = New System.Drawing.Size(55, 23)
        Me.BtnHelp.TabIndex = 4
        Me.BtnHelp.Text = "Help"
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'tpCalculation
        '
        Me.tpCalculation.Controls.Add(Me.TableLayoutPanel5)
        Me.tpCalculation.Location = New System.Drawing.Point(4, 22)
        Me.tpCalculation.Name = "tpCalculation"
        Me.tpCalculation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCalculation.Size = New System.Drawing.Size(651, 311)
        Me.tpCalculation.TabIndex = 2
        Me.tpCalculation.Text = "tpCalculation"
        Me.tpCalculation.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label8, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.FlowLayoutPanel1, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.tbCalcCode, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label10, 1, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.RtbCalcHelp, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.Padding = New System.Windows.Forms.Padding(10, 10, 25, 10)
        Me.TableLayoutPanel5.RowCount = 4
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(645, 305)
        Me.TableLayoutPanel5.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.Label8.Location = New System.Drawing.Point(13, 212)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 32)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Which transfer function" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "is defined?"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(36, 184)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Define Formula:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.rbImpedance)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbAdmittance)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbCapacitance)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbElastance)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(158, 210)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(395, 26)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'rbImpedance
        '
        Me.rbImpedance.AutoSize = True
        Me.rbImpedance.Checked = True
        Me.rbImpedance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.rbImpedance.Location = New System.Drawing.Point(3, 3)
        Me.rbImpedance.Name = "rbImpedance"
        Me.rbImpedance.Size = New System.Drawing.Size(93, 20)
        Me.rbImpedance.TabIndex = 0
        Me.rbImpedance.TabStop = True
        Me.rbImpedance.Text = "Impedance"
        Me.rbImpedance.UseVisualStyleBackColor = True
        '
        'rbAdmittance
        '
        Me.rbAdmittance.AutoSize = True
        Me.rbAdmittance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.rbAdmittance.Location = New System.Drawing.Point(102, 3)
        Me.rbAdmittance.Name = "rbAdmittance"
        Me.rbAdmittance.Size = New System.Drawing.Size(92, 20)
        Me.rbAdmittance.TabIndex = 1
        Me.rbAdmittance.Text = "Admittance"
        Me.rbAdmittance.UseVisualStyleBackColor = True
        '
        'rbCapacitance
        '
        Me.rbCapacitance.AutoSize = True
        Me.rbCapacitance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.rbCapacitance.Location = New System.Drawing.Point(200, 3)
        Me.rbCapacitance.Name = "rbCapacitance"
        Me.rbCapacitance.Size = New System.Drawing.Size(101, 20)
        Me.rbCapacitance.TabIndex = 2
        Me.rbCapacitance.Text = "Capacitance"
        Me.rbCapacitance.UseVisualStyleBackColor = True
        '
        'rbElastance
        '
        Me.rbElastance.AutoSize = True
        Me.rbElastance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.rbElastance.Location = New System.Drawing.Point(307, 3)
        Me.rbElastance.Name = "rbElastance"
        Me.rbElastance.Size = New System.Drawing.Size(85, 20)
        Me.rbElastance.TabIndex = 3
        Me.rbElastance.Text = "Elastance"
        Me.rbElastance.UseVisualStyleBackColor = True
        '
        'tbCalcCode
        '
        Me.tbCalcCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCalcCode.Font = New System.Drawing.Font("Lucida Console", 9.25!)
        Me.tbCalcCode.Location = New System.Drawing.Point(158, 184)
        Me.tbCalcCode.Name = "tbCalcCode"
        Me.tbCalcCode.Size = New System.Drawing.Size(459, 20)
        Me.tbCalcCode.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(158, 244)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 0, 3, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(383, 26)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Function names:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sqrt(), Exp(), Log(), Log10(), Sin(), Cos(), Tan(), ArcSin(), ..., Sinh(), ..., AS" & _
    "inh(), ..."
        '
        'RtbCalcHelp
        '
        Me.RtbCalcHelp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel5.SetColumnSpan(Me.RtbCalcHelp, 2)
        Me.RtbCalcHelp.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.RtbCalcHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtbCalcHelp.Font = New System.Drawing.Font("Consolas", 10.0!)
        Me.RtbCalcHelp.Location = New System.Drawing.Point(13, 13)
        Me.RtbCalcHelp.Name = "RtbCalcHelp"
        Me.RtbCalcHelp.Size = New System.Drawing.Size(604, 165)
        Me.RtbCalcHelp.TabIndex = 8
        Me.RtbCalcHelp.Text = resources.GetString("RtbCalcHelp.Text")
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnNext, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnBack, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(241, 356)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(202, 37)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNext.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNext.Location = New System.Drawing.Point(104, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(95, 31)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Continue"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBack.Image = My.Resources.Resources.ArrowSingleLeftSmall
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.Location = New System.Drawing.Point(3, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(95, 31)
        Me.btnBack.TabIndex = 0
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'epRequired
        '
        Me.epRequired.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.epRequired.ContainerControl = Me
        '
        'CircuitElementWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 406)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CircuitElementWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Circuit Element Wizard"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.NoTabControl1.ResumeLayout(False)
        Me.tpStart.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tpParameters.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.numParameters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvParameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCalculation.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.epRequired, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents NoTabControl1 As quasaNia.NoTabControl
    Private WithEvents tpStart As System.Windows.Forms.TabPage
    Private WithEvents tpParameters As System.Windows.Forms.TabPage
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnBack As System.Windows.Forms.Button
    Private WithEvents btnNext As System.Windows.Forms.Button
    Private WithEvents tpCalculation As System.Windows.Forms.TabPage
    Private WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents tbName As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents tbFormula As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents tbDescription As System.Windows.Forms.TextBox
    Private WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents numParameters As System.Windows.Forms.NumericUpDown
    Private WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents rbImpedance As System.Windows.Forms.RadioButton
    Private WithEvents rbAdmittance As System.Windows.Forms.RadioButton
    Private WithEvents rbCapacitance As System.Windows.Forms.RadioButton
    Private WithEvents rbElastance As System.Windows.Forms.RadioButton
    Private WithEvents tbCalcCode As System.Windows.Forms.TextBox
    Private WithEvents dgvParameters As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Private WithEvents epRequired As System.Windows.Forms.ErrorProvider
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents tbAbbreviation As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents BtnHelp As quasaNia.GeneralTools.ScaledImageButton
    Private WithEvents RtbCalcHelp As System.Windows.Forms.RichTextBox

End Class
