/*
 * Evaluates a Gerischer element as 1/(Y*sqrt(k + jw)) and its reciprocal. The two parameters are
 * built fresh on each GetElementParameters call and read as Y then k from pIndex.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class GerischerElement : CircuitElement<double>
    {
        public const string ABBREVIATION = "G";

        public GerischerElement(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {

        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            ElementParameter<double> Y = new ElementParameter<double>("Gerischer Y", 0.020, 1e-15, 1.0E15);
            ElementParameter<double> k = new ElementParameter<double>("Gerischer k", 1.0, 1e-15, 1.0E15);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                Y, k
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double Y = parameters[pIndex++];
            double k = parameters[pIndex++];

            // new Complex(k, w) is k + jw. At 0 Hz with the defaults Y = 0.02 and k = 1 the result
            // is 1/(0.02*1) = 50 ohms. When w is much larger than k, it approaches 1/(Y*sqrt(jw))
            // with a phase near -45 degrees.
            return 1.0 / (Complex.Sqrt(new Complex(k, angularFrequency)) * Y);

        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double Y = parameters[pIndex++];
            double k = parameters[pIndex++];

            // This is the admittance Y*sqrt(k + jw), the reciprocal of Impedance.
            return Complex.Sqrt(new Complex(k, angularFrequency)) * Y;
        }
    }
}
