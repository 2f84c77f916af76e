/*
 * Models an inductor with complex-valued parameters: impedance jωL and its reciprocal 1/(jωL).
 * Each method consumes one slot of the shared parameter array at pIndex and advances pIndex.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Complex
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Inductor : CircuitElement<Complex>
    {
        public new const string ABBREVIATION = "I";

        private readonly ElementParameterCollection<Complex> parameters;

        public Inductor(string arguments, IModelParser<Complex> parser, IElementFactory<Complex> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            // The collection is built once per instance, and every GetElementParameters call
            // returns that same collection.
            List<ElementParameter<Complex>> list = new List<ElementParameter<Complex>>()
            {
                new ElementParameter<Complex>("Inductivity", 1e-3, 1e-15, 1e15),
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
            double omega = 2.0 * Math.PI * frequency;

            // Example: f = 1000 Hz and L = 1e-3 give ω ≈ 6283.2, so Z ≈ 6.283j ohms.
            return Complex.ImaginaryOne * omega * param;
        }

        public override Complex InverseImpedance(double frequency, Complex[] parameters, ref int pIndex)
        {
            Complex param = parameters[pIndex++];
            double omega = 2.0 * Math.PI * frequency;

            // This is the reciprocal of the impedance; the example above gives about -0.159j.
            return 1.0 / (Complex.ImaginaryOne * omega * param);
        }
    }
}
