/*
 * Models an ideal inductor with one parameter, "Inductivity". The collection is built once in the
 * constructor and returned as the same instance each call. Each evaluation consumes one array
 * entry at pIndex.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Inductor : CircuitElement<double>
    {
        public const string ABBREVIATION = "I";

        private readonly ElementParameterCollection<double> parameters;

        public Inductor(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            // The local named capacity holds the single "Inductivity" parameter.
            ElementParameter<double> capacity = new ElementParameter<double>("Inductivity", 0.001, 1.0e-15, 1.0e15);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>() { capacity };

            this.parameters = new ElementParameterCollection<double>(parameters);
        }

        public override string Abbreviation => "I";

        public override ElementParameterCollection<double> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            double inductance = parameters[pIndex++];

            double angularFrequency = 2.0 * System.Math.PI * frequency;

            // Z = jwL. For L = 0.001 at 1000 Hz, this is about 6.283j ohms.
            return new Complex(0.0, angularFrequency * inductance);
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double inductance = parameters[pIndex++];

            double angularFrequency = 2.0 * System.Math.PI * frequency;

            // 1/(jwL) = -j/(wL). For the same values it is about -0.159j. At 0 Hz the double
            // division yields negative infinity instead of throwing.
            return new Complex(0.0, -1.0 / (angularFrequency * inductance));
        }
    }
}
