/*
 * Evaluates a Cole-Cole element, in which only jw*tau is raised to alpha before 1 is added and the
 * sum is divided by jw*C. A new three-entry list is built on each GetElementParameters call. Both
 * evaluation methods read C, tau and alpha from pIndex in that order.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// A Cole-Cole circuit element.
    /// </summary>
    /// <remarks>
    /// Z_CoCo(w) = 1/(jw * Y) * (1 + (jw * t)^a)
    /// </remarks>
    public class ColeColeElement : CircuitElement<double>
    {
        public const string ABBREVIATION = "Co";

        public ColeColeElement(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {
            
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            ElementParameter<double> C = new ElementParameter<double>("Co Capa", 1.0E-06, 1e-15, 1.0E15);
            ElementParameter<double> tau = new ElementParameter<double>("Co tau", 0.01, 1e-15, 1.0E15);
            // With alpha at its upper value of 1, the element reduces to a resistor tau/C in
            // series with a capacitor C.
            ElementParameter<double> alpha = new ElementParameter<double>("Co alpha", 1.0, 0.15, 1.0);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                C, tau, alpha
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // (1 + (jw*tau)^alpha)/(jw*C). With the defaults C = 1e-6, tau = 0.01 and alpha = 1,
            // at w = 100 (about 15.9 Hz) this gives (1+j)/(1e-4 j) = 10000 - 10000j ohms.
            return (1.0 + Complex.Pow(jw * tau, alpha)) / (jw * C);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // Reciprocal of Impedance, computed directly rather than by inverting that result.
            return jw * C / (1.0 + Complex.Pow(jw * tau, alpha));
        }
    }
}
