' Counts shared attach requests so that attachAction runs only when the count rises from zero and
' detachAction runs each time it ends at zero. Both changes happen under one lock.
Imports quasaNia.GeneralTools

Namespace GeneralTools
    Public Class SharedAttachHandler
        Private counter As Integer = 0
        Private attachAction As Action
        Private detachAction As Action
        Private sync As Object = New Object()

        Public Sub New(attachAction As Action, detachAction As Action)
            Me.attachAction = attachAction
            Me.detachAction = detachAction
        End Sub

        Public Sub Attach()
            SyncLock sync
                If Me.counter = 0 Then Me.attachAction.Invoke()
                Me.counter += 1
            End SyncLock
        End Sub

        Public Sub Detach()
            SyncLock sync
                ' Clamped at zero, so a Detach with no matching Attach leaves the count at 0 and
                ' still invokes detachAction.
                Me.counter = Math.Max(0, Me.counter - 1)
                If Me.counter = 0 Then Me.detachAction.Invoke()
            End SyncLock
        End Sub
    End Class
End Namespace
