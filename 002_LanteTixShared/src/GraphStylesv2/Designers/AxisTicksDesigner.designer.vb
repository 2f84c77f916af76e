Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AxisTicksDesigner
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.JwGraphControl1 = New prilarix.jwGraph.jwGraphControl()
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CbNumberFormat = New LanteTix_Shared.GraphStylesv2.Designers.NumberFormatCombobox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnEditTickFont = New System.Windows.Forms.Button()
        Me.CeTickLabelColor = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.CbDirection = New LanteTix_Shared.GraphStylesv2.Designers.TickDirectionCombobox()
        Me.NumWidth = New System.Windows.Forms.NumericUpDown()
        Me.NumMinorCount = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumMajorTicks = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NumWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumMinorCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumMajorTicks, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.JwGraphControl1.Legend.LegendPosition = prilarix.jwGraph.Legend.enumLegendPosition.BottomRight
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
        Me.JwGraphControl1.XAxis.AutoPositionTitleDistance = 2.0!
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
        Me.JwGraphControl1.XAxis.TickDistanceStart = 0R
        Me.JwGraphControl1.XAxis.TickWidth = 5
        Me.JwGraphControl1.XAxis.Title = "Axis"
        Me.JwGraphControl1.XAxis.TitleColor = System.Drawing.Color.Black
        Me.JwGraphControl1.XAxis.TitleDistance = 15
        Me.JwGraphControl1.XAxis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.JwGraphControl1.XAxis.UseExactSteps = False
        Me.JwGraphControl1.Y1Axis.AutoPositionTitle = True
        Me.JwGraphControl1.Y1Axis.AutoPositionTitleDistance = 2.0!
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
        Me.JwGraphControl1.Y1Axis.TickDistanceStart = 0R
        Me.JwGraphControl1.Y1Axis.TickWidth = 5
        Me.JwGraphControl1.Y1Axis.Title = "Axis"
        Me.JwGraphControl1.Y1Axis.TitleColor = System.Drawing.Color.Black
        Me.JwGraphControl1.Y1Axis.TitleDistance = 55
        Me.JwGraphControl1.Y1Axis.TitleFont = New System.Drawing.Font("Tahoma", 20.0!)
        Me.JwGraphControl1.Y1Axis.UseExactSteps = False
        Me.JwGraphControl1.Y2Axis.AutoPositionTitle = True
        Me.JwGraphControl1.Y2Axis.AutoPositionTitleDistance = 2.0!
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
        Me.JwGraphControl1.Y2Axis.TickDistanceStart = 0R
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
        Me.GroupBox1.Text = "Axis tick style"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMajorTicks, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.CbNumberFormat, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEditTickFont, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CeTickLabelColor, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CbDirection, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.NumWidth, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.NumMinorCount, 1, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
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
        'CbNumberFormat
        '
        Me.CbNumberFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbNumberFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbNumberFormat.FormattingEnabled = True
        Me.CbNumberFormat.Items.AddRange(New Object() {"Exponential", "Scientific", "Engineering"})
        Me.CbNumberFormat.Location = New System.Drawing.Point(95, 65)
        Me.CbNumberFormat.Name = "CbNumberFormat"
        Me.CbNumberFormat.Size = New System.Drawing.Size(143, 21)
        Me.CbNumberFormat.TabIndex = 2
        Me.CbNumberFormat.Value = LanteTix_Shared.GraphStylesv2.NumberFormat.Exponential
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label color:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(58, 9)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Font:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 174)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Minor tick count:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(51, 122)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Width:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 69)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Number format:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 96)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Direction:"
        '
        'BtnEditTickFont
        '
        Me.BtnEditTickFont.AutoSize = True
        Me.BtnEditTickFont.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnEditTickFont.Location = New System.Drawing.Point(95, 3)
        Me.BtnEditTickFont.Name = "BtnEditTickFont"
        Me.BtnEditTickFont.Padding = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.BtnEditTickFont.Size = New System.Drawing.Size(60, 25)
        Me.BtnEditTickFont.TabIndex = 0
        Me.BtnEditTickFont.Text = "Edit..."
        Me.BtnEditTickFont.UseVisualStyleBackColor = True
        '
        'CeTickLabelColor
        '
        Me.CeTickLabelColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeTickLabelColor.Location = New System.Drawing.Point(95, 34)
        Me.CeTickLabelColor.Name = "CeTickLabelColor"
        Me.CeTickLabelColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CeTickLabelColor.Size = New System.Drawing.Size(143, 25)
        Me.CeTickLabelColor.TabIndex = 1
        '
        'CbDirection
        '
        Me.CbDirection.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbDirection.FormattingEnabled = True
        Me.CbDirection.Items.AddRange(New Object() {"Outward", "Inward"})
        Me.CbDirection.Location = New System.Drawing.Point(95, 92)
        Me.CbDirection.Name = "CbDirection"
        Me.CbDirection.Size = New System.Drawing.Size(143, 21)
        Me.CbDirection.TabIndex = 3
        Me.CbDirection.Value = LanteTix_Shared.GraphStylesv2.TickDirection.Outward
        '
        'NumWidth
        '
        Me.NumWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumWidth.Location = New System.Drawing.Point(95, 119)
        Me.NumWidth.Name = "NumWidth"
        Me.NumWidth.Size = New System.Drawing.Size(143, 20)
        Me.NumWidth.TabIndex = 4
        '
        'NumMinorCount
        '
        Me.NumMinorCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMinorCount.Location = New System.Drawing.Point(95, 171)
        Me.NumMinorCount.Name = "NumMinorCount"
        Me.NumMinorCount.Size = New System.Drawing.Size(143, 20)
        Me.NumMinorCount.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 148)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Major tick count:"
        '
        'NumMajorTicks
        '
        Me.NumMajorTicks.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumMajorTicks.Location = New System.Drawing.Point(95, 145)
        Me.NumMajorTicks.Name = "NumMajorTicks"
        Me.NumMajorTicks.Size = New System.Drawing.Size(143, 20)
        Me.NumMajorTicks.TabIndex = 11
        '
        'AxisTicksDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.JwGraphControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "AxisTicksDesigner"
        Me.Size = New System.Drawing.Size(668, 381)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.NumWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumMinorCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumMajorTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents CbDirection As TickDirectionCombobox
    Private WithEvents NumWidth As NumericUpDown
    Private WithEvents NumMinorCount As NumericUpDown
    Private WithEvents JwGraphControl1 As prilarix.jwGraph.jwGraphControl
    Private WithEvents GroupBox1 As UserInterface.ForeColorGroupbox
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents Label1 As Label
    Private WithEvents Label2 As Label
    Private WithEvents Label3 As Label
    Private WithEvents Label4 As Label
    Private WithEvents Label7 As Label
    Private WithEvents Label10 As Label
    Private WithEvents CeTickLabelColor As prilarix.jwGraph.UserInterface.ColorEditor
    Private WithEvents BtnEditTickFont As Button
    Private WithEvents CbNumberFormat As NumberFormatCombobox
    Private WithEvents Label5 As Label
    Private WithEvents NumMajorTicks As NumericUpDown
End Class
End Namespace
