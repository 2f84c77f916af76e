/*
 * Evaluates a constant phase element from Q and alpha without complex powers. It uses a real
 * magnitude and a fixed phase angle of alpha*pi/2. The collection holding the two parameters is
 * built once in the constructor and returned as the same instance every time. Each evaluation
 * reads Q then alpha from pIndex.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// Represents a Constant Phase Element
    /// </summary>
    public class ConstantPhaseElement : CircuitElement<double>
    {
        public const string ABBREVIATION = "P";

        private readonly ElementParameterCollection<double> parameters;

        public ConstantPhaseElement(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory) 
            : base(arguments, parser, elementFactory)
        {
            ElementParameter<double> capacity = new ElementParameter<double>("CPE Q", 1E-06, 1E-15, 1.0E15);
            ElementParameter<double> alpha = new ElementParameter<double>("CPE alpha", 1.0, 0.15, 1.0);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>() { capacity, alpha };

            this.parameters = new ElementParameterCollection<double>(parameters);
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double Q = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // n = alpha/2, so the phase is alpha*pi/2 and (w^2)^(-n) equals w^(-alpha) for
            // non-negative w.
            double n = alpha / 2.0;
            double phase = System.Math.PI * n;

            double angularFrequency = 2.0 * System.Math.PI * frequency;

            // The magnitude is w^(-alpha)/Q. With Q = 1e-6, alpha = 1 and 1000 Hz it is about
            // 159.15. Because cos(pi/2) is about 0 and sin is 1, the result is about -159.15j,
            // matching a 1 uF capacitor.
            double Z0 = System.Math.Pow(angularFrequency * angularFrequency, -n) / Q;
            double cos = System.Math.Cos(phase);
            double sin = System.Math.Sin(phase);

            // Z0*(cos - j sin) is 1/(Q*(jw)^alpha) written in polar form. alpha = 1 gives a pure
            // negative imaginary value.
            return new Complex(Z0 * cos, -Z0 * sin);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double Q = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            double n = alpha / 2.0;
            double phase = n * System.Math.PI;

            double angularFrequency = 2.0 * System.Math.PI * frequency;

            // The magnitude is w^alpha*Q with a positive phase, the reciprocal of Impedance's
            // magnitude and angle.
            double Z0 = System.Math.Pow(angularFrequency * angularFrequency, n) * Q;
            return new Complex(Z0 * System.Math.Cos(phase), Z0 * System.Math.Sin(phase));
        }
    }
}
