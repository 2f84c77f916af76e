' A ListView that collapses a burst of item selection changes into a single
' ItemSelectionChangedFinal event. It fires once 50 ms pass with no further change.
Namespace LanteTixUI.DataSetDisplay
Public Class ItemSelectionListView
    Inherits ListView

    Private ReadOnly tmr As Timer

    Public Sub New()
        MyBase.New

        tmr = New Timer
        tmr.Interval = 50
        AddHandler tmr.Tick, AddressOf HandleTimerTick
        AddHandler Disposed, AddressOf HandleDispose
    End Sub

    Public Event ItemSelectionChangedFinal As EventHandler

    Protected Overridable Sub OnItemSelectionChangedFinal(e As EventArgs)
        RaiseEvent ItemSelectionChangedFinal(Me, e)
    End Sub

    Protected Overrides Sub OnItemSelectionChanged(e As ListViewItemSelectionChangedEventArgs)
        MyBase.OnItemSelectionChanged(e)
        ' Stopping and then starting the timer restarts the 50 ms countdown on every change.
        tmr.Stop()
        tmr.Start()
    End Sub

    Private Sub HandleTimerTick(sender As Object, e As EventArgs)
        ' The timer is stopped first so the final event fires only once per burst.
        tmr.Stop()
        OnItemSelectionChangedFinal(EventArgs.Empty)
    End Sub

    Private Sub HandleDispose(sender As Object, e As EventArgs)
        tmr.Dispose()
        RemoveHandler Disposed, AddressOf HandleDispose
    End Sub
End Class
End Namespace
