/*
 * Computes a Warburg impedance with real parameters Zw, tau and alpha as (Zw/x)·coth(x), where x =
 * (jωτ)^alpha, and its reciprocal (x/Zw)·tanh(x). Both methods read the three values in list order
 * and advance pIndex by three.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class WarburgOpen : CircuitElement<double>
    {
        public new const string ABBREVIATION = "Wo";

        public WarburgOpen(string arguments, IModelParser<double> parser, IElementFactory<double> factory)
            : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        /// <summary>
        /// Unlike the complex-parameter elements, which cache their collection, this builds a new
        /// collection on each call, so each caller receives a separate object.
        /// </summary>
        public override ElementParameterCollection<double> GetElementParameters()
        {
            List<ElementParameter<double>> list = new List<ElementParameter<double>>()
            {
                new ElementParameter<double>("Wo. Zw", 100.0, 1e-15, 1e15),
                new ElementParameter<double>("Wo. tau", 1e-6, 1e-15, 1e15),
                new ElementParameter<double>("Wo. alpha", 0.5, 0.15, 1.0)
            };

            return new ElementParameterCollection<double>(list);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Zw = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // The same x serves as both divisor and hyperbolic argument. With tau = 1e-6, ωτ
            // reaches 1 at f = 1/(2π·1e-6) ≈ 159 kHz.
            Complex inner = Complex.Pow(new Complex(0.0, omega * tau), alpha);
            Complex impedance = (Zw / inner) * Complex.Coth(inner);

            return impedance;
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Zw = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            Complex inner = Complex.Pow(new Complex(0.0, omega * tau), alpha);
            // Swapping coth for tanh and inverting the prefactor makes this exactly 1/Impedance
            // without dividing a complex result.
            Complex admittance = (inner / Zw) * Complex.Tanh(inner);

            return admittance;
        }
    }
}
