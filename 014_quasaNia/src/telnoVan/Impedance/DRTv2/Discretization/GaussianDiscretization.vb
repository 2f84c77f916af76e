' Supplies a Gaussian kernel exp(-(ε·(x−x0))²) through IBasisFunction, with a fixed fwhmCoeff and
' closed-form inner products of two kernels and of one kernel with another's second derivative.
' Both inner products depend on the frequencies only through ε·ln(freq1/freq2), squared, so the
' order of the two frequencies does not matter.
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Impedance.DRTv2.Discretization
Public Class GaussianDiscretization : Implements IBasisFunction
    ''' <summary>
    ''' √(π/2), the factor shared by both closed-form inner products.
    ''' </summary>
    Private Const SqrtPiHalf As Double = 1.253314137315500251207883
    Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
        Get
            Return 1.665109222315396
        End Get
    End Property

    Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
        ' No Abs is needed because the argument is squared; at x − x0 = 1/ε the kernel equals
        ' e^(-1).
        Dim xEpsilon = epsilon * (x - x0)
        Return Math.Exp(-(xEpsilon * xEpsilon))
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
        ' τ keeps its sign here because only τ² is used; equal frequencies give ε·√(π/2) ≈ 1.253ε.
        Dim tau As Double = epsilon * Math.Log(freq1 / freq2)
        Dim tau2 As Double = tau * tau

        Return epsilon * (1 - tau2) * Math.Exp(-tau2 / 2) * SqrtPiHalf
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
        ' Unlike InnerProdRBF, tau already holds the squared scaled log-distance and tau2 its
        ' fourth power, so the exponent uses tau/2.
        Dim tau As Double = FastPow(epsilon * Math.Log(freq1 / freq2), 2)

        Dim tau2 As Double = FastPow(tau, 2)

        Return FastPow(epsilon, 3) * (3 - 6 * tau + tau2) * Math.Exp(-tau / 2) * SqrtPiHalf

    End Function
End Class
End Namespace
