' Handler signature taking the sender and a ModelUseRequestedEventArgs.
Namespace EISModels.Controls.ModelLibrary
Public Delegate Sub ModelUseRequestedEventHandler(sender As Object, e As ModelUseRequestedEventArgs)
End Namespace
