' Layout page for a graph control's title text, border autoscale flag and border settings. SetFrom
' copies these from the chart into the page, and ApplyTo writes them back.
Namespace UserInterface.Forms.GraphLayoutOptions
Friend Class ChartAreaLayoutControl
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub SetFrom(chart As jwGraphControl)
        tbChartTitle.Text = chart.Title.Title
        cbAutoscaleBorder.Checked = chart.AutoscaleGraphBorders
        GraphBorderControl1.DefinedBorders = chart.GraphBorder
    End Sub
    Public Sub ApplyTo(chart As jwGraphControl)

        chart.Title.Title = tbChartTitle.Text
        chart.AutoscaleGraphBorders = cbAutoscaleBorder.Checked
        chart.GraphBorder = GraphBorderControl1.DefinedBorders
    End Sub

    Private Sub btnSetChartTitle_Click(sender As Object, e As EventArgs) Handles btnSetChartTitle.Click
        Using frm As New frmEditStyledText
            frm.DefinedText = tbChartTitle.Text
            ' The title box changes only when the styled-text editor returns OK, so cancelling
            ' keeps the previous text.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                tbChartTitle.Text = frm.DefinedText
            End If
        End Using
    End Sub

End Class
End Namespace
