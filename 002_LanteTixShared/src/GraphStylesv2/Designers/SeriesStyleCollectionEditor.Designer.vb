Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeriesStyleCollectionEditor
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SeriesStyleCollectionEditor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DgvStyles = New quasaNia.GeneralTools.MarkedDGV.MarkedDGV()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnAdd = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnRemove = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.BtnDuplicate = New quasaNia.GeneralTools.CustomControls.HQToolStripButton()
        Me.ToolStripDropDownButton1 = New quasaNia.GeneralTools.CustomControls.HQToolStripDropdownButton()
        Me.TslApplyMarkerColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.TslApplyLineColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.TslApplyMarkerStyles = New System.Windows.Forms.ToolStripMenuItem()
        Me.TslApplyLineStyles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectEveryNthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripMenuItem = New quasaNia.GeneralTools.HQMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Bds = New System.Windows.Forms.BindingSource(Me.components)
        Me.SeriesStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DgvStyles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.Bds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DgvStyles, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(322, 184)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DgvStyles
        '
        Me.DgvStyles.AllowDrop = True
        Me.DgvStyles.AllowPaste = True
        Me.DgvStyles.AllowUserToAddRows = False
        Me.DgvStyles.AllowUserToDeleteRows = False
        Me.DgvStyles.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.MediumBlue
        Me.DgvStyles.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DgvStyles.AutoCommitCheckboxColumns = True
        Me.DgvStyles.AutoCommitComboboxColumns = True
        Me.DgvStyles.BackgroundColor = System.Drawing.Color.GhostWhite
        Me.DgvStyles.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DgvStyles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.DgvStyles, 2)
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.GhostWhite
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MediumBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvStyles.DefaultCellStyle = DataGridViewCellStyle5
        Me.DgvStyles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvStyles.DontAutoFormat = False
        Me.DgvStyles.DoubleBuffered = True
        Me.DgvStyles.Location = New System.Drawing.Point(3, 41)
        Me.DgvStyles.Marker = Nothing
        Me.DgvStyles.Name = "DgvStyles"
        Me.DgvStyles.NoLinesText = Nothing
        Me.DgvStyles.RowHeadersVisible = False
        Me.DgvStyles.Size = New System.Drawing.Size(316, 140)
        Me.DgvStyles.TabIndex = 1
        '
        'ToolStrip2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip2, 2)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnAdd, Me.BtnRemove, Me.BtnDuplicate, Me.ToolStripDropDownButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 13)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(322, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnAdd
        '
        Me.BtnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAdd.Image = CType(resources.GetObject("BtnAdd.Image"), System.Drawing.Image)
        Me.BtnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(23, 22)
        Me.BtnAdd.Text = "Add"
        '
        'BtnRemove
        '
        Me.BtnRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnRemove.Image = My.Resources.Resources.RemoveTest
        Me.BtnRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(23, 22)
        Me.BtnRemove.Text = "Delete"
        '
        'BtnDuplicate
        '
        Me.BtnDuplicate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnDuplicate.Image = My.Resources.Resources.Convert2To3
        Me.BtnDuplicate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDuplicate.Name = "BtnDuplicate"
        Me.BtnDuplicate.Size = New System.Drawing.Size(23, 22)
        Me.BtnDuplicate.Text = "Duplicate"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TslApplyMarkerColors, Me.TslApplyLineColors, Me.TslApplyMarkerStyles, Me.TslApplyLineStyles, Me.SeriesStyleToolStripMenuItem, Me.ToolStripSeparator2, Me.SelectEveryNthToolStripMenuItem, Me.ToolStripSeparator1, Me.HelpToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.Options2
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(133, 22)
        Me.ToolStripDropDownButton1.Text = "Change multiple..."
        '
        'TslApplyMarkerColors
        '
        Me.TslApplyMarkerColors.Name = "TslApplyMarkerColors"
        Me.TslApplyMarkerColors.Size = New System.Drawing.Size(180, 22)
        Me.TslApplyMarkerColors.Text = "Marker Colors"
        '
        'TslApplyLineColors
        '
        Me.TslApplyLineColors.Name = "TslApplyLineColors"
        Me.TslApplyLineColors.Size = New System.Drawing.Size(180, 22)
        Me.TslApplyLineColors.Text = "Line Colors"
        '
        'TslApplyMarkerStyles
        '
        Me.TslApplyMarkerStyles.Name = "TslApplyMarkerStyles"
        Me.TslApplyMarkerStyles.Size = New System.Drawing.Size(180, 22)
        Me.TslApplyMarkerStyles.Text = "Marker Styles"
        '
        'TslApplyLineStyles
        '
        Me.TslApplyLineStyles.Name = "TslApplyLineStyles"
        Me.TslApplyLineStyles.Size = New System.Drawing.Size(180, 22)
        Me.TslApplyLineStyles.Text = "Line Styles"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'SelectEveryNthToolStripMenuItem
        '
        Me.SelectEveryNthToolStripMenuItem.Name = "SelectEveryNthToolStripMenuItem"
        Me.SelectEveryNthToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SelectEveryNthToolStripMenuItem.Text = "Select every nth..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Image = My.Resources.Resources.Help
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'SeriesStyleToolStripMenuItem
        '
        Me.SeriesStyleToolStripMenuItem.Name = "SeriesStyleToolStripMenuItem"
        Me.SeriesStyleToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SeriesStyleToolStripMenuItem.Text = "Series Style"
        '
        'SeriesStyleCollectionEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SeriesStyleCollectionEditor"
        Me.Size = New System.Drawing.Size(322, 184)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DgvStyles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.Bds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents BtnAdd As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnRemove As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents BtnDuplicate As quasaNia.GeneralTools.CustomControls.HQToolStripButton
    Friend WithEvents DgvStyles As quasaNia.GeneralTools.MarkedDGV.MarkedDGV
    Friend WithEvents Bds As BindingSource
    Friend WithEvents ToolStripDropDownButton1 As quasaNia.GeneralTools.CustomControls.HQToolStripDropdownButton
    Friend WithEvents TslApplyMarkerColors As ToolStripMenuItem
    Friend WithEvents TslApplyMarkerStyles As ToolStripMenuItem
    Friend WithEvents TslApplyLineStyles As ToolStripMenuItem
    Friend WithEvents TslApplyLineColors As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As quasaNia.GeneralTools.HQMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents SelectEveryNthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeriesStyleToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
