/*
 * Evaluates a Havriliak-Negami element, which nests both the Cole-Cole exponent alpha and the
 * Cole-Davidson exponent beta. A new four-entry list is built on each GetElementParameters call.
 * Both evaluation methods read C, tau, alpha and beta from pIndex in that order, advancing pIndex
 * by four.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// Represents a Havriliak-Negami element.
    /// </summary>
    /// <remarks>
    /// Z_Hv = 1 / (jw * Y) * (1 + (jw * tau)^alpha)^beta
    /// </remarks>
    public class HavriliakNegami : CircuitElement<double>
    {
        public const string ABBREVIATION = "Hv";

        public HavriliakNegami(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            ElementParameter<double> C = new ElementParameter<double>("Hv Capa", 1.0E-06, 1e-15, 1.0E15);
            ElementParameter<double> tau = new ElementParameter<double>("Hv tau", 0.01, 1e-15, 1.0E15);
            ElementParameter<double> alpha = new ElementParameter<double>("Hv alpha", 1.0, 0.15, 1.0);
            // beta = 1 reduces the element to Cole-Cole, and alpha = 1 reduces it to
            // Cole-Davidson. With both at their default of 1, it is tau/C in series with C, which
            // is 10000 ohms plus a 1 uF capacitor for the defaults.
            ElementParameter<double> beta = new ElementParameter<double>("Hv beta", 1.0, 0.15, 1.0);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                C, tau, alpha, beta
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];
            double beta = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // The inner power applies alpha to jw*tau only. The outer power applies beta to the
            // whole 1 + (jw*tau)^alpha. Swapping the nesting would change which limiting case each
            // exponent gives.
            return Complex.Pow(1.0 + Complex.Pow(jw * tau, alpha), beta) / (jw * C);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;

            double C = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];
            double beta = parameters[pIndex++];

            Complex jw = new Complex(0.0, angularFrequency);
            // Reciprocal of Impedance, built from the same nested powers.
            return jw * C / Complex.Pow(1.0 + Complex.Pow(jw * tau, alpha), beta);
        }
    }
}
