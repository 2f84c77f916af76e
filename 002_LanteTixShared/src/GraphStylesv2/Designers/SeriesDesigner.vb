Imports prilarix.jwGraph

Namespace GraphStylesv2.Designers
''' <summary>
''' Edits a SeriesStyle (type, marker and line) with a preview series drawn in the overall style.
''' </summary>
Public Class SeriesDesigner
    Inherits UserControl
    Implements IGraphStyleDesigner

    Private overallStyle As New GraphAreaStyle
    Private overallScalingFactor As Single = 1.0
    Private comment As String = ""

    Private ReadOnly TableLayoutPanel1 As New TableLayoutPanel With {.Dock = DockStyle.Left, .Width = 260, .ColumnCount = 2, .AutoScroll = True}
    Private ReadOnly CbSeriesType As New SeriesTypeCombobox With {.Dock = DockStyle.Fill}
    Private ReadOnly CbMarkerStyle As New MarkerCombobox With {.Dock = DockStyle.Fill}
    Private ReadOnly NumMarkerSize As New NumericUpDown With {.DecimalPlaces = 1, .Minimum = 0, .Maximum = 100}
    Private ReadOnly NumMarkerBorderWidth As New NumericUpDown With {.DecimalPlaces = 1, .Increment = 0.5D, .Minimum = 0, .Maximum = 20}
    Private ReadOnly CeMarkerFillColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly CeMarkerBorderColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly CbLineStyle As New LineDashStyleCombobox With {.Dock = DockStyle.Fill}
    Private ReadOnly NumLineWidth As New NumericUpDown With {.DecimalPlaces = 1, .Increment = 0.5D, .Minimum = 0, .Maximum = 20}
    Private ReadOnly CeLineColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly JwGraphControl1 As New jwGraphControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        AddRow("Series type", CbSeriesType)
        AddRow("Marker", CbMarkerStyle)
        AddRow("Marker size", NumMarkerSize)
        AddRow("Marker border width", NumMarkerBorderWidth)
        AddRow("Marker fill colour", CeMarkerFillColor)
        AddRow("Marker border colour", CeMarkerBorderColor)
        AddRow("Line style", CbLineStyle)
        AddRow("Line width", NumLineWidth)
        AddRow("Line colour", CeLineColor)
        Controls.Add(JwGraphControl1)
        Controls.Add(TableLayoutPanel1)
        Size = New Size(700, 400)
        DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
    End Sub

    Private Sub AddRow(label As String, ctl As Control)
        TableLayoutPanel1.Controls.Add(New Label With {.Text = label, .AutoSize = True, .Anchor = AnchorStyles.Left})
        TableLayoutPanel1.Controls.Add(ctl)
    End Sub

    ''' <summary>
    ''' Set before showing; read after OK. Returns a new style on each call.
    ''' </summary>
    Public Property SelectedStyle As SeriesStyle
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As SeriesStyle)
            DesignTools.SetEvents(TableLayoutPanel1, False, AddressOf HandleChangeEvent)
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
            UpdatePreview()
        End Set
    End Property

    Public Sub SetOverallStyle(style As GraphAreaStyle, scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        overallStyle = style
        overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        'Nothing to do here
    End Sub

    Private Function GetCurrentStyle() As SeriesStyle
        Return New SeriesStyle With {
            .Comment = comment,
            .SeriesType = CbSeriesType.Value,
            .MarkerStyle = CbMarkerStyle.Value,
            .MarkerSize = NumMarkerSize.Value,
            .MarkerBorderWidth = NumMarkerBorderWidth.Value,
            .MarkerFillColor = RxColor.FromGDI(CeMarkerFillColor.SelectedColor),
            .MarkerBorderColor = RxColor.FromGDI(CeMarkerBorderColor.SelectedColor),
            .LineStyle = CbLineStyle.Value,
            .LineWidth = NumLineWidth.Value,
            .LineColor = RxColor.FromGDI(CeLineColor.SelectedColor)
        }
    End Function

    Private Sub SetCurrentStyle(style As SeriesStyle)
        comment = style.Comment
        CbSeriesType.Value = style.SeriesType
        CbMarkerStyle.Value = style.MarkerStyle
        NumMarkerSize.Value = CDec(Math.Min(Math.Max(style.MarkerSize, 0), 100))
        NumMarkerBorderWidth.Value = CDec(Math.Min(Math.Max(style.MarkerBorderWidth, 0), 20))
        CeMarkerFillColor.SelectedColor = style.MarkerFillColor.ToGDI
        CeMarkerBorderColor.SelectedColor = style.MarkerBorderColor.ToGDI
        CbLineStyle.Value = style.LineStyle
        NumLineWidth.Value = CDec(Math.Min(Math.Max(style.LineWidth, 0), 20))
        CeLineColor.SelectedColor = style.LineColor.ToGDI
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Draws one preview series in the current style on a graph in the overall style.
    ''' </summary>
    Private Sub UpdatePreview()
        Try
            JwGraphControl1.BeginUpdate()
            JwGraphControl1.Series.Clear()
            JwGraphControl1.ScalingFactor = overallScalingFactor
            Dim s = JwGraphControl1.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)
            For Each p In New PreviewDataProvider().GetDataY1(0)
                s.AddPoint(p)
            Next
            overallStyle.Apply(JwGraphControl1)
            GetCurrentStyle().ApplyStyle(s)
        Finally
            JwGraphControl1.EndUpdate()
            JwGraphControl1.AutoScale(True)
        End Try
    End Sub
End Class
End Namespace
