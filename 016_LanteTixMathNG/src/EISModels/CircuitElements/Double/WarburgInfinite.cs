/*
 * Computes a Warburg impedance σ/√ω·(1 − j) from one real coefficient σ, together with its exact
 * reciprocal. Each method reads one slot of the shared parameter array at pIndex and advances
 * pIndex.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class WarburgInfinite : CircuitElement<double>
    {
        public new const string ABBREVIATION = "W";

        private readonly ElementParameterCollection<double> parameters;

        public WarburgInfinite(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            List<ElementParameter<double>> list = new List<ElementParameter<double>>()
            {
                new ElementParameter<double>("Warburg Coeff.", 1000.0, 0.0, 1e15),
            };

            parameters = new ElementParameterCollection<double>(list);
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double param = parameters[pIndex++];
            double omega = 2.0 * Math.PI * frequency;

            // The real part and the negated imaginary part are equal. Example: σ = 1000 at 1000 Hz
            // gives √ω ≈ 79.27, so Z ≈ 12.62 − 12.62j.
            double diag = param / Math.Sqrt(omega);

            return new Complex(diag, -diag);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double param = parameters[pIndex++];
            double omega = 2.0 * Math.PI * frequency;

            // With d = σ/√ω, 1/(d(1 − j)) = (1 + j)/(2d), which gives √ω/(2σ) on both parts. The
            // example above gives about 0.0396 + 0.0396j.
            double diag = Math.Sqrt(omega) / (2.0 * param);

            return new Complex(diag, diag);
        }
    }
}
