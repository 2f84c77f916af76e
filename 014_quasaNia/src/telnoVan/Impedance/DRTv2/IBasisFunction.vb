' Declares a discretization basis function. IntegrationFunction takes x, x0 and epsilon. Two
' inner-product variants take two frequencies and epsilon. A read-only fwhmCoeff value completes
' the interface.
Namespace telnoVan.Impedance.DRTv2
Namespace Discretization
    Public Interface IBasisFunction

        Function IntegrationFunction(x As Double,
                                     x0 As Double,
                                     epsilon As Double) As Double
        Function InnerProdRBF(freq1 As Double,
                              freq2 As Double,
                              epsilon As Double) As Double

        Function InnerProdRBF2(freq1 As Double,
                              freq2 As Double,
                              epsilon As Double) As Double

        ReadOnly Property fwhmCoeff As Double
    End Interface
End Namespace
End Namespace
