' Supplies the smoothest of the Matern-type kernels through IBasisFunction: exp(-α)(1 + α + 2α²/5
' + α³/15) with α = |ε·(x−x0)|, a fixed fwhmCoeff, and closed-form inner products of two kernels
' and of one kernel with another's second derivative. The inner products use only
' ε·|ln(freq1/freq2)|, so the result is symmetric in the two frequencies and needs both to be
' positive for the logarithm.
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Impedance.DRTv2.Discretization
Public Class C6MaternDiscretization : Implements IBasisFunction

    Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
        Get
            Return 5.6991353957711235
        End Get
    End Property

    Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
        Dim phi As Double = x - x0
        Dim alpha As Double = Math.Abs(epsilon * phi)

        Dim alpha2 As Double = FastPow(alpha, 2)
        Dim alpha3 As Double = FastPow(alpha, 3)

        ' At α = 0 this is 1; at α = 1 it gives (1 + 1 + 0.4 + 0.0667)·e^(-1) ≈ 0.907, wider than
        ' the C2 and C4 kernels at the same ε.
        Return Math.Exp(-alpha) * (1 + alpha + (2 / 5) * alpha2 + (1 / 15) * alpha3)

    End Function

    ''' <summary>
    ''' Analytic result of &lt;Phi_i|Phi_j&gt;
    ''' </summary>
    ''' <param name="freq1"></param>
    ''' <param name="freq2"></param>
    ''' <param name="epsilon"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InnerProdRBF(ByVal freq1 As Double, ByVal freq2 As Double, ByVal epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
        ' Powers up to τ⁷ are needed because the closed form is a seventh-degree polynomial times
        ' exp(-τ).
        Dim tau As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
        Dim tau2 As Double = FastPow(tau, 2)
        Dim tau3 As Double = FastPow(tau, 3)
        Dim tau4 As Double = FastPow(tau, 4)
        Dim tau5 As Double = FastPow(tau, 5)
        Dim tau6 As Double = FastPow(tau, 6)
        Dim tau7 As Double = FastPow(tau, 7)

        ' At τ = 0 this evaluates to 10395ε/140 = 74.25ε.
        Return (epsilon / 140) * (10395 + 10395 * tau + 3780 * tau2 + 315 * tau3 - 210 * tau4 - 84 * tau5 - 14 * tau6 - tau7) * Math.Exp(-tau)

    End Function

    ''' <summary>
    ''' Analytic result of &lt;Phi_i|Phi_j''&gt;
    ''' </summary>
    ''' <param name="freq1"></param>
    ''' <param name="freq2"></param>
    ''' <param name="epsilon"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InnerProdRBF2(ByVal freq1 As Double, ByVal freq2 As Double, ByVal epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2


        Dim tau As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))

        Dim tau2 As Double = FastPow(tau, 2)
        Dim tau3 As Double = FastPow(tau, 3)
        Dim tau4 As Double = FastPow(tau, 4)
        Dim tau5 As Double = FastPow(tau, 5)
        Dim tau6 As Double = FastPow(tau, 6)
        Dim tau7 As Double = FastPow(tau, 7)


        ' At τ = 0 this evaluates to 2835ε³/140 = 20.25ε³.
        Return (FastPow(epsilon, 3) / 140) * (2835 + 2835 * tau + 630 * tau2 - 315 * tau3 - 210 * tau4 - 42 * tau5 + tau7) * Math.Exp(-tau)

    End Function

End Class
End Namespace
