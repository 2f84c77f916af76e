// Example: parse an equivalent-circuit model, compute its impedance and fit it to a spectrum.
// Usage: mono bin/016_LanteTixMathNG/FitModel.exe [MODEL]   (default R-(R)(C); CDC syntax such as R[RC] works too)
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using LanteTix.MathNG;
using LanteTix.MathNG.EISModels;
using LanteTix.MathNG.EISModels.Parsers.CDC;
using LanteTix.MathNG.EISModels.Parsers.LanteTix;
using quasaNia.telnoVan.ComplexNumbers;

internal static class Program
{
    private static int Main(string[] args)
    {
        string text = args.Length > 0 ? args[0] : "R-(R)(C)";
        IModelParser<double> parser = text.Contains("[") && !text.Contains("(") ? new CDCModelParser<double>() : (IModelParser<double>)new LanteTixModelParser<double>();
        var provider = new ModelProvider<double>(parser, new DoubleCircuitElementFactory());
        Model<double> model;
        try
        {
            model = provider.Parse(text);
        }
        catch (FormatException ex)
        {
            Console.Error.WriteLine("Cannot parse " + text + ": " + ex.Message);
            return 1;
        }

        var parameters = model.GetCircuitElementParameters();
        var defaults = parameters.Select(p => p.DefaultValue).ToArray();
        Console.WriteLine("Model: " + provider.Print(model));
        Console.WriteLine("Z(1 Hz) with default parameters: " + model.Impedance(1.0, defaults));

        // A spectrum from parameters twice the defaults, kept within their limits, fitted from the defaults.
        var truth = parameters.Select(p => Math.Min(p.DefaultValue * 2, p.Limits.Maximum)).ToArray();
        var data = new List<CPoint<double>>();
        for (int i = 0; i <= 40; i++)
        {
            double f = Math.Pow(10, -1 + i * 0.15);
            var z = model.Impedance(f, truth);
            double noise = 1 + 0.001 * Math.Sin(7.3 * i);
            data.Add(new CPoint<double>(f, new Complex(z.Real * noise, z.Imaginary * noise), new Complex(1, 1)));
        }

        var limits = parameters.Select(p => new Parameter(p.DefaultValue, p.Limits.Minimum, p.Limits.Maximum)).ToList();
        var fitter = new Fitter<double>((f, p) => model.Impedance(f, p), data, limits);
        var result = fitter.Fit(new[] { AlgorithmDefinition.LM(1e-10, 500, 0.001, DerivativeType.FourPoint), AlgorithmDefinition.NM(1e-12, 5000, 2) }, defaults, CancellationToken.None);

        Console.WriteLine("Fit " + (result.Success ? "converged" : "did not converge") + ", SSR = " + result.SSR.ToString("G4"));
        for (int i = 0; i < parameters.Count; i++)
            Console.WriteLine($"  {parameters[i].Name,-16} fitted {result.Result[i],12:G5}   true {truth[i],12:G5}");
        return result.Success ? 0 : 2;
    }
}
