Namespace EquivalentCircuitv2.ModelBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.Designer(GetType(quasaNia.GeneralTools.FixedHeightControlDesigner))> _
Partial Class ModelInputBox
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
        Me.btnClear = New System.Windows.Forms.Button()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbTitle = New System.Windows.Forms.RichTextBox()
        Me.tbModel = New quasaNia.EquivalentCircuitv2.ModelBuilder.TextMarkerTextbox()
        Me.cmsBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbChangeElement = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreviousCurrentModelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.btnClear, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pbImage, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTitle, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tbModel, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(492, 40)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnClear.AutoSize = True
        Me.btnClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnClear.Location = New System.Drawing.Point(3, 5)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClear.Size = New System.Drawing.Size(53, 29)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'pbImage
        '
        Me.pbImage.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbImage.Location = New System.Drawing.Point(463, 7)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(26, 26)
        Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbImage.TabIndex = 49
        Me.pbImage.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label2.Location = New System.Drawing.Point(62, 10)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "{"
        '
        'tbTitle
        '
        Me.tbTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTitle.BackColor = System.Drawing.Color.GhostWhite
        Me.tbTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTitle.Location = New System.Drawing.Point(76, 7)
        Me.tbTitle.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tbTitle.Multiline = False
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(90, 26)
        Me.tbTitle.TabIndex = 3
        Me.tbTitle.Text = ""
        '
        'tbModel
        '
        Me.tbModel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbModel.BackColor = System.Drawing.Color.GhostWhite
        Me.tbModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbModel.ContextMenuStrip = Me.cmsBox
        Me.tbModel.EndIndex = -1
        Me.tbModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbModel.Location = New System.Drawing.Point(189, 7)
        Me.tbModel.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.tbModel.Multiline = False
        Me.tbModel.Name = "tbModel"
        Me.tbModel.Size = New System.Drawing.Size(267, 26)
        Me.tbModel.StartIndex = -1
        Me.tbModel.TabIndex = 48
        Me.tbModel.Text = ""
        '
        'cmsBox
        '
        Me.cmsBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbChangeElement, Me.PreviousCurrentModelsToolStripMenuItem})
        Me.cmsBox.Name = "ContextMenuStrip1"
        Me.cmsBox.Size = New System.Drawing.Size(185, 70)
        '
        'tsbChangeElement
        '
        Me.tsbChangeElement.Name = "tsbChangeElement"
        Me.tsbChangeElement.Size = New System.Drawing.Size(184, 22)
        Me.tsbChangeElement.Text = "Change element to..."
        '
        'PreviousCurrentModelsToolStripMenuItem
        '
        Me.PreviousCurrentModelsToolStripMenuItem.Name = "PreviousCurrentModelsToolStripMenuItem"
        Me.PreviousCurrentModelsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.PreviousCurrentModelsToolStripMenuItem.Text = "Current models..."
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label5.Location = New System.Drawing.Point(166, 10)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 20)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "}_"
        '
        'ModelInputBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ModelInputBox"
        Me.Size = New System.Drawing.Size(492, 40)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents tbTitle As System.Windows.Forms.RichTextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents tbModel As quasaNia.EquivalentCircuitv2.ModelBuilder.TextMarkerTextbox
    Private WithEvents pbImage As System.Windows.Forms.PictureBox
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmsBox As System.Windows.Forms.ContextMenuStrip
    Private WithEvents tsbChangeElement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviousCurrentModelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
