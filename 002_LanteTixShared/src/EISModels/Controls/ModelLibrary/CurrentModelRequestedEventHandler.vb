' Handler signature taking the sender and a CurrentModelRequestedEventArgs.
Namespace EISModels.Controls.ModelLibrary
Public Delegate Sub CurrentModelRequestedEventHandler(sender As Object, e As CurrentModelRequestedEventArgs)
End Namespace
