Namespace UserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaddingEditor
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
        Me.NumTop = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.NumLeft = New System.Windows.Forms.NumericUpDown()
        Me.NumBottom = New System.Windows.Forms.NumericUpDown()
        Me.NumRight = New System.Windows.Forms.NumericUpDown()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.NumTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NumLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumTop
        '
        Me.NumTop.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.NumTop.Location = New System.Drawing.Point(58, 3)
        Me.NumTop.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumTop.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumTop.Name = "NumTop"
        Me.NumTop.Size = New System.Drawing.Size(44, 20)
        Me.NumTop.TabIndex = 0
        Me.NumTop.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.NumTop, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NumLeft, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NumBottom, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.NumRight, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 84)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'NumLeft
        '
        Me.NumLeft.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.NumLeft.Location = New System.Drawing.Point(3, 32)
        Me.NumLeft.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumLeft.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumLeft.Name = "NumLeft"
        Me.NumLeft.Size = New System.Drawing.Size(44, 20)
        Me.NumLeft.TabIndex = 1
        Me.NumLeft.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'NumBottom
        '
        Me.NumBottom.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.NumBottom.Location = New System.Drawing.Point(58, 61)
        Me.NumBottom.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumBottom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumBottom.Name = "NumBottom"
        Me.NumBottom.Size = New System.Drawing.Size(44, 20)
        Me.NumBottom.TabIndex = 2
        Me.NumBottom.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'NumRight
        '
        Me.NumRight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.NumRight.Location = New System.Drawing.Point(113, 32)
        Me.NumRight.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumRight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumRight.Name = "NumRight"
        Me.NumRight.Size = New System.Drawing.Size(44, 20)
        Me.NumRight.TabIndex = 3
        Me.NumRight.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(53, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(54, 26)
        Me.Panel1.TabIndex = 4
        '
        'PaddingEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(160, 84)
        Me.Name = "PaddingEditor"
        Me.Size = New System.Drawing.Size(160, 84)
        CType(Me.NumTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NumLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NumTop As NumericUpDown
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents NumLeft As NumericUpDown
    Friend WithEvents NumBottom As NumericUpDown
    Friend WithEvents NumRight As NumericUpDown
    Friend WithEvents Panel1 As Panel
End Class
End Namespace
