Namespace EISModels.Controls.ModelLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelList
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCategory = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.MarkedDGV1 = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.colUseModel = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colModel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDOI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOpenModelLink = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.MarkedDGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Category:"
        '
        'cbCategory
        '
        Me.cbCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategory.FormattingEnabled = True
        Me.cbCategory.Location = New System.Drawing.Point(55, 16)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.Size = New System.Drawing.Size(619, 21)
        Me.cbCategory.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCategory)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(677, 50)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Model Category selection"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(687, 60)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.MarkedDGV1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.ForeColor = System.Drawing.Color.MediumBlue
        Me.Panel2.Location = New System.Drawing.Point(0, 60)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel2.Size = New System.Drawing.Size(687, 222)
        Me.Panel2.TabIndex = 5
        '
        'MarkedDGV1
        '
        Me.MarkedDGV1.AllowDrop = True
        Me.MarkedDGV1.AllowPaste = True
        Me.MarkedDGV1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MediumBlue
        Me.MarkedDGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.MarkedDGV1.AutoCommitCheckboxColumns = True
        Me.MarkedDGV1.AutoCommitComboboxColumns = True
        Me.MarkedDGV1.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.MarkedDGV1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.MarkedDGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MarkedDGV1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUseModel, Me.colModel, Me.colDOI, Me.colOpenModelLink, Me.colComment})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MarkedDGV1.DefaultCellStyle = DataGridViewCellStyle2
        Me.MarkedDGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarkedDGV1.DontAutoFormat = False
        Me.MarkedDGV1.DoubleBuffered = True
        Me.MarkedDGV1.Location = New System.Drawing.Point(5, 5)
        Me.MarkedDGV1.Marker = Nothing
        Me.MarkedDGV1.Name = "MarkedDGV1"
        Me.MarkedDGV1.NoLinesText = Nothing
        Me.MarkedDGV1.Size = New System.Drawing.Size(677, 212)
        Me.MarkedDGV1.TabIndex = 0
        '
        'colUseModel
        '
        Me.colUseModel.HeaderText = "Use model"
        Me.colUseModel.Name = "colUseModel"
        Me.colUseModel.ReadOnly = True
        Me.colUseModel.Text = "Use model"
        Me.colUseModel.ToolTipText = "Use model in model builder"
        Me.colUseModel.UseColumnTextForButtonValue = True
        Me.colUseModel.Width = 80
        '
        'colModel
        '
        Me.colModel.DataPropertyName = "Model"
        Me.colModel.HeaderText = "Model"
        Me.colModel.Name = "colModel"
        Me.colModel.ReadOnly = True
        '
        'colDOI
        '
        Me.colDOI.DataPropertyName = "Resource"
        Me.colDOI.HeaderText = "Link / DOI"
        Me.colDOI.Name = "colDOI"
        Me.colDOI.ReadOnly = True
        '
        'colOpenModelLink
        '
        Me.colOpenModelLink.HeaderText = "Open Link"
        Me.colOpenModelLink.Name = "colOpenModelLink"
        Me.colOpenModelLink.ReadOnly = True
        Me.colOpenModelLink.Text = "Open Link"
        Me.colOpenModelLink.ToolTipText = "Open the link in the default browser."
        Me.colOpenModelLink.UseColumnTextForButtonValue = True
        '
        'colComment
        '
        Me.colComment.DataPropertyName = "Comment"
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        Me.colComment.ReadOnly = True
        '
        'ModelList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ModelList"
        Me.Size = New System.Drawing.Size(687, 282)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.MarkedDGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MarkedDGV1 As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents colUseModel As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colModel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDOI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOpenModelLink As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colComment As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
