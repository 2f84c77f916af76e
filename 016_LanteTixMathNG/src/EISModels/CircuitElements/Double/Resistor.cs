/*
 * Models a frequency-independent resistor with one "Resistance" parameter. The parameter
 * collection is created once in the constructor and shared by every GetElementParameters call.
 * Each evaluation reads one value at pIndex and ignores the frequency.
 */
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// An electrical resistor.
    /// </summary>
    public class Resistor : CircuitElement<double>
    {
        public const string ABBREVIATION = "R";

        private readonly ElementParameterCollection<double> parameters;

        public Resistor(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory) 
            : base(arguments, parser, elementFactory)
        {
            ElementParameter<double> resistance = new ElementParameter<double>("Resistance", 50.0, 0.0, 1.0e15);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>() { resistance };

            this.parameters = new ElementParameterCollection<double>(parameters);
        }

        public override string Abbreviation => "R";

        public override ElementParameterCollection<double> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double resistance = parameters[pIndex++];

            // Purely real. For example, 50 gives 50 + 0j regardless of frequency.
            return new Complex(resistance, 0.0);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double resistance = parameters[pIndex++];

            // 50 ohms gives 0.02. A resistance of 0, which the lower bound permits, yields
            // positive infinity under double division rather than an exception.
            return new Complex(1.0 / resistance, 0.0);
        }
    }
}
