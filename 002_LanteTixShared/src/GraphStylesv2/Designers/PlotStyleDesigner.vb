' Edits a plot style through a working copy held in the area style field and two series
' collections. Setting SelectedStyle loads those fields and the inputs from a given style; reading
' it builds a fresh PlotStyle from them. Any change event from the layout panel's controls or
' either series editor redraws the preview graph with sample data. The factory received through
' AcceptFactory is handed to the series editors when a style is loaded and is used by both
' buttons.
Imports LanteTix_Shared.GraphStylesv2.HelpDefinitions

Namespace GraphStylesv2.Designers
Public Class PlotStyleDesigner
    Implements IGraphStyleDesigner

    Sub New()

        InitializeComponent()
        ' These bounds limit what the user can enter; GetCurrentStyle clamps the value again to
        ' the PlotStyle limits.
        NumScalingFactor.Minimum = 0.100000001490116D
        NumScalingFactor.Maximum = 10

        ' The working fields are created before any events are wired, so a change handler always
        ' finds them set.
        areaStyle = New GraphAreaStyle
        y1Series = New SeriesStyleCollection
        y2Series = New SeriesStyleCollection

        DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
        AddHandler Y1SeriesEditor.SeriesStyleChanged, AddressOf HandleChangeEvent
        AddHandler Y2SeriesEditor.SeriesStyleChanged, AddressOf HandleChangeEvent
    End Sub

    ''' <summary>
    ''' Stays Nothing until AcceptFactory is called.
    ''' </summary>
    Private factory As GraphStyleControlFactory

#Region "Interface Implementations"
    ''' <summary>
    ''' Not ReadOnly because loading a style replaces it with a duplicate of the incoming area
    ''' style.
    ''' </summary>
    Private areaStyle As GraphAreaStyle
    ''' <summary>
    ''' ReadOnly because these exact collections are bound to the series editors, so loading clears
    ''' and refills them instead of replacing them.
    ''' </summary>
    Private ReadOnly y1Series As SeriesStyleCollection
    Private ReadOnly y2Series As SeriesStyleCollection

    Public Property SelectedStyle As PlotStyle
        Get
            ' Each read builds a new style from duplicates, so a caller changing the result does
            ' not alter the designer's state.
            Return GetCurrentStyle()
        End Get
        Set(ByVal value As PlotStyle)
            'Disable change events then set the control to the new style then reactivate events.
            DesignTools.SetEvents(TableLayoutPanel1, False, AddressOf HandleChangeEvent)
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
            ' Draws a single preview after loading, since events were off while the inputs were
            ' being set.
            UpdatePreview()
        End Set
    End Property

    ''' <summary>
    ''' Used before zooming so that only finite axis limits are passed to ZoomTo.
    ''' </summary>
    Private Shared Function IsLimitsOK(a As prilarix.jwGraph.Axis) As Boolean
        Return IsOK(a.Minimum) AndAlso IsOK(a.Maximum)
    End Function

    Private Shared Function IsOK(d As Double) As Boolean
        Return Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d)
    End Function

    Private Sub UpdatePreview()
        Dim style = GetCurrentStyle()

        Y1SeriesEditor.SetOverallStyle(areaStyle, style.ScalingFactor)
        Y2SeriesEditor.SetOverallStyle(areaStyle, style.ScalingFactor)

        Try
            JwGraphControl1.BeginUpdate()
            JwGraphControl1.ScalingFactor = style.ScalingFactor
            style.Apply(JwGraphControl1)

            JwGraphControl1.Series.Clear()
            Dim data As New PreviewDataProvider

            ' Series are added in pairs per index: with 3 Y1 and 1 Y2 styles, pass 1 adds one of
            ' each and passes 2 and 3 add only Y1 series.
            Dim nSeries = Math.Max(style.SeriesStylesY1.Count, style.SeriesStylesY2.Count)

            For i = 1 To nSeries
                If i <= style.SeriesStylesY1.Count Then
                    Dim s = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, prilarix.jwGraph.Axis.enumAxisLocation.Primary)
                    style.SeriesStylesY1(i - 1).ApplyStyle(s)
                    s.LegendText = "Y1: " & style.SeriesStylesY1(i - 1).Comment

                    Dim datapoints As IList(Of prilarix.jwGraph.Datapoint) = data.GetDataY1(i - 1)

                    For Each p In datapoints
                        s.AddPoint(p)
                    Next
                End If

                If i <= style.SeriesStylesY2.Count Then
                    Dim s = JwGraphControl1.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, prilarix.jwGraph.Axis.enumAxisLocation.Secondary)
                    style.SeriesStylesY2(i - 1).ApplyStyle(s)
                    s.LegendText = "Y2: " & style.SeriesStylesY2(i - 1).Comment

                    Dim datapoints As IList(Of prilarix.jwGraph.Datapoint) = data.GetDataY2(i - 1)

                    For Each p In datapoints
                        s.AddPoint(p)
                    Next
                End If
            Next

        Finally
            ' Runs even if applying a style throws, so the graph never stays in update mode.
            JwGraphControl1.EndUpdate()
            JwGraphControl1.AutoScale(True)

            Dim hAxis = JwGraphControl1.XAxis
            Dim vAxis1 = JwGraphControl1.Y1Axis
            Dim vAxis2 = JwGraphControl1.Y2Axis

            If IsLimitsOK(vAxis1) AndAlso IsLimitsOK(vAxis2) Then
                ' Keeps the autoscaled X range and gives both vertical axes one range, from the Y2
                ' axis minimum to the Y1 axis maximum.
                JwGraphControl1.ZoomTo(hAxis.Minimum, hAxis.Maximum,
                                vAxis2.Minimum, vAxis1.Maximum,
                                vAxis2.Minimum, vAxis1.Maximum)
            End If
        End Try
    End Sub

    Private Function GetCurrentStyle() As PlotStyle
        Dim style As New PlotStyle(areaStyle)
        style.Identifier = TbIdentifier.Text
        ' Clamps to the PlotStyle limits, so a value below MINSCALINGFACTOR becomes
        ' MINSCALINGFACTOR.
        style.ScalingFactor = Math.Min(PlotStyle.MAXSCALINGFACTOR, Math.Max(PlotStyle.MINSCALINGFACTOR, CSng(NumScalingFactor.Value)))

        For Each ser In y1Series
            style.SeriesStylesY1.Add(ser.Duplicate)
        Next

        For Each ser In y2Series
            style.SeriesStylesY2.Add(ser.Duplicate)
        Next

        Return style
    End Function

    Private Sub SetCurrentStyle(style As PlotStyle)
        y1Series.Clear()
        y2Series.Clear()

        For Each ser In style.SeriesStylesY1
            y1Series.Add(ser.Duplicate)
        Next

        For Each ser In style.SeriesStylesY2
            y2Series.Add(ser.Duplicate)
        Next

        ' Duplicated so that editing the designer's area style leaves the caller's style
        ' untouched.
        areaStyle = style.GraphAreaStyle.Duplicate()

        TbIdentifier.Text = style.Identifier
        ' NumericUpDown rejects values outside the Minimum and Maximum set in the constructor, so
        ' the incoming factor must lie within them.
        NumScalingFactor.Value = CDec(style.ScalingFactor)

        ' The editors get the same collection objects, so their edits change y1Series and y2Series
        ' directly.
        Y1SeriesEditor.Bind(y1Series, factory)
        Y2SeriesEditor.Bind(y2Series, factory)

        Y1SeriesEditor.SetOverallStyle(areaStyle, style.ScalingFactor)
        Y2SeriesEditor.SetOverallStyle(areaStyle, style.ScalingFactor)
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        Me.factory = factory
    End Sub

    Private Sub BtnEditOuterStyle_Click(sender As Object, e As EventArgs) Handles BtnEditOuterStyle.Click
        Dim style = GetCurrentStyle()
        ' The scaling factor comes from a freshly built style; the preview is redrawn afterwards
        ' to show any area style change.
        DesignTools.EditOuterStyle(factory, Me.ParentForm, areaStyle, style.ScalingFactor, areaStyle)
        UpdatePreview()
    End Sub

    Private Sub BtnGraphHelp_Click(sender As Object, e As EventArgs) Handles BtnGraphHelp.Click
        ' Both the form and the help control are disposed once the dialog closes.
        Using frm = factory.GetControlDisplayForm()
            Using ctl = New GraphHelpDisplay()
                frm.SetHeaderText("Graph Series Definitions")
                frm.ShowControl(ctl)
                frm.ShowDialog(ParentForm)
            End Using
        End Using
    End Sub


    <Obsolete("The designer does not use this function.")>
    Public Sub SetOverallStyle(style As GraphAreaStyle, scaling As Single) Implements IGraphStyleDesigner.SetOverallStyle
        'Do nothing, as the Plotstyledesigner handles these internally.
    End Sub

#End Region
End Class
End Namespace
