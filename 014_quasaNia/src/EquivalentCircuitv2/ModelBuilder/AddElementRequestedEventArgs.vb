' Event data naming an element to add and its connection type.
Namespace EquivalentCircuitv2.ModelBuilder

    Public Class AddElementRequestedEventArgs
        Inherits EventArgs
        Property Element As String
        Property Connection As quasaNia.EquivalentCircuitv2.ModelBuilder.ConnectionType

    End Class
End Namespace
