/*
 * Models an ideal capacitor with the single parameter "Capacitance". Its parameter collection is
 * built once in the constructor, and the same instance is returned by every GetElementParameters
 * call. Each evaluation consumes exactly one array entry at pIndex.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Capacitor : CircuitElement<double>
    {
        public const string ABBREVIATION = "C";

        private readonly ElementParameterCollection<double> parameters;

        public Capacitor(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory) 
            : base(arguments, parser, elementFactory)
        {
            ElementParameter<double> capacity = new ElementParameter<double>("Capacitance", 1.0e-6, 1.0e-15, 1.0e15);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>() { capacity };

            this.parameters = new ElementParameterCollection<double>(parameters);
        }

        /// <summary>
        /// Returns the literal "C", which equals ABBREVIATION.
        /// </summary>
        public override string Abbreviation => "C";

        public override ElementParameterCollection<double> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double capacity = parameters[pIndex++];

            double angularFrequency = 2.0 * System.Math.PI * frequency;
            
            // Z = -j/(wC). For 1 uF at 1000 Hz, w is about 6283.19 and Z is about -159.15j. At 0
            // Hz the double division gives negative infinity in the imaginary part rather than an
            // exception.
            return new Complex(0.0, -1.0 / (angularFrequency * capacity));
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double capacity = parameters[pIndex++];

            double angularFrequency = 2.0 * System.Math.PI * frequency;

            // The admittance jwC is the exact reciprocal of Impedance. It is 0 at 0 Hz and about
            // 0.00628j for 1 uF at 1000 Hz.
            return new Complex(0.0, angularFrequency * capacity);
        }
    }
}
