Imports LanteTix_SDK.libMath
Imports Xunit

Public Class MathTests

    Private Shared Sub Near(expected As Complex, actual As Complex)
        Assert.Equal(expected.Real, actual.Real, 10)
        Assert.Equal(expected.Imaginary, actual.Imaginary, 10)
    End Sub

    <Fact>
    Public Sub Complex_ArithmeticAndFunctions()
        Dim a As New Complex(3, 4), b As New Complex(1, -2)
        Near(New Complex(4, 2), a + b)
        Near(New Complex(11, -2), a * b)
        Near(New Complex(-1, 2), a / b)
        Near(New Complex(-7, 24), a ^ 2.0)
        Near(New Complex(0, 2), Complex.Sqrt(New Complex(-4, 0)))
        Near(New Complex(-1, 0), Complex.Exp(Complex.ImaginaryOne * Math.PI))
        Assert.Equal(5.0, a.Magnitude, 12)
        Near(New Complex(0.12, -0.16), ImpedanceConversion.ToAdmittance(1, a))
        Near(a, ImpedanceConversion.AdmittanceToImpedance(1, ImpedanceConversion.ToAdmittance(1, a)))
        Near(New Complex(1, 0), ImpedanceConversion.ToCapacitance(1 / (2 * Math.PI), New Complex(0, -1)))
        Assert.Equal(1.0, Complex.Coth(1000.0), 12)
        Assert.Equal(-Math.Log(2.0E+8), Complex.ASinh(-100000000.0), 10)
        Assert.Equal(0.0, Complex.ATanh(0.0))
        Assert.Equal(Double.NegativeInfinity, Complex.ATanh(New Complex(-1, 0)).Real)
        Assert.Equal(Math.PI / 2, Complex.ATanh(New Complex(1.0E+200, 0)).Imaginary, 12)
        Assert.Equal(Math.Log(2.0E+200), Complex.ASinh(New Complex(0, 1.0E+200)).Real, 10)
        Near(New Complex(0, 0), New Complex(0, 0) ^ New Complex(2, 0))
        Near(New Complex(0, 0), Complex.Pow(0.0, New Complex(2, 0)))
    End Sub

    <Fact>
    Public Sub LinearRegression_KnownLineForcedPointAndDegenerateInput()
        Dim fit = Fitting.LinearRegression({0.0, 1.0, 2.0}, {1.0, 3.0, 5.0})
        Assert.Equal(2.0, fit.Slope, 12)
        Assert.Equal(1.0, fit.Intercept, 12)
        ' Forced through the origin: slope = Σxy / Σx² = 13 / 5.
        Dim forced = Fitting.LinearRegression({0.0, 1.0, 2.0}, {1.0, 3.0, 5.0}, 0, 0)
        Assert.Equal(2.6, forced.Slope, 12)
        Assert.Equal(0.0, forced.Intercept, 12)
        Dim none = Fitting.LinearRegression({1.0, 1.0}, {2.0, 2.0})
        Assert.True(Double.IsNaN(none.Slope) AndAlso Double.IsNaN(none.Intercept))
    End Sub

End Class
