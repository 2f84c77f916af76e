Namespace EISModels.Controls.TLM
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TLMWizard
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
        Me.lblChosenElement = New System.Windows.Forms.Label()
        Me.rbGeneralizedNotes = New System.Windows.Forms.RichTextBox()
        Me.pbLibraryImage = New quasaNia.GeneralTools.InterpolatedPictureBox()
        Me.pbLibraryformula = New quasaNia.GeneralTools.InterpolatedPictureBox()
        Me.selZA = New LanteTix_Shared.EISModels.Controls.TLM.SubcircuitSelector()
        Me.selX1 = New LanteTix_Shared.EISModels.Controls.TLM.SubcircuitSelector()
        Me.selZeta = New LanteTix_Shared.EISModels.Controls.TLM.SubcircuitSelector()
        Me.selZB = New LanteTix_Shared.EISModels.Controls.TLM.SubcircuitSelector()
        Me.selX2 = New LanteTix_Shared.EISModels.Controls.TLM.SubcircuitSelector()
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
        Me.Panel1.Size = New System.Drawing.Size(504, 300)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.selZA)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 59)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ZA"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.selX1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 71)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 59)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "X1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.selZeta)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 59)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zeta"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.selX2)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 201)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(344, 59)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "X2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.selZB)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 266)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(344, 59)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "ZB"
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Panel1)
        Me.GroupBox6.Location = New System.Drawing.Point(356, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(510, 319)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(880, 39)
        Me.TableLayoutPanel1.TabIndex = 47
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Enabled = False
        Me.btnOk.Image = Global.LanteTix_Shared.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(332, 6)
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
        Me.btnCancel.Image = Global.LanteTix_Shared.My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(443, 6)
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
        Me.TabControl1.Size = New System.Drawing.Size(880, 467)
        Me.TabControl1.TabIndex = 48
        '
        'tpTLMLibrary
        '
        Me.tpTLMLibrary.Controls.Add(Me.TableLayoutPanel2)
        Me.tpTLMLibrary.Location = New System.Drawing.Point(4, 22)
        Me.tpTLMLibrary.Name = "tpTLMLibrary"
        Me.tpTLMLibrary.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTLMLibrary.Size = New System.Drawing.Size(1014, 345)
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
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1008, 339)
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
        Me.lbLibraryItems.Size = New System.Drawing.Size(337, 333)
        Me.lbLibraryItems.TabIndex = 0
        '
        'rbLibraryDescription
        '
        Me.rbLibraryDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbLibraryDescription.Location = New System.Drawing.Point(346, 200)
        Me.rbLibraryDescription.Name = "rbLibraryDescription"
        Me.rbLibraryDescription.Size = New System.Drawing.Size(659, 136)
        Me.rbLibraryDescription.TabIndex = 3
        Me.rbLibraryDescription.Text = ""
        '
        'tpUserDefinedTLM
        '
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox1)
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox2)
        Me.tpUserDefinedTLM.Controls.Add(Me.rbGeneralizedNotes)
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox6)
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox3)
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox5)
        Me.tpUserDefinedTLM.Controls.Add(Me.GroupBox4)
        Me.tpUserDefinedTLM.Location = New System.Drawing.Point(4, 22)
        Me.tpUserDefinedTLM.Name = "tpUserDefinedTLM"
        Me.tpUserDefinedTLM.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUserDefinedTLM.Size = New System.Drawing.Size(872, 441)
        Me.tpUserDefinedTLM.TabIndex = 0
        Me.tpUserDefinedTLM.Text = "User-defined TLM"
        Me.tpUserDefinedTLM.UseVisualStyleBackColor = True
        '
        'lblChosenElement
        '
        Me.lblChosenElement.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblChosenElement.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblChosenElement.Location = New System.Drawing.Point(10, 477)
        Me.lblChosenElement.Name = "lblChosenElement"
        Me.lblChosenElement.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblChosenElement.Size = New System.Drawing.Size(880, 23)
        Me.lblChosenElement.TabIndex = 49
        Me.lblChosenElement.Text = "Chosen circuit element:"
        Me.lblChosenElement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbGeneralizedNotes
        '
        Me.rbGeneralizedNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbGeneralizedNotes.Location = New System.Drawing.Point(6, 331)
        Me.rbGeneralizedNotes.Name = "rbGeneralizedNotes"
        Me.rbGeneralizedNotes.Size = New System.Drawing.Size(860, 104)
        Me.rbGeneralizedNotes.TabIndex = 50
        Me.rbGeneralizedNotes.Text = ""
        '
        'pbLibraryImage
        '
        Me.pbLibraryImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLibraryImage.Interpolation = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        Me.pbLibraryImage.Location = New System.Drawing.Point(346, 3)
        Me.pbLibraryImage.Name = "pbLibraryImage"
        Me.pbLibraryImage.Size = New System.Drawing.Size(659, 135)
        Me.pbLibraryImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLibraryImage.TabIndex = 1
        Me.pbLibraryImage.TabStop = False
        '
        'pbLibraryformula
        '
        Me.pbLibraryformula.Location = New System.Drawing.Point(346, 144)
        Me.pbLibraryformula.Name = "pbLibraryformula"
        Me.pbLibraryformula.Size = New System.Drawing.Size(100, 50)
        Me.pbLibraryformula.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbLibraryformula.TabIndex = 2
        Me.pbLibraryformula.TabStop = False
        '
        'selZA
        '
        Me.selZA.Circuit = "0"
        Me.selZA.Location = New System.Drawing.Point(6, 19)
        Me.selZA.Name = "selZA"
        Me.selZA.Provider = Nothing
        Me.selZA.Size = New System.Drawing.Size(319, 26)
        Me.selZA.TabIndex = 0
        '
        'selX1
        '
        Me.selX1.Circuit = "0"
        Me.selX1.Location = New System.Drawing.Point(6, 19)
        Me.selX1.Name = "selX1"
        Me.selX1.Provider = Nothing
        Me.selX1.Size = New System.Drawing.Size(319, 26)
        Me.selX1.TabIndex = 0
        '
        'selZeta
        '
        Me.selZeta.Circuit = "0"
        Me.selZeta.Location = New System.Drawing.Point(6, 19)
        Me.selZeta.Name = "selRho"
        Me.selZeta.Provider = Nothing
        Me.selZeta.Size = New System.Drawing.Size(319, 26)
        Me.selZeta.TabIndex = 0
        '
        'selZB
        '
        Me.selZB.Circuit = "0"
        Me.selZB.Location = New System.Drawing.Point(6, 19)
        Me.selZB.Name = "selZB"
        Me.selZB.Provider = Nothing
        Me.selZB.Size = New System.Drawing.Size(319, 26)
        Me.selZB.TabIndex = 0
        '
        'selX2
        '
        Me.selX2.Circuit = "0"
        Me.selX2.Location = New System.Drawing.Point(6, 19)
        Me.selX2.Name = "selX2"
        Me.selX2.Provider = Nothing
        Me.selX2.Size = New System.Drawing.Size(319, 26)
        Me.selX2.TabIndex = 0
        '
        'TLMWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 549)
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbPreview As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents selZA As SubcircuitSelector
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents selX1 As SubcircuitSelector
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents selZeta As SubcircuitSelector
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents selX2 As SubcircuitSelector
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents selZB As SubcircuitSelector
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tpUserDefinedTLM As TabPage
    Friend WithEvents tpTLMLibrary As TabPage
    Friend WithEvents lblChosenElement As Label
    Friend WithEvents lbLibraryItems As ListBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents pbLibraryImage As quasaNia.GeneralTools.InterpolatedPictureBox
    Friend WithEvents pbLibraryformula As quasaNia.GeneralTools.InterpolatedPictureBox
    Friend WithEvents rbLibraryDescription As RichTextBox
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents rbGeneralizedNotes As RichTextBox
End Class
End Namespace
