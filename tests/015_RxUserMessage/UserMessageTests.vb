Imports System.Threading
Imports RxUserMessage
Imports Xunit

' UserMessage.ShowMessage as a protection wrapper calls it: the dialog comes on ShowMessage's own
' thread; the test finds it among the open forms and presses a button on it.
Public Class UserMessageTests

    Private Shared Function Licence(feature As UInt32) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {
            {"Licenses", New List(Of Dictionary(Of String, Object)) From {
                New Dictionary(Of String, Object) From {{"FirmCode", 102456UI}, {"ProductCode", 201UI}, {"FeatureCode", feature}}}}}
    End Function

    Private Shared Function OpenDialog() As Form
        For i = 1 To 600
            Dim f = Application.OpenForms.OfType(Of frmLicenseUnavailable)().FirstOrDefault()
            If f IsNot Nothing AndAlso f.IsHandleCreated Then Return f
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ' The dialog's buttons, read and pressed on its own thread.
    Private Shared Function ButtonsOf(f As Form) As IEnumerable(Of Button)
        Return f.Controls.OfType(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of Button)())
    End Function

    Private Shared Function Buttons(f As Form) As String()
        Return CType(f.Invoke(Function() ButtonsOf(f).Select(Function(b) b.Text).OrderBy(Function(t) t).ToArray()), String())
    End Function

    Private Shared Sub Press(f As Form, text As String)
        f.Invoke(Sub() ButtonsOf(f).Single(Function(b) b.Text = text).PerformClick())
    End Sub

    <Fact>
    Public Sub SecondCallForAnOpenLicenceWaitsAndGetsRetryOrOK()
        Dim um As New UserMessage()
        Dim shown = Task.Run(Function() um.ShowMessage(0, Licence(1)))
        Dim dlg = OpenDialog()
        Assert.Equal({"Cancel", "Retry"}, Buttons(dlg))

        Assert.Equal(DialogResult.Retry, um.ShowMessage(0, Licence(1)))
        Dim abortRetryIgnore = Licence(1)
        abortRetryIgnore("Buttons") = MessageBoxButtons.AbortRetryIgnore
        Assert.Equal(DialogResult.Retry, um.ShowMessage(100004, abortRetryIgnore))
        Assert.Equal(DialogResult.OK, um.ShowMessage(100006, Licence(1)))
        Assert.Single(Application.OpenForms.OfType(Of frmLicenseUnavailable)())

        Press(dlg, "Cancel")
        Assert.Equal(DialogResult.Cancel, shown.Result)
    End Sub

    <Fact>
    Public Sub DialogOffersTheButtonsOfItsCodeAndReturnsThePressedOne()
        Dim um As New UserMessage()
        Dim shown = Task.Run(Function() um.ShowMessage(100008, Licence(2)))
        Dim dlg = OpenDialog()
        Assert.Equal({"Cancel", "OK"}, Buttons(dlg))
        Press(dlg, "OK")
        Assert.Equal(DialogResult.OK, shown.Result)

        shown = Task.Run(Function() um.ShowMessage(100006, Licence(3)))
        dlg = OpenDialog()
        Assert.Equal({"OK"}, Buttons(dlg))
        Press(dlg, "OK")
        Assert.Equal(DialogResult.OK, shown.Result)
    End Sub
End Class
