Imports System.Threading
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.Fitting
Imports quasaNia.telnoVan.MatrixOperations
Imports Xunit

Public Class MathTests
    <Fact>
    Public Sub ComplexNumbersAndMatrices()
        Dim z = New Complex(3, 4) * New Complex(1, -2) / 5.0 + 1.0
        Assert.Equal(3.2, z.Real, 10)
        Assert.Equal(-0.4, z.Imaginary, 10)
        Assert.Equal(5.0, New Complex(3, 4).Magnitude, 10)
        Assert.Equal(1.0, Complex.Coth(1000.0))
        Assert.Equal(Double.NegativeInfinity, Complex.ATanh(New Complex(-1, 0)).Real)
        Dim m As New Matrix(New Double(,) {{4, 7, 2}, {3, 6, 1}, {2, 5, 3}})
        Dim id = m * Matrix.Inverse(m)
        Dim r As New Matrix(New Double(,) {{1, 2}, {3, 4}, {5, 7}})
        Dim back = r * Matrix.PseudoInverse(r) * r
        For i = 1 To 3
            For j = 1 To 3
                Assert.Equal(If(i = j, 1.0, 0.0), id(i, j), 9)
            Next
            For j = 1 To 2
                Assert.Equal(r(i, j), back(i, j), 9)
            Next
        Next
        Dim a As New Matrix_1D(30, 30)
        For i = 1 To 30
            For j = 1 To 30
                a(i, j) = i - j / 7
            Next
        Next
        Dim sq = a * a
        For i = 1 To 30
            Dim row = i
            Assert.Equal(Enumerable.Range(1, 30).Sum(Function(k) a(row, k) * a(k, row)), sq(i, i), 6)
        Next
    End Sub

    <Fact>
    Public Sub LUDecompositionWithZeroPivotReproducesMatrixAndSolves()
        Dim vals = New Double(,) {{0, 1, 2}, {1, 0, 3}, {4, -3, 8}}
        Dim a As New Matrix(vals), a1 As New Matrix_1D(3, 3)
        For i = 1 To 3
            For j = 1 To 3
                a1(i, j) = vals(i - 1, j - 1)
            Next
        Next
        Dim lu = Matrix.LUDecomposition(a), lu1 = Matrix_1D.LUDecomposition(a1)
        Dim lhs = lu.L * lu.U, rhs = lu.P * a, lhs1 = lu1.L * lu1.U, rhs1 = lu1.P * a1
        Dim x = Matrix.SolveLinearEquationsLU(a, New Matrix(New Double(,) {{3}, {4}, {9}}))
        For i = 1 To 3
            For j = 1 To 3
                Assert.Equal(rhs(i, j), lhs(i, j), 9)
                Assert.Equal(rhs1(i, j), lhs1(i, j), 9)
            Next
            Assert.Equal(1.0, x(i, 1), 9)
        Next
    End Sub

    <Fact>
    Public Sub InductivityIsImaginaryPartOverAngularFrequency()
        Dim f = {1000.0, 2000.0, 4000.0}
        Dim r = Impedance.Misc.DetermineInductivity({f, New Double() {0, 0, 0}, f.Select(Function(v) 2 * Math.PI * v * 0.000001).ToArray()})
        Assert.True(r.Item1)
        Assert.Equal(0.000001, r.Item2, 12)
    End Sub

    <Fact>
    Public Sub NumericsUtilities()
        Dim f = Misc.modMisc.GetFreqs(1, 1000, 4)
        Assert.Equal({1.0, 10.0, 100.0, 1000.0}, f.Select(Function(v) Math.Round(v, 9)).ToArray())
        Assert.Equal(3.0, Statistics.Median({5.0, 1, 3}))
        Dim lx = Enumerable.Range(0, 12).Select(Function(i) CDbl(i)).ToArray()
        Assert.Equal(23.0, SignalProcessing.Smoothing.Smooth_LOWESS({lx, lx.Select(Function(v) 2 * v + 1).ToArray()}, 0.5).Last(), 9)
        Assert.Equal(0.975, Statistics.NormCDF(1.959964, 0, 1), 5)
        Assert.Equal({1.0, 2.0}, Statistics.GetHistogramData({0.0, 10, 10}, 2, False)(1))
        Assert.Empty(Statistics.GetNormalDistributionData({2.0, 2, 2})(0))
        Dim x = Enumerable.Range(0, 41).Select(Function(i) i * Math.PI / 40).ToArray()
        Assert.Equal(2.0, Calculus.Calculus.IntegrateAlglibDiscrete(x, x.Select(Function(v) Math.Sin(v)).ToArray()), 3)
        Dim coeffs As Double() = Nothing
        LinearRegression.GetRegression({New Double() {0, 1, 2}, New Double() {1, 3, 5}}, coeffs)
        Assert.Equal({2.0, 1.0}, coeffs.Select(Function(v) Math.Round(v, 9)).ToArray())
        Dim poly = PolynomalRegression.PolynomalFit({New Double() {0, 1, 2, 3}, New Double() {1, 2, 5, 10}}, 2)
        Assert.Equal({1.0, 0.0, 1.0}, poly.Select(Function(v) Math.Round(v, 6) + 0.0).ToArray())
        Dim dx = Calculus.Calculus.GetDerivativesAlglib(x, x.Select(Function(v) v * v).ToList(), Nothing)
        Assert.InRange(dx(20).Y, 2 * x(20) - 0.1, 2 * x(20) + 0.1)
        Dim spec = SignalProcessing.FourierTransform.FFT(Enumerable.Range(0, 16).Select(Function(i) Math.Cos(2 * Math.PI * 3 * i / 16)).ToArray())
        Assert.Equal(3, Enumerable.Range(0, 8).OrderByDescending(Function(i) spec(i).Magnitude).First())
        Dim dft3 = SignalProcessing.FourierTransform.DFT({1.0, 2, 3})
        Assert.Equal(-1.5, dft3(1).Real, 9)
        Assert.Equal(Math.Sqrt(3) / 2, dft3(1).Imaginary, 9)
        Dim peaks = SignalProcessing.PeakFinder.FindPeaks(x, x.Select(Function(v) Math.Sin(2 * v) ^ 2).ToArray(), 0.5, True)
        Assert.Equal(2, peaks.Count)
    End Sub

    <Fact>
    Public Sub GeneralFitterFitsNistModels()
        Dim lm As New GeneralFitter.Fitter(TestFunctions.Chwirut2Data(), 1, Nothing, AddressOf TestFunctions.Chwirut2, {0.1, 0.01, 0.02}, Nothing, Nothing, 1)
        Dim r = lm.FitLM(1.0E-12, 500, 0.001)
        Assert.Equal(0.16657666537, r.FitParams(0), 5)
        Assert.Equal(0.012150007096, r.FitParams(2), 6)
        Dim nm As New GeneralFitter.Fitter(TestFunctions.Eckerle4Data(), 1, Nothing, AddressOf TestFunctions.Eckerle4, {1.5, 5, 450}, Nothing, Nothing, 1)
        Dim r2 = nm.FitNM(1.0E-14, 5000, 3)
        Assert.Equal(451.54121844, r2.FitParams(2), 2)
        nm.SetFixedIndizes(New List(Of Integer) From {0})
        Assert.Equal(1.5, nm.FitNM(1.0E-14, 5000, 3).FitParams(0))
    End Sub

    <Fact>
    Public Sub GeneticAlgorithmCuckooSearchAndSimplexFindMinimum()
        Dim ga As New GeneticAlgorithm.Algorithm(1) With {.nGenes = 2, .GeneLimits = {New Double() {-10, -10}, New Double() {10, 10}}, .GeneDoLog = {False, False}, .DoEarthquakes = False}
        ga.FitnessFunction = Function(g, t) (g(0) - 3) ^ 2 + (g(1) + 1) ^ 2
        ga.CancellationFunction = Function(a) a.GenerationCount >= 1500
        ga.StartEvolution(CancellationToken.None)
        Assert.InRange(ga.BestIndividual.Fitness, 0, 0.5)

        Dim gf As New GeneticAlgorithmFree.Algorithm(Of Double) With {.nGenes = 2, .DoEarthquakes = False}
        gf.Fitnessfunction = Function(ind) (ind.Genes(0) - 3) ^ 2 + (ind.Genes(1) + 1) ^ 2
        gf.RandomgeneFunction = Function(i) quasaNia.GeneralTools.StaticRandom.NextDouble() * 20 - 10
        gf.CancellationFunction = Function(a) a.GenerationCount >= 500
        gf.StartEvolution()
        Assert.InRange(gf.BestIndividual.Fitness, 0, 0.5)
        ' An earthquake on a population whose every fitness is NaN keeps its size.
        Dim nanPop As New GeneticAlgorithmFree.Population(Of Double)(gf, 4)
        nanPop.Individuals.ForEach(Sub(ind) ind.Fitness = Double.NaN)
        nanPop.Earthquake(gf)
        Assert.Equal(4, nanPop.Size)

        Dim cs As New CuckooSearch.CuckooSearch With {.MaxGenerations = 500}
        cs.FitnessFunction = Function(g) -((g(0) - 3) ^ 2 + (g(1) + 1) ^ 2)
        cs.GetRandomNest = Function() {quasaNia.GeneralTools.StaticRandom.NextDouble() * 20 - 10, quasaNia.GeneralTools.StaticRandom.NextDouble() * 20 - 10}
        cs.Start()
        Assert.InRange(cs.BestNest.Fitness, -0.01, 0)

        Dim nm = Minimization.clsNelderMeadSimplexFunct.Minimize(Function(p) (p(0) - 3) ^ 2 + (p(1) + 1) ^ 2, {0.0, 0.0}, Nothing, 2000, 1.0E-12, 2, 1)
        Assert.Equal(3.0, nm.FitParams(0), 3)
        Assert.Equal(-1.0, nm.FitParams(1), 3)
    End Sub

    <Fact>
    Public Sub CannyFindsEdgesOfSquareAndMergeSortSorts()
        Using bmp As New Bitmap(40, 40), g = Graphics.FromImage(bmp)
            g.Clear(Color.Black)
            g.FillRectangle(Brushes.White, 10, 10, 20, 20)
            Using c As New quasaNia.ImageProcessing.EdgeDetection.Canny()
                c.LoadColorsComplete(bmp)
                c.MakeGrayScale()
                Assert.NotNull(c.RenderImageFromSobelX())
                Assert.NotNull(c.RenderImageFromSobelY())
                c.BlurGauss(3)
                c.DoSobel()
                Assert.NotNull(c.RenderImageFromSobel(False))
                c.Threshold(128)
                Dim pts = c.GetEdgePoints()
                Assert.NotEmpty(pts)
                Assert.True(pts.All(Function(p) Math.Abs(p.X - 9.5) <= 2 OrElse Math.Abs(p.X - 29.5) <= 2 OrElse Math.Abs(p.Y - 9.5) <= 2 OrElse Math.Abs(p.Y - 29.5) <= 2))
            End Using
        End Using
        Using b24 As New Bitmap(3, 2, Imaging.PixelFormat.Format24bppRgb)
            b24.SetPixel(2, 1, Color.Red)
            Dim pm As New quasaNia.ImageProcessing.PixelManipulator(b24)
            Assert.Equal(Color.Red.ToArgb(), pm(2, 1).Color.ToArgb())
        End Using
        Dim a = {5.0, 1, 4, 2, 3}
        quasaNia.MergeSort.modMergeSort.SortDblUp(a)
        Assert.Equal({1.0, 2, 3, 4, 5}, a)
        Dim aa = {New Double() {3, 1, 2}, New Double() {30, 10, 20}}
        quasaNia.MergeSort.modMergeSort.SortAofAofDoubleDown(aa)
        Assert.Equal({30.0, 20, 10}, aa(1))
    End Sub

    <Theory>
    <InlineData(-5.0, 0.0)>
    <InlineData(1.0, 100.0)>
    <InlineData(-100.0, -1.0)>
    <InlineData(-1.0, 10.0)>
    Public Sub NextLogRandomOldStaysInRange(min As Double, max As Double)
        quasaNia.GeneralTools.StaticRandom.SetSeed(1)
        Dim draws = Enumerable.Range(0, 2000).Select(Function(i) quasaNia.GeneralTools.StaticRandom.NextLogRandomOld(min, max)).ToList()
        quasaNia.GeneralTools.StaticRandom.ResetSeed()
        Assert.All(draws, Sub(d) Assert.InRange(d, min, max))
        If max = 0 Then Assert.Contains(0.0, draws)
    End Sub
End Class
