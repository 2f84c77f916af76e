Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommonAxisSettingsControl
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
        Me.cbDrawAsArrow = New System.Windows.Forms.CheckBox()
        Me.cbDrawTickLabels = New System.Windows.Forms.CheckBox()
        Me.cbDrawTicks = New System.Windows.Forms.CheckBox()
        Me.cbOriginLines = New System.Windows.Forms.CheckBox()
        Me.cbGridlines = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbDrawAsArrow
        '
        Me.cbDrawAsArrow.AutoSize = True
        Me.cbDrawAsArrow.Location = New System.Drawing.Point(3, 49)
        Me.cbDrawAsArrow.Name = "cbDrawAsArrow"
        Me.cbDrawAsArrow.Size = New System.Drawing.Size(115, 17)
        Me.cbDrawAsArrow.TabIndex = 57
        Me.cbDrawAsArrow.Text = "Draw axis as arrow"
        Me.cbDrawAsArrow.UseVisualStyleBackColor = True
        '
        'cbDrawTickLabels
        '
        Me.cbDrawTickLabels.AutoSize = True
        Me.cbDrawTickLabels.Location = New System.Drawing.Point(3, 26)
        Me.cbDrawTickLabels.Name = "cbDrawTickLabels"
        Me.cbDrawTickLabels.Size = New System.Drawing.Size(101, 17)
        Me.cbDrawTickLabels.TabIndex = 56
        Me.cbDrawTickLabels.Text = "Draw tick labels"
        Me.cbDrawTickLabels.UseVisualStyleBackColor = True
        '
        'cbDrawTicks
        '
        Me.cbDrawTicks.AutoSize = True
        Me.cbDrawTicks.Location = New System.Drawing.Point(3, 3)
        Me.cbDrawTicks.Name = "cbDrawTicks"
        Me.cbDrawTicks.Size = New System.Drawing.Size(76, 17)
        Me.cbDrawTicks.TabIndex = 55
        Me.cbDrawTicks.Text = "Draw ticks"
        Me.cbDrawTicks.UseVisualStyleBackColor = True
        '
        'cbOriginLines
        '
        Me.cbOriginLines.AutoSize = True
        Me.cbOriginLines.Location = New System.Drawing.Point(124, 26)
        Me.cbOriginLines.Name = "cbOriginLines"
        Me.cbOriginLines.Size = New System.Drawing.Size(100, 17)
        Me.cbOriginLines.TabIndex = 54
        Me.cbOriginLines.Text = "Show origin line"
        Me.cbOriginLines.UseVisualStyleBackColor = True
        '
        'cbGridlines
        '
        Me.cbGridlines.AutoSize = True
        Me.cbGridlines.Location = New System.Drawing.Point(124, 3)
        Me.cbGridlines.Name = "cbGridlines"
        Me.cbGridlines.Size = New System.Drawing.Size(94, 17)
        Me.cbGridlines.TabIndex = 53
        Me.cbGridlines.Text = "Show gridlines"
        Me.cbGridlines.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cbDrawTicks, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbOriginLines, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbDrawAsArrow, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cbGridlines, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbDrawTickLabels, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(246, 86)
        Me.TableLayoutPanel1.TabIndex = 58
        '
        'CommonAxisSettingsControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CommonAxisSettingsControl"
        Me.Size = New System.Drawing.Size(246, 86)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cbDrawAsArrow As System.Windows.Forms.CheckBox
    Private WithEvents cbDrawTickLabels As System.Windows.Forms.CheckBox
    Private WithEvents cbDrawTicks As System.Windows.Forms.CheckBox
    Private WithEvents cbOriginLines As System.Windows.Forms.CheckBox
    Private WithEvents cbGridlines As System.Windows.Forms.CheckBox
    Private WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
End Class
End Namespace
