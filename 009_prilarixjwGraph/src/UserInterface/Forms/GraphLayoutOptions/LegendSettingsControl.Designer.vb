Namespace UserInterface.Forms.GraphLayoutOptions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LegendSettingsControl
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
        Me.cbLegendEnabled = New System.Windows.Forms.CheckBox()
        Me.cbLegendAlwaysOpen = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbLegendTitle = New System.Windows.Forms.TextBox()
        Me.btnSetLegendTitle = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumMaxLegendLines = New prilarix.Tools.Controls.NumericInputbox()
        Me.NumMaxLegendTextLength = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.posLegend = New prilarix.Tools.Controls.PositionSelector()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.cbLegendEnabled, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbLegendAlwaysOpen, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbLegendTitle, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSetLegendTitle, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMaxLegendLines, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMaxLegendTextLength, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.posLegend, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(423, 499)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cbLegendEnabled
        '
        Me.cbLegendEnabled.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbLegendEnabled.AutoSize = True
        Me.cbLegendEnabled.Checked = True
        Me.cbLegendEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbLegendEnabled, 3)
        Me.cbLegendEnabled.Location = New System.Drawing.Point(3, 3)
        Me.cbLegendEnabled.Name = "cbLegendEnabled"
        Me.cbLegendEnabled.Size = New System.Drawing.Size(106, 17)
        Me.cbLegendEnabled.TabIndex = 1
        Me.cbLegendEnabled.Text = "Show the legend"
        Me.cbLegendEnabled.UseVisualStyleBackColor = True
        '
        'cbLegendAlwaysOpen
        '
        Me.cbLegendAlwaysOpen.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbLegendAlwaysOpen.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbLegendAlwaysOpen, 3)
        Me.cbLegendAlwaysOpen.Location = New System.Drawing.Point(3, 26)
        Me.cbLegendAlwaysOpen.Name = "cbLegendAlwaysOpen"
        Me.cbLegendAlwaysOpen.Size = New System.Drawing.Size(113, 17)
        Me.cbLegendAlwaysOpen.TabIndex = 2
        Me.cbLegendAlwaysOpen.Text = "Keep legend open"
        Me.cbLegendAlwaysOpen.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Legend Title:"
        '
        'tbLegendTitle
        '
        Me.tbLegendTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLegendTitle.Location = New System.Drawing.Point(137, 49)
        Me.tbLegendTitle.Name = "tbLegendTitle"
        Me.tbLegendTitle.Size = New System.Drawing.Size(253, 20)
        Me.tbLegendTitle.TabIndex = 10
        '
        'btnSetLegendTitle
        '
        Me.btnSetLegendTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnSetLegendTitle.Location = New System.Drawing.Point(396, 49)
        Me.btnSetLegendTitle.Name = "btnSetLegendTitle"
        Me.btnSetLegendTitle.Size = New System.Drawing.Size(24, 20)
        Me.btnSetLegendTitle.TabIndex = 11
        Me.btnSetLegendTitle.Text = "..."
        Me.btnSetLegendTitle.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Maximum number of lines:"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(106, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Maximum text length:"
        '
        'NumMaxLegendLines
        '
        Me.NumMaxLegendLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMaxLegendLines.ChangeBackcolor = False
        Me.NumMaxLegendLines.ChangeForecolor = True
        Me.NumMaxLegendLines.ForeColor = System.Drawing.Color.Green
        Me.NumMaxLegendLines.FormatString = "G"
        Me.NumMaxLegendLines.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumMaxLegendLines.InvalidForeColor = System.Drawing.Color.Red
        Me.NumMaxLegendLines.Location = New System.Drawing.Point(137, 75)
        Me.NumMaxLegendLines.Maximum = 10000.0R
        Me.NumMaxLegendLines.Minimum = 1.0R
        Me.NumMaxLegendLines.Name = "NumMaxLegendLines"
        Me.NumMaxLegendLines.Size = New System.Drawing.Size(253, 20)
        Me.NumMaxLegendLines.TabIndex = 14
        Me.NumMaxLegendLines.Text = "100"
        Me.NumMaxLegendLines.ValidBackColor = System.Drawing.Color.White
        Me.NumMaxLegendLines.ValidForeColor = System.Drawing.Color.Green
        Me.NumMaxLegendLines.Value = 100.0R
        '
        'NumMaxLegendTextLength
        '
        Me.NumMaxLegendTextLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMaxLegendTextLength.ChangeBackcolor = False
        Me.NumMaxLegendTextLength.ChangeForecolor = True
        Me.NumMaxLegendTextLength.ForeColor = System.Drawing.Color.Green
        Me.NumMaxLegendTextLength.FormatString = "G"
        Me.NumMaxLegendTextLength.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumMaxLegendTextLength.InvalidForeColor = System.Drawing.Color.Red
        Me.NumMaxLegendTextLength.Location = New System.Drawing.Point(137, 101)
        Me.NumMaxLegendTextLength.Maximum = 1000.0R
        Me.NumMaxLegendTextLength.Minimum = 0.0R
        Me.NumMaxLegendTextLength.Name = "NumMaxLegendTextLength"
        Me.NumMaxLegendTextLength.Size = New System.Drawing.Size(253, 20)
        Me.NumMaxLegendTextLength.TabIndex = 15
        Me.NumMaxLegendTextLength.Text = "100"
        Me.NumMaxLegendTextLength.ValidBackColor = System.Drawing.Color.White
        Me.NumMaxLegendTextLength.ValidForeColor = System.Drawing.Color.Green
        Me.NumMaxLegendTextLength.Value = 100.0R
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Location = New System.Drawing.Point(3, 139)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Legend Position:"
        '
        'posLegend
        '
        Me.posLegend.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.posLegend.CanSelectCenter = False
        Me.posLegend.Location = New System.Drawing.Point(3, 168)
        Me.posLegend.Name = "posLegend"
        Me.posLegend.NonSelectedColor = System.Drawing.Color.ForestGreen
        Me.posLegend.SelectedColor = System.Drawing.Color.LightGreen
        Me.posLegend.SelectedPosition = prilarix.Tools.Controls.PositionSelector.Position.TopLeft
        Me.posLegend.Size = New System.Drawing.Size(64, 64)
        Me.posLegend.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label3, 3)
        Me.Label3.Location = New System.Drawing.Point(3, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(267, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Please click the square, that marks the legend position."
        '
        'LegendSettingsControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "LegendSettingsControl"
        Me.Size = New System.Drawing.Size(423, 499)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents cbLegendEnabled As CheckBox
    Private WithEvents cbLegendAlwaysOpen As CheckBox
    Private WithEvents Label5 As Label
    Private WithEvents tbLegendTitle As TextBox
    Private WithEvents btnSetLegendTitle As Button
    Private WithEvents Label10 As Label
    Private WithEvents Label11 As Label
    Private WithEvents NumMaxLegendLines As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents NumMaxLegendTextLength As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Label1 As Label
    Private WithEvents posLegend As prilarix.Tools.Controls.PositionSelector
    Private WithEvents Label3 As Label
End Class
End Namespace
