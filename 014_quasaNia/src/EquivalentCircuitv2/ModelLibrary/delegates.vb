' Declares three event-handler delegates for the model library. Each takes a sender and its own
' event-args type.
Imports quasaNia.EquivalentCircuitv2.EISModelLibrary

Namespace EquivalentCircuitv2.ModelLibrary
Public Delegate Sub CurrentModelRequestedEventHandler(sender As Object, e As CurrentModelRequestedEventArgs)
Public Delegate Sub ModelClickedEventHandler(sender As Object, e As ModelClickedEventArgs)
Public Delegate Sub ModelUseRequestedEventHandler(sender As Object, e As ModelUseRequestedEventArgs)


End Namespace
