Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LegendDesigner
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
        Me.JwGraphControl1 = New prilarix.jwGraph.jwGraphControl()
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbAlwaysOpen = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PsLegendPosition = New prilarix.Tools.Controls.PositionSelector()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TbTitle = New LanteTix_Shared.LanteTixUI.StyledTextTextbox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CbEnabled = New System.Windows.Forms.CheckBox()
        Me.BtnEditFont = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbTitleVisible = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ColBorderColor = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ColBackgroundColor = New prilarix.jwGraph.UserInterface.ColorEditor()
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
        Me.JwGraphControl1.DatapointShowDelay = 5000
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
        Me.JwGraphControl1.Legend.BorderColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Legend.EnableLegend = True
        Me.JwGraphControl1.Legend.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.JwGraphControl1.Legend.HideTitle = False
        Me.JwGraphControl1.Legend.isExpanded = False
        Me.JwGraphControl1.Legend.LegendAlwaysVisible = False
        Me.JwGraphControl1.Legend.LegendBackColor = System.Drawing.Color.White
        Me.JwGraphControl1.Legend.LegendPosition = prilarix.jwGraph.Legend.enumLegendPosition.TopLeft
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
        Me.JwGraphControl1.Title.BackColor = System.Drawing.Color.White
        Me.JwGraphControl1.Title.BorderColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Title.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.JwGraphControl1.Title.TextColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Title.Title = Nothing
        Me.JwGraphControl1.TopLeftColor = System.Drawing.Color.White
        Me.JwGraphControl1.UseLegacyZooming = False
        Me.JwGraphControl1.UseYAxisZoomOffset = True
        Me.JwGraphControl1.VerticalMarkerCount = 0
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
        Me.JwGraphControl1.XAxis.LabelFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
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
        Me.JwGraphControl1.Y1Axis.LabelFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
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
        Me.JwGraphControl1.Y2Axis.LabelFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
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
        Me.GroupBox1.Text = "Legend style"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ColBackgroundColor, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CbAlwaysOpen, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PsLegendPosition, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TbTitle, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CbEnabled, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditFont, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CbTitleVisible, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ColBorderColor, 1, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(241, 362)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 167)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Legend always open:"
        '
        'CbAlwaysOpen
        '
        Me.CbAlwaysOpen.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbAlwaysOpen.AutoSize = True
        Me.CbAlwaysOpen.Location = New System.Drawing.Point(117, 165)
        Me.CbAlwaysOpen.Name = "CbAlwaysOpen"
        Me.CbAlwaysOpen.Size = New System.Drawing.Size(92, 17)
        Me.CbAlwaysOpen.TabIndex = 5
        Me.CbAlwaysOpen.Text = "Always open?"
        Me.CbAlwaysOpen.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 127)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Legend position:"
        '
        'PsLegendPosition
        '
        Me.PsLegendPosition.CanSelectCenter = False
        Me.PsLegendPosition.Location = New System.Drawing.Point(117, 109)
        Me.PsLegendPosition.Name = "PsLegendPosition"
        Me.PsLegendPosition.NonSelectedColor = System.Drawing.Color.ForestGreen
        Me.PsLegendPosition.SelectedColor = System.Drawing.Color.LightGreen
        Me.PsLegendPosition.SelectedPosition = prilarix.Tools.Controls.PositionSelector.Position.BottomLeft
        Me.PsLegendPosition.Size = New System.Drawing.Size(50, 50)
        Me.PsLegendPosition.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(46, 85)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Legend title:"
        '
        'TbTitle
        '
        Me.TbTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbTitle.Location = New System.Drawing.Point(117, 80)
        Me.TbTitle.Name = "TbTitle"
        Me.TbTitle.Size = New System.Drawing.Size(121, 23)
        Me.TbTitle.TabIndex = 3
        Me.TbTitle.Title = ""
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 5)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Legend enabled:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(44, 32)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Legend font:"
        '
        'CbEnabled
        '
        Me.CbEnabled.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbEnabled.AutoSize = True
        Me.CbEnabled.Location = New System.Drawing.Point(117, 3)
        Me.CbEnabled.Name = "CbEnabled"
        Me.CbEnabled.Size = New System.Drawing.Size(71, 17)
        Me.CbEnabled.TabIndex = 0
        Me.CbEnabled.Text = "Enabled?"
        Me.CbEnabled.UseVisualStyleBackColor = True
        '
        'BtnEditFont
        '
        Me.BtnEditFont.AutoSize = True
        Me.BtnEditFont.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditFont.Location = New System.Drawing.Point(117, 26)
        Me.BtnEditFont.Name = "BtnEditFont"
        Me.BtnEditFont.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditFont.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditFont.TabIndex = 1
        Me.BtnEditFont.Text = "Edit..."
        Me.BtnEditFont.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(43, 59)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Title visible?:"
        '
        'CbTitleVisible
        '
        Me.CbTitleVisible.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbTitleVisible.AutoSize = True
        Me.CbTitleVisible.Location = New System.Drawing.Point(117, 57)
        Me.CbTitleVisible.Name = "CbTitleVisible"
        Me.CbTitleVisible.Size = New System.Drawing.Size(62, 17)
        Me.CbTitleVisible.TabIndex = 2
        Me.CbTitleVisible.Text = "Visible?"
        Me.CbTitleVisible.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(44, 194)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Border color:"
        '
        'ColBorderColor
        '
        Me.ColBorderColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColBorderColor.Location = New System.Drawing.Point(117, 188)
        Me.ColBorderColor.Name = "ColBorderColor"
        Me.ColBorderColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ColBorderColor.Size = New System.Drawing.Size(121, 25)
        Me.ColBorderColor.TabIndex = 38
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 225)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Background color:"
        '
        'ColBackgroundColor
        '
        Me.ColBackgroundColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColBackgroundColor.Location = New System.Drawing.Point(117, 219)
        Me.ColBackgroundColor.Name = "ColBackgroundColor"
        Me.ColBackgroundColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ColBackgroundColor.Size = New System.Drawing.Size(121, 25)
        Me.ColBackgroundColor.TabIndex = 40
        '
        'LegendDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.JwGraphControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "LegendDesigner"
        Me.Size = New System.Drawing.Size(668, 381)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents JwGraphControl1 As prilarix.jwGraph.jwGraphControl
    Friend WithEvents GroupBox1 As UserInterface.ForeColorGroupbox
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents BtnEditFont As Windows.Forms.Button
    Friend WithEvents CbEnabled As Windows.Forms.CheckBox
    Friend WithEvents CbAlwaysOpen As Windows.Forms.CheckBox
    Friend WithEvents TbTitle As LanteTixUI.StyledTextTextbox
    Friend WithEvents PsLegendPosition As prilarix.Tools.Controls.PositionSelector
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents CbTitleVisible As Windows.Forms.CheckBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents ColBorderColor As prilarix.jwGraph.UserInterface.ColorEditor
    Friend WithEvents ColBackgroundColor As prilarix.jwGraph.UserInterface.ColorEditor
    Friend WithEvents Label6 As Windows.Forms.Label
End Class
End Namespace
