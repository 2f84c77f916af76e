Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlotStyleDesigner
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
        Me.Y2SeriesEditor = New SeriesStyleCollectionEditor()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TbIdentifier = New System.Windows.Forms.TextBox()
        Me.Y1SeriesEditor = New SeriesStyleCollectionEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumScalingFactor = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnEditOuterStyle = New System.Windows.Forms.Button()
        Me.BtnGraphHelp = New quasaNia.GeneralTools.ScaledImageButton()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NumScalingFactor, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.JwGraphControl1.Location = New System.Drawing.Point(295, 0)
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
        Me.JwGraphControl1.Size = New System.Drawing.Size(373, 466)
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
        '
        'JwGraphControl1.XAxis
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
        'JwGraphControl1.Y1Axis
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
        'JwGraphControl1.Y2Axis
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
        Me.GroupBox1.Size = New System.Drawing.Size(295, 466)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Plot style"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Y2SeriesEditor, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TbIdentifier, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Y1SeriesEditor, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NumScalingFactor, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditOuterStyle, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnGraphHelp, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(289, 447)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Y2SeriesEditor
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Y2SeriesEditor, 2)
        Me.Y2SeriesEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Y2SeriesEditor.Location = New System.Drawing.Point(3, 253)
        Me.Y2SeriesEditor.Name = "Y2SeriesEditor"
        Me.Y2SeriesEditor.Size = New System.Drawing.Size(283, 161)
        Me.Y2SeriesEditor.TabIndex = 4
        Me.Y2SeriesEditor.Title = "Y2-Series styles:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(28, 6)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Identifier:"
        '
        'TbIdentifier
        '
        Me.TbIdentifier.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbIdentifier.Location = New System.Drawing.Point(84, 3)
        Me.TbIdentifier.Name = "TbIdentifier"
        Me.TbIdentifier.Size = New System.Drawing.Size(202, 20)
        Me.TbIdentifier.TabIndex = 0
        '
        'Y1SeriesEditor
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Y1SeriesEditor, 2)
        Me.Y1SeriesEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Y1SeriesEditor.Location = New System.Drawing.Point(3, 86)
        Me.Y1SeriesEditor.Name = "Y1SeriesEditor"
        Me.Y1SeriesEditor.Size = New System.Drawing.Size(283, 161)
        Me.Y1SeriesEditor.TabIndex = 3
        Me.Y1SeriesEditor.Title = "Y1-Series styles:"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Scaling factor:"
        '
        'NumScalingFactor
        '
        Me.NumScalingFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumScalingFactor.DecimalPlaces = 1
        Me.NumScalingFactor.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumScalingFactor.Location = New System.Drawing.Point(84, 29)
        Me.NumScalingFactor.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumScalingFactor.Name = "NumScalingFactor"
        Me.NumScalingFactor.Size = New System.Drawing.Size(202, 20)
        Me.NumScalingFactor.TabIndex = 1
        Me.NumScalingFactor.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Graph style:"
        '
        'BtnEditOuterStyle
        '
        Me.BtnEditOuterStyle.AutoSize = True
        Me.BtnEditOuterStyle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditOuterStyle.Location = New System.Drawing.Point(84, 55)
        Me.BtnEditOuterStyle.Name = "BtnEditOuterStyle"
        Me.BtnEditOuterStyle.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditOuterStyle.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditOuterStyle.TabIndex = 2
        Me.BtnEditOuterStyle.Text = "Edit..."
        Me.BtnEditOuterStyle.UseVisualStyleBackColor = True
        '
        'BtnGraphHelp
        '
        Me.BtnGraphHelp.BaseImage = My.Resources.Resources.Help
        Me.BtnGraphHelp.Checked = False
        Me.BtnGraphHelp.CheckOnClick = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.BtnGraphHelp, 2)
        Me.BtnGraphHelp.ForceCenter = False
        Me.BtnGraphHelp.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.BtnGraphHelp.Location = New System.Drawing.Point(3, 420)
        Me.BtnGraphHelp.Name = "BtnGraphHelp"
        Me.BtnGraphHelp.Selectable = True
        Me.BtnGraphHelp.Size = New System.Drawing.Size(126, 23)
        Me.BtnGraphHelp.TabIndex = 5
        Me.BtnGraphHelp.Text = "List Plot Series"
        Me.BtnGraphHelp.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(295, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 466)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'PlotStyleDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.JwGraphControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "PlotStyleDesigner"
        Me.Size = New System.Drawing.Size(668, 466)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.NumScalingFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JwGraphControl1 As prilarix.jwGraph.jwGraphControl
    Friend WithEvents GroupBox1 As LanteTix_Shared.UserInterface.ForeColorGroupbox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label10 As Label
    Friend WithEvents TbIdentifier As TextBox
    Friend WithEvents Y1SeriesEditor As SeriesStyleCollectionEditor
    Friend WithEvents Y2SeriesEditor As SeriesStyleCollectionEditor
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents Label1 As Label
    Friend WithEvents NumScalingFactor As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents BtnEditOuterStyle As Button
    Friend WithEvents BtnGraphHelp As quasaNia.GeneralTools.ScaledImageButton
End Class
End Namespace
