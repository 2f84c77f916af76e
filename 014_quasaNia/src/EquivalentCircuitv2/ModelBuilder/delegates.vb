' Declares handler delegates for element-add requests and for changes to the entered model.
Imports quasaNia.EquivalentCircuitv2.ModelElements

Namespace EquivalentCircuitv2.ModelBuilder
Public Delegate Sub AddElementRequestedEventHandler(sender As Object, e As AddElementRequestedEventArgs)
Public Delegate Sub EnteredModelChangedEventHandler(sender As Object, e As EventArgs)


End Namespace
