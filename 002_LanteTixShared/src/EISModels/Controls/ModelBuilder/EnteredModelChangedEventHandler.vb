' Handler signature for a changed entered model, carrying only plain EventArgs.
Namespace EISModels.Controls.ModelBuilder
Public Delegate Sub EnteredModelChangedEventHandler(sender As Object, e As EventArgs)
End Namespace
