' Handler signature taking the sender and a ModelClickedEventArgs.
Namespace EISModels.Controls.ModelLibrary
Public Delegate Sub ModelClickedEventHandler(sender As Object, e As ModelClickedEventArgs)
End Namespace
