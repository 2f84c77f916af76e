' Supplies the C4 Matérn basis: the kernel exp(-b)(1 + b + b²/3) with b = |ε·Δ|, and two inner
' products in b = |ε·ln(f1/f2)| that need higher-order polynomials than the C2 form.
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRT.Discretization
    Public Class C4MaternDiscretization
        Implements IBasisFunction
        Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
            Get
                Return 4.660512384312015
            End Get
        End Property

        ''' <summary>
        ''' The kernel peaks at 1 when x = x0. b = 1 gives (1 + 1 + 1/3)/e ≈ 0.858, which is wider
        ''' than the C2 kernel at the same ε.
        ''' </summary>
        Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
            Dim t As Double = x - x0
            Dim b As Double = Math.Abs(epsilon * t)
            Dim p As Double = FastPow(b, 2)

            Return Math.Exp(-b) * (1.0# + b + (1 / 3.0#) * p)
        End Function

        Public Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            ' p3 squares p1, so it is b⁴. At f1 = f2 only the constant term survives, giving
            ' 105ε/30 = 3.5ε.
            Dim p1 As Double = FastPow(b, 2), p2 As Double = FastPow(b, 3), p3 As Double = FastPow(p1, 2), p4 As Double = FastPow(b, 5)
            Return (epsilon / 30.0#) * (105.0# + 105.0# * b + 30.0# * p1 - 5.0# * p2 - 5.0# * p3 - p4) * Math.Exp(-b)
        End Function

        Public Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            ' At f1 = f2 this gives 45ε³/30 = 1.5ε³.
            Dim p1 As Double = FastPow(b, 3), p2 As Double = FastPow(b, 4), p3 As Double = FastPow(b, 5)
            Return (FastPow(epsilon, 3) / 30.0#) * (45.0# + 45.0# * b - 15.0# * p1 - 5.0# * p2 + p3) * Math.Exp(-b)
        End Function
    End Class
End Namespace
