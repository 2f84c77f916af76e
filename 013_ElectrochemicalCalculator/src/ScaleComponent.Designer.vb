<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ScaleComponent
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tlpScaleConvertOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Scale2 = New Electrochemical_Calculator.Scale()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Scale1 = New Electrochemical_Calculator.Scale()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.numPotentialAsked = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cbPotentialAskedScale = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.numVoltScale1 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.numVoltScale2 = New Electrochemical_Calculator.GeneralTools.NumericInputbox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cbScaling = New System.Windows.Forms.ComboBox()
        Me.tlpScaleConvertOuter.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpScaleConvertOuter
        '
        Me.tlpScaleConvertOuter.ColumnCount = 3
        Me.tlpScaleConvertOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpScaleConvertOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpScaleConvertOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpScaleConvertOuter.Controls.Add(Me.TableLayoutPanel2, 0, 3)
        Me.tlpScaleConvertOuter.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.tlpScaleConvertOuter.Controls.Add(Me.FlowLayoutPanel2, 0, 1)
        Me.tlpScaleConvertOuter.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.tlpScaleConvertOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpScaleConvertOuter.Location = New System.Drawing.Point(0, 0)
        Me.tlpScaleConvertOuter.Name = "tlpScaleConvertOuter"
        Me.tlpScaleConvertOuter.RowCount = 4
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpScaleConvertOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpScaleConvertOuter.Size = New System.Drawing.Size(434, 393)
        Me.tlpScaleConvertOuter.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.tlpScaleConvertOuter.SetColumnSpan(Me.TableLayoutPanel2, 3)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label55, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Scale2, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 346)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(428, 44)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(3, 7)
        Me.Label55.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(43, 13)
        Me.Label55.TabIndex = 1
        Me.Label55.Text = "Scale 2"
        '
        'Scale2
        '
        Me.Scale2.BackColor = System.Drawing.Color.White
        Me.Scale2.Center = 0.0R
        Me.Scale2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Scale2.IsAntiProportional = False
        Me.Scale2.Location = New System.Drawing.Point(52, 3)
        Me.Scale2.Name = "Scale2"
        Me.Scale2.Range = 1.5R
        Me.Scale2.Size = New System.Drawing.Size(373, 38)
        Me.Scale2.Steps = 3
        Me.Scale2.TabIndex = 88
        Me.Scale2.Text = "Scale2"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.tlpScaleConvertOuter.SetColumnSpan(Me.TableLayoutPanel1, 3)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label54, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Scale1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 296)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(428, 44)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(3, 7)
        Me.Label54.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(43, 13)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "Scale 1"
        '
        'Scale1
        '
        Me.Scale1.BackColor = System.Drawing.Color.White
        Me.Scale1.Center = 0.0R
        Me.Scale1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Scale1.IsAntiProportional = False
        Me.Scale1.Location = New System.Drawing.Point(52, 3)
        Me.Scale1.Name = "Scale1"
        Me.Scale1.Range = 1.5R
        Me.Scale1.Size = New System.Drawing.Size(373, 38)
        Me.Scale1.Steps = 3
        Me.Scale1.TabIndex = 87
        Me.Scale1.Text = "Scale1"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.tlpScaleConvertOuter.SetColumnSpan(Me.FlowLayoutPanel2, 3)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label37)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label38)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label39)
        Me.FlowLayoutPanel2.Controls.Add(Me.numPotentialAsked)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label40)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label41)
        Me.FlowLayoutPanel2.Controls.Add(Me.cbPotentialAskedScale)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label42)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label43)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label44)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label45)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label46)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label47)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(10, 83)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(10)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(414, 200)
        Me.FlowLayoutPanel2.TabIndex = 1
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(0, 7)
        Me.Label37.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(33, 13)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "What"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(33, 7)
        Me.Label38.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(47, 13)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "potential"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(80, 7)
        Me.Label39.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(30, 13)
        Me.Label39.TabIndex = 5
        Me.Label39.Text = "does"
        '
        'numPotentialAsked
        '
        Me.numPotentialAsked.ChangeBackcolor = False
        Me.numPotentialAsked.ChangeForecolor = True
        Me.numPotentialAsked.ForeColor = System.Drawing.Color.Green
        Me.numPotentialAsked.FormatString = "G"
        Me.numPotentialAsked.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numPotentialAsked.InvalidForeColor = System.Drawing.Color.Red
        Me.numPotentialAsked.Location = New System.Drawing.Point(113, 3)
        Me.numPotentialAsked.Maximum = 10000000000000.0R
        Me.numPotentialAsked.Minimum = -1000000000000.0R
        Me.numPotentialAsked.Name = "numPotentialAsked"
        Me.numPotentialAsked.Size = New System.Drawing.Size(44, 20)
        Me.numPotentialAsked.TabIndex = 6
        Me.numPotentialAsked.Text = "0"
        Me.numPotentialAsked.ValidBackColor = System.Drawing.Color.White
        Me.numPotentialAsked.ValidForeColor = System.Drawing.Color.Green
        Me.numPotentialAsked.Value = 0.0R
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(160, 7)
        Me.Label40.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(14, 13)
        Me.Label40.TabIndex = 7
        Me.Label40.Text = "V"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(174, 7)
        Me.Label41.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 13)
        Me.Label41.TabIndex = 8
        Me.Label41.Text = "on"
        '
        'cbPotentialAskedScale
        '
        Me.cbPotentialAskedScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPotentialAskedScale.FormattingEnabled = True
        Me.cbPotentialAskedScale.Items.AddRange(New Object() {"Scale 1", "Scale 2"})
        Me.cbPotentialAskedScale.Location = New System.Drawing.Point(196, 3)
        Me.cbPotentialAskedScale.Name = "cbPotentialAskedScale"
        Me.cbPotentialAskedScale.Size = New System.Drawing.Size(121, 21)
        Me.cbPotentialAskedScale.TabIndex = 14
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(320, 7)
        Me.Label42.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(60, 13)
        Me.Label42.TabIndex = 15
        Me.Label42.Text = "correspond"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(380, 7)
        Me.Label43.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(16, 13)
        Me.Label43.TabIndex = 16
        Me.Label43.Text = "to"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(0, 34)
        Me.Label44.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(19, 13)
        Me.Label44.TabIndex = 17
        Me.Label44.Text = "on"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(19, 34)
        Me.Label45.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(22, 13)
        Me.Label45.TabIndex = 18
        Me.Label45.Text = "the"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(41, 34)
        Me.Label46.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(31, 13)
        Me.Label46.TabIndex = 19
        Me.Label46.Text = "other"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(72, 34)
        Me.Label47.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(38, 13)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "scale?"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpScaleConvertOuter.SetColumnSpan(Me.FlowLayoutPanel1, 3)
        Me.FlowLayoutPanel1.Controls.Add(Me.numVoltScale1)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label26)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label27)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label28)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label29)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label30)
        Me.FlowLayoutPanel1.Controls.Add(Me.numVoltScale2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label31)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label32)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label33)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label34)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label35)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label36)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbScaling)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(10, 10)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(10)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(414, 53)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'numVoltScale1
        '
        Me.numVoltScale1.ChangeBackcolor = False
        Me.numVoltScale1.ChangeForecolor = True
        Me.numVoltScale1.ForeColor = System.Drawing.Color.Green
        Me.numVoltScale1.FormatString = "G"
        Me.numVoltScale1.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numVoltScale1.InvalidForeColor = System.Drawing.Color.Red
        Me.numVoltScale1.Location = New System.Drawing.Point(3, 3)
        Me.numVoltScale1.Maximum = 10000000000000.0R
        Me.numVoltScale1.Minimum = -1000000000000.0R
        Me.numVoltScale1.Name = "numVoltScale1"
        Me.numVoltScale1.Size = New System.Drawing.Size(44, 20)
        Me.numVoltScale1.TabIndex = 0
        Me.numVoltScale1.Text = "0"
        Me.numVoltScale1.ValidBackColor = System.Drawing.Color.White
        Me.numVoltScale1.ValidForeColor = System.Drawing.Color.Green
        Me.numVoltScale1.Value = 0.0R
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(50, 7)
        Me.Label26.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(14, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "V"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(64, 7)
        Me.Label27.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(19, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "on"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(83, 7)
        Me.Label28.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(43, 13)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Scale 1"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(126, 7)
        Me.Label29.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(65, 13)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "corresponds"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(191, 7)
        Me.Label30.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(16, 13)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "to"
        '
        'numVoltScale2
        '
        Me.numVoltScale2.ChangeBackcolor = False
        Me.numVoltScale2.ChangeForecolor = True
        Me.numVoltScale2.ForeColor = System.Drawing.Color.Green
        Me.numVoltScale2.FormatString = "G"
        Me.numVoltScale2.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numVoltScale2.InvalidForeColor = System.Drawing.Color.Red
        Me.numVoltScale2.Location = New System.Drawing.Point(210, 3)
        Me.numVoltScale2.Maximum = 10000000000000.0R
        Me.numVoltScale2.Minimum = -1000000000000.0R
        Me.numVoltScale2.Name = "numVoltScale2"
        Me.numVoltScale2.Size = New System.Drawing.Size(44, 20)
        Me.numVoltScale2.TabIndex = 6
        Me.numVoltScale2.Text = "0"
        Me.numVoltScale2.ValidBackColor = System.Drawing.Color.White
        Me.numVoltScale2.ValidForeColor = System.Drawing.Color.Green
        Me.numVoltScale2.Value = 0.0R
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(257, 7)
        Me.Label31.Margin = New System.Windows.Forms.Padding(0, 7, 3, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(14, 13)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "V"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(274, 7)
        Me.Label32.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(19, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "on"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(293, 7)
        Me.Label33.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(46, 13)
        Me.Label33.TabIndex = 9
        Me.Label33.Text = "Scale 2."
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(339, 7)
        Me.Label34.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(46, 13)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "The two"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(0, 33)
        Me.Label35.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(37, 13)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "scales"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(37, 33)
        Me.Label36.Margin = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(22, 13)
        Me.Label36.TabIndex = 12
        Me.Label36.Text = "are"
        '
        'cbScaling
        '
        Me.cbScaling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbScaling.FormattingEnabled = True
        Me.cbScaling.Items.AddRange(New Object() {"proportional.", "antiproportional."})
        Me.cbScaling.Location = New System.Drawing.Point(62, 29)
        Me.cbScaling.Name = "cbScaling"
        Me.cbScaling.Size = New System.Drawing.Size(121, 21)
        Me.cbScaling.TabIndex = 13
        '
        'ScaleComponent
        '
        Me.Controls.Add(Me.tlpScaleConvertOuter)
        Me.Name = "ScaleComponent"
        Me.Size = New System.Drawing.Size(434, 393)
        Me.tlpScaleConvertOuter.ResumeLayout(False)
        Me.tlpScaleConvertOuter.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpScaleConvertOuter As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Label55 As Label
    Friend WithEvents Scale2 As Scale
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label54 As Label
    Friend WithEvents Scale1 As Scale
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents numPotentialAsked As GeneralTools.NumericInputbox
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents cbPotentialAskedScale As ComboBox
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents numVoltScale1 As GeneralTools.NumericInputbox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents numVoltScale2 As GeneralTools.NumericInputbox
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents cbScaling As ComboBox
End Class
