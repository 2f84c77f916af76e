using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using LanteTix.MathNG;
using LanteTix.MathNG.EISModels;
using LanteTix.MathNG.EISModels.ModelRendering;
using LanteTix.MathNG.EISModels.Parsers.CDC;
using LanteTix.MathNG.EISModels.Parsers.LanteTix;
using LanteTix.MathNG.KramersKronig;
using LanteTix.MathNG.Statistics;
using quasaNia.telnoVan.ComplexNumbers;
using Xunit;

public class LanteTixMathNGTests
{
    private static ModelProvider<double> LanteTix() => new ModelProvider<double>(new LanteTixModelParser<double>(), new DoubleCircuitElementFactory());

    private static double[] Defaults(Model<double> m) => m.GetCircuitElementParameters().Select(p => p.DefaultValue).ToArray();

    private static List<CPoint<double>> Spectrum(Func<double, Complex> z)
    {
        var data = new List<CPoint<double>>();
        for (int i = 0; i <= 40; i++)
        {
            double f = Math.Pow(10, -1 + i * 0.15);
            // 0.2 % of fixed "noise", so a fit cannot reach an SSR of exactly 0.
            var zf = z(f);
            double e = 1 + 0.002 * Math.Sin(7.3 * i);
            data.Add(new CPoint<double>(f, new Complex(zf.Real * e, zf.Imaginary * e), new Complex(1, 1)));
        }
        return data;
    }

    [Theory]
    [InlineData("R-(R)(C)")]
    [InlineData("{t}_R-(RW)(P)")]
    [InlineData("R-(R)(P)-W")]
    public void LanteTixModelParsesAndPrintsBack(string text)
    {
        var provider = LanteTix();
        Assert.Equal(text, provider.Print(provider.Parse(text)));
    }

    [Theory]
    [InlineData("R-(R")]
    [InlineData("R-(-R)(C)")]
    [InlineData("R-X")]
    [InlineData("R[1")]
    [InlineData("R[1]x")]
    public void LanteTixParserRejectsBadModels(string text)
    {
        Assert.Throws<FormatException>(() => LanteTix().Parse(text));
    }

    [Fact]
    public void LanteTixParserMapsTextIndexAndElement()
    {
        var parser = new LanteTixModelParser<double>();
        var model = parser.Parse("{t}_R-(R)(C)", new DoubleCircuitElementFactory());
        var c = parser.ElementFromStringIndex(model, "{t}_R-(R)(C)", 6);
        Assert.Equal("C", c.Abbreviation);
        Assert.Equal((6, 1), parser.StringIndexFromElement(model, "{t}_R-(R)(C)", c));
        Assert.Equal(("t", "R-(R)(C)"), LanteTixModelParser<double>.SplitModel(LanteTixModelParser<double>.CombineModelTitle("t", "R-(R)(C)")));
    }

    [Fact]
    public void CdcModelParsesPrintsBackAndMapsIndexes()
    {
        var parser = new CDCModelParser<double>();
        var provider = new ModelProvider<double>(parser, new DoubleCircuitElementFactory());
        var model = provider.Parse("R[RC]");
        Assert.Equal("R-(R)(C)", LanteTix().Print(model));
        Assert.Equal("R[RC]", provider.Print(model));
        Assert.Equal("[R]C", provider.Print(LanteTix().Parse("(R)(C)")));
        Assert.Equal("R[[RW]C]", provider.Print(LanteTix().Parse("R-(R-W)(C)")));
        Assert.Equal("R[[RW]C]", provider.Print(provider.Parse("R[[RW]C]")));
        Assert.Equal("(R)(C)", LanteTix().Print(provider.Parse("[RC]")));
        var c = parser.ElementFromStringIndex(model, "R[RC]", 3);
        Assert.Equal("C", c.Abbreviation);
        Assert.Equal((3, 1), parser.StringIndexFromElement(model, "R[RC]", c));
        Assert.Equal((-1, -1), parser.StringIndexFromElement(model, "RC", c));
        var ex = Assert.Throws<FormatException>(() => provider.Parse("R(RC)"));
        Assert.Equal("Invalid format", ex.Message);
    }

    [Fact]
    public void ModelImpedanceOfRRCAtOneHertz()
    {
        var model = LanteTix().Parse("R-(R)(C)");
        var z = model.Impedance(1.0, Defaults(model));
        Assert.Equal(100.0, z.Real, 4);
        Assert.Equal(-0.0157, z.Imaginary, 4);
    }

    [Fact]
    public void RenderPaintsEachElementWithinTheMeasuredSize()
    {
        var model = LanteTix().Parse("R-(R)(C)");
        var geometry = new ModelGeometry();
        var painted = new List<ElementToPaint<double>>();
        var lines = new List<LinesToPaint>();
        var size = model.Render(geometry, (object s, ElementToPaint<double> e) => painted.Add(e), (object s, LinesToPaint l) => lines.Add(l), null);
        Assert.Equal(model.Measure(geometry), size);
        Assert.Equal(new[] { "R", "R", "C" }, painted.Select(e => e.Element.Abbreviation));
        Assert.True(painted[1].Bounds.Top != painted[2].Bounds.Top && painted[1].Bounds.Left == painted[2].Bounds.Left);
        Assert.True(painted.All(e => e.Bounds.Left >= 0 && e.Bounds.Right <= size.Width && e.Bounds.Bottom <= size.Height));
        Assert.NotEmpty(lines);
    }

    [Theory]
    [InlineData(AlgorithmType.LevenbergMarquardt)]
    [InlineData(AlgorithmType.NelderMead)]
    public void FitterRecoversKnownParameters(AlgorithmType type)
    {
        var model = LanteTix().Parse("R-(R)(C)");
        var truth = new[] { 20.0, 100.0, 1e-5 };
        var data = Spectrum(f => model.Impedance(f, truth));
        var parameters = new List<Parameter> { new Parameter(10, 0, 1e6), new Parameter(50, 0, 1e6), new Parameter(3e-6, 0, 1) };
        var fitter = new Fitter<double>((f, p) => model.Impedance(f, p), data, parameters);
        var algorithm = type == AlgorithmType.LevenbergMarquardt
            ? AlgorithmDefinition.LM(1e-12, 500, 0.001, DerivativeType.FourPoint)
            : AlgorithmDefinition.NM(1e-14, 20000, 3);
        var result = fitter.Fit(new[] { algorithm }, new[] { 10.0, 50.0, 3e-6 }, CancellationToken.None);
        Assert.True(result.Success);
        for (int i = 0; i < 3; i++) Assert.InRange(result.Result[i] / truth[i], 0.99, 1.01);
        Assert.Equal(result.SSR, fitter.CalculateSSR(result.Result, CancellationToken.None), 6);
    }

    [Fact]
    public void FitterDampsATrialStepWhereTheModelOverflows()
    {
        // From p = 1 the first step lands where exp(p x) overflows; it is rejected and damped.
        var data = Enumerable.Range(1, 10).Select(i => new CPoint<double>(i, new Complex(Math.Exp(2 * i) * (1 + 0.002 * Math.Sin(7.3 * i)), 0), new Complex(1, 1))).ToList();
        var fitter = new Fitter<double>((x, p) => new Complex(Math.Exp(p[0] * x), 0), data, new List<Parameter> { new Parameter(1, -1e3, 1e3) });
        var result = fitter.Fit(new[] { AlgorithmDefinition.LM(1e-12, 500, 0.001, DerivativeType.FourPoint) }, new[] { 1.0 }, CancellationToken.None);
        Assert.True(result.Success);
        Assert.InRange(result.Result[0], 1.999, 2.001);
    }

    [Theory]
    [InlineData(KKAlgorithm.Complex)]
    [InlineData(KKAlgorithm.ZRealFromZImag)]
    [InlineData(KKAlgorithm.ZImagFromZReal)]
    public void KramersKronigSeparatesValidFromDistortedSpectra(KKAlgorithm algorithm)
    {
        var model = LanteTix().Parse("R-(R)(C)");
        var p = new[] { 20.0, 100.0, 1e-4 };
        var valid = Spectrum(f => model.Impedance(f, p));
        // The real part drifts with frequency while the imaginary part does not: no causal system.
        var distorted = Spectrum(f => model.Impedance(f, p) + new Complex(30 * Math.Log10(f), 0));
        var settings = new KKSettings { Algorithm = algorithm, TauDeterminationMode = TauMode.FixedNumber, NoTimeConstants = 20 };
        double Worst(List<CPoint<double>> d)
        {
            var r = new KKSolver().Calculate(new KKInputData(d, InputDataType.Impedance), settings, CancellationToken.None);
            Assert.Equal(d.Count, r.Data.Count);
            return r.Data.Max(k => Math.Max(Math.Abs(k.RelativeMagnitudeResidual.Real), Math.Abs(k.RelativeMagnitudeResidual.Imaginary)));
        }
        Assert.True(Worst(valid) < 0.01);
        Assert.True(Worst(distorted) > 0.1);
        // With the default settings a noise-free spectrum takes so many time constants that the
        // system's determinant underflows to 0, though the system is not singular.
        var circuit = LanteTix().Parse("R-(R)(P)-(R)(C)");
        var q = new[] { 10, 100, 2e-5, 0.9, 50, 1e-7 };
        var clean = Enumerable.Range(0, 61).Select(i => Math.Pow(10, -2 + i * 0.12))
            .Select(f => new CPoint<double>(f, circuit.Impedance(f, q), new Complex(1, 1))).ToList();
        settings = new KKSettings { Algorithm = algorithm };
        Assert.True(Worst(clean) < 0.001);
    }

    [Fact]
    public void ShapiroWilkKnownValues()
    {
        // Shapiro and Wilk's (1965) example of eleven weights: W = 0.79, clearly not normal.
        var weights = new ShapiroWilkTest(new double[] { 148, 154, 158, 160, 161, 162, 166, 170, 182, 195, 236 });
        Assert.InRange(weights.WStatistic, 0.78, 0.80);
        Assert.True(weights.PStatistic < 0.01);
        Assert.False(weights.IsLikelyNormalDistributed);
        var normal = new ShapiroWilkTest(new double[] { -1.73, -1.24, -0.94, -0.70, -0.49, -0.30, -0.10, 0.10, 0.30, 0.49, 0.70, 0.94, 1.24, 1.73 });
        Assert.True(normal.WStatistic > 0.98 && normal.IsLikelyNormalDistributed);
        Assert.Throws<ArgumentException>(() => new ShapiroWilkTest(new double[] { 1, 2 }));
    }

    [Fact]
    public void IqrStatisticKnownValues()
    {
        var s = new DoubleIQRStatistic(new double[] { 8, 1, 7, 2, 6, 3, 5, 4 }, 1.5);
        Assert.Equal((2.5, 4.5, 6.5, 4.0, -3.5, 12.5), (s.Q1, s.Median, s.Q3, s.IQR, s.F1, s.F2));
        Assert.Throws<ArgumentException>(() => new DoubleIQRStatistic(new double[] { 1, 2, 3, 4 }, 1.5));
    }
}
