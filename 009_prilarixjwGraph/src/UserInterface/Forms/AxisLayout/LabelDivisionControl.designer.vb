Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabelDivisionControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.numDivideBy = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numDivideBy, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(343, 31)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'numDivideBy
        '
        Me.numDivideBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numDivideBy.ChangeBackcolor = False
        Me.numDivideBy.ChangeForecolor = True
        Me.numDivideBy.ForeColor = System.Drawing.Color.Green
        Me.numDivideBy.FormatString = "G"
        Me.numDivideBy.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numDivideBy.InvalidForeColor = System.Drawing.Color.Red
        Me.numDivideBy.Location = New System.Drawing.Point(113, 5)
        Me.numDivideBy.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.numDivideBy.Maximum = 1.0E+100R
        Me.numDivideBy.Minimum = -1.0E+100R
        Me.numDivideBy.Name = "numDivideBy"
        Me.numDivideBy.Size = New System.Drawing.Size(205, 20)
        Me.numDivideBy.TabIndex = 64
        Me.numDivideBy.Text = "1"
        Me.numDivideBy.ValidBackColor = System.Drawing.Color.White
        Me.numDivideBy.ValidForeColor = System.Drawing.Color.Green
        Me.numDivideBy.Value = 1.0R
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 13)
        Me.Label10.TabIndex = 63
        Me.Label10.Text = "Divide tick labels by:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PictureBox1.Image = My.Resources.Resources.InfoSmall
        Me.PictureBox1.Location = New System.Drawing.Point(324, 7)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 65
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "This purely affects the numbers printed on the axis and not the underlying data. " &
        "All data functions will work without this factor, e.g. tooltips or analysis circ" &
        "les!")
        '
        'LabelDivisionControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "LabelDivisionControl"
        Me.Size = New System.Drawing.Size(343, 31)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Private WithEvents PictureBox1 As Windows.Forms.PictureBox
    Private WithEvents numDivideBy As Tools.Controls.NumericInputbox
    Private WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
