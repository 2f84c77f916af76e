' Edits a chart legend style through form controls and shows the result live on a sample chart.
' The constructor hooks the table layout's controls to one change handler, so each edit rebuilds
' the preview. The SelectedStyle setter unhooks that handler while it loads a style into the
' controls, then rehooks it and redraws once. GetCurrentStyle and SetCurrentStyle convert between
' the controls and a LegendStyle, using the two position-mapping functions. The host supplies the
' overall area style and scaling factor through SetOverallStyle, and each preview applies them
' before the legend style.
Imports prilarix.jwGraph
Imports prilarix.jwGraph.Datapoint
Imports LanteTix_Shared.LanteTixUI

Namespace GraphStylesv2.Designers
Public Class LegendDesigner
    Implements IGraphStyleDesigner

    ''' <summary>
    ''' The font has no control on the panel and is edited through a dialog, so it is kept here and
    ''' passed through Duplicate both when it is read from a style and when it is put into a new
    ''' one.
    ''' </summary>
    Private legendFont As GraphFontStyle
    Private overallStyle As GraphAreaStyle
    Private overallScalingFactor As Single
    Private factory As GraphStyleControlFactory

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Init
        legendFont = New GraphFontStyle()
        ' These defaults let UpdatePreview run before the host has called SetOverallStyle.
        overallStyle = New GraphAreaStyle()
        overallScalingFactor = 1.0F

        DesignTools.SetEvents(Me.TableLayoutPanel1, True, New EventHandler(AddressOf Me.HandleChangeEvent))
    End Sub

    Public Property SelectedStyle As LegendStyle
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As LegendStyle)
            ' Handlers are detached first so that each control assignment in SetCurrentStyle does
            ' not trigger its own preview rebuild from half-loaded values. A single UpdatePreview
            ' then follows once all values are set.
            DesignTools.SetEvents(Me.TableLayoutPanel1, False, New EventHandler(AddressOf Me.HandleChangeEvent))
            SetCurrentStyle(value)
            DesignTools.SetEvents(Me.TableLayoutPanel1, True, New EventHandler(AddressOf Me.HandleChangeEvent))
            UpdatePreview()
        End Set
    End Property

    Public Sub SetOverallStyle(style As GraphAreaStyle, scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        Me.overallStyle = style
        ' The factor is clamped to the range 0.1 to 10. For example, 0 becomes 0.1, 25 becomes 10
        ' and 1.5 is kept.
        Me.overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
    End Sub

    Private Sub UpdatePreview()
        ' The style is read from the controls on each call, so the preview always matches what is
        ' currently shown.
        Dim style = GetCurrentStyle()

        Try
            ' EndUpdate sits in the Finally block, so the chart leaves update mode even if
            ' building the preview throws.
            JwGraphControl1.BeginUpdate()
            JwGraphControl1.Series.Clear()

            ' The area style and scaling factor are applied before the series are added and before
            ' the legend style, so the preview uses the host's settings.
            overallStyle.Apply(JwGraphControl1)
            JwGraphControl1.ScalingFactor = overallScalingFactor

            ' One line series is placed on each Y axis, which gives the legend two entries and
            ' fills both axes.
            Dim s As prilarix.jwGraph.Series = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)
            s.LegendText = "Y1: Data"
            Dim s2 As prilarix.jwGraph.Series = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, Axis.enumAxisLocation.Secondary)
            s2.LegendText = "Y2: Data"

            Dim prvDataProvider As New GraphStylesv2.PreviewDataProvider
            Dim dataY1 = prvDataProvider.GetDataY1(0)
            Dim dataY2 = prvDataProvider.GetDataY2(0)

            For Each p In dataY1
                s.AddPoint(p)
            Next
            For Each p In dataY2
                s2.AddPoint(p)
            Next

            ' The legend style is applied last, after the series exist, so the preview legend has
            ' entries to lay out.
            style.Apply(JwGraphControl1.Legend)

        Finally
            JwGraphControl1.EndUpdate()
            Dim x = JwGraphControl1.XAxis
            Dim y = JwGraphControl1.Y1Axis
            Dim y2 = JwGraphControl1.Y2Axis
            ' The zoom runs after EndUpdate. It uses the X axis extent and passes Y2's minimum
            ' with Y1's maximum as the range for both vertical axes.
            JwGraphControl1.ZoomTo(x.Minimum, x.Maximum, y2.Minimum, y.Maximum, y2.Minimum, y.Maximum)
        End Try
    End Sub

    Private Function GetCurrentStyle() As LegendStyle
        ' A new LegendStyle is built on each call, so the SelectedStyle getter returns a fresh
        ' object rather than state held by the panel.
        Return New LegendStyle(Me.legendFont.Duplicate()) With {
            .LegendPosition = SelectorToChartPos(PsLegendPosition.SelectedPosition),
            .LegendAlwaysOpen = CbAlwaysOpen.Checked,
            .LegendVisible = CbEnabled.Checked,
            .Title = TbTitle.Title,
            .TitleVisible = CbTitleVisible.Checked,
            .BorderColor = RxColor.FromGDI(ColBorderColor.SelectedColor),
            .BackgroundColor = RxColor.FromGDI(ColBackgroundColor.SelectedColor)
        }
    End Function

    Private Sub SetCurrentStyle(style As LegendStyle)
        Me.legendFont = style.LegendFontStyle.Duplicate()
        CbAlwaysOpen.Checked = style.LegendAlwaysOpen
        CbEnabled.Checked = style.LegendVisible
        TbTitle.Title = style.Title
        CbTitleVisible.Checked = style.TitleVisible
        PsLegendPosition.SelectedPosition = ChartPosToSelector(style.LegendPosition)
        ColBorderColor.SelectedColor = style.BorderColor.ToGDI()
        ColBackgroundColor.SelectedColor = style.BackgroundColor.ToGDI()
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        Me.factory = factory
    End Sub

    ''' <summary>
    ''' A font edit raises no change event from the table layout, so the preview is refreshed here
    ''' explicitly.
    ''' </summary>
    Private Sub BtnEditTitleFont_Click(sender As Object, e As EventArgs) Handles BtnEditFont.Click
        DesignTools.EditFontStyle(Me.ParentForm, legendFont)
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Eight selector positions map to legend positions. Any other value, such as the centre cell,
    ''' falls back to TopLeft.
    ''' </summary>
    Private Function SelectorToChartPos(selPos As prilarix.Tools.Controls.PositionSelector.Position) As prilarix.jwGraph.Legend.enumLegendPosition
        Select Case selPos
            Case prilarix.Tools.Controls.PositionSelector.Position.CenterRight
                Return Legend.enumLegendPosition.Right
            Case prilarix.Tools.Controls.PositionSelector.Position.BottomRight
                Return Legend.enumLegendPosition.BottomRight
            Case prilarix.Tools.Controls.PositionSelector.Position.TopRight
                Return Legend.enumLegendPosition.TopRight
            Case prilarix.Tools.Controls.PositionSelector.Position.BottomCenter
                Return Legend.enumLegendPosition.Bottom
            Case prilarix.Tools.Controls.PositionSelector.Position.TopCenter
                Return Legend.enumLegendPosition.Top
            Case prilarix.Tools.Controls.PositionSelector.Position.CenterLeft
                Return Legend.enumLegendPosition.Left
            Case prilarix.Tools.Controls.PositionSelector.Position.BottomLeft
                Return Legend.enumLegendPosition.BottomLeft
            Case prilarix.Tools.Controls.PositionSelector.Position.TopLeft
                Return Legend.enumLegendPosition.TopLeft
            Case Else
                Return Legend.enumLegendPosition.TopLeft
        End Select
    End Function

    ''' <summary>
    ''' This is the inverse of SelectorToChartPos, so the eight mapped positions survive a round
    ''' trip. An unknown legend position shows as TopLeft.
    ''' </summary>
    Private Function ChartPosToSelector(pos As prilarix.jwGraph.Legend.enumLegendPosition) As prilarix.Tools.Controls.PositionSelector.Position
        Select Case pos
            Case Legend.enumLegendPosition.Right
                Return prilarix.Tools.Controls.PositionSelector.Position.CenterRight
            Case Legend.enumLegendPosition.BottomRight
                Return prilarix.Tools.Controls.PositionSelector.Position.BottomRight
            Case Legend.enumLegendPosition.TopRight
                Return prilarix.Tools.Controls.PositionSelector.Position.TopRight
            Case Legend.enumLegendPosition.Bottom
                Return prilarix.Tools.Controls.PositionSelector.Position.BottomCenter
            Case Legend.enumLegendPosition.Top
                Return prilarix.Tools.Controls.PositionSelector.Position.TopCenter
            Case Legend.enumLegendPosition.Left
                Return prilarix.Tools.Controls.PositionSelector.Position.CenterLeft
            Case Legend.enumLegendPosition.BottomLeft
                Return prilarix.Tools.Controls.PositionSelector.Position.BottomLeft
            Case Legend.enumLegendPosition.TopLeft
                Return prilarix.Tools.Controls.PositionSelector.Position.TopLeft
            Case Else
                Return prilarix.Tools.Controls.PositionSelector.Position.TopLeft
        End Select
    End Function
End Class
End Namespace
