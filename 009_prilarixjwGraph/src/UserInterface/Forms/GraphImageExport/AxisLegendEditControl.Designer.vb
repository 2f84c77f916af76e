Namespace UserInterface.Forms.GraphImageExport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AxisLegendEditControl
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
        Me.btnEditLegend = New System.Windows.Forms.Button()
        Me.btnEditX = New System.Windows.Forms.Button()
        Me.tbX1 = New System.Windows.Forms.TextBox()
        Me.cbX1 = New System.Windows.Forms.CheckBox()
        Me.cbY1 = New System.Windows.Forms.CheckBox()
        Me.tbY1 = New System.Windows.Forms.TextBox()
        Me.btnEditY1 = New System.Windows.Forms.Button()
        Me.btnEditY2 = New System.Windows.Forms.Button()
        Me.tbY2 = New System.Windows.Forms.TextBox()
        Me.cbY2 = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.btnEditLegend, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEditX, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tbX1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbX1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbY1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tbY1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEditY1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEditY2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbY2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cbY2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(232, 118)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnEditLegend
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.btnEditLegend, 3)
        Me.btnEditLegend.Location = New System.Drawing.Point(3, 81)
        Me.btnEditLegend.Name = "btnEditLegend"
        Me.btnEditLegend.Size = New System.Drawing.Size(130, 23)
        Me.btnEditLegend.TabIndex = 12
        Me.btnEditLegend.Text = "Edit Legend"
        Me.btnEditLegend.UseVisualStyleBackColor = True
        '
        'btnEditX
        '
        Me.btnEditX.Enabled = False
        Me.btnEditX.Location = New System.Drawing.Point(205, 3)
        Me.btnEditX.Name = "btnEditX"
        Me.btnEditX.Size = New System.Drawing.Size(24, 20)
        Me.btnEditX.TabIndex = 5
        Me.btnEditX.Text = "..."
        Me.btnEditX.UseVisualStyleBackColor = True
        '
        'tbX1
        '
        Me.tbX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbX1.Enabled = False
        Me.tbX1.Location = New System.Drawing.Point(51, 3)
        Me.tbX1.Name = "tbX1"
        Me.tbX1.Size = New System.Drawing.Size(148, 20)
        Me.tbX1.TabIndex = 4
        '
        'cbX1
        '
        Me.cbX1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbX1.AutoSize = True
        Me.cbX1.Location = New System.Drawing.Point(3, 4)
        Me.cbX1.Name = "cbX1"
        Me.cbX1.Size = New System.Drawing.Size(36, 17)
        Me.cbX1.TabIndex = 3
        Me.cbX1.Text = "X:"
        Me.cbX1.UseVisualStyleBackColor = True
        '
        'cbY1
        '
        Me.cbY1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbY1.AutoSize = True
        Me.cbY1.Location = New System.Drawing.Point(3, 30)
        Me.cbY1.Name = "cbY1"
        Me.cbY1.Size = New System.Drawing.Size(42, 17)
        Me.cbY1.TabIndex = 6
        Me.cbY1.Text = "Y1:"
        Me.cbY1.UseVisualStyleBackColor = True
        '
        'tbY1
        '
        Me.tbY1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbY1.Enabled = False
        Me.tbY1.Location = New System.Drawing.Point(51, 29)
        Me.tbY1.Name = "tbY1"
        Me.tbY1.Size = New System.Drawing.Size(148, 20)
        Me.tbY1.TabIndex = 7
        '
        'btnEditY1
        '
        Me.btnEditY1.Enabled = False
        Me.btnEditY1.Location = New System.Drawing.Point(205, 29)
        Me.btnEditY1.Name = "btnEditY1"
        Me.btnEditY1.Size = New System.Drawing.Size(24, 20)
        Me.btnEditY1.TabIndex = 8
        Me.btnEditY1.Text = "..."
        Me.btnEditY1.UseVisualStyleBackColor = True
        '
        'btnEditY2
        '
        Me.btnEditY2.Enabled = False
        Me.btnEditY2.Location = New System.Drawing.Point(205, 55)
        Me.btnEditY2.Name = "btnEditY2"
        Me.btnEditY2.Size = New System.Drawing.Size(24, 20)
        Me.btnEditY2.TabIndex = 11
        Me.btnEditY2.Text = "..."
        Me.btnEditY2.UseVisualStyleBackColor = True
        '
        'tbY2
        '
        Me.tbY2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbY2.Enabled = False
        Me.tbY2.Location = New System.Drawing.Point(51, 55)
        Me.tbY2.Name = "tbY2"
        Me.tbY2.Size = New System.Drawing.Size(148, 20)
        Me.tbY2.TabIndex = 10
        '
        'cbY2
        '
        Me.cbY2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbY2.AutoSize = True
        Me.cbY2.Location = New System.Drawing.Point(3, 56)
        Me.cbY2.Name = "cbY2"
        Me.cbY2.Size = New System.Drawing.Size(42, 17)
        Me.cbY2.TabIndex = 9
        Me.cbY2.Text = "Y2:"
        Me.cbY2.UseVisualStyleBackColor = True
        '
        'AxisLegendEditControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AxisLegendEditControl"
        Me.Size = New System.Drawing.Size(232, 118)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents btnEditX As Button
    Private WithEvents tbX1 As TextBox
    Private WithEvents cbX1 As CheckBox
    Private WithEvents cbY1 As CheckBox
    Private WithEvents tbY1 As TextBox
    Private WithEvents btnEditY1 As Button
    Private WithEvents tbY2 As TextBox
    Private WithEvents btnEditY2 As Button
    Private WithEvents cbY2 As CheckBox
    Private WithEvents btnEditLegend As Button
End Class
End Namespace
