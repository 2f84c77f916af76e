' Edits an axis style through form controls and redraws a sample graph after every change. The
' style is split between color, checkbox and render-style controls and private copies of the title
' font, tick, gridline and origin line sub-styles. GetCurrentStyle merges these into a new
' AxisStyle, and SetCurrentStyle spreads a given style back out. Control change events, the edit
' buttons, axis selection and overall style updates all end in UpdatePreview. UpdatePreview
' rebuilds two sample series, applies the overall style, then applies the axis style to the
' selected axis. The factory from AcceptFactory is passed on to the tick and line style editors.
Imports prilarix.jwGraph

Namespace GraphStylesv2.Designers
Public Class AxisDesigner : Implements IGraphStyleDesigner

    ''' <summary>
    ''' Picks which axis the preview applies the edited style to, starting with X.
    ''' </summary>
    Private axisSelection As AxisSelection = AxisSelection.XAxis
    Private overallStyle As New GraphAreaStyle
    ''' <summary>
    ''' Zero until SetOverallStyle is first called, which keeps it within 0.1 to 10.
    ''' </summary>
    Private overallScalingFactor As Single
    Private factory As GraphStyleControlFactory

    ''' <summary>
    ''' Private copies of the sub-styles. Styles coming in and going out are duplicated, so they
    ''' never share these objects with the designer.
    ''' </summary>
    Private titleFont As New GraphFontStyle
    Private tickStyle As New AxisTickStyle
    Private gridLines As New LineStyle
    Private originLine As New LineStyle

    Public Sub New()
        Me.InitializeComponent()
        ' Registers HandleChangeEvent with the controls in TableLayoutPanel1, so edits to them
        ' redraw the preview.
        DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
    End Sub
    Public Property SelectedStyle As AxisStyle
        Get
            ' Each read builds a new AxisStyle from the current control values.
            Return GetCurrentStyle()
        End Get
        Set(value As AxisStyle)
            ' Handlers are detached while the controls are filled, so each assignment does not
            ' redraw on its own. A single redraw follows at the end.
            DesignTools.SetEvents(TableLayoutPanel1, False, AddressOf HandleChangeEvent)
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
            UpdatePreview()
        End Set
    End Property
    Public Sub SetOverallStyle(overallStyle As GraphAreaStyle, scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        Me.overallStyle = overallStyle
        ' For example, 0.05 becomes 0.1 and 25 becomes 10.
        Me.overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
        UpdatePreview()
    End Sub
    Public Sub SelectAxis(axisSelected As AxisSelection)
        axisSelection = axisSelected
        UpdatePreview()
    End Sub
    Private Sub UpdatePreview()

        Dim currentStyle = GetCurrentStyle()
        Try
            JwGraphControl1.BeginUpdate()
            JwGraphControl1.Series.Clear()
            JwGraphControl1.ScalingFactor = overallScalingFactor
            ' One series on the primary axis and one on the secondary axis, so both vertical axes
            ' have data to show.
            Dim s1 = JwGraphControl1.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)
            Dim s2 = JwGraphControl1.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Secondary)

            Dim dataProvider As New PreviewDataProvider
            Dim point1 = dataProvider.GetDataY1(0)
            Dim point2 = dataProvider.GetDataY2(0)

            For Each point In point1

                s1.AddPoint(point)
            Next
            For Each point In point2

                s2.AddPoint(point)
            Next
            ' The overall style goes first so that the axis style then overrides its settings on
            ' the selected axis.
            Me.overallStyle.Apply(JwGraphControl1)
            ' Any selection other than XAxis or Y1Axis falls through to Y2Axis.
            If axisSelection = AxisSelection.XAxis Then
                currentStyle.Apply(JwGraphControl1.XAxis)
            ElseIf axisSelection = AxisSelection.Y1Axis Then
                currentStyle.Apply(JwGraphControl1.Y1Axis)
            Else
                currentStyle.Apply(JwGraphControl1.Y2Axis)
            End If
        Finally
            JwGraphControl1.EndUpdate()

            'For some reason jwControl needs to perform a scale operation before zooming or else the title will not render.
            JwGraphControl1.AutoScale(True)
            Dim xax As HorizontalAxis = JwGraphControl1.XAxis
            Dim y1ax As VerticalAxis = JwGraphControl1.Y1Axis
            Dim y2ax As VerticalAxis = JwGraphControl1.Y2Axis

            ' Zooms to the autoscaled ranges. Both vertical ranges use the Y2 minimum and the Y1
            ' maximum.
            JwGraphControl1.ZoomTo(xax.Minimum, xax.Maximum, y2ax.Minimum, y1ax.Maximum, y2ax.Minimum, y1ax.Maximum)
        End Try
    End Sub

    Private Function GetCurrentStyle() As AxisStyle
        ' Sub-styles are duplicated so that later edits in the designer leave a style that was
        ' already returned unchanged.
        Return New AxisStyle(titleFont.Duplicate, gridLines.Duplicate, originLine.Duplicate, tickStyle.Duplicate) With {
            .AxisColor = RxColor.FromGDI(CeAxisLineColor.SelectedColor),
            .GridlinesEnabled = CbGridLineEnabled.Checked,
            .OriginLineEnabled = CbOriginLineEnabled.Checked,
            .TitleColor = RxColor.FromGDI(CeTitleColor.SelectedColor),
            .TextRenderingStyle = CbTextRenderStyle.Value
        }
    End Function

    Private Sub SetCurrentStyle(style As AxisStyle)
        CeAxisLineColor.SelectedColor = style.AxisColor.ToGDI
        CeTitleColor.SelectedColor = style.TitleColor.ToGDI
        CbGridLineEnabled.Checked = style.GridlinesEnabled
        CbOriginLineEnabled.Checked = style.OriginLineEnabled
        ' Keeping duplicates means button edits do not alter the style object passed in.
        gridLines = style.GridLineStyle.Duplicate
        originLine = style.OriginLineStyle.Duplicate
        titleFont = style.AxisTitleFont.Duplicate
        tickStyle = style.TickStyle.Duplicate
        CbTextRenderStyle.Value = style.TextRenderingStyle
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)

        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        Me.factory = factory
    End Sub

    Private Sub BtnEditTitleFont_Click(sender As Object, e As EventArgs) Handles BtnEditTitleFont.Click
        DesignTools.EditFontStyle(ParentForm, titleFont)
        UpdatePreview()
    End Sub

    Private Sub BtnEditTickStyle_Click(sender As Object, e As EventArgs) Handles BtnEditTickStyle.Click
        ' The overall style, scaling factor and axis selection are handed on so the tick editor
        ' can preview the same axis.
        DesignTools.EditTickStyle(factory, ParentForm, overallStyle, overallScalingFactor, axisSelection, tickStyle)
        UpdatePreview()
    End Sub

    Private Sub BtnEditGridLineStyle_Click(sender As Object, e As EventArgs) Handles BtnEditGridLineStyle.Click
        DesignTools.EditLineStyle(factory, ParentForm, overallStyle, overallScalingFactor, gridLines)
        UpdatePreview()
    End Sub

    Private Sub BtnEditOriginLineStyle_Click(sender As Object, e As EventArgs) Handles BtnEditOriginLineStyle.Click
        DesignTools.EditLineStyle(factory, ParentForm, overallStyle, overallScalingFactor, originLine)
        UpdatePreview()
    End Sub
End Class
End Namespace
