' Exposes the window's progress bar through a Progress property that any thread can read or write.
' Each access checks InvokeRequired and, when it is called off the UI thread, runs through the
' synchronous Invoke, so the caller waits for the UI thread.
Namespace GeneralTools
Public Class ProgressWindow
    Private Function GetProgress() As Integer
        If (ProgressBar1.InvokeRequired) Then
            Return Invoke(Function() As Integer
                              Return ProgressBar1.Value
                          End Function)
        End If
        Return ProgressBar1.Value
    End Function

    Private Sub SetProgress(ByVal Value As Integer)
        If (ProgressBar1.InvokeRequired) Then
            ' Values are clamped to 0..100 before they reach the bar: 130 becomes 100 and -5
            ' becomes 0.
            Invoke(Sub() ProgressBar1.Value = Math.Min(Math.Max(Value, 0), 100))
            Exit Sub
        End If
        ProgressBar1.Value = Math.Min(Math.Max(Value, 0), 100)
    End Sub

    Property Progress As Integer
        Get
            Return GetProgress()
        End Get
        Set(ByVal value As Integer)
            SetProgress(value)
        End Set
    End Property

End Class
End Namespace
