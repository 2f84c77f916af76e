' A dialog that edits a chart's layout settings. On construction it loads the chart's general
' layout, chart area, legend and X, Y1 and Y2 axis settings into matching editor controls, and
' Apply writes them back in the same order. OK applies and closes, and Cancel closes without
' writing anything.
Namespace UserInterface.Forms.GraphLayoutOptions
Friend Class GraphLayoutSettingsDialog

    Private ReadOnly chart As jwGraphControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        chart = Nothing

    End Sub

    ''' <summary>
    ''' Only this constructor loads the editors from the chart. The parameterless one leaves chart
    ''' as Nothing and loads nothing.
    ''' </summary>
    Public Sub New(ByVal chart As jwGraphControl)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.chart = chart
        Initialize()

    End Sub

    Private Sub Initialize()
        GeneralLayoutOptionsControl1.SetFrom(chart)
        ChartAreaLayoutControl1.SetFrom(chart)
        LegendSettingsControl1.SetFrom(chart)

        AxisOptionsX.SetFrom(chart.XAxis)
        AxisOptionsY1.SetFrom(chart.Y1Axis)
        AxisOptionsY2.SetFrom(chart.Y2Axis)
    End Sub

    Private Sub Apply()
        Try
            chart.BeginUpdate()

            GeneralLayoutOptionsControl1.ApplyTo(chart)
            ChartAreaLayoutControl1.ApplyTo(chart)
            LegendSettingsControl1.ApplyTo(chart)

            AxisOptionsX.ApplyTo(chart.XAxis)
            AxisOptionsY1.ApplyTo(chart.Y1Axis)
            AxisOptionsY2.ApplyTo(chart.Y2Axis)

        Finally
            chart.EndUpdate()
            chart.Invalidate()
        End Try

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Apply()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Apply keeps the dialog open for further edits, while OK applies and then closes.
        Apply()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
