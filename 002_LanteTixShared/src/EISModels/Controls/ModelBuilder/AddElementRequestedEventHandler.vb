' Signature for handlers of an add-element request, taking the sender and an
' AddElementRequestedEventArgs.
Namespace EISModels.Controls.ModelBuilder
Public Delegate Sub AddElementRequestedEventHandler(sender As Object, e As AddElementRequestedEventArgs)
End Namespace
