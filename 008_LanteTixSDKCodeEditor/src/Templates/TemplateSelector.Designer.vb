Namespace Templates
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TemplateSelector
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbCS = New System.Windows.Forms.RadioButton()
        Me.rbVB = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvStubs = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.ColName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TbDescription = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvStubs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(102, 536)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(656, 20)
        Me.tbName.TabIndex = 14
        Me.tbName.Text = "MyPlugin"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 539)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Plugin name:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Controls.Add(Me.rbCS)
        Me.GroupBox1.Controls.Add(Me.rbVB)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 464)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(755, 66)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Language"
        '
        'rbCS
        '
        Me.rbCS.AutoSize = True
        Me.rbCS.Location = New System.Drawing.Point(6, 39)
        Me.rbCS.Name = "rbCS"
        Me.rbCS.Size = New System.Drawing.Size(39, 17)
        Me.rbCS.TabIndex = 1
        Me.rbCS.Text = "C#"
        Me.rbCS.UseVisualStyleBackColor = True
        '
        'rbVB
        '
        Me.rbVB.AutoSize = True
        Me.rbVB.Checked = True
        Me.rbVB.Location = New System.Drawing.Point(6, 19)
        Me.rbVB.Name = "rbVB"
        Me.rbVB.Size = New System.Drawing.Size(107, 17)
        Me.rbVB.TabIndex = 0
        Me.rbVB.TabStop = True
        Me.rbVB.Text = "Visual Basic.NET"
        Me.rbVB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(755, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Available templates"
        '
        'dgvStubs
        '
        Me.dgvStubs.AllowDrop = True
        Me.dgvStubs.AllowPaste = True
        Me.dgvStubs.AllowUserToAddRows = False
        Me.dgvStubs.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MediumBlue
        Me.dgvStubs.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvStubs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvStubs.AutoCommitCheckboxColumns = True
        Me.dgvStubs.AutoCommitComboboxColumns = True
        Me.dgvStubs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvStubs.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.dgvStubs.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvStubs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStubs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColName, Me.ColDescription})
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgvStubs, 2)
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStubs.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvStubs.DontAutoFormat = False
        Me.dgvStubs.DoubleBuffered = True
        Me.dgvStubs.Location = New System.Drawing.Point(3, 23)
        Me.dgvStubs.Marker = Nothing
        Me.dgvStubs.MultiSelect = False
        Me.dgvStubs.Name = "dgvStubs"
        Me.dgvStubs.NoLinesText = Nothing
        Me.dgvStubs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvStubs.Size = New System.Drawing.Size(755, 435)
        Me.dgvStubs.TabIndex = 8
        '
        'ColName
        '
        Me.ColName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColName.DataPropertyName = "Name"
        Me.ColName.HeaderText = "Name"
        Me.ColName.Name = "ColName"
        Me.ColName.ReadOnly = True
        Me.ColName.Width = 60
        '
        'ColDescription
        '
        Me.ColDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColDescription.DataPropertyName = "Description"
        Me.ColDescription.HeaderText = "Description"
        Me.ColDescription.Name = "ColDescription"
        Me.ColDescription.ReadOnly = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tbName, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvStubs, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TbDescription, 1, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(761, 585)
        Me.TableLayoutPanel1.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 565)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Plugin description:"
        '
        'TbDescription
        '
        Me.TbDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbDescription.Location = New System.Drawing.Point(102, 562)
        Me.TbDescription.Name = "TextBox1TbDescription"
        Me.TbDescription.Size = New System.Drawing.Size(656, 20)
        Me.TbDescription.TabIndex = 16
        Me.TbDescription.Text = "A plugin description."
        '
        'TemplateSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TemplateSelector"
        Me.Size = New System.Drawing.Size(761, 585)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvStubs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents tbName As TextBox
    Private WithEvents Label2 As Label
    Private WithEvents GroupBox1 As GroupBox
    Private WithEvents rbCS As RadioButton
    Private WithEvents rbVB As RadioButton
    Private WithEvents Label1 As Label
    Private WithEvents dgvStubs As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents Label3 As Label
    Private WithEvents TbDescription As TextBox
    Private WithEvents ColName As DataGridViewTextBoxColumn
    Private WithEvents ColDescription As DataGridViewTextBoxColumn
End Class
End Namespace
