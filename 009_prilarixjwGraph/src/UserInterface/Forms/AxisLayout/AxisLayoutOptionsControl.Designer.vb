Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AxisLayoutOptionsControl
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
        Me.GroupBox1 = New prilarix.Tools.Controls.ForeColorGroupbox()
        Me.AxisTitleControl1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisTitleControl()
        Me.AxisTextSizeControl1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisTextSizeControl()
        Me.TicksCalculationSettings1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.TicksCalculationSettings()
        Me.LabelDivisionControl1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.LabelDivisionControl()
        Me.TickLabelFormatControl1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.TickLabelFormatControl()
        Me.CommonAxisSettingsControl1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.CommonAxisSettingsControl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.AxisTitleControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.AxisTextSizeControl1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDivisionControl1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TickLabelFormatControl1, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CommonAxisSettingsControl1, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(341, 348)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TicksCalculationSettings1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(335, 155)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tick Settings"
        '
        'AxisTitleControl1
        '
        Me.AxisTitleControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisTitleControl1.EnableOverride = False
        Me.AxisTitleControl1.Location = New System.Drawing.Point(3, 3)
        Me.AxisTitleControl1.Name = "AxisTitleControl1"
        Me.AxisTitleControl1.Size = New System.Drawing.Size(335, 20)
        Me.AxisTitleControl1.TabIndex = 0
        Me.AxisTitleControl1.Title = ""
        '
        'AxisTextSizeControl1
        '
        Me.AxisTextSizeControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisTextSizeControl1.LabelSize = 0.1!
        Me.AxisTextSizeControl1.Location = New System.Drawing.Point(3, 29)
        Me.AxisTextSizeControl1.Name = "AxisTextSizeControl1"
        Me.AxisTextSizeControl1.Size = New System.Drawing.Size(335, 20)
        Me.AxisTextSizeControl1.TabIndex = 1
        Me.AxisTextSizeControl1.TitleSize = 0.1!
        '
        'TicksCalculationSettings1
        '
        Me.TicksCalculationSettings1.CalculationMode = Axis.TickCalculationModes.NumberOfTicks
        Me.TicksCalculationSettings1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TicksCalculationSettings1.Location = New System.Drawing.Point(3, 16)
        Me.TicksCalculationSettings1.MajorTickCount = 5
        Me.TicksCalculationSettings1.MinorTickCount = 5
        Me.TicksCalculationSettings1.Name = "TicksCalculationSettings1"
        Me.TicksCalculationSettings1.Size = New System.Drawing.Size(329, 136)
        Me.TicksCalculationSettings1.TabIndex = 0
        Me.TicksCalculationSettings1.TickDistance = 5R
        Me.TicksCalculationSettings1.TickRoot = 5R
        '
        'LabelDivisionControl1
        '
        Me.LabelDivisionControl1.DivideBy = 1R
        Me.LabelDivisionControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDivisionControl1.Location = New System.Drawing.Point(3, 216)
        Me.LabelDivisionControl1.Name = "LabelDivisionControl1"
        Me.LabelDivisionControl1.Size = New System.Drawing.Size(335, 20)
        Me.LabelDivisionControl1.TabIndex = 3
        '
        'TickLabelFormatControl1
        '
        Me.TickLabelFormatControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TickLabelFormatControl1.Location = New System.Drawing.Point(3, 242)
        Me.TickLabelFormatControl1.Name = "TickLabelFormatControl1"
        Me.TickLabelFormatControl1.Size = New System.Drawing.Size(335, 17)
        Me.TickLabelFormatControl1.TabIndex = 4
        Me.TickLabelFormatControl1.TickLabelFormat = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        '
        'CommonAxisSettingsControl1
        '
        Me.CommonAxisSettingsControl1.DrawAsArrow = False
        Me.CommonAxisSettingsControl1.DrawTickLabels = False
        Me.CommonAxisSettingsControl1.DrawTicks = False
        Me.CommonAxisSettingsControl1.Location = New System.Drawing.Point(3, 265)
        Me.CommonAxisSettingsControl1.Name = "CommonAxisSettingsControl1"
        Me.CommonAxisSettingsControl1.ShowGridlines = False
        Me.CommonAxisSettingsControl1.ShowOriginline = False
        Me.CommonAxisSettingsControl1.Size = New System.Drawing.Size(246, 71)
        Me.CommonAxisSettingsControl1.TabIndex = 5
        '
        'AxisLayoutOptionsControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AxisLayoutOptionsControl"
        Me.Size = New System.Drawing.Size(341, 348)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents AxisTitleControl1 As AxisTitleControl
    Friend WithEvents AxisTextSizeControl1 As AxisTextSizeControl
    Friend WithEvents GroupBox1 As Tools.Controls.ForeColorGroupbox
    Friend WithEvents LabelDivisionControl1 As LabelDivisionControl
    Friend WithEvents TickLabelFormatControl1 As TickLabelFormatControl
    Friend WithEvents CommonAxisSettingsControl1 As CommonAxisSettingsControl
    Friend WithEvents TicksCalculationSettings1 As TicksCalculationSettings
End Class
End Namespace
