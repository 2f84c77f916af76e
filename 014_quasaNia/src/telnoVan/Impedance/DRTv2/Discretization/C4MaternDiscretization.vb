' Supplies a smoother kernel through IBasisFunction: exp(-α)(1 + α + α²/3) with α = |ε·(x−x0)|,
' plus a fixed fwhmCoeff and closed-form inner products of two kernels and of one kernel with
' another's second derivative. As in the other basis functions, the inner products depend only on
' ε·|ln(freq1/freq2)|, so swapping the frequencies gives the same value.
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Impedance.DRTv2.Discretization
Public Class C4MaternDiscretization : Implements IBasisFunction

    Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
        Get
            Return 4.660512384312015
        End Get
    End Property

    Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction

        Dim phi As Double = x - x0
        Dim alpha As Double = Math.Abs(epsilon * phi)
        Dim alpha2 As Double = FastPow(alpha, 2)
        ' At α = 0 this is 1; the extra α²/3 term makes it fall off more slowly than the C2
        ' kernel, e.g. at α = 1 it gives (7/3)·e^(-1) ≈ 0.858.
        Return Math.Exp(-alpha) * (1 + alpha + (1 / 3) * alpha2)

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
        Dim tau As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
        Dim tau2 As Double = FastPow(tau, 2)
        Dim tau3 As Double = FastPow(tau, 3)
        ' tau4 is taken by squaring tau2; equal frequencies give τ = 0 and a result of 105ε/30 =
        ' 3.5ε.
        Dim tau4 As Double = FastPow(tau2, 2)
        Dim tau5 As Double = FastPow(tau, 5)
        Return (epsilon / 30) * (105 + 105 * tau + 30 * tau2 - 5 * tau3 - 5 * tau4 - tau5) * Math.Exp(-tau)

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

        Dim tau3 As Double = FastPow(tau, 3)
        Dim tau4 As Double = FastPow(tau, 4)
        Dim tau5 As Double = FastPow(tau, 5)

        ' At τ = 0 this evaluates to 45ε³/30 = 1.5ε³; the polynomial has no τ² term, unlike
        ' InnerProdRBF.
        Return (FastPow(epsilon, 3) / 30) * (45 + 45 * tau - 15 * tau3 - 5 * tau4 + tau5) * Math.Exp(-tau)

    End Function

End Class
End Namespace
