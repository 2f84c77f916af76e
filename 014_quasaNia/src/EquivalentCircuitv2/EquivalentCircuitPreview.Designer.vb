Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EquivalentCircuitPreview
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
        Me.tbScaling = New System.Windows.Forms.TrackBar()
        Me.pnlScroll = New System.Windows.Forms.Panel()
        Me.cmPbPreview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowElementNamesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportCircuitImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblNoPreviewAvailable = New System.Windows.Forms.Label()
        Me.pbPreview = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.tbScaling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScroll.SuspendLayout()
        Me.cmPbPreview.SuspendLayout()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbScaling
        '
        Me.tbScaling.AutoSize = False
        Me.tbScaling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbScaling.Location = New System.Drawing.Point(305, 3)
        Me.tbScaling.Maximum = 300
        Me.tbScaling.Minimum = 10
        Me.tbScaling.Name = "tbScaling"
        Me.tbScaling.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbScaling.Size = New System.Drawing.Size(20, 82)
        Me.tbScaling.TabIndex = 47
        Me.tbScaling.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbScaling.Value = 100
        '
        'pnlScroll
        '
        Me.pnlScroll.AutoScroll = True
        Me.pnlScroll.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlScroll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScroll.ContextMenuStrip = Me.cmPbPreview
        Me.pnlScroll.Controls.Add(Me.lblNoPreviewAvailable)
        Me.pnlScroll.Controls.Add(Me.pbPreview)
        Me.pnlScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScroll.Location = New System.Drawing.Point(3, 3)
        Me.pnlScroll.Name = "pnlScroll"
        Me.pnlScroll.Size = New System.Drawing.Size(296, 82)
        Me.pnlScroll.TabIndex = 48
        Me.pnlScroll.Tag = "1"
        '
        'cmPbPreview
        '
        Me.cmPbPreview.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmPbPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowElementNamesToolStripMenuItem, Me.ExportCircuitImageToolStripMenuItem})
        Me.cmPbPreview.Name = "cmPbPreview"
        Me.cmPbPreview.Size = New System.Drawing.Size(189, 70)
        '
        'ShowElementNamesToolStripMenuItem
        '
        Me.ShowElementNamesToolStripMenuItem.Name = "ShowElementNamesToolStripMenuItem"
        Me.ShowElementNamesToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ShowElementNamesToolStripMenuItem.Text = "Show element names"
        '
        'ExportCircuitImageToolStripMenuItem
        '
        Me.ExportCircuitImageToolStripMenuItem.Name = "ExportCircuitImageToolStripMenuItem"
        Me.ExportCircuitImageToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExportCircuitImageToolStripMenuItem.Text = "Export circuit image..."
        '
        'lblNoPreviewAvailable
        '
        Me.lblNoPreviewAvailable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoPreviewAvailable.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoPreviewAvailable.ForeColor = System.Drawing.Color.LightGray
        Me.lblNoPreviewAvailable.Location = New System.Drawing.Point(3, 1)
        Me.lblNoPreviewAvailable.Name = "lblNoPreviewAvailable"
        Me.lblNoPreviewAvailable.Size = New System.Drawing.Size(288, 79)
        Me.lblNoPreviewAvailable.TabIndex = 49
        Me.lblNoPreviewAvailable.Text = "No preview available"
        Me.lblNoPreviewAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbPreview
        '
        Me.pbPreview.BackColor = System.Drawing.Color.GhostWhite
        Me.pbPreview.ContextMenuStrip = Me.cmPbPreview
        Me.pbPreview.Location = New System.Drawing.Point(1, 1)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(100, 50)
        Me.pbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbPreview.TabIndex = 35
        Me.pbPreview.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.tbScaling, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlScroll, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(328, 88)
        Me.TableLayoutPanel1.TabIndex = 49
        '
        'EquivalentCircuitPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "EquivalentCircuitPreview"
        Me.Size = New System.Drawing.Size(328, 88)
        CType(Me.tbScaling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScroll.ResumeLayout(False)
        Me.pnlScroll.PerformLayout()
        Me.cmPbPreview.ResumeLayout(False)
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbScaling As System.Windows.Forms.TrackBar
    Friend WithEvents pnlScroll As System.Windows.Forms.Panel
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents cmPbPreview As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowElementNamesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportCircuitImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblNoPreviewAvailable As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
End Namespace
