' Supplies the inverse-quadratic basis 1/(1 + (ε·Δ)²) and two closed-form inner products in xt =
' ε·ln(f1/f2). Unlike the Matérn and Gaussian classes, it raises powers with ^ rather than
' FastPow.
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRT.Discretization
    Public Class InverseQuadraticDiscretization
        Implements IBasisFunction
        Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
            Get
                Return 2.0
            End Get
        End Property

        Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
            Dim t As Double = x - x0
            ' The kernel falls to one half where ε·(x - x0) = ±1.
            Return 1.0# / (1.0# + (epsilon * t) ^ 2)
        End Function

        Public Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
            Dim xt As Double = epsilon * Math.Log(freq1 / freq2)
            ' At f1 = f2 this gives 16πε/64 = πε/4. The sign flips where 3xt² exceeds 4.
            Return (4.0# * epsilon * (4.0# - 3.0# * xt ^ 2) * Math.PI) / (4.0# + xt ^ 2) ^ 3
        End Function

        Public Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2
            Dim xt As Double = epsilon * Math.Log(freq1 / freq2)


            ' At f1 = f2 this gives 48·16·π·ε³/4⁵ = 0.75πε³.
            Return (48 * (16 + 5 * xt ^ 2 * (-8 + xt ^ 2)) * Math.PI * epsilon ^ 3) / (4 + xt ^ 2) ^ 5
        End Function
    End Class
End Namespace
