Imports quasaNia.GeneralTools.MarkedDGV

Namespace GeneralTools.BLWGroupedGridview
Partial Class BLWGroupedGridview(Of T)
    Inherits System.Windows.Forms.UserControl

    'Das Windows Form-Design wird für die Verwendung benötigt.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents cbGroups As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents dgvItems As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    'System.ComponentModel.IContainer-Komponente ist für die Komponentenverwaltung erforderlich
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbGroups = New System.Windows.Forms.ComboBox()
        Me.dgvItems = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbGroups, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvItems, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(779, 364)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Groups:"
        '
        'cbGroups
        '
        Me.cbGroups.BackColor = System.Drawing.Color.AliceBlue
        Me.cbGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGroups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbGroups.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cbGroups.ForeColor = System.Drawing.Color.MediumBlue
        Me.cbGroups.FormattingEnabled = True
        Me.cbGroups.Location = New System.Drawing.Point(75, 3)
        Me.cbGroups.Margin = New System.Windows.Forms.Padding(3, 3, 3, 2)
        Me.cbGroups.Name = "cbGroups"
        Me.cbGroups.Size = New System.Drawing.Size(701, 28)
        Me.cbGroups.TabIndex = 1
        '
        'dgvItems
        '
        Me.dgvItems.AllowDrop = True
        Me.dgvItems.AllowPaste = True
        Me.dgvItems.AllowUserToAddRows = False
        Me.dgvItems.AllowUserToDeleteRows = False
        Me.dgvItems.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.MediumBlue
        Me.dgvItems.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvItems.AutoCommitCheckboxColumns = True
        Me.dgvItems.AutoCommitComboboxColumns = True
        Me.dgvItems.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.dgvItems.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgvItems, 2)
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvItems.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvItems.DontAutoFormat = False
        Me.dgvItems.DoubleBuffered = True
        Me.dgvItems.Location = New System.Drawing.Point(3, 36)
        Me.dgvItems.Marker = Nothing
        Me.dgvItems.Name = "dgvItems"
        Me.dgvItems.NoLinesText = Nothing
        Me.dgvItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvItems.Size = New System.Drawing.Size(773, 325)
        Me.dgvItems.TabIndex = 2
        '
        'BLWGroupedGridview
        '
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "BLWGroupedGridview"
        Me.Size = New System.Drawing.Size(779, 364)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
