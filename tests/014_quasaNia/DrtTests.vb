Imports System.Threading
Imports quasaNia.telnoVan.Impedance.DRTv2
Imports Xunit

Public Class DrtTests
    ''' <summary>Spectrum of R0 + (R1 || C1): tau = R1·C1 = 1e-3 s.</summary>
    Friend Shared Function RcSpectrum() As Double()()
        Dim f = quasaNia.telnoVan.Misc.modMisc.GetFreqs(0.1, 100000.0, 50).ToArray()
        Dim re(f.Length - 1) As Double, im(f.Length - 1) As Double
        For i = 0 To f.Length - 1
            Dim w = 2 * Math.PI * f(i)
            Dim z = 10.0 + New Numerics.Complex(100.0, 0) / New Numerics.Complex(1, w * 100.0 * 0.00001)
            re(i) = z.Real : im(i) = z.Imaginary
        Next
        Return {f, re, im}
    End Function

    <Fact>
    Public Sub DrtV2OfRcElementHasOnePeakAtItsTimeConstant()
        Dim settings As New DRTSettings With {.Lambda = 0.001}
        Dim input = DRTInputData.Create(RcSpectrum(), settings)
        Dim calc = DRTCalculatorBase.CreateCalculator(input, settings)
        Dim result = calc.Calculate(CancellationToken.None)
        Dim pts = result.Data
        Dim peaks = Enumerable.Range(1, pts.Count - 2).Where(Function(i) pts(i).Gamma > pts(i - 1).Gamma AndAlso pts(i).Gamma >= pts(i + 1).Gamma AndAlso pts(i).Gamma > 0.05 * pts.MaxGamma).ToList()
        Assert.Equal(1, peaks.Count)
        Assert.InRange(Math.Log10(pts(peaks(0)).Tau), -3.3, -2.7)
        Assert.InRange(result.SolverDetails.R, 9.0, 11.0)
    End Sub
End Class
