/*
 * Models a resistor with complex-valued parameters. Its impedance is the resistance parameter
 * itself, independent of frequency. Both methods take one slot from the shared array at pIndex and
 * advance pIndex.
 */
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Complex
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Resistor : CircuitElement<Complex>
    {
        public new const string ABBREVIATION = "R";

        private readonly ElementParameterCollection<Complex> parameters;

        public Resistor(string arguments, IModelParser<Complex> parser, IElementFactory<Complex> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            // The collection is built once per instance and shared by every GetElementParameters
            // call.
            List<ElementParameter<Complex>> list = new List<ElementParameter<Complex>>()
            {
                new ElementParameter<Complex>("Resistance", 50.0, 0.0, 1e15),
            };

            parameters = new ElementParameterCollection<Complex>(list);
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<Complex> GetElementParameters()
        {
            return parameters;
        }

        public override Complex Impedance(double frequency, Complex[] parameters, ref int pIndex)
        {
            Complex param = parameters[pIndex++];

            // Frequency is not used, so a resistance of 50 gives 50 ohms at any frequency.
            return param;
        }

        public override Complex InverseImpedance(double frequency, Complex[] parameters, ref int pIndex)
        {
            Complex param = parameters[pIndex++];

            // The 50-ohm example gives an admittance of 0.02.
            return 1.0 / param;
        }
    }
}
