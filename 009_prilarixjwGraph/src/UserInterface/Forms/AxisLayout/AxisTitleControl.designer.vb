Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AxisTitleControl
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
        Me.btnEditTitle = New System.Windows.Forms.Button()
        Me.cbTitle = New System.Windows.Forms.CheckBox()
        Me.tbTitle = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.tbTitle, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbTitle, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEditTitle, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(343, 31)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnEditTitle
        '
        Me.btnEditTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEditTitle.Enabled = False
        Me.btnEditTitle.Location = New System.Drawing.Point(316, 5)
        Me.btnEditTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnEditTitle.Name = "btnEditTitle"
        Me.btnEditTitle.Size = New System.Drawing.Size(24, 20)
        Me.btnEditTitle.TabIndex = 42
        Me.btnEditTitle.Text = "..."
        Me.btnEditTitle.UseVisualStyleBackColor = True
        '
        'cbTitle
        '
        Me.cbTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbTitle.AutoSize = True
        Me.cbTitle.Location = New System.Drawing.Point(3, 7)
        Me.cbTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cbTitle.Name = "cbTitle"
        Me.cbTitle.Size = New System.Drawing.Size(49, 17)
        Me.cbTitle.TabIndex = 41
        Me.cbTitle.Text = "Title:"
        Me.cbTitle.UseVisualStyleBackColor = True
        '
        'tbTitle
        '
        Me.tbTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTitle.Enabled = False
        Me.tbTitle.Location = New System.Drawing.Point(58, 5)
        Me.tbTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(252, 20)
        Me.tbTitle.TabIndex = 40
        '
        'AxisTitleControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AxisTitleControl"
        Me.Size = New System.Drawing.Size(343, 31)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Private WithEvents tbTitle As Windows.Forms.TextBox
    Private WithEvents cbTitle As Windows.Forms.CheckBox
    Private WithEvents btnEditTitle As Windows.Forms.Button
End Class
End Namespace
