Imports System.Threading
Imports quasaNia.telnoVan.Impedance
Imports quasaNia.telnoVan.Impedance.DRTv2
Imports quasaNia.telnoVan.Impedance.DRTv2.Analyses
Imports Xunit

Public Class DrtTests
    ''' <summary>Spectrum of R0 + (R1 || C1) with R0 = 10, R1 = 100, tau = R1·C1 = 1e-3 s: {f, Z', Z''}.</summary>
    Friend Shared Function RcSpectrum() As Double()()
        Dim f = quasaNia.telnoVan.Misc.modMisc.GetFreqs(0.1, 100000.0, 50).ToArray()
        Dim re(f.Length - 1) As Double, im(f.Length - 1) As Double
        For i = 0 To f.Length - 1
            Dim z = 10.0 + New Numerics.Complex(100.0, 0) / New Numerics.Complex(1, 2 * Math.PI * f(i) * 0.001)
            re(i) = z.Real : im(i) = z.Imaginary
        Next
        Return {f, re, im}
    End Function

    <Fact>
    Public Sub DrtV2OfRcElementHasOnePeakAtItsTimeConstantAndAnalysesFindIt()
        Dim settings As New DRTSettings With {.Lambda = 0.001}
        Dim input = DRTInputData.Create(RcSpectrum(), settings)
        Dim result = DRTCalculatorBase.CreateCalculator(input, settings).Calculate(CancellationToken.None)
        Dim pts = result.Data
        Dim peaks = Enumerable.Range(1, pts.Count - 2).Where(Function(i) pts(i).Gamma > pts(i - 1).Gamma AndAlso pts(i).Gamma >= pts(i + 1).Gamma AndAlso pts(i).Gamma > 0.05 * pts.MaxGamma).ToList()
        Assert.Equal(1, peaks.Count)
        Assert.InRange(Math.Log10(pts(peaks(0)).Tau), -3.2, -2.8)
        Assert.InRange(result.SolverDetails.R, 9.0, 11.0)

        Dim picked = New PeakPicking.PeakPickingAnalysis().Calculate(input, result, New PeakPicking.PeakPickingSettings(0.05, 1, True, False, True), CancellationToken.None)
        Assert.Equal(1, picked.Peaks.Count)
        Assert.InRange(picked.Peaks(0).LnTau, Math.Log(0.001) - 0.5, Math.Log(0.001) + 0.5)

        Dim lnTaus = pts.Select(Function(p) p.LnTau)
        Dim area = New Integration.IntegrationAnalysis().Calculate(input, result, New Integration.IntegrationSettings({New Integration.IntegrationArea(lnTaus.Min, lnTaus.Max)}, False), CancellationToken.None)
        Assert.InRange(area.Areas(0).Area, 90, 110)

        Dim fit = New PeakFitting.PeakFitAnalysis().Calculate(input, result, New PeakFitting.PeakFitSettings(PeakFitting.PeakFitFunctionType.Gaussian, PeakFitting.WeightMode.Unity, PeakFitting.PeakPositionCollection.Generate(1, result)), CancellationToken.None)
        Assert.InRange(fit.FittedPeaks(0).CenterLnTau, Math.Log(0.001) - 0.5, Math.Log(0.001) + 0.5)
    End Sub

    <Fact>
    Public Sub DrtInputRejectsTooFewOrInvalidPoints()
        Dim d = RcSpectrum()
        Assert.Throws(Of InvalidOperationException)(Function() DRTInputData.Create(d.Select(Function(c) c.Take(4).ToArray()).ToArray(), New DRTSettings()))
        d(1)(3) = Double.NaN
        Assert.Throws(Of InvalidOperationException)(Function() DRTInputData.Create(d, New DRTSettings()))
    End Sub

    <Fact>
    Public Sub DrtV1AndKramersKronigOnRcSpectrum()
        Dim d = RcSpectrum()
        Dim drt As New DRT.DRT(d, 0)
        drt.CalculateDRT()
        Assert.True(drt.Success)
        Dim g = drt.ResultDRT_SmoothFreqs
        Dim iMax = Array.IndexOf(g(1), g(1).Max())
        Assert.InRange(Math.Log10(g(0)(iMax)), -3.2, -2.8)
        Assert.InRange(drt.Result_R, 9.0, 11.0)

        Dim kk = ImpedanceKramersKronigTransformation.GetRealToImagTransformation(d, 25, False)
        Assert.True(kk.Success)
        Dim relToZ = Enumerable.Range(0, d(0).Length).Select(Function(i) Math.Abs(kk.ImagResiduals(i)) / Math.Sqrt(d(1)(i) ^ 2 + d(2)(i) ^ 2))
        Assert.True(relToZ.Max() < 0.002, String.Join(" ", relToZ))

        ' R0 + (R1 || L): in auto mode the first fit already has Mu below the threshold.
        For i = 0 To d(0).Length - 1
            Dim z = 10.0 + 1.0 / (0.01 + 1.0 / New Numerics.Complex(0, 2 * Math.PI * d(0)(i) * 0.01))
            d(1)(i) = z.Real : d(2)(i) = z.Imaginary
        Next
        Assert.True(ImpedanceKramersKronigTransformation.GetRealToImagTransformation(d, 0, True).Success)
        Assert.InRange(ImpedanceKramersKronigTransformation.GetImagToRealTransformation(d, 0, True).UsedTimeConstants, 1, 47)
    End Sub
End Class
