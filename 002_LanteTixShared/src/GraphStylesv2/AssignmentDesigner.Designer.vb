Namespace GraphStylesv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssignmentDesigner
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
        Me.Bds = New System.Windows.Forms.BindingSource(Me.components)
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.DgvItems = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.BdsStylesCombobox = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.Bds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BdsStylesCombobox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DgvItems)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(804, 546)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Plot Assignments"
        '
        'DgvItems
        '
        Me.DgvItems.AllowDrop = True
        Me.DgvItems.AllowPaste = True
        Me.DgvItems.AllowUserToAddRows = False
        Me.DgvItems.AllowUserToDeleteRows = False
        Me.DgvItems.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MediumBlue
        Me.DgvItems.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DgvItems.AutoCommitCheckboxColumns = True
        Me.DgvItems.AutoCommitComboboxColumns = True
        Me.DgvItems.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.DgvItems.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DgvItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvItems.DefaultCellStyle = DataGridViewCellStyle2
        Me.DgvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvItems.DontAutoFormat = False
        Me.DgvItems.DoubleBuffered = True
        Me.DgvItems.Location = New System.Drawing.Point(3, 16)
        Me.DgvItems.Marker = Nothing
        Me.DgvItems.Name = "DgvItems"
        Me.DgvItems.NoLinesText = Nothing
        Me.DgvItems.Size = New System.Drawing.Size(798, 527)
        Me.DgvItems.TabIndex = 0
        '
        'AssignmentDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "AssignmentDesigner"
        Me.Size = New System.Drawing.Size(804, 546)
        CType(Me.Bds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BdsStylesCombobox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Bds As System.Windows.Forms.BindingSource
    Friend WithEvents GroupBox1 As LanteTix_Shared.UserInterface.ForeColorGroupbox
    Friend WithEvents DgvItems As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Friend WithEvents BdsStylesCombobox As System.Windows.Forms.BindingSource
End Class
End Namespace
