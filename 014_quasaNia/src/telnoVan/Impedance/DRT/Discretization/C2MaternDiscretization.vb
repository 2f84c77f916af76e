' Supplies the C2 Matérn basis: the symmetric kernel exp(-b)(1 + b) in b = |ε·Δ|, plus two
' closed-form inner products that use the two frequencies only through b = |ε·ln(f1/f2)|.
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRT.Discretization
    Public Class C2MaternDiscretization
        Implements IBasisFunction
        Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
            Get
                Return 3.356693980033321
            End Get
        End Property

        ''' <summary>
        ''' The kernel equals 1 at x = x0 and decays on either side. With ε = 1 and x - x0 = 1, b =
        ''' 1 gives 2/e ≈ 0.736.
        ''' </summary>
        Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
            Dim t As Double = x - x0
            Dim b As Double = Math.Abs(epsilon * t)

            Return Math.Exp(-b) * (1.0# + b)
        End Function

        ''' <summary>
        ''' The result depends only on the frequency ratio. For f1 = f2 it reduces to ε/2, and
        ''' InnerProdRBF2 likewise reduces to ε³/2.
        ''' </summary>
        Public Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            Dim p1 As Double = FastPow(b, 3)

            Return (epsilon / 6.0#) * (3.0# + 3.0# * b - p1) * Math.Exp(-b)
        End Function

        Public Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            Dim p1 As Double = FastPow(b, 2), p2 As Double = FastPow(b, 3)
            Return (epsilon * epsilon * epsilon / 6.0#) * (3.0# + 3.0# * b - 6.0# * p1 + p2) * Math.Exp(-b)
        End Function
    End Class
End Namespace
