Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class TicksCalculationSettings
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numTickDistance = New prilarix.Tools.Controls.NumericInputbox()
        Me.numTickRoot = New prilarix.Tools.Controls.NumericInputbox()
        Me.rbByTickDistance = New System.Windows.Forms.RadioButton()
        Me.rbByTickCount = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numMajorTicks = New prilarix.Tools.Controls.NumericInputbox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumMinorTicks = New prilarix.Tools.Controls.NumericInputbox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Root:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(148, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Distance:"
        '
        'numTickDistance
        '
        Me.numTickDistance.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numTickDistance.ChangeBackcolor = False
        Me.numTickDistance.ChangeForecolor = True
        Me.numTickDistance.ForeColor = System.Drawing.Color.Green
        Me.numTickDistance.FormatString = "G"
        Me.numTickDistance.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numTickDistance.InvalidForeColor = System.Drawing.Color.Red
        Me.numTickDistance.Location = New System.Drawing.Point(206, 75)
        Me.numTickDistance.Maximum = 1.0E+30R
        Me.numTickDistance.Minimum = 1.0E-15R
        Me.numTickDistance.Name = "numTickDistance"
        Me.numTickDistance.Size = New System.Drawing.Size(72, 20)
        Me.numTickDistance.TabIndex = 59
        Me.numTickDistance.Text = "5"
        Me.numTickDistance.ValidBackColor = System.Drawing.Color.White
        Me.numTickDistance.ValidForeColor = System.Drawing.Color.Green
        Me.numTickDistance.Value = 5.0R
        '
        'numTickRoot
        '
        Me.numTickRoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numTickRoot.ChangeBackcolor = False
        Me.numTickRoot.ChangeForecolor = True
        Me.numTickRoot.ForeColor = System.Drawing.Color.Green
        Me.numTickRoot.FormatString = "G"
        Me.numTickRoot.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numTickRoot.InvalidForeColor = System.Drawing.Color.Red
        Me.numTickRoot.Location = New System.Drawing.Point(70, 75)
        Me.numTickRoot.Maximum = 1.0E+15R
        Me.numTickRoot.Minimum = -1.0E+15R
        Me.numTickRoot.Name = "numTickRoot"
        Me.numTickRoot.Size = New System.Drawing.Size(72, 20)
        Me.numTickRoot.TabIndex = 58
        Me.numTickRoot.Text = "5"
        Me.numTickRoot.ValidBackColor = System.Drawing.Color.White
        Me.numTickRoot.ValidForeColor = System.Drawing.Color.Green
        Me.numTickRoot.Value = 5.0R
        '
        'rbByTickDistance
        '
        Me.rbByTickDistance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbByTickDistance.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.rbByTickDistance, 4)
        Me.rbByTickDistance.Location = New System.Drawing.Point(3, 52)
        Me.rbByTickDistance.Name = "rbByTickDistance"
        Me.rbByTickDistance.Size = New System.Drawing.Size(100, 17)
        Me.rbByTickDistance.TabIndex = 57
        Me.rbByTickDistance.TabStop = True
        Me.rbByTickDistance.Text = "By tick distance"
        Me.rbByTickDistance.UseVisualStyleBackColor = True
        '
        'rbByTickCount
        '
        Me.rbByTickCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbByTickCount.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.rbByTickCount, 4)
        Me.rbByTickCount.Location = New System.Drawing.Point(3, 3)
        Me.rbByTickCount.Name = "rbByTickCount"
        Me.rbByTickCount.Size = New System.Drawing.Size(140, 17)
        Me.rbByTickCount.TabIndex = 56
        Me.rbByTickCount.TabStop = True
        Me.rbByTickCount.Text = "By number of major ticks"
        Me.rbByTickCount.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 29)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(61, 13)
        Me.Label16.TabIndex = 55
        Me.Label16.Text = "Major ticks:"
        '
        'numMajorTicks
        '
        Me.numMajorTicks.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMajorTicks.ChangeBackcolor = False
        Me.numMajorTicks.ChangeForecolor = True
        Me.numMajorTicks.ForeColor = System.Drawing.Color.Green
        Me.numMajorTicks.FormatString = "G"
        Me.numMajorTicks.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numMajorTicks.InvalidForeColor = System.Drawing.Color.Red
        Me.numMajorTicks.Location = New System.Drawing.Point(70, 26)
        Me.numMajorTicks.Maximum = 100.0R
        Me.numMajorTicks.Minimum = 2.0R
        Me.numMajorTicks.Name = "numMajorTicks"
        Me.numMajorTicks.Size = New System.Drawing.Size(72, 20)
        Me.numMajorTicks.TabIndex = 54
        Me.numMajorTicks.Text = "5"
        Me.numMajorTicks.ValidBackColor = System.Drawing.Color.White
        Me.numMajorTicks.ValidForeColor = System.Drawing.Color.Green
        Me.numMajorTicks.Value = 5.0R
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.rbByTickCount, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numTickDistance, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numTickRoot, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.rbByTickDistance, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.numMajorTicks, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMinorTicks, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(281, 160)
        Me.TableLayoutPanel1.TabIndex = 62
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Minor ticks:"
        '
        'NumMinorTicks
        '
        Me.NumMinorTicks.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMinorTicks.ChangeBackcolor = False
        Me.NumMinorTicks.ChangeForecolor = True
        Me.NumMinorTicks.ForeColor = System.Drawing.Color.Green
        Me.NumMinorTicks.FormatString = "G"
        Me.NumMinorTicks.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumMinorTicks.InvalidForeColor = System.Drawing.Color.Red
        Me.NumMinorTicks.Location = New System.Drawing.Point(70, 109)
        Me.NumMinorTicks.Maximum = 100.0R
        Me.NumMinorTicks.Minimum = 2.0R
        Me.NumMinorTicks.Name = "NumMinorTicks"
        Me.NumMinorTicks.Size = New System.Drawing.Size(72, 20)
        Me.NumMinorTicks.TabIndex = 63
        Me.NumMinorTicks.Text = "5"
        Me.NumMinorTicks.ValidBackColor = System.Drawing.Color.White
        Me.NumMinorTicks.ValidForeColor = System.Drawing.Color.Green
        Me.NumMinorTicks.Value = 5.0R
        '
        'TicksCalculationSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TicksCalculationSettings"
        Me.Size = New System.Drawing.Size(281, 160)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Label2 As Label
    Private WithEvents Label3 As Label
    Private WithEvents numTickDistance As Tools.Controls.NumericInputbox
    Private WithEvents numTickRoot As Tools.Controls.NumericInputbox
    Private WithEvents rbByTickDistance As RadioButton
    Private WithEvents rbByTickCount As RadioButton
    Private WithEvents Label16 As Label
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents numMajorTicks As Tools.Controls.NumericInputbox
    Private WithEvents NumMinorTicks As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Label1 As Label
End Class
End Namespace
