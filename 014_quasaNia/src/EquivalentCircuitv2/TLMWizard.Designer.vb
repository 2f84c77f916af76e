Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TLMWizard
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
        Me.pbPreview = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpTLMLibrary = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbLibraryItems = New System.Windows.Forms.ListBox()
        Me.rbLibraryDescription = New System.Windows.Forms.RichTextBox()
        Me.tpUserDefinedTLM = New System.Windows.Forms.TabPage()
        Me.rbGeneralizedNotes = New System.Windows.Forms.RichTextBox()
        Me.lblChosenElement = New System.Windows.Forms.Label()
        Me.pbLibraryImage = New quasaNia.GeneralTools.InterpolatedPictureBox()
        Me.pbLibraryformula = New quasaNia.GeneralTools.InterpolatedPictureBox()
        Me.selZA = New quasaNia.EquivalentCircuitv2.SubcircuitSelector()
        Me.selX1 = New quasaNia.EquivalentCircuitv2.SubcircuitSelector()
        Me.selZeta = New quasaNia.EquivalentCircuitv2.SubcircuitSelector()
        Me.selZB = New quasaNia.EquivalentCircuitv2.SubcircuitSelector()
        Me.selX2 = New quasaNia.EquivalentCircuitv2.SubcircuitSelector()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CbCustomTLMType = New System.Windows.Forms.ComboBox()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpTLMLibrary.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tpUserDefinedTLM.SuspendLayout()
        CType(Me.pbLibraryImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLibraryformula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbPreview
        '
        Me.pbPreview.BackColor = System.Drawing.Color.White
        Me.pbPreview.ContextMenuStrip = Me.ContextMenuStrip1
        Me.pbPreview.Location = New System.Drawing.Point(3, 3)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(507, 398)
        Me.pbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyImageToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(148, 26)
        '
        'CopyImageToolStripMenuItem
        '
        Me.CopyImageToolStripMenuItem.Name = "CopyImageToolStripMenuItem"
        Me.CopyImageToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.CopyImageToolStripMenuItem.Text = "Copy image..."
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pbPreview)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(619, 300)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.selZA)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 57)
        Me.GroupBox1.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ZA"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.selX1)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 111)
        Me.GroupBox2.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "X1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.selZeta)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 165)
        Me.GroupBox3.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zeta"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.selX2)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 219)
        Me.GroupBox4.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "X2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.selZB)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 273)
        Me.GroupBox5.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "ZB"
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Panel1)
        Me.GroupBox6.Location = New System.Drawing.Point(334, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.TableLayoutPanel3.SetRowSpan(Me.GroupBox6, 6)
        Me.GroupBox6.Size = New System.Drawing.Size(625, 319)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Preview"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 500)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(3)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(976, 39)
        Me.TableLayoutPanel1.TabIndex = 47
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Enabled = False
        Me.btnOk.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(380, 6)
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
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(491, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpTLMLibrary)
        Me.TabControl1.Controls.Add(Me.tpUserDefinedTLM)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(10, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(976, 467)
        Me.TabControl1.TabIndex = 48
        '
        'tpTLMLibrary
        '
        Me.tpTLMLibrary.Controls.Add(Me.TableLayoutPanel2)
        Me.tpTLMLibrary.Location = New System.Drawing.Point(4, 22)
        Me.tpTLMLibrary.Name = "tpTLMLibrary"
        Me.tpTLMLibrary.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTLMLibrary.Size = New System.Drawing.Size(872, 441)
        Me.tpTLMLibrary.TabIndex = 1
        Me.tpTLMLibrary.Text = "TLM Library"
        Me.tpTLMLibrary.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lbLibraryItems, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pbLibraryImage, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pbLibraryformula, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.rbLibraryDescription, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(866, 435)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'lbLibraryItems
        '
        Me.lbLibraryItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLibraryItems.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lbLibraryItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lbLibraryItems.FormattingEnabled = True
        Me.lbLibraryItems.IntegralHeight = False
        Me.lbLibraryItems.ItemHeight = 20
        Me.lbLibraryItems.Location = New System.Drawing.Point(3, 3)
        Me.lbLibraryItems.Name = "lbLibraryItems"
        Me.TableLayoutPanel2.SetRowSpan(Me.lbLibraryItems, 3)
        Me.lbLibraryItems.Size = New System.Drawing.Size(337, 429)
        Me.lbLibraryItems.TabIndex = 0
        '
        'rbLibraryDescription
        '
        Me.rbLibraryDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbLibraryDescription.Location = New System.Drawing.Point(346, 248)
        Me.rbLibraryDescription.Name = "rbLibraryDescription"
        Me.rbLibraryDescription.Size = New System.Drawing.Size(517, 184)
        Me.rbLibraryDescription.TabIndex = 3
        Me.rbLibraryDescription.Text = ""
        '
        'tpUserDefinedTLM
        '
        Me.tpUserDefinedTLM.Controls.Add(Me.TableLayoutPanel3)
        Me.tpUserDefinedTLM.Location = New System.Drawing.Point(4, 22)
        Me.tpUserDefinedTLM.Name = "tpUserDefinedTLM"
        Me.tpUserDefinedTLM.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUserDefinedTLM.Size = New System.Drawing.Size(968, 441)
        Me.tpUserDefinedTLM.TabIndex = 0
        Me.tpUserDefinedTLM.Text = "User-defined TLM"
        Me.tpUserDefinedTLM.UseVisualStyleBackColor = True
        '
        'rbGeneralizedNotes
        '
        Me.rbGeneralizedNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.SetColumnSpan(Me.rbGeneralizedNotes, 2)
        Me.rbGeneralizedNotes.Location = New System.Drawing.Point(3, 328)
        Me.rbGeneralizedNotes.Name = "rbGeneralizedNotes"
        Me.rbGeneralizedNotes.Size = New System.Drawing.Size(956, 104)
        Me.rbGeneralizedNotes.TabIndex = 50
        Me.rbGeneralizedNotes.Text = ""
        '
        'lblChosenElement
        '
        Me.lblChosenElement.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblChosenElement.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblChosenElement.Location = New System.Drawing.Point(10, 477)
        Me.lblChosenElement.Name = "lblChosenElement"
        Me.lblChosenElement.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblChosenElement.Size = New System.Drawing.Size(976, 23)
        Me.lblChosenElement.TabIndex = 49
        Me.lblChosenElement.Text = "Chosen circuit element:"
        Me.lblChosenElement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbLibraryImage
        '
        Me.pbLibraryImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLibraryImage.Interpolation = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        Me.pbLibraryImage.Location = New System.Drawing.Point(346, 3)
        Me.pbLibraryImage.Name = "pbLibraryImage"
        Me.pbLibraryImage.Size = New System.Drawing.Size(517, 183)
        Me.pbLibraryImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLibraryImage.TabIndex = 1
        Me.pbLibraryImage.TabStop = False
        '
        'pbLibraryformula
        '
        Me.pbLibraryformula.Location = New System.Drawing.Point(346, 192)
        Me.pbLibraryformula.Name = "pbLibraryformula"
        Me.pbLibraryformula.Size = New System.Drawing.Size(100, 50)
        Me.pbLibraryformula.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbLibraryformula.TabIndex = 2
        Me.pbLibraryformula.TabStop = False
        '
        'selZA
        '
        Me.selZA.Circuit = "0"
        Me.selZA.libBuiltinPath = Nothing
        Me.selZA.libUserPath = Nothing
        Me.selZA.Location = New System.Drawing.Point(3, 15)
        Me.selZA.Name = "selZA"
        Me.selZA.Provider = Nothing
        Me.selZA.Size = New System.Drawing.Size(319, 26)
        Me.selZA.TabIndex = 0
        '
        'selX1
        '
        Me.selX1.Circuit = "0"
        Me.selX1.libBuiltinPath = Nothing
        Me.selX1.libUserPath = Nothing
        Me.selX1.Location = New System.Drawing.Point(3, 15)
        Me.selX1.Name = "selX1"
        Me.selX1.Provider = Nothing
        Me.selX1.Size = New System.Drawing.Size(319, 26)
        Me.selX1.TabIndex = 0
        '
        'selZeta
        '
        Me.selZeta.Circuit = "0"
        Me.selZeta.libBuiltinPath = Nothing
        Me.selZeta.libUserPath = Nothing
        Me.selZeta.Location = New System.Drawing.Point(3, 15)
        Me.selZeta.Name = "selZeta"
        Me.selZeta.Provider = Nothing
        Me.selZeta.Size = New System.Drawing.Size(319, 26)
        Me.selZeta.TabIndex = 0
        '
        'selZB
        '
        Me.selZB.Circuit = "0"
        Me.selZB.libBuiltinPath = Nothing
        Me.selZB.libUserPath = Nothing
        Me.selZB.Location = New System.Drawing.Point(3, 15)
        Me.selZB.Name = "selZB"
        Me.selZB.Provider = Nothing
        Me.selZB.Size = New System.Drawing.Size(319, 26)
        Me.selZB.TabIndex = 0
        '
        'selX2
        '
        Me.selX2.Circuit = "0"
        Me.selX2.libBuiltinPath = Nothing
        Me.selX2.libUserPath = Nothing
        Me.selX2.Location = New System.Drawing.Point(3, 15)
        Me.selX2.Name = "selX2"
        Me.selX2.Provider = Nothing
        Me.selX2.Size = New System.Drawing.Size(319, 26)
        Me.selX2.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox6, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.rbGeneralizedNotes, 0, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox2, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox5, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox3, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox4, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox7, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 7
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(962, 435)
        Me.TableLayoutPanel3.TabIndex = 50
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.CbCustomTLMType)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.MinimumSize = New System.Drawing.Size(325, 48)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(325, 48)
        Me.GroupBox7.TabIndex = 51
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "TLM Type"
        '
        'CbCustomTLMType
        '
        Me.CbCustomTLMType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbCustomTLMType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbCustomTLMType.FormattingEnabled = True
        Me.CbCustomTLMType.Items.AddRange(New Object() {"Z-Type", "T-Type"})
        Me.CbCustomTLMType.Location = New System.Drawing.Point(6, 16)
        Me.CbCustomTLMType.Name = "CbCustomTLMType"
        Me.CbCustomTLMType.Size = New System.Drawing.Size(313, 21)
        Me.CbCustomTLMType.TabIndex = 0
        '
        'TLMWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 549)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblChosenElement)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TLMWizard"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Transmission Line Builder"
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpTLMLibrary.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tpUserDefinedTLM.ResumeLayout(False)
        CType(Me.pbLibraryImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLibraryformula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents selZA As quasaNia.EquivalentCircuitv2.SubcircuitSelector
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents selX1 As quasaNia.EquivalentCircuitv2.SubcircuitSelector
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents selZeta As quasaNia.EquivalentCircuitv2.SubcircuitSelector
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents selX2 As quasaNia.EquivalentCircuitv2.SubcircuitSelector
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents selZB As quasaNia.EquivalentCircuitv2.SubcircuitSelector
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpUserDefinedTLM As System.Windows.Forms.TabPage
    Friend WithEvents tpTLMLibrary As System.Windows.Forms.TabPage
    Friend WithEvents lblChosenElement As System.Windows.Forms.Label
    Friend WithEvents lbLibraryItems As System.Windows.Forms.ListBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbLibraryImage As quasaNia.GeneralTools.InterpolatedPictureBox
    Friend WithEvents pbLibraryformula As quasaNia.GeneralTools.InterpolatedPictureBox
    Friend WithEvents rbLibraryDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rbGeneralizedNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CbCustomTLMType As System.Windows.Forms.ComboBox

End Class
End Namespace
