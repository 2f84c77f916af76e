Namespace ElementTests
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElementTestInterface
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TbUnitTests = New System.Windows.Forms.TabPage()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.TbMathematicaTests = New System.Windows.Forms.TabPage()
        Me.Graph = New LanteTix_Shared.ImpedanceGraphing.JwGraphGS()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.lbTests = New System.Windows.Forms.ListBox()
        Me.TabControl1.SuspendLayout()
        Me.TbUnitTests.SuspendLayout()
        Me.TbMathematicaTests.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TbUnitTests)
        Me.TabControl1.Controls.Add(Me.TbMathematicaTests)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1103, 528)
        Me.TabControl1.TabIndex = 0
        '
        'TbUnitTests
        '
        Me.TbUnitTests.Controls.Add(Me.RichTextBox1)
        Me.TbUnitTests.Location = New System.Drawing.Point(4, 22)
        Me.TbUnitTests.Name = "TbUnitTests"
        Me.TbUnitTests.Size = New System.Drawing.Size(1095, 502)
        Me.TbUnitTests.TabIndex = 0
        Me.TbUnitTests.Text = "UnitTests"
        Me.TbUnitTests.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(1095, 502)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.WordWrap = False
        '
        'TbMathematicaTests
        '
        Me.TbMathematicaTests.Controls.Add(Me.Graph)
        Me.TbMathematicaTests.Controls.Add(Me.Splitter1)
        Me.TbMathematicaTests.Controls.Add(Me.lbTests)
        Me.TbMathematicaTests.Location = New System.Drawing.Point(4, 22)
        Me.TbMathematicaTests.Name = "TbMathematicaTests"
        Me.TbMathematicaTests.Size = New System.Drawing.Size(1095, 502)
        Me.TbMathematicaTests.TabIndex = 0
        Me.TbMathematicaTests.Text = "Mathematica Tests"
        Me.TbMathematicaTests.UseVisualStyleBackColor = True
        '
        'Graph
        '
        Me.Graph.AutoScaleBorder = 0.1R
        Me.Graph.AutoscaleGraphBorders = True
        Me.Graph.AxisThickness = 2.0!
        Me.Graph.BottomRightColor = System.Drawing.Color.LightSteelBlue
        Me.Graph.CenterImage = Nothing
        Me.Graph.CenterImageMaxSize = New System.Drawing.Size(0, 0)
        Me.Graph.CenterImageMinSize = New System.Drawing.Size(0, 0)
        Me.Graph.ConnectLineSeries = False
        Me.Graph.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Graph.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Graph.DistanceLimit = 1.0R
        Me.Graph.DistanceLimitMode = prilarix.jwGraph.DistanceLimitMode.Euclidian
        Me.Graph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Graph.DrawInactiveAxisTitles = False
        Me.Graph.EnableAutoscaling = True
        Me.Graph.EnableGraphObjects = True
        Me.Graph.EnableMarkers = True
        Me.Graph.EnablePerMonitorFontScaling = False
        Me.Graph.EraserVisible = False
        Me.Graph.ForceScaleProportionalWithGraphBorder = False
        Me.Graph.FreeMarkerCount = 0
        Me.Graph.GraphBackColor = System.Drawing.Color.GhostWhite
        Me.Graph.GraphBorder = New System.Windows.Forms.Padding(0)
        Me.Graph.HighQuality = True
        Me.Graph.HorizontalMarkerCount = 0
        Me.Graph.IncludeMarkersInScaling = True
        Me.Graph.LeftMouseAction = prilarix.jwGraph.jwGraphControl.enLeftMouseAction.ZoomIn
        Me.Graph.LeftMouseFunctionalityEnabled = True
        Me.Graph.Legend.BorderColor = System.Drawing.Color.Black
        Me.Graph.Legend.EnableLegend = False
        Me.Graph.Legend.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Graph.Legend.HideTitle = False
        Me.Graph.Legend.isExpanded = False
        Me.Graph.Legend.LegendAlwaysVisible = False
        Me.Graph.Legend.LegendBackColor = System.Drawing.Color.White
        Me.Graph.Legend.LegendPosition = prilarix.jwGraph.Legend.enumLegendPosition.TopLeft
        Me.Graph.Legend.LegendTitle = "Legend"
        Me.Graph.Legend.MaximumLegendTextLength = 50
        Me.Graph.Legend.MaximumLineCount = 10
        Me.Graph.Legend.Parent = Me.Graph
        Me.Graph.Legend.TextColor = System.Drawing.Color.Black
        Me.Graph.LegendHotkeyEnabled = False
        Me.Graph.Location = New System.Drawing.Point(286, 0)
        Me.Graph.MarkerLineWidth = 1
        Me.Graph.MaxpointsPerSeries = 0
        Me.Graph.MiddleMouseFunctionalityEnabled = True
        Me.Graph.MinimumSize = New System.Drawing.Size(160, 105)
        Me.Graph.MouseWheelZoomEnabled = True
        Me.Graph.Name = "Graph"
        Me.Graph.NeverExportMessage = False
        Me.Graph.OuterAutomaticGraphBorder = New System.Windows.Forms.Padding(20)
        Me.Graph.PlotStyleKey = ""
        Me.Graph.RightMouseFunctionalityEnabled = True
        Me.Graph.ScaleProportional = False
        Me.Graph.ScalingFactor = 1.0R
        Me.Graph.SelectionRectangleEnabled = False
        Me.Graph.Size = New System.Drawing.Size(809, 502)
        Me.Graph.Speedmode = False
        Me.Graph.TabIndex = 5
        Me.Graph.Text = "JwGraphControl1"
        Me.Graph.Title.BackColor = System.Drawing.Color.White
        Me.Graph.Title.BorderColor = System.Drawing.Color.Black
        Me.Graph.Title.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.Graph.Title.TextColor = System.Drawing.Color.Black
        Me.Graph.Title.Title = Nothing
        Me.Graph.TopLeftColor = System.Drawing.Color.White
        Me.Graph.UseLegacyZooming = False
        Me.Graph.UseYAxisZoomOffset = True
        Me.Graph.VerticalMarkerCount = 0
        Me.Graph.XAxis.AutoPositionTitle = True
        Me.Graph.XAxis.AutoPositionTitleDistance = 2
        Me.Graph.XAxis.AxisColor = System.Drawing.Color.Black
        Me.Graph.XAxis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Primary
        Me.Graph.XAxis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.Graph.XAxis.DivideByFactor = 1.0R
        Me.Graph.XAxis.DoOverrideTitle = False
        Me.Graph.XAxis.DrawAsArrow = False
        Me.Graph.XAxis.DrawTickLabels = True
        Me.Graph.XAxis.DrawTicks = True
        Me.Graph.XAxis.FirstAndLastTickTextOnly = False
        Me.Graph.XAxis.GridlineColor = System.Drawing.Color.Silver
        Me.Graph.XAxis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Graph.XAxis.GridlineThickness = 1.0!
        Me.Graph.XAxis.LabelColor = System.Drawing.Color.Black
        Me.Graph.XAxis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.Graph.XAxis.LabelFormat = "shortprec2"
        Me.Graph.XAxis.Maximum = Double.NegativeInfinity
        Me.Graph.XAxis.Minimum = Double.PositiveInfinity
        Me.Graph.XAxis.MinimumValueDistance = Nothing
        Me.Graph.XAxis.nMinorTicks = 4
        Me.Graph.XAxis.nTicks = 5
        Me.Graph.XAxis.OriginColor = System.Drawing.Color.Blue
        Me.Graph.XAxis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.Graph.XAxis.OriginLineThickness = 1.0!
        Me.Graph.XAxis.ShowGridlines = True
        Me.Graph.XAxis.ShowLogarithmic = True
        Me.Graph.XAxis.ShowOrigin = True
        Me.Graph.XAxis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.Graph.XAxis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.Graph.XAxis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.Graph.XAxis.TickDistance = 10.0R
        Me.Graph.XAxis.TickDistanceStart = 0.0R
        Me.Graph.XAxis.TickWidth = 5
        Me.Graph.XAxis.Title = "f / Hz"
        Me.Graph.XAxis.TitleColor = System.Drawing.Color.Black
        Me.Graph.XAxis.TitleDistance = 15
        Me.Graph.XAxis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.Graph.XAxis.UseExactSteps = False
        Me.Graph.Y1Axis.AutoPositionTitle = True
        Me.Graph.Y1Axis.AutoPositionTitleDistance = 2
        Me.Graph.Y1Axis.AxisColor = System.Drawing.Color.Black
        Me.Graph.Y1Axis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Primary
        Me.Graph.Y1Axis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.Graph.Y1Axis.DivideByFactor = 1.0R
        Me.Graph.Y1Axis.DoOverrideTitle = False
        Me.Graph.Y1Axis.DrawAsArrow = False
        Me.Graph.Y1Axis.DrawTickLabels = True
        Me.Graph.Y1Axis.DrawTicks = True
        Me.Graph.Y1Axis.FirstAndLastTickTextOnly = False
        Me.Graph.Y1Axis.GridlineColor = System.Drawing.Color.Silver
        Me.Graph.Y1Axis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Graph.Y1Axis.GridlineThickness = 1.0!
        Me.Graph.Y1Axis.LabelColor = System.Drawing.Color.Black
        Me.Graph.Y1Axis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.Graph.Y1Axis.LabelFormat = "shortprec2"
        Me.Graph.Y1Axis.Maximum = Double.NegativeInfinity
        Me.Graph.Y1Axis.Minimum = Double.PositiveInfinity
        Me.Graph.Y1Axis.MinimumValueDistance = Nothing
        Me.Graph.Y1Axis.nMinorTicks = 4
        Me.Graph.Y1Axis.nTicks = 5
        Me.Graph.Y1Axis.OriginColor = System.Drawing.Color.Blue
        Me.Graph.Y1Axis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.Graph.Y1Axis.OriginLineThickness = 1.0!
        Me.Graph.Y1Axis.ShowGridlines = True
        Me.Graph.Y1Axis.ShowLogarithmic = False
        Me.Graph.Y1Axis.ShowOrigin = True
        Me.Graph.Y1Axis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.Graph.Y1Axis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.Graph.Y1Axis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.Graph.Y1Axis.TickDistance = 10.0R
        Me.Graph.Y1Axis.TickDistanceStart = 0.0R
        Me.Graph.Y1Axis.TickWidth = 5
        Me.Graph.Y1Axis.Title = "\g(D)Z'"
        Me.Graph.Y1Axis.TitleColor = System.Drawing.Color.Black
        Me.Graph.Y1Axis.TitleDistance = 55
        Me.Graph.Y1Axis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.Graph.Y1Axis.UseExactSteps = False
        Me.Graph.Y2Axis.AutoPositionTitle = True
        Me.Graph.Y2Axis.AutoPositionTitleDistance = 2
        Me.Graph.Y2Axis.AxisColor = System.Drawing.Color.Black
        Me.Graph.Y2Axis.AxisLocation = prilarix.jwGraph.Axis.enumAxisLocation.Secondary
        Me.Graph.Y2Axis.AxisNumberStyle = prilarix.Tools.GeneralTools.NumberFormatStyles.Exponential
        Me.Graph.Y2Axis.DivideByFactor = 1.0R
        Me.Graph.Y2Axis.DoOverrideTitle = False
        Me.Graph.Y2Axis.DrawAsArrow = False
        Me.Graph.Y2Axis.DrawTickLabels = True
        Me.Graph.Y2Axis.DrawTicks = True
        Me.Graph.Y2Axis.FirstAndLastTickTextOnly = False
        Me.Graph.Y2Axis.GridlineColor = System.Drawing.Color.Silver
        Me.Graph.Y2Axis.GridlineStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Graph.Y2Axis.GridlineThickness = 1.0!
        Me.Graph.Y2Axis.LabelColor = System.Drawing.Color.Black
        Me.Graph.Y2Axis.LabelFont = New System.Drawing.Font("Arial Narrow", 11.0!)
        Me.Graph.Y2Axis.LabelFormat = "shortprec2"
        Me.Graph.Y2Axis.Maximum = Double.NegativeInfinity
        Me.Graph.Y2Axis.Minimum = Double.PositiveInfinity
        Me.Graph.Y2Axis.MinimumValueDistance = Nothing
        Me.Graph.Y2Axis.nMinorTicks = 4
        Me.Graph.Y2Axis.nTicks = 5
        Me.Graph.Y2Axis.OriginColor = System.Drawing.Color.Red
        Me.Graph.Y2Axis.OriginLineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        Me.Graph.Y2Axis.OriginLineThickness = 1.0!
        Me.Graph.Y2Axis.ShowGridlines = False
        Me.Graph.Y2Axis.ShowLogarithmic = False
        Me.Graph.Y2Axis.ShowOrigin = True
        Me.Graph.Y2Axis.TextRenderinghint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Me.Graph.Y2Axis.TickCalculationMode = prilarix.jwGraph.Axis.TickCalculationModes.NumberOfTicks
        Me.Graph.Y2Axis.TickDirection = prilarix.jwGraph.Axis.enumTickDirection.Outward
        Me.Graph.Y2Axis.TickDistance = 10.0R
        Me.Graph.Y2Axis.TickDistanceStart = 0.0R
        Me.Graph.Y2Axis.TickWidth = 5
        Me.Graph.Y2Axis.Title = "\g(D)Z''"
        Me.Graph.Y2Axis.TitleColor = System.Drawing.Color.Black
        Me.Graph.Y2Axis.TitleDistance = 75
        Me.Graph.Y2Axis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.Graph.Y2Axis.UseExactSteps = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(283, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 502)
        Me.Splitter1.TabIndex = 6
        Me.Splitter1.TabStop = False
        '
        'lbTests
        '
        Me.lbTests.DisplayMember = "Name"
        Me.lbTests.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbTests.FormattingEnabled = True
        Me.lbTests.IntegralHeight = False
        Me.lbTests.Location = New System.Drawing.Point(0, 0)
        Me.lbTests.Name = "lbTests"
        Me.lbTests.Size = New System.Drawing.Size(283, 502)
        Me.lbTests.TabIndex = 4
        '
        'ElementTestInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1113, 538)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ElementTestInterface"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Element Tests"
        Me.TabControl1.ResumeLayout(False)
        Me.TbUnitTests.ResumeLayout(False)
        Me.TbMathematicaTests.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TbMathematicaTests As TabPage
    Friend WithEvents Graph As ImpedanceGraphing.JwGraphGS
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents lbTests As ListBox
    Friend WithEvents TbUnitTests As TabPage
    Friend WithEvents RichTextBox1 As RichTextBox
End Class
End Namespace
