Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AxisDesigner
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
        Me.components = New System.ComponentModel.Container()
        Me.JwGraphControl1 = New prilarix.jwGraph.jwGraphControl()
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CeAxisLineColor = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnEditTitleFont = New System.Windows.Forms.Button()
        Me.BtnEditTickStyle = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnEditOriginLineStyle = New System.Windows.Forms.Button()
        Me.BtnEditGridLineStyle = New System.Windows.Forms.Button()
        Me.CbGridLineEnabled = New System.Windows.Forms.CheckBox()
        Me.CbOriginLineEnabled = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CeTitleColor = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbTextRenderStyle = New LanteTix_Shared.GraphStylesv2.TextRenderStyleCombobox()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'JwGraphControl1
        '
        Me.JwGraphControl1.AutoScaleBorder = 0.1R
        Me.JwGraphControl1.AutoscaleGraphBorders = True
        Me.JwGraphControl1.AxisThickness = 2.0!
        Me.JwGraphControl1.BottomRightColor = System.Drawing.Color.LightSteelBlue
        Me.JwGraphControl1.CenterImage = Nothing
        Me.JwGraphControl1.CenterImageMaxSize = New System.Drawing.Size(0, 0)
        Me.JwGraphControl1.CenterImageMinSize = New System.Drawing.Size(0, 0)
        Me.JwGraphControl1.ConnectLineSeries = False
        Me.JwGraphControl1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.JwGraphControl1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.JwGraphControl1.DistanceLimit = 1.0R
        Me.JwGraphControl1.DistanceLimitMode = prilarix.jwGraph.DistanceLimitMode.Euclidian
        Me.JwGraphControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JwGraphControl1.DrawInactiveAxisTitles = False
        Me.JwGraphControl1.EnableAutoscaling = True
        Me.JwGraphControl1.EnableGraphObjects = True
        Me.JwGraphControl1.EnableMarkers = True
        Me.JwGraphControl1.EnablePerMonitorFontScaling = False
        Me.JwGraphControl1.EraserVisible = False
        Me.JwGraphControl1.ForceScaleProportionalWithGraphBorder = False
        Me.JwGraphControl1.FreeMarkerCount = 0
        Me.JwGraphControl1.GraphBackColor = System.Drawing.Color.GhostWhite
        Me.JwGraphControl1.GraphBorder = New System.Windows.Forms.Padding(115, 20, 115, 70)
        Me.JwGraphControl1.HighQuality = True
        Me.JwGraphControl1.HorizontalMarkerCount = 0
        Me.JwGraphControl1.IncludeMarkersInScaling = True
        Me.JwGraphControl1.LeftMouseAction = prilarix.jwGraph.jwGraphControl.enLeftMouseAction.ZoomIn
        Me.JwGraphControl1.LeftMouseFunctionalityEnabled = True
        '
        '
        '
        Me.JwGraphControl1.Legend.BorderColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Legend.EnableLegend = True
        Me.JwGraphControl1.Legend.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.JwGraphControl1.Legend.HideTitle = False
        Me.JwGraphControl1.Legend.isExpanded = False
        Me.JwGraphControl1.Legend.LegendAlwaysVisible = False
        Me.JwGraphControl1.Legend.LegendBackColor = System.Drawing.Color.White
        Me.JwGraphControl1.Legend.LegendPosition = prilarix.jwGraph.Legend.enumLegendPosition.TopRight
        Me.JwGraphControl1.Legend.LegendTitle = "Legend"
        Me.JwGraphControl1.Legend.MaximumLegendTextLength = 50
        Me.JwGraphControl1.Legend.MaximumLineCount = 10
        Me.JwGraphControl1.Legend.Parent = Me.JwGraphControl1
        Me.JwGraphControl1.Legend.TextColor = System.Drawing.Color.Black
        Me.JwGraphControl1.LegendHotkeyEnabled = False
        Me.JwGraphControl1.Location = New System.Drawing.Point(247, 0)
        Me.JwGraphControl1.MarkerLineWidth = 1
        Me.JwGraphControl1.MaxpointsPerSeries = 0
        Me.JwGraphControl1.MiddleMouseFunctionalityEnabled = True
        Me.JwGraphControl1.MinimumSize = New System.Drawing.Size(160, 105)
        Me.JwGraphControl1.MouseWheelZoomEnabled = True
        Me.JwGraphControl1.Name = "JwGraphControl1"
        Me.JwGraphControl1.NeverExportMessage = False
        Me.JwGraphControl1.OuterAutomaticGraphBorder = New System.Windows.Forms.Padding(20)
        Me.JwGraphControl1.RightMouseFunctionalityEnabled = True
        Me.JwGraphControl1.ScaleProportional = False
        Me.JwGraphControl1.ScalingFactor = 1.0R
        Me.JwGraphControl1.SelectionRectangleEnabled = False
        Me.JwGraphControl1.Size = New System.Drawing.Size(421, 381)
        Me.JwGraphControl1.Speedmode = False
        Me.JwGraphControl1.TabIndex = 0
        Me.JwGraphControl1.Text = "JwGraphControl1"
        '
        '
        '
        Me.JwGraphControl1.Title.BackColor = System.Drawing.Color.White
        Me.JwGraphControl1.Title.BorderColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Title.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.JwGraphControl1.Title.TextColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Title.Title = Nothing
        Me.JwGraphControl1.TopLeftColor = System.Drawing.Color.White
        Me.JwGraphControl1.UseLegacyZooming = False
        Me.JwGraphControl1.UseYAxisZoomOffset = True
        Me.JwGraphControl1.VerticalMarkerCount = 0
        '
        '
        '
        Me.JwGraphControl1.XAxis.AutoPositionTitle = True
        Me.JwGraphControl1.XAxis.AutoPositionTitleDistance = 2
        Me.JwGraphControl1.XAxis.AxisColor = System.Drawing.Color.Black
        Me.JwGraphControl1.XAxis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Primary
        Me.JwGraphControl1.XAxis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.JwGraphControl1.XAxis.DivideByFactor = 1.0R
        Me.JwGraphControl1.XAxis.DoOverrideTitle = False
        Me.JwGraphControl1.XAxis.DrawAsArrow = False
        Me.JwGraphControl1.XAxis.DrawTickLabels = True
        Me.JwGraphControl1.XAxis.DrawTicks = True
        Me.JwGraphControl1.XAxis.FirstAndLastTickTextOnly = False
        Me.JwGraphControl1.XAxis.GridlineColor = System.Drawing.Color.Silver
        Me.JwGraphControl1.XAxis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.JwGraphControl1.XAxis.GridlineThickness = 1.0!
        Me.JwGraphControl1.XAxis.LabelColor = System.Drawing.Color.Black
        Me.JwGraphControl1.XAxis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.JwGraphControl1.XAxis.LabelFormat = "shortprec2"
        Me.JwGraphControl1.XAxis.Maximum = Double.NegativeInfinity
        Me.JwGraphControl1.XAxis.Minimum = Double.PositiveInfinity
        Me.JwGraphControl1.XAxis.MinimumValueDistance = Nothing
        Me.JwGraphControl1.XAxis.nMinorTicks = 4
        Me.JwGraphControl1.XAxis.nTicks = 5
        Me.JwGraphControl1.XAxis.OriginColor = System.Drawing.Color.Blue
        Me.JwGraphControl1.XAxis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.JwGraphControl1.XAxis.OriginLineThickness = 1.0!
        Me.JwGraphControl1.XAxis.ShowGridlines = True
        Me.JwGraphControl1.XAxis.ShowLogarithmic = False
        Me.JwGraphControl1.XAxis.ShowOrigin = True
        Me.JwGraphControl1.XAxis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.JwGraphControl1.XAxis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.JwGraphControl1.XAxis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.JwGraphControl1.XAxis.TickDistance = 10.0R
        Me.JwGraphControl1.XAxis.TickDistanceStart = 0.0R
        Me.JwGraphControl1.XAxis.TickWidth = 5
        Me.JwGraphControl1.XAxis.Title = "Axis"
        Me.JwGraphControl1.XAxis.TitleColor = System.Drawing.Color.Black
        Me.JwGraphControl1.XAxis.TitleDistance = 15
        Me.JwGraphControl1.XAxis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.JwGraphControl1.XAxis.UseExactSteps = False
        '
        '
        '
        Me.JwGraphControl1.Y1Axis.AutoPositionTitle = True
        Me.JwGraphControl1.Y1Axis.AutoPositionTitleDistance = 2
        Me.JwGraphControl1.Y1Axis.AxisColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y1Axis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Primary
        Me.JwGraphControl1.Y1Axis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.JwGraphControl1.Y1Axis.DivideByFactor = 1.0R
        Me.JwGraphControl1.Y1Axis.DoOverrideTitle = False
        Me.JwGraphControl1.Y1Axis.DrawAsArrow = False
        Me.JwGraphControl1.Y1Axis.DrawTickLabels = True
        Me.JwGraphControl1.Y1Axis.DrawTicks = True
        Me.JwGraphControl1.Y1Axis.FirstAndLastTickTextOnly = False
        Me.JwGraphControl1.Y1Axis.GridlineColor = System.Drawing.Color.Silver
        Me.JwGraphControl1.Y1Axis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.JwGraphControl1.Y1Axis.GridlineThickness = 1.0!
        Me.JwGraphControl1.Y1Axis.LabelColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y1Axis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.JwGraphControl1.Y1Axis.LabelFormat = "shortprec2"
        Me.JwGraphControl1.Y1Axis.Maximum = Double.NegativeInfinity
        Me.JwGraphControl1.Y1Axis.Minimum = Double.PositiveInfinity
        Me.JwGraphControl1.Y1Axis.MinimumValueDistance = Nothing
        Me.JwGraphControl1.Y1Axis.nMinorTicks = 4
        Me.JwGraphControl1.Y1Axis.nTicks = 5
        Me.JwGraphControl1.Y1Axis.OriginColor = System.Drawing.Color.Blue
        Me.JwGraphControl1.Y1Axis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.JwGraphControl1.Y1Axis.OriginLineThickness = 1.0!
        Me.JwGraphControl1.Y1Axis.ShowGridlines = True
        Me.JwGraphControl1.Y1Axis.ShowLogarithmic = False
        Me.JwGraphControl1.Y1Axis.ShowOrigin = True
        Me.JwGraphControl1.Y1Axis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.JwGraphControl1.Y1Axis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.JwGraphControl1.Y1Axis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.JwGraphControl1.Y1Axis.TickDistance = 10.0R
        Me.JwGraphControl1.Y1Axis.TickDistanceStart = 0.0R
        Me.JwGraphControl1.Y1Axis.TickWidth = 5
        Me.JwGraphControl1.Y1Axis.Title = "Axis"
        Me.JwGraphControl1.Y1Axis.TitleColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y1Axis.TitleDistance = 55
        Me.JwGraphControl1.Y1Axis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.JwGraphControl1.Y1Axis.UseExactSteps = False
        '
        '
        '
        Me.JwGraphControl1.Y2Axis.AutoPositionTitle = True
        Me.JwGraphControl1.Y2Axis.AutoPositionTitleDistance = 2
        Me.JwGraphControl1.Y2Axis.AxisColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y2Axis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Secondary
        Me.JwGraphControl1.Y2Axis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.JwGraphControl1.Y2Axis.DivideByFactor = 1.0R
        Me.JwGraphControl1.Y2Axis.DoOverrideTitle = False
        Me.JwGraphControl1.Y2Axis.DrawAsArrow = False
        Me.JwGraphControl1.Y2Axis.DrawTickLabels = True
        Me.JwGraphControl1.Y2Axis.DrawTicks = True
        Me.JwGraphControl1.Y2Axis.FirstAndLastTickTextOnly = False
        Me.JwGraphControl1.Y2Axis.GridlineColor = System.Drawing.Color.Silver
        Me.JwGraphControl1.Y2Axis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.JwGraphControl1.Y2Axis.GridlineThickness = 1.0!
        Me.JwGraphControl1.Y2Axis.LabelColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y2Axis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.JwGraphControl1.Y2Axis.LabelFormat = "shortprec2"
        Me.JwGraphControl1.Y2Axis.Maximum = Double.NegativeInfinity
        Me.JwGraphControl1.Y2Axis.Minimum = Double.PositiveInfinity
        Me.JwGraphControl1.Y2Axis.MinimumValueDistance = Nothing
        Me.JwGraphControl1.Y2Axis.nMinorTicks = 4
        Me.JwGraphControl1.Y2Axis.nTicks = 5
        Me.JwGraphControl1.Y2Axis.OriginColor = System.Drawing.Color.Red
        Me.JwGraphControl1.Y2Axis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.JwGraphControl1.Y2Axis.OriginLineThickness = 1.0!
        Me.JwGraphControl1.Y2Axis.ShowGridlines = False
        Me.JwGraphControl1.Y2Axis.ShowLogarithmic = False
        Me.JwGraphControl1.Y2Axis.ShowOrigin = True
        Me.JwGraphControl1.Y2Axis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.JwGraphControl1.Y2Axis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.JwGraphControl1.Y2Axis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.JwGraphControl1.Y2Axis.TickDistance = 10.0R
        Me.JwGraphControl1.Y2Axis.TickDistanceStart = 0.0R
        Me.JwGraphControl1.Y2Axis.TickWidth = 5
        Me.JwGraphControl1.Y2Axis.Title = "Axis"
        Me.JwGraphControl1.Y2Axis.TitleColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y2Axis.TitleDistance = 75
        Me.JwGraphControl1.Y2Axis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.JwGraphControl1.Y2Axis.UseExactSteps = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(247, 381)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Axis style"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CeAxisLineColor, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditTitleFont, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditTickStyle, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditOriginLineStyle, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditGridLineStyle, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CbGridLineEnabled, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CbOriginLineEnabled, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CeTitleColor, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.CbTextRenderStyle, 1, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(241, 362)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CeAxisLineColor
        '
        Me.CeAxisLineColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeAxisLineColor.Location = New System.Drawing.Point(106, 231)
        Me.CeAxisLineColor.Name = "CeAxisLineColor"
        Me.CeAxisLineColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CeAxisLineColor.Size = New System.Drawing.Size(132, 25)
        Me.CeAxisLineColor.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 71)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tick style:"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 237)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Axis line color:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(49, 9)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Title font:"
        '
        'BtnEditTitleFont
        '
        Me.BtnEditTitleFont.AutoSize = True
        Me.BtnEditTitleFont.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditTitleFont.Location = New System.Drawing.Point(106, 3)
        Me.BtnEditTitleFont.Name = "BtnEditTitleFont"
        Me.BtnEditTitleFont.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditTitleFont.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditTitleFont.TabIndex = 0
        Me.BtnEditTitleFont.Text = "Edit..."
        Me.BtnEditTitleFont.UseVisualStyleBackColor = True
        '
        'BtnEditTickStyle
        '
        Me.BtnEditTickStyle.AutoSize = True
        Me.BtnEditTickStyle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditTickStyle.Location = New System.Drawing.Point(106, 65)
        Me.BtnEditTickStyle.Name = "BtnEditTickStyle"
        Me.BtnEditTickStyle.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditTickStyle.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditTickStyle.TabIndex = 2
        Me.BtnEditTickStyle.Text = "Edit..."
        Me.BtnEditTickStyle.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 206)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Origin line style:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 179)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Origin line enabled:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 152)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Grid line style:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 125)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Grid lines enabled:"
        '
        'BtnEditOriginLineStyle
        '
        Me.BtnEditOriginLineStyle.AutoSize = True
        Me.BtnEditOriginLineStyle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditOriginLineStyle.Location = New System.Drawing.Point(106, 200)
        Me.BtnEditOriginLineStyle.Name = "BtnEditOriginLineStyle"
        Me.BtnEditOriginLineStyle.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditOriginLineStyle.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditOriginLineStyle.TabIndex = 7
        Me.BtnEditOriginLineStyle.Text = "Edit..."
        Me.BtnEditOriginLineStyle.UseVisualStyleBackColor = True
        '
        'BtnEditGridLineStyle
        '
        Me.BtnEditGridLineStyle.AutoSize = True
        Me.BtnEditGridLineStyle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditGridLineStyle.Location = New System.Drawing.Point(106, 146)
        Me.BtnEditGridLineStyle.Name = "BtnEditGridLineStyle"
        Me.BtnEditGridLineStyle.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditGridLineStyle.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditGridLineStyle.TabIndex = 5
        Me.BtnEditGridLineStyle.Text = "Edit..."
        Me.BtnEditGridLineStyle.UseVisualStyleBackColor = True
        '
        'CbGridLineEnabled
        '
        Me.CbGridLineEnabled.AutoSize = True
        Me.CbGridLineEnabled.Location = New System.Drawing.Point(106, 123)
        Me.CbGridLineEnabled.Name = "CbGridLineEnabled"
        Me.CbGridLineEnabled.Size = New System.Drawing.Size(71, 17)
        Me.CbGridLineEnabled.TabIndex = 4
        Me.CbGridLineEnabled.Text = "Enabled?"
        Me.CbGridLineEnabled.UseVisualStyleBackColor = True
        '
        'CbOriginLineEnabled
        '
        Me.CbOriginLineEnabled.AutoSize = True
        Me.CbOriginLineEnabled.Location = New System.Drawing.Point(106, 177)
        Me.CbOriginLineEnabled.Name = "CbOriginLineEnabled"
        Me.CbOriginLineEnabled.Size = New System.Drawing.Size(71, 17)
        Me.CbOriginLineEnabled.TabIndex = 6
        Me.CbOriginLineEnabled.Text = "Enabled?"
        Me.CbOriginLineEnabled.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(44, 40)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Title color:"
        '
        'CeTitleColor
        '
        Me.CeTitleColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeTitleColor.Location = New System.Drawing.Point(106, 34)
        Me.CeTitleColor.Name = "CeTitleColor"
        Me.CeTitleColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CeTitleColor.Size = New System.Drawing.Size(132, 25)
        Me.CeTitleColor.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Text rendering:"
        '
        'CbTextRenderStyle
        '
        Me.CbTextRenderStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbTextRenderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTextRenderStyle.FormattingEnabled = True
        Me.CbTextRenderStyle.Items.AddRange(New Object() {"AntiAlias", "Crisp"})
        Me.CbTextRenderStyle.Location = New System.Drawing.Point(106, 96)
        Me.CbTextRenderStyle.Name = "CbTextRenderStyle"
        Me.CbTextRenderStyle.Size = New System.Drawing.Size(132, 21)
        Me.CbTextRenderStyle.TabIndex = 3
        Me.CbTextRenderStyle.Value = TextRenderStyle.AntiAlias
        '
        'AxisDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.JwGraphControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "AxisDesigner"
        Me.Size = New System.Drawing.Size(668, 381)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JwGraphControl1 As prilarix.jwGraph.jwGraphControl
    Friend WithEvents GroupBox1 As LanteTix_Shared.UserInterface.ForeColorGroupbox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents CeAxisLineColor As prilarix.jwGraph.UserInterface.ColorEditor
    Friend WithEvents Label10 As Label
    Friend WithEvents CeTitleColor As prilarix.jwGraph.UserInterface.ColorEditor
    Friend WithEvents BtnEditTitleFont As Button
    Friend WithEvents BtnEditTickStyle As Button
    Friend WithEvents BtnEditOriginLineStyle As Button
    Friend WithEvents BtnEditGridLineStyle As Button
    Friend WithEvents CbGridLineEnabled As CheckBox
    Friend WithEvents CbOriginLineEnabled As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents CbTextRenderStyle As TextRenderStyleCombobox
End Class
End Namespace
