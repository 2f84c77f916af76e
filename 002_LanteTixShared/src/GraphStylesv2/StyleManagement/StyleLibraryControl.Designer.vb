Namespace GraphStylesv2.StyleManagement
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StyleLibraryControl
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnAddStyle = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnDuplicate = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnEditStyle = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnDelete = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnApply = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnImport = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnExport = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.MarkedDGV1 = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.BdsStyles = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolStrip1.SuspendLayout()
        CType(Me.MarkedDGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BdsStyles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnAddStyle, Me.BtnDuplicate, Me.BtnEditStyle, Me.BtnDelete, Me.BtnApply, Me.BtnImport, Me.BtnExport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(629, 39)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnAddStyle
        '
        Me.BtnAddStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAddStyle.Image = My.Resources.Resources.NewFile
        Me.BtnAddStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAddStyle.Name = "BtnAddStyle"
        Me.BtnAddStyle.Size = New System.Drawing.Size(36, 36)
        Me.BtnAddStyle.Text = "Add Style"
        '
        'BtnDuplicate
        '
        Me.BtnDuplicate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnDuplicate.Image = My.Resources.Resources.Convert2To3
        Me.BtnDuplicate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDuplicate.Name = "BtnDuplicate"
        Me.BtnDuplicate.Size = New System.Drawing.Size(36, 36)
        Me.BtnDuplicate.Text = "Duplicate Style"
        '
        'BtnEditStyle
        '
        Me.BtnEditStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnEditStyle.Image = My.Resources.Resources.Cogwheels
        Me.BtnEditStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnEditStyle.Name = "BtnEditStyle"
        Me.BtnEditStyle.Size = New System.Drawing.Size(36, 36)
        Me.BtnEditStyle.Text = "Edit Style"
        '
        'BtnDelete
        '
        Me.BtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnDelete.Image = My.Resources.Resources.RemoveTest
        Me.BtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(36, 36)
        Me.BtnDelete.Text = "Delete Style"
        '
        'BtnApply
        '
        Me.BtnApply.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnApply.Image = My.Resources.Resources.ResultPreview2
        Me.BtnApply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(36, 36)
        Me.BtnApply.Text = "Apply Style"
        '
        'BtnImport
        '
        Me.BtnImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnImport.Image = My.Resources.Resources.Import
        Me.BtnImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(36, 36)
        Me.BtnImport.Text = "Import Style"
        '
        'BtnExport
        '
        Me.BtnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnExport.Image = My.Resources.Resources.Export2
        Me.BtnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(36, 36)
        Me.BtnExport.Text = "Export Style"
        '
        'MarkedDGV1
        '
        Me.MarkedDGV1.AllowDrop = True
        Me.MarkedDGV1.AllowPaste = True
        Me.MarkedDGV1.AllowUserToAddRows = False
        Me.MarkedDGV1.AllowUserToDeleteRows = False
        Me.MarkedDGV1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MediumBlue
        Me.MarkedDGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.MarkedDGV1.AutoCommitCheckboxColumns = True
        Me.MarkedDGV1.AutoCommitComboboxColumns = True
        Me.MarkedDGV1.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.MarkedDGV1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.MarkedDGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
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
        Me.MarkedDGV1.Location = New System.Drawing.Point(0, 39)
        Me.MarkedDGV1.Marker = Nothing
        Me.MarkedDGV1.Name = "MarkedDGV1"
        Me.MarkedDGV1.NoLinesText = Nothing
        Me.MarkedDGV1.RowHeadersVisible = False
        Me.MarkedDGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.MarkedDGV1.Size = New System.Drawing.Size(629, 305)
        Me.MarkedDGV1.TabIndex = 1
        '
        'StyleLibraryControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MarkedDGV1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "StyleLibraryControl"
        Me.Size = New System.Drawing.Size(629, 344)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.MarkedDGV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BdsStyles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents BtnAddStyle As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnDuplicate As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnEditStyle As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnDelete As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnApply As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnImport As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnExport As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents MarkedDGV1 As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Friend WithEvents BdsStyles As BindingSource
End Class
End Namespace
