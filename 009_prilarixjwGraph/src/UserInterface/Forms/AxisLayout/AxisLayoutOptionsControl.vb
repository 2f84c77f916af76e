' Groups six axis-setting sub-controls behind one pair of calls. SetFrom fills each sub-control
' from an Axis, and ApplyTo has each write its values back into the Axis, in the same order.
Namespace UserInterface.Forms.AxisLayout
Friend Class AxisLayoutOptionsControl

    Public Sub SetFrom(ByVal axis As Axis)
        AxisTitleControl1.SetFrom(axis)
        AxisTextSizeControl1.SetFrom(axis)
        TicksCalculationSettings1.SetFrom(axis)
        LabelDivisionControl1.SetFrom(axis)
        CommonAxisSettingsControl1.SetFrom(axis)
        TickLabelFormatControl1.SetFrom(axis)
    End Sub

    Public Sub ApplyTo(ByVal axis As Axis)
        AxisTitleControl1.SetToAxis(axis)
        AxisTextSizeControl1.SetToAxis(axis)
        TicksCalculationSettings1.SetToAxis(axis)
        LabelDivisionControl1.SetToAxis(axis)
        CommonAxisSettingsControl1.SetToAxis(axis)
        TickLabelFormatControl1.SetToAxis(axis)
    End Sub

End Class
End Namespace
