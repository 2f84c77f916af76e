/*
 * Computes a Warburg impedance with real parameters Zw, tau and alpha as (Zw/x)·tanh(x), where x =
 * (jωτ)^alpha, and its reciprocal (x/Zw)·coth(x). Both methods read the three values in list order
 * and advance pIndex by three.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class WarburgShort : CircuitElement<double>
    {
        public new const string ABBREVIATION = "Ws";

        public WarburgShort(string arguments, IModelParser<double> parser, IElementFactory<double> factory)
            : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        /// <summary>
        /// A new collection is built on each call rather than cached, so each caller receives its
        /// own object.
        /// </summary>
        public override ElementParameterCollection<double> GetElementParameters()
        {
            List<ElementParameter<double>> list = new List<ElementParameter<double>>()
            {
                new ElementParameter<double>("Ws. Zw", 100.0, 1e-15, 1e15),
                new ElementParameter<double>("Ws. tau", 1e-6, 1e-15, 1e15),
                new ElementParameter<double>("Ws. alpha", 0.5, 0.15, 1.0)
            };

            return new ElementParameterCollection<double>(list);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Zw = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // x is computed once and reused. For alpha = 1 and ωτ = 1, x is simply j, so Z =
            // (Zw/j)·tanh(j) = Zw·tan(1) ≈ 1.557·Zw.
            Complex inner = Complex.Pow(new Complex(0.0, omega * tau), alpha);
            Complex impedance = (Zw / inner) * Complex.Tanh(inner);

            return impedance;
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Zw = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            Complex inner = Complex.Pow(new Complex(0.0, omega * tau), alpha);
            // coth is 1/tanh, so this is exactly the reciprocal of Impedance for the same
            // parameters.
            Complex admittance = (inner / Zw) * Complex.Coth(inner);

            return admittance;
        }
    }
}
