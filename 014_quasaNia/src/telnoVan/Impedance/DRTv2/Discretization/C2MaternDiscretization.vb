' Supplies one basis-function kind through IBasisFunction: the kernel exp(-α)(1+α) with α =
' |ε·(x−x0)|, a fixed fwhmCoeff, and closed-form inner products of two kernels and of one kernel
' with another's second derivative. Both inner products see the frequencies only through
' ε·|ln(freq1/freq2)|, so they are symmetric in freq1 and freq2 and depend on how far apart the
' centres lie on a logarithmic frequency axis.
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Impedance.DRTv2.Discretization
Public Class C2MaternDiscretization : Implements IBasisFunction

    Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
        Get
            Return 3.356693980033321
        End Get
    End Property

    Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction

        Dim phi As Double = x - x0
        ' Abs makes the kernel even around x0; at x = x0 it returns 1, and at α = 1 it gives
        ' 2·e^(-1) ≈ 0.736.
        Dim alpha As Double = Math.Abs(epsilon * phi)

        Return Math.Exp(-alpha) * (1 + alpha)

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

        ' Both frequencies must be positive for the logarithm; equal frequencies give τ = 0 and a
        ' result of ε/2.
        Dim tau As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
        Dim tau3 As Double = FastPow(tau, 3)
        Return (epsilon / 6) * (3 + 3 * tau - tau3) * Math.Exp(-tau)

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

        ' At τ = 0 this evaluates to ε³/2, and the exp(-τ) factor drives it toward zero as the
        ' frequencies move apart.
        Return (epsilon * epsilon * epsilon / 6) * (3 + 3 * tau - 6 * tau2 + tau3) * Math.Exp(-tau)

    End Function

End Class
End Namespace
