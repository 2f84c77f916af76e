' Gives TooltipForm the same double buffering, colors and icon as RxBaseForm3, but without its DPI
' or resize handling.
Imports quasaNia.GeneralTools.CustomControls

Namespace LanteTixUI
Public Class RxBaseTooltipForm
    Inherits TooltipForm

    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ForeColor = Color.MediumBlue
        BackColor = Color.LightSteelBlue
        Icon = My.Resources.LanteTix3_Icon_256_v4
    End Sub

End Class

End Namespace
