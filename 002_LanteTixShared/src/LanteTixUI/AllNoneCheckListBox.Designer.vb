Namespace LanteTixUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AllNoneCheckListBox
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
        Me.BtnAll = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnNone = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TickUntickSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnAll
        '
        Me.BtnAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAll.AutoSize = True
        Me.BtnAll.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAll.Location = New System.Drawing.Point(163, 0)
        Me.BtnAll.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.BtnAll.Name = "BtnAll"
        Me.BtnAll.Size = New System.Drawing.Size(26, 22)
        Me.BtnAll.TabIndex = 0
        Me.BtnAll.Text = "All"
        Me.BtnAll.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.BtnNone, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnAll, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckedListBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblTitle, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(228, 263)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'BtnNone
        '
        Me.BtnNone.AutoSize = True
        Me.BtnNone.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNone.Location = New System.Drawing.Point(191, 0)
        Me.BtnNone.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.BtnNone.Name = "BtnNone"
        Me.BtnNone.Size = New System.Drawing.Size(37, 22)
        Me.BtnNone.TabIndex = 1
        Me.BtnNone.Text = "None"
        Me.BtnNone.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.CheckedListBox1, 3)
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.IntegralHeight = False
        Me.CheckedListBox1.Location = New System.Drawing.Point(0, 23)
        Me.CheckedListBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(228, 240)
        Me.CheckedListBox1.TabIndex = 2
        '
        'LblTitle
        '
        Me.LblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblTitle.AutoSize = True
        Me.LblTitle.Location = New System.Drawing.Point(3, 8)
        Me.LblTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(39, 13)
        Me.LblTitle.TabIndex = 3
        Me.LblTitle.Text = "Label1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TickUntickSelectedToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 48)
        '
        'TickUntickSelectedToolStripMenuItem
        '
        Me.TickUntickSelectedToolStripMenuItem.Name = "TickUntickSelectedToolStripMenuItem"
        Me.TickUntickSelectedToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TickUntickSelectedToolStripMenuItem.Text = "Tick/untick every..."
        '
        'AllNoneCheckListBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AllNoneCheckListBox"
        Me.Size = New System.Drawing.Size(228, 263)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents BtnAll As Button
    Private WithEvents BtnNone As Button
    Private WithEvents CheckedListBox1 As CheckedListBox
    Private WithEvents LblTitle As Label
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents TickUntickSelectedToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
