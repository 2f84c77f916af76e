Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CircuitEditor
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
        Me.tlpOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlQuickReference = New System.Windows.Forms.Panel()
        Me.tbReference = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbSer = New System.Windows.Forms.RadioButton()
        Me.flpMainButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbPar = New System.Windows.Forms.RadioButton()
        Me.tlpTextInput = New System.Windows.Forms.TableLayoutPanel()
        Me.tbCircuit = New System.Windows.Forms.RichTextBox()
        Me.cmsEditElement = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmiChangeTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCurrentChainToLibraryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbTitle = New System.Windows.Forms.RichTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbChains = New System.Windows.Forms.GroupBox()
        Me.btnTLMWizard = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCreateDebyeModel = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRPser = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRCser = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRCpar = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRPpar = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCo = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCd = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnHv = New quasaNia.GeneralTools.NoSelectButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.EquivalentCircuitPreview1 = New quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview()
        Me.tbOptimized = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CircuitLibrary1 = New quasaNia.EquivalentCircuitv2.CircuitLibrary()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsExportPreview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToBitmapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpOuter.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlQuickReference.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tlpTextInput.SuspendLayout()
        Me.cmsEditElement.SuspendLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbChains.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.cmsExportPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpOuter
        '
        Me.tlpOuter.ColumnCount = 3
        Me.tlpOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuter.Controls.Add(Me.TableLayoutPanel1, 0, 4)
        Me.tlpOuter.Controls.Add(Me.pnlQuickReference, 2, 0)
        Me.tlpOuter.Controls.Add(Me.btnExpand, 1, 0)
        Me.tlpOuter.Controls.Add(Me.GroupBox1, 0, 1)
        Me.tlpOuter.Controls.Add(Me.tlpTextInput, 0, 3)
        Me.tlpOuter.Controls.Add(Me.gbChains, 0, 2)
        Me.tlpOuter.Controls.Add(Me.GroupBox3, 0, 5)
        Me.tlpOuter.Controls.Add(Me.CircuitLibrary1, 0, 0)
        Me.tlpOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOuter.Location = New System.Drawing.Point(0, 0)
        Me.tlpOuter.Name = "tlpOuter"
        Me.tlpOuter.RowCount = 6
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuter.Size = New System.Drawing.Size(840, 545)
        Me.tlpOuter.TabIndex = 46
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.tlpOuter.SetColumnSpan(Me.TableLayoutPanel1, 2)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(181, 366)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(222, 33)
        Me.TableLayoutPanel1.TabIndex = 46
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Enabled = False
        Me.btnOk.Image = Global.quasaNia.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(105, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = Global.quasaNia.My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(114, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlQuickReference
        '
        Me.pnlQuickReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuickReference.AutoScroll = True
        Me.pnlQuickReference.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlQuickReference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQuickReference.Controls.Add(Me.tbReference)
        Me.pnlQuickReference.Controls.Add(Me.Label1)
        Me.pnlQuickReference.Location = New System.Drawing.Point(588, 3)
        Me.pnlQuickReference.Name = "pnlQuickReference"
        Me.tlpOuter.SetRowSpan(Me.pnlQuickReference, 6)
        Me.pnlQuickReference.Size = New System.Drawing.Size(249, 539)
        Me.pnlQuickReference.TabIndex = 28
        '
        'tbReference
        '
        Me.tbReference.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbReference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbReference.ForeColor = System.Drawing.Color.MediumBlue
        Me.tbReference.Location = New System.Drawing.Point(3, 19)
        Me.tbReference.Name = "tbReference"
        Me.tbReference.ReadOnly = True
        Me.tbReference.Size = New System.Drawing.Size(242, 515)
        Me.tbReference.TabIndex = 6
        Me.tbReference.Text = ""
        Me.tbReference.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Quick Reference:"
        '
        'btnExpand
        '
        Me.btnExpand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExpand.Image = Global.quasaNia.My.Resources.Resources.PfeilR
        Me.btnExpand.Location = New System.Drawing.Point(569, 3)
        Me.btnExpand.Name = "btnExpand"
        Me.tlpOuter.SetRowSpan(Me.btnExpand, 3)
        Me.btnExpand.Size = New System.Drawing.Size(13, 318)
        Me.btnExpand.TabIndex = 32
        Me.btnExpand.Tag = ">"
        Me.btnExpand.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox1.Location = New System.Drawing.Point(3, 131)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 122)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Add elements"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cbSer, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.flpMainButtons, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cbPar, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(554, 103)
        Me.TableLayoutPanel2.TabIndex = 46
        '
        'cbSer
        '
        Me.cbSer.AutoSize = True
        Me.cbSer.Checked = True
        Me.cbSer.Location = New System.Drawing.Point(3, 3)
        Me.cbSer.Name = "cbSer"
        Me.cbSer.Size = New System.Drawing.Size(51, 17)
        Me.cbSer.TabIndex = 27
        Me.cbSer.TabStop = True
        Me.cbSer.Text = "Serial"
        Me.cbSer.UseVisualStyleBackColor = True
        '
        'flpMainButtons
        '
        Me.flpMainButtons.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.SetColumnSpan(Me.flpMainButtons, 2)
        Me.flpMainButtons.Location = New System.Drawing.Point(0, 23)
        Me.flpMainButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.flpMainButtons.Name = "flpMainButtons"
        Me.flpMainButtons.Size = New System.Drawing.Size(554, 80)
        Me.flpMainButtons.TabIndex = 45
        '
        'cbPar
        '
        Me.cbPar.AutoSize = True
        Me.cbPar.Location = New System.Drawing.Point(60, 3)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(59, 17)
        Me.cbPar.TabIndex = 25
        Me.cbPar.Text = "Parallel"
        Me.cbPar.UseVisualStyleBackColor = True
        '
        'tlpTextInput
        '
        Me.tlpTextInput.AutoSize = True
        Me.tlpTextInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpTextInput.ColumnCount = 6
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 85.0!))
        Me.tlpTextInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTextInput.Controls.Add(Me.tbCircuit, 4, 0)
        Me.tlpTextInput.Controls.Add(Me.tbTitle, 2, 0)
        Me.tlpTextInput.Controls.Add(Me.Label5, 3, 0)
        Me.tlpTextInput.Controls.Add(Me.btnClear, 0, 0)
        Me.tlpTextInput.Controls.Add(Me.pbImage, 5, 0)
        Me.tlpTextInput.Controls.Add(Me.Label2, 1, 0)
        Me.tlpTextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTextInput.Location = New System.Drawing.Point(3, 327)
        Me.tlpTextInput.Name = "tlpTextInput"
        Me.tlpTextInput.RowCount = 1
        Me.tlpTextInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTextInput.Size = New System.Drawing.Size(560, 33)
        Me.tlpTextInput.TabIndex = 43
        '
        'tbCircuit
        '
        Me.tbCircuit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCircuit.BackColor = System.Drawing.Color.GhostWhite
        Me.tbCircuit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbCircuit.ContextMenuStrip = Me.cmsEditElement
        Me.tbCircuit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCircuit.Location = New System.Drawing.Point(153, 3)
        Me.tbCircuit.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.tbCircuit.Multiline = False
        Me.tbCircuit.Name = "tbCircuit"
        Me.tbCircuit.Size = New System.Drawing.Size(371, 26)
        Me.tbCircuit.TabIndex = 2
        Me.tbCircuit.Text = ""
        Me.ToolTip1.SetToolTip(Me.tbCircuit, "The actual equivalent circuit")
        '
        'cmsEditElement
        '
        Me.cmsEditElement.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsEditElement.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmiChangeTo, Me.AddCurrentChainToLibraryToolStripMenuItem})
        Me.cmsEditElement.Name = "cmsEditElement"
        Me.cmsEditElement.Size = New System.Drawing.Size(220, 48)
        '
        'cmiChangeTo
        '
        Me.cmiChangeTo.Name = "cmiChangeTo"
        Me.cmiChangeTo.Size = New System.Drawing.Size(219, 22)
        Me.cmiChangeTo.Text = "Change this element to"
        '
        'AddCurrentChainToLibraryToolStripMenuItem
        '
        Me.AddCurrentChainToLibraryToolStripMenuItem.Name = "AddCurrentChainToLibraryToolStripMenuItem"
        Me.AddCurrentChainToLibraryToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.AddCurrentChainToLibraryToolStripMenuItem.Text = "Add current chain to library"
        '
        'tbTitle
        '
        Me.tbTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTitle.BackColor = System.Drawing.Color.GhostWhite
        Me.tbTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTitle.Location = New System.Drawing.Point(64, 3)
        Me.tbTitle.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tbTitle.Multiline = False
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(66, 26)
        Me.tbTitle.TabIndex = 1
        Me.tbTitle.Text = ""
        Me.ToolTip1.SetToolTip(Me.tbTitle, "An optional circuit title")
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label5.Location = New System.Drawing.Point(130, 6)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 20)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "}_"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(3, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(41, 27)
        Me.btnClear.TabIndex = 0
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'pbImage
        '
        Me.pbImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbImage.Location = New System.Drawing.Point(531, 3)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(26, 26)
        Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbImage.TabIndex = 33
        Me.pbImage.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label2.Location = New System.Drawing.Point(50, 6)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "{"
        '
        'gbChains
        '
        Me.gbChains.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbChains.Controls.Add(Me.btnTLMWizard)
        Me.gbChains.Controls.Add(Me.btnCreateDebyeModel)
        Me.gbChains.Controls.Add(Me.btnRPser)
        Me.gbChains.Controls.Add(Me.btnRCser)
        Me.gbChains.Controls.Add(Me.btnRCpar)
        Me.gbChains.Controls.Add(Me.btnRPpar)
        Me.gbChains.Controls.Add(Me.btnCo)
        Me.gbChains.Controls.Add(Me.btnCd)
        Me.gbChains.Controls.Add(Me.btnHv)
        Me.gbChains.ForeColor = System.Drawing.Color.MediumBlue
        Me.gbChains.Location = New System.Drawing.Point(3, 259)
        Me.gbChains.Name = "gbChains"
        Me.gbChains.Size = New System.Drawing.Size(560, 62)
        Me.gbChains.TabIndex = 31
        Me.gbChains.TabStop = False
        Me.gbChains.Text = "Add Partial Circuit"
        '
        'btnTLMWizard
        '
        Me.btnTLMWizard.BackColor = System.Drawing.Color.AliceBlue
        Me.btnTLMWizard.CenterDrawnText = Nothing
        Me.btnTLMWizard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTLMWizard.Location = New System.Drawing.Point(472, 18)
        Me.btnTLMWizard.Name = "btnTLMWizard"
        Me.btnTLMWizard.Size = New System.Drawing.Size(55, 35)
        Me.btnTLMWizard.TabIndex = 30
        Me.btnTLMWizard.Tag = ""
        Me.btnTLMWizard.Text = "TLM-Wizard"
        Me.btnTLMWizard.UseCompatibleTextRendering = True
        Me.btnTLMWizard.UseVisualStyleBackColor = False
        '
        'btnCreateDebyeModel
        '
        Me.btnCreateDebyeModel.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCreateDebyeModel.CenterDrawnText = Nothing
        Me.btnCreateDebyeModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateDebyeModel.Location = New System.Drawing.Point(413, 18)
        Me.btnCreateDebyeModel.Name = "btnCreateDebyeModel"
        Me.btnCreateDebyeModel.Size = New System.Drawing.Size(55, 35)
        Me.btnCreateDebyeModel.TabIndex = 29
        Me.btnCreateDebyeModel.Tag = ""
        Me.btnCreateDebyeModel.Text = "Debye-Wizard"
        Me.btnCreateDebyeModel.UseCompatibleTextRendering = True
        Me.btnCreateDebyeModel.UseVisualStyleBackColor = False
        '
        'btnRPser
        '
        Me.btnRPser.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRPser.CenterDrawnText = Nothing
        Me.btnRPser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRPser.Location = New System.Drawing.Point(159, 18)
        Me.btnRPser.Name = "btnRPser"
        Me.btnRPser.Size = New System.Drawing.Size(61, 35)
        Me.btnRPser.TabIndex = 27
        Me.btnRPser.Tag = "(RP)(RP)"
        Me.btnRPser.Text = "(RP)"
        Me.btnRPser.UseVisualStyleBackColor = False
        '
        'btnRCser
        '
        Me.btnRCser.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRCser.CenterDrawnText = Nothing
        Me.btnRCser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRCser.Location = New System.Drawing.Point(222, 18)
        Me.btnRCser.Name = "btnRCser"
        Me.btnRCser.Size = New System.Drawing.Size(61, 35)
        Me.btnRCser.TabIndex = 28
        Me.btnRCser.Tag = "(RC)(RC)"
        Me.btnRCser.Text = "(RC)"
        Me.btnRCser.UseVisualStyleBackColor = False
        '
        'btnRCpar
        '
        Me.btnRCpar.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRCpar.CenterDrawnText = Nothing
        Me.btnRCpar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRCpar.Location = New System.Drawing.Point(83, 18)
        Me.btnRCpar.Name = "btnRCpar"
        Me.btnRCpar.Size = New System.Drawing.Size(69, 35)
        Me.btnRCpar.TabIndex = 26
        Me.btnRCpar.Tag = "(R)(C)-(R)(C)"
        Me.btnRCpar.Text = "-(R)(C)"
        Me.btnRCpar.UseVisualStyleBackColor = False
        '
        'btnRPpar
        '
        Me.btnRPpar.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRPpar.CenterDrawnText = Nothing
        Me.btnRPpar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRPpar.Location = New System.Drawing.Point(12, 18)
        Me.btnRPpar.Name = "btnRPpar"
        Me.btnRPpar.Size = New System.Drawing.Size(69, 35)
        Me.btnRPpar.TabIndex = 25
        Me.btnRPpar.Tag = "(R)(P)-(R)(P)"
        Me.btnRPpar.Text = "-(R)(P)"
        Me.btnRPpar.UseVisualStyleBackColor = False
        '
        'btnCo
        '
        Me.btnCo.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCo.CenterDrawnText = Nothing
        Me.btnCo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCo.Location = New System.Drawing.Point(289, 18)
        Me.btnCo.Name = "btnCo"
        Me.btnCo.Size = New System.Drawing.Size(38, 35)
        Me.btnCo.TabIndex = 20
        Me.btnCo.Tag = "(Co)(Co)"
        Me.btnCo.Text = "(Co)"
        Me.btnCo.UseVisualStyleBackColor = False
        '
        'btnCd
        '
        Me.btnCd.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCd.CenterDrawnText = Nothing
        Me.btnCd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCd.Location = New System.Drawing.Point(329, 18)
        Me.btnCd.Name = "btnCd"
        Me.btnCd.Size = New System.Drawing.Size(38, 35)
        Me.btnCd.TabIndex = 21
        Me.btnCd.Tag = "(Cd)(Cd)"
        Me.btnCd.Text = "(Cd)"
        Me.btnCd.UseVisualStyleBackColor = False
        '
        'btnHv
        '
        Me.btnHv.BackColor = System.Drawing.Color.AliceBlue
        Me.btnHv.CenterDrawnText = Nothing
        Me.btnHv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHv.Location = New System.Drawing.Point(369, 18)
        Me.btnHv.Name = "btnHv"
        Me.btnHv.Size = New System.Drawing.Size(38, 35)
        Me.btnHv.TabIndex = 22
        Me.btnHv.Tag = "(Hv)(Hv)"
        Me.btnHv.Text = "(Hv)"
        Me.btnHv.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.EquivalentCircuitPreview1)
        Me.GroupBox3.Controls.Add(Me.tbOptimized)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox3.Location = New System.Drawing.Point(3, 405)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 137)
        Me.GroupBox3.TabIndex = 34
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Preview"
        '
        'EquivalentCircuitPreview1
        '
        Me.EquivalentCircuitPreview1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EquivalentCircuitPreview1.ChainOverride = Nothing
        Me.EquivalentCircuitPreview1.Circuit = ""
        Me.EquivalentCircuitPreview1.CircuitBackColor = System.Drawing.Color.GhostWhite
        Me.EquivalentCircuitPreview1.Location = New System.Drawing.Point(10, 18)
        Me.EquivalentCircuitPreview1.Margin = New System.Windows.Forms.Padding(4)
        Me.EquivalentCircuitPreview1.Name = "EquivalentCircuitPreview1"
        Me.EquivalentCircuitPreview1.Provider = Nothing
        Me.EquivalentCircuitPreview1.ShowFailCircuit = True
        Me.EquivalentCircuitPreview1.ShowNames = False
        Me.EquivalentCircuitPreview1.Size = New System.Drawing.Size(546, 84)
        Me.EquivalentCircuitPreview1.TabIndex = 0
        '
        'tbOptimized
        '
        Me.tbOptimized.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOptimized.Location = New System.Drawing.Point(96, 108)
        Me.tbOptimized.Name = "tbOptimized"
        Me.tbOptimized.ReadOnly = True
        Me.tbOptimized.Size = New System.Drawing.Size(433, 20)
        Me.tbOptimized.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Optimized model:"
        '
        'CircuitLibrary1
        '
        Me.CircuitLibrary1.CircuitsToShow = Nothing
        Me.CircuitLibrary1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CircuitLibrary1.Location = New System.Drawing.Point(4, 4)
        Me.CircuitLibrary1.Margin = New System.Windows.Forms.Padding(4)
        Me.CircuitLibrary1.Name = "CircuitLibrary1"
        Me.CircuitLibrary1.Provider = Nothing
        Me.CircuitLibrary1.Size = New System.Drawing.Size(558, 120)
        Me.CircuitLibrary1.TabIndex = 0
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmsExportPreview
        '
        Me.cmsExportPreview.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsExportPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem, Me.SaveToBitmapToolStripMenuItem})
        Me.cmsExportPreview.Name = "cmsExportPreview"
        Me.cmsExportPreview.Size = New System.Drawing.Size(179, 48)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to clipboard..."
        '
        'SaveToBitmapToolStripMenuItem
        '
        Me.SaveToBitmapToolStripMenuItem.Name = "SaveToBitmapToolStripMenuItem"
        Me.SaveToBitmapToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SaveToBitmapToolStripMenuItem.Text = "Save to bitmap..."
        '
        'CircuitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpOuter)
        Me.Name = "CircuitEditor"
        Me.Size = New System.Drawing.Size(840, 545)
        Me.tlpOuter.ResumeLayout(False)
        Me.tlpOuter.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlQuickReference.ResumeLayout(False)
        Me.pnlQuickReference.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tlpTextInput.ResumeLayout(False)
        Me.tlpTextInput.PerformLayout()
        Me.cmsEditElement.ResumeLayout(False)
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbChains.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.cmsExportPreview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpOuter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlQuickReference As System.Windows.Forms.Panel
    Friend WithEvents tbReference As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents flpMainButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cbSer As System.Windows.Forms.RadioButton
    Friend WithEvents cbPar As System.Windows.Forms.RadioButton
    Friend WithEvents tlpTextInput As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents tbCircuit As System.Windows.Forms.RichTextBox
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents gbChains As System.Windows.Forms.GroupBox
    Friend WithEvents btnRPser As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRCser As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRCpar As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRPpar As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnCo As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnCd As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnHv As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents EquivalentCircuitPreview1 As quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview
    Friend WithEvents tbOptimized As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CircuitLibrary1 As quasaNia.EquivalentCircuitv2.CircuitLibrary
    Friend WithEvents cmsEditElement As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmiChangeTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddCurrentChainToLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmsExportPreview As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToBitmapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbTitle As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCreateDebyeModel As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnTLMWizard As quasaNia.GeneralTools.NoSelectButton

End Class
End Namespace
