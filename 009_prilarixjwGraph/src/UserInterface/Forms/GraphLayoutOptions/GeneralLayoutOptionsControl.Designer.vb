Namespace UserInterface.Forms.GraphLayoutOptions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralLayoutOptionsControl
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numScale = New prilarix.Tools.Controls.NumericInputbox()
        Me.cbShowMessage = New System.Windows.Forms.CheckBox()
        Me.cbScaleProportional = New System.Windows.Forms.CheckBox()
        Me.cbShowInactiveAxes = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numDSDisplay = New prilarix.Tools.Controls.NumericInputbox()
        Me.CbUseLegacyZooming = New System.Windows.Forms.CheckBox()
        Me.CbUseZoomOffset = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbDistanceLimitMode = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumLimitDistance = New prilarix.Tools.Controls.NumericInputbox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numScale, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbShowMessage, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbScaleProportional, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cbShowInactiveAxes, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.numDSDisplay, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CbUseLegacyZooming, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CbUseZoomOffset, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.CbDistanceLimitMode, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.NumLimitDistance, 1, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(335, 319)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Scaling factor:"
        '
        'numScale
        '
        Me.numScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numScale.ChangeBackcolor = False
        Me.numScale.ChangeForecolor = True
        Me.numScale.ForeColor = System.Drawing.Color.Green
        Me.numScale.FormatString = "G"
        Me.numScale.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numScale.InvalidForeColor = System.Drawing.Color.Red
        Me.numScale.Location = New System.Drawing.Point(167, 3)
        Me.numScale.Maximum = 25.0R
        Me.numScale.Minimum = 0.25R
        Me.numScale.Name = "numScale"
        Me.numScale.Size = New System.Drawing.Size(165, 20)
        Me.numScale.TabIndex = 3
        Me.numScale.Text = "0.25"
        Me.numScale.ValidBackColor = System.Drawing.Color.White
        Me.numScale.ValidForeColor = System.Drawing.Color.Green
        Me.numScale.Value = 0.25R
        '
        'cbShowMessage
        '
        Me.cbShowMessage.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbShowMessage.AutoSize = True
        Me.cbShowMessage.Checked = True
        Me.cbShowMessage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbShowMessage, 2)
        Me.cbShowMessage.Location = New System.Drawing.Point(3, 29)
        Me.cbShowMessage.Name = "cbShowMessage"
        Me.cbShowMessage.Size = New System.Drawing.Size(181, 17)
        Me.cbShowMessage.TabIndex = 4
        Me.cbShowMessage.Text = "Show graph message if available"
        Me.cbShowMessage.UseVisualStyleBackColor = True
        '
        'cbScaleProportional
        '
        Me.cbScaleProportional.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbScaleProportional.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbScaleProportional, 2)
        Me.cbScaleProportional.Location = New System.Drawing.Point(3, 52)
        Me.cbScaleProportional.Name = "cbScaleProportional"
        Me.cbScaleProportional.Size = New System.Drawing.Size(164, 17)
        Me.cbScaleProportional.TabIndex = 7
        Me.cbScaleProportional.Text = "Scale X/Y1 axes proportional"
        Me.cbScaleProportional.UseVisualStyleBackColor = True
        '
        'cbShowInactiveAxes
        '
        Me.cbShowInactiveAxes.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbShowInactiveAxes.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbShowInactiveAxes, 2)
        Me.cbShowInactiveAxes.Location = New System.Drawing.Point(3, 75)
        Me.cbShowInactiveAxes.Name = "cbShowInactiveAxes"
        Me.cbShowInactiveAxes.Size = New System.Drawing.Size(118, 17)
        Me.cbShowInactiveAxes.TabIndex = 8
        Me.cbShowInactiveAxes.Text = "Show inactive axes"
        Me.cbShowInactiveAxes.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(158, 13)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "Datapoint Display Duration [ms]:"
        '
        'numDSDisplay
        '
        Me.numDSDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numDSDisplay.ChangeBackcolor = False
        Me.numDSDisplay.ChangeForecolor = True
        Me.numDSDisplay.ForeColor = System.Drawing.Color.Green
        Me.numDSDisplay.FormatString = "G"
        Me.numDSDisplay.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numDSDisplay.InvalidForeColor = System.Drawing.Color.Red
        Me.numDSDisplay.Location = New System.Drawing.Point(167, 98)
        Me.numDSDisplay.Maximum = 10000000.0R
        Me.numDSDisplay.Minimum = 1.0R
        Me.numDSDisplay.Name = "numDSDisplay"
        Me.numDSDisplay.Size = New System.Drawing.Size(165, 20)
        Me.numDSDisplay.TabIndex = 58
        Me.numDSDisplay.Text = "1"
        Me.numDSDisplay.ValidBackColor = System.Drawing.Color.White
        Me.numDSDisplay.ValidForeColor = System.Drawing.Color.Green
        Me.numDSDisplay.Value = 1.0R
        '
        'CbUseLegacyZooming
        '
        Me.CbUseLegacyZooming.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbUseLegacyZooming.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbUseLegacyZooming, 2)
        Me.CbUseLegacyZooming.Location = New System.Drawing.Point(3, 124)
        Me.CbUseLegacyZooming.Name = "CbUseLegacyZooming"
        Me.CbUseLegacyZooming.Size = New System.Drawing.Size(144, 17)
        Me.CbUseLegacyZooming.TabIndex = 59
        Me.CbUseLegacyZooming.Text = "Use legacy zoomin mode"
        Me.CbUseLegacyZooming.UseVisualStyleBackColor = True
        '
        'CbUseZoomOffset
        '
        Me.CbUseZoomOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbUseZoomOffset.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbUseZoomOffset, 2)
        Me.CbUseZoomOffset.Location = New System.Drawing.Point(3, 147)
        Me.CbUseZoomOffset.Name = "CbUseZoomOffset"
        Me.CbUseZoomOffset.Size = New System.Drawing.Size(160, 17)
        Me.CbUseZoomOffset.TabIndex = 60
        Me.CbUseZoomOffset.Text = "Use Y1/Y2 auto-zoom offset"
        Me.CbUseZoomOffset.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "Draw limit mode:"
        '
        'CbDistanceLimitMode
        '
        Me.CbDistanceLimitMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbDistanceLimitMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbDistanceLimitMode.FormattingEnabled = True
        Me.CbDistanceLimitMode.Items.AddRange(New Object() {"No Limit", "Euclidian", "Min. X or Y", "X distance", "Y distance"})
        Me.CbDistanceLimitMode.Location = New System.Drawing.Point(167, 170)
        Me.CbDistanceLimitMode.Name = "CbDistanceLimitMode"
        Me.CbDistanceLimitMode.Size = New System.Drawing.Size(165, 21)
        Me.CbDistanceLimitMode.TabIndex = 64
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "Draw limit [px]:"
        '
        'NumLimitDistance
        '
        Me.NumLimitDistance.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumLimitDistance.ChangeBackcolor = False
        Me.NumLimitDistance.ChangeForecolor = True
        Me.NumLimitDistance.ForeColor = System.Drawing.Color.Green
        Me.NumLimitDistance.FormatString = "G"
        Me.NumLimitDistance.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.NumLimitDistance.InvalidForeColor = System.Drawing.Color.Red
        Me.NumLimitDistance.Location = New System.Drawing.Point(167, 197)
        Me.NumLimitDistance.Maximum = 10000.0R
        Me.NumLimitDistance.Minimum = 0.5R
        Me.NumLimitDistance.Name = "NumLimitDistance"
        Me.NumLimitDistance.Size = New System.Drawing.Size(165, 20)
        Me.NumLimitDistance.TabIndex = 66
        Me.NumLimitDistance.Text = "0.5"
        Me.NumLimitDistance.ValidBackColor = System.Drawing.Color.White
        Me.NumLimitDistance.ValidForeColor = System.Drawing.Color.Green
        Me.NumLimitDistance.Value = 0.5R
        '
        'GeneralLayoutOptionsControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "GeneralLayoutOptionsControl"
        Me.Size = New System.Drawing.Size(335, 319)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents Label2 As Label
    Private WithEvents numScale As Tools.Controls.NumericInputbox
    Private WithEvents cbShowMessage As CheckBox
    Private WithEvents cbScaleProportional As CheckBox
    Private WithEvents cbShowInactiveAxes As CheckBox


    Private WithEvents Label6 As Label
    Private WithEvents numDSDisplay As Tools.Controls.NumericInputbox
    Private WithEvents CbUseLegacyZooming As CheckBox
    Private WithEvents CbUseZoomOffset As CheckBox
    Private WithEvents Label7 As Label
    Private WithEvents CbDistanceLimitMode As ComboBox
    Private WithEvents Label8 As Label
    Private WithEvents NumLimitDistance As Tools.Controls.NumericInputbox
End Class
End Namespace
