Namespace EquivalentCircuitv2.ModelBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelReferenceSheet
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.pnlQuickReference = New System.Windows.Forms.Panel()
        Me.tbReference = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlQuickReference.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnExpand, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlQuickReference, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(285, 449)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnExpand
        '
        Me.btnExpand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExpand.Image = Global.quasaNia.My.Resources.Resources.PfeilR
        Me.btnExpand.Location = New System.Drawing.Point(3, 3)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(13, 443)
        Me.btnExpand.TabIndex = 33
        Me.btnExpand.Tag = ">"
        Me.btnExpand.UseVisualStyleBackColor = True
        '
        'pnlQuickReference
        '
        Me.pnlQuickReference.AutoScroll = True
        Me.pnlQuickReference.AutoSize = True
        Me.pnlQuickReference.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlQuickReference.BackColor = System.Drawing.Color.GhostWhite
        Me.pnlQuickReference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQuickReference.Controls.Add(Me.tbReference)
        Me.pnlQuickReference.Controls.Add(Me.Label1)
        Me.pnlQuickReference.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlQuickReference.Location = New System.Drawing.Point(19, 0)
        Me.pnlQuickReference.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlQuickReference.Name = "pnlQuickReference"
        Me.pnlQuickReference.Size = New System.Drawing.Size(266, 449)
        Me.pnlQuickReference.TabIndex = 34
        '
        'tbReference
        '
        Me.tbReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbReference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbReference.ForeColor = System.Drawing.Color.MediumBlue
        Me.tbReference.Location = New System.Drawing.Point(3, 19)
        Me.tbReference.Name = "tbReference"
        Me.tbReference.ReadOnly = True
        Me.tbReference.Size = New System.Drawing.Size(259, 425)
        Me.tbReference.TabIndex = 6
        Me.tbReference.Text = ""
        Me.tbReference.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Quick Reference:"
        '
        'ModelReferenceSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ModelReferenceSheet"
        Me.Size = New System.Drawing.Size(285, 449)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlQuickReference.ResumeLayout(False)
        Me.pnlQuickReference.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnExpand As Button
    Friend WithEvents pnlQuickReference As Panel
    Friend WithEvents tbReference As RichTextBox
    Friend WithEvents Label1 As Label
End Class
End Namespace
