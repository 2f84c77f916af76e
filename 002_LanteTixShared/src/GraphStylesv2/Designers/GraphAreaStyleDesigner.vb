Imports prilarix.jwGraph

Namespace GraphStylesv2.Designers
''' <summary>
''' Edits the graph area part of a GraphAreaStyle (title, colours, axis thickness and borders) with
''' a preview graph. The axis and legend styles are kept as they were set and edited by their own
''' designers.
''' </summary>
Public Class GraphAreaStyleDesigner
    Inherits UserControl
    Implements IGraphStyleDesigner

    Private overallScalingFactor As Single = 1.0
    Private baseStyle As New GraphAreaStyle

    Private ReadOnly TableLayoutPanel1 As New TableLayoutPanel With {.Dock = DockStyle.Left, .Width = 260, .ColumnCount = 2, .AutoScroll = True}
    Private ReadOnly TbTitle As New TextBox With {.Dock = DockStyle.Fill}
    Private ReadOnly CeTopLeftColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly CeBottomRightColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly CeInnerBackColor As New prilarix.jwGraph.UserInterface.ColorEditor
    Private ReadOnly NumAxisThickness As New NumericUpDown With {.DecimalPlaces = 1, .Increment = 0.5D, .Minimum = 0, .Maximum = 20}
    Private ReadOnly NumOuterBorder As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private ReadOnly CbAutomaticBorder As New CheckBox With {.Text = "Automatic graph border", .AutoSize = True}
    Private ReadOnly PeFixedBorder As New LanteTix_Shared.UserInterface.PaddingDisplayEditor
    Private ReadOnly JwGraphControl1 As New jwGraphControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        AddRow("Title", TbTitle)
        AddRow("Top left colour", CeTopLeftColor)
        AddRow("Bottom right colour", CeBottomRightColor)
        AddRow("Plot area colour", CeInnerBackColor)
        AddRow("Axis thickness", NumAxisThickness)
        AddRow("Outer border", NumOuterBorder)
        AddRow("", CbAutomaticBorder)
        AddRow("Fixed border", PeFixedBorder)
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
    Public Property SelectedStyle As GraphAreaStyle
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As GraphAreaStyle)
            DesignTools.SetEvents(TableLayoutPanel1, False, AddressOf HandleChangeEvent)
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
            UpdatePreview()
        End Set
    End Property

    Public Sub SetOverallStyle(style As GraphAreaStyle, scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        'Nothing to do here
    End Sub

    Private Function GetCurrentStyle() As GraphAreaStyle
        Dim s = baseStyle.Duplicate
        s.GraphTitle = TbTitle.Text
        s.GraphTopLeftColor = RxColor.FromGDI(CeTopLeftColor.SelectedColor)
        s.GraphBottomRightColor = RxColor.FromGDI(CeBottomRightColor.SelectedColor)
        s.GraphInnerBackColor = RxColor.FromGDI(CeInnerBackColor.SelectedColor)
        s.AxisThickness = NumAxisThickness.Value
        s.OuterGraphBorder = CInt(NumOuterBorder.Value)
        s.UseAutomaticGraphBorder = CbAutomaticBorder.Checked
        s.FixedGraphBorder = BorderSize.FromPadding(PeFixedBorder.Value)
        Return s
    End Function

    Private Sub SetCurrentStyle(style As GraphAreaStyle)
        baseStyle = style.Duplicate
        TbTitle.Text = style.GraphTitle
        CeTopLeftColor.SelectedColor = style.GraphTopLeftColor.ToGDI
        CeBottomRightColor.SelectedColor = style.GraphBottomRightColor.ToGDI
        CeInnerBackColor.SelectedColor = style.GraphInnerBackColor.ToGDI
        NumAxisThickness.Value = CDec(Math.Min(Math.Max(style.AxisThickness, 0), 20))
        NumOuterBorder.Value = Math.Min(Math.Max(style.OuterGraphBorder, 0), 500)
        CbAutomaticBorder.Checked = style.UseAutomaticGraphBorder
        PeFixedBorder.Value = style.FixedGraphBorder.ToPadding
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Draws the preview data on both vertical axes with the current style.
    ''' </summary>
    Private Sub UpdatePreview()
        Try
            JwGraphControl1.BeginUpdate()
            JwGraphControl1.Series.Clear()
            JwGraphControl1.ScalingFactor = overallScalingFactor
            Dim data As New PreviewDataProvider
            Dim s1 = JwGraphControl1.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)
            Dim s2 = JwGraphControl1.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Secondary)
            For Each p In data.GetDataY1(0)
                s1.AddPoint(p)
            Next
            For Each p In data.GetDataY2(0)
                s2.AddPoint(p)
            Next
            GetCurrentStyle().Apply(JwGraphControl1)
        Finally
            JwGraphControl1.EndUpdate()
            JwGraphControl1.AutoScale(True)
        End Try
    End Sub
End Class
End Namespace
