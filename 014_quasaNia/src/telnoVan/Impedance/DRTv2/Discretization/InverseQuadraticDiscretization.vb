' Supplies the inverse quadratic kernel 1/(1 + (ε·(x−x0))²) through IBasisFunction, with a fixed
' fwhmCoeff and closed-form inner products of two kernels and of one kernel with another's second
' derivative. The inner products depend only on (ε·ln(freq1/freq2))².
Namespace telnoVan.Impedance.DRTv2.Discretization
Public Class InverseQuadraticDiscretization : Implements IBasisFunction

    Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
        Get
            Return 2
        End Get
    End Property

    Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
        Dim phi As Double = x - x0

        ' At ε·φ = 1 the kernel is 0.5; it decays as a power of the distance rather than
        ' exponentially.
        Return 1 / (1 + (epsilon * phi) ^ 2)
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
        ' τ enters only through τ², so its sign does not matter; equal frequencies give 4ε·4·π/64
        ' = πε/4.
        Dim tau As Double = epsilon * Math.Log(freq1 / freq2)
        Return 4 * epsilon * (4 - 3 * tau ^ 2) * Math.PI / (4 + tau ^ 2) ^ 3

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
        Dim tau As Double = epsilon * Math.Log(freq1 / freq2)
        ' At τ = 0 this evaluates to 48·16·π·ε³/4⁵ = 0.75πε³.
        Return 48 * (16 + 5 * tau ^ 2 * (-8 + tau ^ 2)) * Math.PI * epsilon ^ 3 / (4 + tau ^ 2) ^ 5
    End Function
End Class
End Namespace
