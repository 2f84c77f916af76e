Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared
Imports LanteTix_Shared.Tools
Imports Xunit

Public Class AxisValueSelectorTests

    ' The grid lists plug-ins of different classes; it paints them all and hands back the chosen row.
    <Fact>
    Public Sub SelectorPaintsThePluginsAndReturnsTheChosenOne()
        Dim axes As New ToolProvider(Of LanteTixPlugin_AxisValue)
        Dim failure As Exception = Nothing
        Using owner As New Form, dlg As New frmSelectAxisValue
            owner.Show()
            UiTests.AnswerDialog(Function(f) f Is dlg, Sub(f)
                                                           Try
                                                               Dim grid = dlg.dgvAvailableValues
                                                               Using image As New Bitmap(grid.Width, grid.Height)
                                                                   grid.DrawToBitmap(image, New Rectangle(Point.Empty, image.Size))
                                                               End Using
                                                               Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).FormattedValue) = "Magnitude")
                                                               grid.CurrentCell = row.Cells(1)
                                                           Catch ex As Exception
                                                               failure = ex
                                                           End Try
                                                           UiTests.Click(dlg.btnOK)
                                                       End Sub)
            Dim result = dlg.ShowDialog(owner, axes, axes.GetTool("Frequency"), False)
            If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal("Magnitude", dlg.SelectedTool.Name)
        End Using
    End Sub
End Class
