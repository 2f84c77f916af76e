Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.Designer(GetType(prilarix.Tools.Controls.FixedHeightDesigner))> _
Partial Class AxisTextSizeControl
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
        Me.numLabelSize = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numTitleSize = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.numLabelSize, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numTitleSize, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(352, 28)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'numLabelSize
        '
        Me.numLabelSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numLabelSize.ChangeBackcolor = False
        Me.numLabelSize.ChangeForecolor = True
        Me.numLabelSize.ForeColor = System.Drawing.Color.Green
        Me.numLabelSize.FormatString = "0.##"
        Me.numLabelSize.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numLabelSize.InvalidForeColor = System.Drawing.Color.Red
        Me.numLabelSize.Location = New System.Drawing.Point(252, 4)
        Me.numLabelSize.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.numLabelSize.Maximum = 200R
        Me.numLabelSize.Minimum = 0.1R
        Me.numLabelSize.Name = "numLabelSize"
        Me.numLabelSize.Size = New System.Drawing.Size(97, 20)
        Me.numLabelSize.TabIndex = 46
        Me.numLabelSize.Text = "0.1"
        Me.numLabelSize.ValidBackColor = System.Drawing.Color.White
        Me.numLabelSize.ValidForeColor = System.Drawing.Color.Green
        Me.numLabelSize.Value = 0.1R
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(205, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Labels:"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Font sizes:"
        '
        'numTitleSize
        '
        Me.numTitleSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numTitleSize.ChangeBackcolor = False
        Me.numTitleSize.ChangeForecolor = True
        Me.numTitleSize.ForeColor = System.Drawing.Color.Green
        Me.numTitleSize.FormatString = "0.##"
        Me.numTitleSize.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numTitleSize.InvalidForeColor = System.Drawing.Color.Red
        Me.numTitleSize.Location = New System.Drawing.Point(102, 4)
        Me.numTitleSize.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.numTitleSize.Maximum = 200R
        Me.numTitleSize.Minimum = 0.1R
        Me.numTitleSize.Name = "numTitleSize"
        Me.numTitleSize.Size = New System.Drawing.Size(97, 20)
        Me.numTitleSize.TabIndex = 43
        Me.numTitleSize.Text = "0.1"
        Me.numTitleSize.ValidBackColor = System.Drawing.Color.White
        Me.numTitleSize.ValidForeColor = System.Drawing.Color.Green
        Me.numTitleSize.Value = 0.1R
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(66, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Title:"
        '
        'AxisTextSizeControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AxisTextSizeControl"
        Me.Size = New System.Drawing.Size(352, 28)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents numLabelSize As Tools.Controls.NumericInputbox
    Private WithEvents Label11 As Label
    Private WithEvents Label5 As Label
    Private WithEvents numTitleSize As Tools.Controls.NumericInputbox
    Private WithEvents Label1 As Label
End Class
End Namespace
