' Edits the tick style for a single graph axis and shows a live preview of it. A change to any
' control inside TableLayoutPanel1 rebuilds the preview through HandleChangeEvent. SelectedStyle
' builds a new style from the control values when read, and loads the controls with change events
' detached when written. SetOverallStyle must supply the area style and scaling before previews
' are meaningful, and SelectAxis chooses which axis receives the tick style.
Imports prilarix.jwGraph
Imports RxDrawing.OxyTools

Namespace GraphStylesv2.Designers
Public Class AxisTicksDesigner : Implements IGraphStyleDesigner
    ''' <summary>
    ''' Chooses which axis the preview applies the edited style to; it starts on the X axis.
    ''' </summary>
    Private axisSelection As AxisSelection = AxisSelection.XAxis
    Private overallStyle As New GraphAreaStyle
    Private overallScalingFactor As Single
    Private factory As GraphStyleControlFactory

    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        DesignTools.SetEvents(TableLayoutPanel1, True, New EventHandler(AddressOf HandleChangeEvent))
    End Sub
    Private labelFont As New GraphFontStyle
    Public Property SelectedStyle As AxisTickStyle
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As AxisTickStyle)
            'Prevents waffling
            DesignTools.SetEvents(TableLayoutPanel1, False, New EventHandler(AddressOf HandleChangeEvent))
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, New EventHandler(AddressOf HandleChangeEvent))
            UpdatePreview()
        End Set
    End Property

    Public Sub SetOverallStyle(overallStyle As GraphAreaStyle, scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        Me.overallStyle = overallStyle
        ' Clamps to the range 0.1 to 10, so for example 0 becomes 0.1 and 25 becomes 10.
        Me.overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
    End Sub

    Public Sub SelectAxis(axisSelected As AxisSelection)
        Me.axisSelection = axisSelected
        UpdatePreview()
    End Sub
    Private Sub UpdatePreview()
        Dim selectedStyle = Me.GetCurrentStyle
        Try
            JwGraphControl1.BeginUpdate()
            ' Clearing first stops series from piling up across repeated previews.
            Me.JwGraphControl1.Series.Clear()
            JwGraphControl1.ScalingFactor = overallScalingFactor
            Dim y1Series = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary)
            Dim y2Series = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, Axis.enumAxisLocation.Secondary)
            Dim previewProvider As New GraphStylesv2.PreviewDataProvider
            Dim y1Data = previewProvider.GetDataY1(0)
            Dim y2Data = previewProvider.GetDataY2(0)
            For Each dp In y1Data
                y1Series.AddPoint(dp)
            Next
            For Each dp In y2Data
                y2Series.AddPoint(dp)
            Next
            ' The area style goes first so the axis tick style applied next overrides it on the
            ' chosen axis.
            overallStyle.Apply(JwGraphControl1)
            If axisSelection = AxisSelection.XAxis Then
                selectedStyle.Apply(JwGraphControl1.XAxis)
            ElseIf axisSelection = AxisSelection.Y1Axis Then
                selectedStyle.Apply(JwGraphControl1.Y1Axis)
            Else
                selectedStyle.Apply(JwGraphControl1.Y2Axis)
            End If
        Finally
            ' EndUpdate sits in Finally so the graph leaves update mode even if applying a style
            ' throws.
            JwGraphControl1.EndUpdate()
            JwGraphControl1.AutoScale(True)
            ' Hack to fix bug when zooming.
            Dim xAxis = JwGraphControl1.XAxis
            Dim y1Axis = JwGraphControl1.Y1Axis
            Dim y2Axis = JwGraphControl1.Y2Axis
            ' After autoscaling, this zooms to the current X range and passes the Y2 minimum and
            ' the Y1 maximum as the bounds for both vertical ranges.
            JwGraphControl1.ZoomTo(xAxis.Minimum, xAxis.Maximum, y2Axis.Minimum, y1Axis.Maximum, y2Axis.Minimum, y1Axis.Maximum)
        End Try
    End Sub

    Private Function GetCurrentStyle() As AxisTickStyle
        ' The label font comes from the labelFont field, which only the font dialog and
        ' SetCurrentStyle change, not from any control.
        Return New AxisTickStyle(Me.labelFont) With {.Color = RxColor.FromGDI(CeTickLabelColor.SelectedColor), .Direction = CbDirection.Value, .MinorTickCount = CInt(NumMinorCount.Value), .NumberFormat = CbNumberFormat.Value, .Width = CInt(NumWidth.Value), .MajorTickCount = CInt(NumMajorTicks.Value)}
    End Function

    Private Sub SetCurrentStyle(style As AxisTickStyle)
        ' This works on a duplicate so that later font edits do not touch the font object of the
        ' style passed in.
        Me.labelFont = style.LabelFont.Duplicate
        CeTickLabelColor.SelectedColor = style.Color.ToGDI()
        CbDirection.Value = style.Direction
        NumMinorCount.Value = style.MinorTickCount
        CbNumberFormat.Value = style.NumberFormat
        NumWidth.Value = style.Width
        NumMajorTicks.Value = style.MajorTickCount
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        Me.factory = factory
    End Sub

    Private Sub BtnEditTickFont_Click(sender As Object, e As EventArgs) Handles BtnEditTickFont.Click
        DesignTools.EditFontStyle(Me.ParentForm, labelFont)
        UpdatePreview()
    End Sub
End Class
End Namespace
