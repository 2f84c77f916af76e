' Declares the same basis-function members as the DRTv2 interface: an integration function, two
' frequency inner products and fwhmCoeff.
Namespace telnoVan.Impedance.DRT
Namespace Discretization
    Public Interface IBasisFunction
        Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double
        Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double
        Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double
        ReadOnly Property fwhmCoeff As Double
    End Interface
End Namespace
End Namespace
