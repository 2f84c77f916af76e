' Supplies the Gaussian basis exp(-(ε·Δ)²) and its two inner products. The inner products depend
' on the frequencies only through xt = ε·ln(f1/f2) and share the factor held in SqrtPiHalf.
Imports quasaNia.telnoVan.Misc
Namespace telnoVan.Impedance.DRT.Discretization
    Public Class GaussianDiscretization
        Implements IBasisFunction
        Private Const SqrtPiHalf As Double = 1.2533141373155003
        Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
            Get
                Return 1.665109222315396
            End Get
        End Property

        ''' <summary>
        ''' With ε = 1 and x - x0 = 1 the value is 1/e ≈ 0.368.
        ''' </summary>
        Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
            Dim t As Double = epsilon * (x - x0)
            Return Math.Exp(-(t * t))
        End Function

        Public Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
            Dim xt As Double = epsilon * Math.Log(freq1 / freq2)
            Dim xtsq As Double = xt * xt
            ' The result is positive for |xt| < 1, zero at |xt| = 1 and negative beyond that. At
            ' f1 = f2 it equals ε·SqrtPiHalf.
            Return (epsilon * (1.0# - xtsq) * Math.Exp(-xtsq / 2.0#)) * SqrtPiHalf
        End Function

        Public Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2
            Dim xt As Double = epsilon * Math.Log(freq1 / freq2)
            Dim xt2 As Double = FastPow(xt, 2), xt4 As Double = FastPow(xt2, 2)

            ' At f1 = f2 this reduces to 3ε³·SqrtPiHalf.
            Return (FastPow(epsilon, 3) * (3.0# - 6.0# * xt2 + xt4) * Math.Exp(-xt2 / 2.0#)) * SqrtPiHalf
        End Function
    End Class
End Namespace
