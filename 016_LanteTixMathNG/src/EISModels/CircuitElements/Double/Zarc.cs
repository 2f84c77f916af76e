/*
 * Computes a Zarc impedance R/(1 + (jωτ)^alpha) from real parameters resistance, tau and alpha,
 * together with its reciprocal. Both methods read the values in list order and advance pIndex by
 * three, so the next element in the shared array starts after them.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Zarc : CircuitElement<double>
    {
        public new const string ABBREVIATION = "Zarc";

        public Zarc(string arguments, IModelParser<double> parser, IElementFactory<double> factory)
            : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        /// <summary>
        /// A fresh collection is built on each call instead of being cached on the instance.
        /// </summary>
        public override ElementParameterCollection<double> GetElementParameters()
        {
            List<ElementParameter<double>> list = new List<ElementParameter<double>>()
            {
                new ElementParameter<double>("Zarc Resistance", 50.0, 0.0, 1e15),
                new ElementParameter<double>("Zarc tau", 0.00005, 1e-15, 1e15),
                new ElementParameter<double>("Zarc alpha", 1.0, 0.1, 1.0)
            };

            return new ElementParameterCollection<double>(list);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Rarc = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // With alpha = 1 this is R/(1 + jωτ). At ωτ = 1 and R = 50 it gives 50/(1 + j) = 25 −
            // 25j.
            Complex impedance = Rarc / (1.0 + Complex.Pow(new Complex(0.0, omega * tau), alpha));

            return impedance;
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            double Rarc = parameters[pIndex++];
            double tau = parameters[pIndex++];
            double alpha = parameters[pIndex++];

            // This uses the same power term with numerator and denominator swapped, so no complex
            // division is needed; the example above gives 0.02 + 0.02j.
            Complex impedance = (1.0 + Complex.Pow(new Complex(0.0, omega * tau), alpha)) / Rarc;

            return impedance;
        }
    }
}
