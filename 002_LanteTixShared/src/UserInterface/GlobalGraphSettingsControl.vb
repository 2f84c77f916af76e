' Mirrors the shared GlobalGraphSettings in two editors: InitializeStatic loads values into the
' controls, WriteSettings stores them back, and the reset button restores defaults before
' reloading the controls.
Imports LanteTix_Shared.ImpedanceGraphing
Namespace UserInterface
Public Class GlobalGraphSettingsControl

    Public Sub New()

        InitializeComponent()

    End Sub

    Public Sub InitializeStatic()

        CbLegacyZooming.Checked = GlobalGraphSettings.UseLegacyZooming
        ' CInt rounds fractional milliseconds, so a duration of 1500.6 ms shows as 1501.
        NumDatapointDelay.Value = CInt(GlobalGraphSettings.DatapointTooltipDisplayDuration.TotalMilliseconds)

    End Sub

    Public Sub WriteSettings()

        GlobalGraphSettings.UseLegacyZooming = CbLegacyZooming.Checked
        GlobalGraphSettings.DatapointTooltipDisplayDuration = TimeSpan.FromMilliseconds(NumDatapointDelay.Value)

    End Sub

    Private Sub BtnSetDefault_Click(sender As Object, e As EventArgs) Handles BtnSetDefault.Click

        GlobalGraphSettings.SetDefaults()
        InitializeStatic()

    End Sub

End Class
End Namespace
