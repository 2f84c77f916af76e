/*
 * Evaluates a power-law element Z = (jw)^(alpha-1)/sigma and its reciprocal. A new list of sigma
 * and alpha is built on each GetElementParameters call. Both methods read the two values from
 * pIndex in that order.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// Represents the Sigma element for modeling the inverse impedance behaviour of a mass diffusion process.
    /// </summary>
    public class Sigma : CircuitElement<double>
    {
        public const string ABBREVIATION = "Sig";

        public Sigma(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            // This bound range differs from most elements here: sigma may go down to 1e-20 but
            // only up to 1000.
            ElementParameter<double> sigma = new ElementParameter<double>("Sigma", 1e-10, 1e-20, 1000.0);
            ElementParameter<double> alpha = new ElementParameter<double>("Sig alpha", 1.0, 0.1, 1.0);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                sigma, alpha
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;
            Complex jw = new Complex(0.0, angularFrequency);

            double sigma = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // With alpha = 1 the exponent is 0, so mathematically Z = 1/sigma, for example 1e10
            // ohms for the default 1e-10, at every frequency. With alpha = 0.5 the result falls as
            // w^-0.5 at a phase of -45 degrees.
            return Complex.Pow(jw, alpha - 1.0) / sigma;
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;
            Complex jw = new Complex(0.0, angularFrequency);

            double sigma = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // Reciprocal of Impedance: sigma*(jw)^(1-alpha).
            return sigma / Complex.Pow(jw, alpha - 1.0);
        }
    }
}
