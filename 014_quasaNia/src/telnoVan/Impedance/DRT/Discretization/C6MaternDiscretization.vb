' Supplies the C6 Matérn basis: the kernel exp(-b)(1 + b + 0.4b² + b³/15) with b = |ε·Δ|, and two
' inner products in b = |ε·ln(f1/f2)| built from polynomials up to b⁷. It implements the same
' IBasisFunction members as the C2 and C4 classes, so callers can swap any of them.
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRT.Discretization
    Public Class C6MaternDiscretization
        Implements IBasisFunction
        Public ReadOnly Property fwhmCoeff As Double Implements IBasisFunction.fwhmCoeff
            Get
                Return 5.6991353957711235
            End Get
        End Property

        ''' <summary>
        ''' The kernel is 1 at x = x0. b = 1 gives (1 + 1 + 0.4 + 1/15)/e ≈ 0.907.
        ''' </summary>
        Public Function IntegrationFunction(x As Double, x0 As Double, epsilon As Double) As Double Implements IBasisFunction.IntegrationFunction
            Dim t As Double = x - x0
            Dim b As Double = Math.Abs(epsilon * t)
            Dim p1 As Double = FastPow(b, 2), p2 As Double = FastPow(b, 3)

            Return Math.Exp(-b) * (1.0# + b + 0.4 * p1 + (1 / 15.0#) * p2)
        End Function

        ''' <summary>
        ''' At f1 = f2, b = 0 leaves 10395ε/140 = 74.25ε.
        ''' </summary>
        Public Function InnerProdRBF(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            Dim p1 As Double = FastPow(b, 2), p2 As Double = FastPow(b, 3), p3 As Double = FastPow(b, 4), p4 As Double = FastPow(b, 5), p5 As Double = FastPow(b, 6), p6 As Double = FastPow(b, 7)
            Return (epsilon / 140.0#) * (10395.0# + 10395.0# * b + 3780.0# * p1 + 315.0# * p2 - 210.0# * p3 - 84.0# * p4 - 14.0# * p5 - p6) * Math.Exp(-b)
        End Function

        ''' <summary>
        ''' At f1 = f2 this reduces to 2835ε³/140 = 20.25ε³.
        ''' </summary>
        Public Function InnerProdRBF2(freq1 As Double, freq2 As Double, epsilon As Double) As Double Implements IBasisFunction.InnerProdRBF2
            Dim b As Double = Math.Abs(epsilon * Math.Log(freq1 / freq2))
            Dim p1 As Double = FastPow(b, 2), p2 As Double = FastPow(b, 3), p3 As Double = FastPow(b, 4), p4 As Double = FastPow(b, 5), p5 As Double = FastPow(b, 6), p6 As Double = FastPow(b, 7)

            Return (FastPow(epsilon, 3) / 140.0#) * (2835.0# + 2835.0# * b + 630.0# * p1 - 315.0# * p2 - 210.0# * p3 - 42.0# * p4 + p6) * Math.Exp(-b)
        End Function
    End Class
End Namespace
