/*
 * Evaluates a Cole-Davidson element. Unlike the Cole-Cole form, the whole sum 1 + jw*tau is raised
 * to beta and then divided by jw*C. A new list of C, tau and beta is built on each
 * GetElementParameters call. Both evaluation methods read the array from pIndex in that order,
 * advancing it by three.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// A Cole-Davidson Circuit element.
    /// </summary>
    /// <remarks>
    /// Z_CdA = 1 / (jw * C) * (1 + jw * tau)^h
    /// </remarks>
    public class ColeDavidsonElement : CircuitElement<double>
    {
        public const string ABBREVIATION = "Cd";

        public ColeDavidsonElement(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            ElementParameter<double> C = new ElementParameter<double>("Cd Capa", 1.0E-06, 1e-15, 1.0E15);
            ElementParameter<double> tau = new ElementParameter<double>("Cd tau", 0.01, 1e-15, 1.0E15);
            // beta = 1 makes this identical to a Cole-Cole element with alpha = 1, namely tau/C in
            // series with C.
            ElementParameter<double> beta = new ElementParameter<double>("Cd beta", 1.0, 0.15, 1.0);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                C, tau, beta
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double beta = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // (1 + jw*tau)^beta/(jw*C). With C = 1e-6, tau = 0.01 and beta = 1 at w = 100, this is
            // (1+j)/(1e-4 j) = 10000 - 10000j ohms. With beta = 0.5 the numerator becomes
            // sqrt(1+j).
            return Complex.Pow(1.0 + jw * tau, beta) / (jw * C);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double beta = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // Reciprocal of Impedance, using the same power term in the denominator.
            return jw * C / Complex.Pow(1.0 + jw * tau, beta);
        }
    }
}
