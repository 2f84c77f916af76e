Namespace GeneralTools.GroupsDatagridView
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupsDatagridView(Of T As {Class, IGroup})
    Inherits System.Windows.Forms.UserControl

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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbGroups = New System.Windows.Forms.ComboBox()
        Me.bdsGroups = New System.Windows.Forms.BindingSource(Me.components)
        Me.dgvItems = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.bdsItems = New quasaNia.GeneralTools.SafeBindingsource(Me.components)
        Me.lblGroupsTitle = New System.Windows.Forms.Label()
        Me.cmsColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AutoSizeThisColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoSizeAllColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnShowHideColumns = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnMoveDown = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnMoveUp = New quasaNia.GeneralTools.NoSelectButton()
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.bdsGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bdsItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsColumns.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cbGroups, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvItems, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblGroupsTitle, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(612, 358)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cbGroups
        '
        Me.cbGroups.BackColor = System.Drawing.Color.AliceBlue
        Me.cbGroups.DataSource = Me.bdsGroups
        Me.cbGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGroups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbGroups.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGroups.ForeColor = System.Drawing.Color.MediumBlue
        Me.cbGroups.FormattingEnabled = True
        Me.cbGroups.Location = New System.Drawing.Point(62, 3)
        Me.cbGroups.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.cbGroups.Name = "cbGroups"
        Me.cbGroups.Size = New System.Drawing.Size(547, 28)
        Me.cbGroups.TabIndex = 1
        '
        'bdsGroups
        '
        '
        'dgvItems
        '
        Me.dgvItems.AllowDrop = True
        Me.dgvItems.AllowPaste = True
        Me.dgvItems.AllowUserToAddRows = False
        Me.dgvItems.AllowUserToDeleteRows = False
        Me.dgvItems.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.AliceBlue
        Me.dgvItems.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvItems.AutoCommitCheckboxColumns = True
        Me.dgvItems.AutoCommitComboboxColumns = True
        Me.dgvItems.AutoGenerateColumns = False
        Me.dgvItems.BackgroundColor = System.Drawing.Color.AliceBlue
        Me.dgvItems.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvItems.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgvItems, 2)
        Me.dgvItems.DataSource = Me.bdsItems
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
        Me.dgvItems.Location = New System.Drawing.Point(3, 34)
        Me.dgvItems.Marker = Nothing
        Me.dgvItems.Name = "dgvItems"
        Me.dgvItems.NoLinesText = "Please add data..."
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvItems.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvItems.RowHeadersVisible = False
        Me.dgvItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvItems.Size = New System.Drawing.Size(606, 321)
        Me.dgvItems.TabIndex = 1
        '
        'bdsItems
        '
        '
        'lblGroupsTitle
        '
        Me.lblGroupsTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblGroupsTitle.AutoSize = True
        Me.lblGroupsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupsTitle.Location = New System.Drawing.Point(0, 7)
        Me.lblGroupsTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblGroupsTitle.Name = "lblGroupsTitle"
        Me.lblGroupsTitle.Size = New System.Drawing.Size(59, 17)
        Me.lblGroupsTitle.TabIndex = 2
        Me.lblGroupsTitle.Text = "Groups:"
        Me.lblGroupsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmsColumns
        '
        Me.cmsColumns.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoSizeThisColumnToolStripMenuItem, Me.AutoSizeAllColumnsToolStripMenuItem})
        Me.cmsColumns.Name = "cmsColumns"
        Me.cmsColumns.Size = New System.Drawing.Size(192, 48)
        '
        'AutoSizeThisColumnToolStripMenuItem
        '
        Me.AutoSizeThisColumnToolStripMenuItem.Name = "AutoSizeThisColumnToolStripMenuItem"
        Me.AutoSizeThisColumnToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.AutoSizeThisColumnToolStripMenuItem.Text = "Auto-Size this column"
        '
        'AutoSizeAllColumnsToolStripMenuItem
        '
        Me.AutoSizeAllColumnsToolStripMenuItem.Name = "AutoSizeAllColumnsToolStripMenuItem"
        Me.AutoSizeAllColumnsToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.AutoSizeAllColumnsToolStripMenuItem.Text = "Auto-Size all columns"
        '
        'ToolTip
        '
        '
        'btnShowHideColumns
        '
        Me.btnShowHideColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowHideColumns.AutoSize = True
        Me.btnShowHideColumns.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnShowHideColumns.BackColor = System.Drawing.Color.GhostWhite
        Me.btnShowHideColumns.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnShowHideColumns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowHideColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnShowHideColumns.Location = New System.Drawing.Point(48, 0)
        Me.btnShowHideColumns.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnShowHideColumns.MaximumSize = New System.Drawing.Size(0, 20)
        Me.btnShowHideColumns.Name = "btnShowHideColumns"
        Me.btnShowHideColumns.Size = New System.Drawing.Size(105, 20)
        Me.btnShowHideColumns.TabIndex = 1
        Me.btnShowHideColumns.Text = "0 columns hidden."
        Me.btnShowHideColumns.UseCompatibleTextRendering = True
        Me.btnShowHideColumns.UseVisualStyleBackColor = False
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.BackColor = System.Drawing.Color.GhostWhite
        Me.btnMoveDown.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveDown.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.btnMoveDown.Location = New System.Drawing.Point(24, 0)
        Me.btnMoveDown.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(21, 20)
        Me.btnMoveDown.TabIndex = 2
        Me.btnMoveDown.Text = "▼"
        Me.btnMoveDown.UseCompatibleTextRendering = True
        Me.btnMoveDown.UseVisualStyleBackColor = False
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp.BackColor = System.Drawing.Color.GhostWhite
        Me.btnMoveUp.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveUp.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.btnMoveUp.Location = New System.Drawing.Point(3, 0)
        Me.btnMoveUp.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(21, 20)
        Me.btnMoveUp.TabIndex = 3
        Me.btnMoveUp.Text = "▲"
        Me.btnMoveUp.UseCompatibleTextRendering = True
        Me.btnMoveUp.UseVisualStyleBackColor = False
        '
        'tlpButtons
        '
        Me.tlpButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpButtons.AutoSize = True
        Me.tlpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpButtons.ColumnCount = 3
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtons.Controls.Add(Me.btnMoveDown, 1, 0)
        Me.tlpButtons.Controls.Add(Me.btnShowHideColumns, 2, 0)
        Me.tlpButtons.Controls.Add(Me.btnMoveUp, 0, 0)
        Me.tlpButtons.Location = New System.Drawing.Point(456, 34)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(153, 20)
        Me.tlpButtons.TabIndex = 3
        '
        'GroupsDatagridView
        '
        Me.Controls.Add(Me.tlpButtons)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "GroupsDatagridView"
        Me.Size = New System.Drawing.Size(612, 358)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.bdsGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bdsItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsColumns.ResumeLayout(False)
        Me.tlpButtons.ResumeLayout(False)
        Me.tlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bdsGroups As System.Windows.Forms.BindingSource
    Friend WithEvents bdsItems As SafeBindingsource
    Friend WithEvents cbGroups As System.Windows.Forms.ComboBox
    Protected WithEvents dgvItems As MarkedDGV.MarkedDGV
    Friend WithEvents cmsColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AutoSizeThisColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents AutoSizeAllColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGroupsTitle As System.Windows.Forms.Label
    Friend WithEvents btnShowHideColumns As NoSelectButton
    Friend WithEvents btnMoveDown As NoSelectButton
    Friend WithEvents btnMoveUp As NoSelectButton
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
End Class
End Namespace
