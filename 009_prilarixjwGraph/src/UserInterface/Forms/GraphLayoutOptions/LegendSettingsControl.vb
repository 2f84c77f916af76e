' Edits a chart's legend settings through a panel of controls. SetFrom copies the legend's title,
' on/off flags, line and text-length limits and position from a jwGraphControl into the controls,
' and ApplyTo writes the same values back. Position is translated in both directions between the
' legend's own position enum and the position selector's grid. Edits stay in the controls until
' ApplyTo is called, so the chart is untouched until then.
Namespace UserInterface.Forms.GraphLayoutOptions
Friend Class LegendSettingsControl

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Loads the controls from the chart's legend. A title of Nothing is shown as an empty text
    ''' box.
    ''' </summary>
    Public Sub SetFrom(ByVal chart As jwGraphControl)
        '-----------------------------------------------
        tbLegendTitle.Text = If(chart.Legend.LegendTitle Is Nothing, String.Empty, chart.Legend.LegendTitle)
        cbLegendEnabled.Checked = chart.Legend.EnableLegend
        cbLegendAlwaysOpen.Checked = chart.Legend.LegendAlwaysVisible
        NumMaxLegendLines.Value = chart.Legend.MaximumLineCount
        NumMaxLegendTextLength.Value = chart.Legend.MaximumLegendTextLength
        ' Maps the eight legend positions onto the selector's edge cells, for example Top to
        ' TopCenter and Left to CenterLeft. If the legend holds any other value, no branch matches
        ' and the selector keeps whatever it showed before.
        If chart.Legend.LegendPosition = Legend.enumLegendPosition.TopLeft Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopLeft
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.Top Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopCenter
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.TopRight Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopRight
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.Left Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.CenterLeft
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.Right Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.CenterRight
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.BottomLeft Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomLeft
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.Bottom Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomCenter
        ElseIf chart.Legend.LegendPosition = Legend.enumLegendPosition.BottomRight Then
            posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomRight
        End If

    End Sub

    ''' <summary>
    ''' Copies the controls back into the legend. An empty text box is stored as an empty string, so
    ''' a title that was Nothing comes back as an empty string after a SetFrom and ApplyTo round
    ''' trip.
    ''' </summary>
    Public Sub ApplyTo(ByVal chart As jwGraphControl)
        '-------------------------------------------
        chart.Legend.EnableLegend = cbLegendEnabled.Checked
        chart.Legend.LegendAlwaysVisible = cbLegendAlwaysOpen.Checked
        chart.Legend.LegendTitle = tbLegendTitle.Text
        ' CInt rounds a fractional Decimal to the nearest even integer, so 2.5 becomes 2 and 3.5
        ' becomes 4.
        chart.Legend.MaximumLineCount = CInt(NumMaxLegendLines.Value)
        chart.Legend.MaximumLegendTextLength = CInt(NumMaxLegendTextLength.Value)
        ' Reverse of the mapping in SetFrom. Any selector value outside these eight cells, such as
        ' the centre, leaves the legend's position unchanged.
        If posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopLeft Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.TopLeft
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopCenter Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.Top
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.TopRight Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.TopRight
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.CenterLeft Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.Left
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.CenterRight Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.Right
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomLeft Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.BottomLeft
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomCenter Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.Bottom
        ElseIf posLegend.SelectedPosition = Tools.Controls.PositionSelector.Position.BottomRight Then
            chart.Legend.LegendPosition = Legend.enumLegendPosition.BottomRight
        End If
    End Sub


    ''' <summary>
    ''' Opens the styled-text editor seeded with the current title and copies the result back only
    ''' when the dialog returns OK. The Using block disposes the dialog either way. The new title
    ''' reaches the chart only on a later ApplyTo.
    ''' </summary>
    Private Sub btnSetLegendTitle_Click(sender As Object, e As EventArgs) Handles btnSetLegendTitle.Click
        '-------------------------------------------------------------------------------------------------
        Using dlg As New frmEditStyledText
            dlg.DefinedText = tbLegendTitle.Text
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                tbLegendTitle.Text = dlg.DefinedText
            End If
        End Using
    End Sub
End Class
End Namespace
