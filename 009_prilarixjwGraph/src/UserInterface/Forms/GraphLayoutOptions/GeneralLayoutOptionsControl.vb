' Mirrors a jwGraphControl's general layout settings in this control's widgets: SetFrom loads the
' chart's current values so the user can edit them, and ApplyTo writes the edited values back to
' the same chart properties, one widget per property.
Namespace UserInterface.Forms.GraphLayoutOptions
Friend Class GeneralLayoutOptionsControl
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Sub SetFrom(chart As jwGraphControl)
        numScale.Value = chart.ScalingFactor
        cbShowMessage.Checked = chart.MessageStyle.Visible
        cbScaleProportional.Checked = chart.ScaleProportional
        cbShowInactiveAxes.Checked = chart.DrawInactiveAxisTitles

        numDSDisplay.Value = chart.DatapointShowDelay
        CbUseLegacyZooming.Checked = chart.UseLegacyZooming
        CbUseZoomOffset.Checked = chart.UseYAxisZoomOffset

        ' The combo box position stands directly for the limit mode, so its items must be listed
        ' in the same order as the chart's mode numbering.
        CbDistanceLimitMode.SelectedIndex = chart.DistanceLimitMode
        NumLimitDistance.Value = chart.DistanceLimit
    End Sub


    Public Sub ApplyTo(chart As jwGraphControl)
        chart.ScalingFactor = numScale.Value
        chart.MessageStyle.Visible = cbShowMessage.Checked
        chart.ScaleProportional = cbScaleProportional.Checked
        chart.DrawInactiveAxisTitles = cbShowInactiveAxes.Checked

        chart.DatapointShowDelay = numDSDisplay.Value
        chart.UseLegacyZooming = CbUseLegacyZooming.Checked
        chart.UseYAxisZoomOffset = CbUseZoomOffset.Checked

        ' Reverses the index mapping made in SetFrom.
        chart.DistanceLimitMode = CbDistanceLimitMode.SelectedIndex
        chart.DistanceLimit = NumLimitDistance.Value
    End Sub
End Class
End Namespace
