/*
 * Models a capacitor with complex-valued parameters: impedance 1/(jωC) and its reciprocal jωC.
 * Each method reads one parameter from the shared array at pIndex and advances pIndex, so the next
 * element in the model reads from the following slot.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Complex
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class Capacitor : CircuitElement<Complex>
    {
        public new const string ABBREVIATION = "C";

        private readonly ElementParameterCollection<Complex> parameters;

        public Capacitor(string arguments, IModelParser<Complex> parser, IElementFactory<Complex> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            // The collection is built once per instance, so every GetElementParameters call
            // returns the same object.
            List<ElementParameter<Complex>> list = new List<ElementParameter<Complex>>()
            {
                new ElementParameter<Complex>("Capacitance", 1e-6, 1e-15, 1e15),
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

            // Example: f = 1000 Hz and C = 1e-6 give ω ≈ 6283.2 and jωC ≈ 0.006283j, so Z ≈
            // -159.2j ohms.
            return 1.0 / (Complex.ImaginaryOne * omega * param);
        }

        public override Complex InverseImpedance(double frequency, Complex[] parameters, ref int pIndex)
        {
            Complex param = parameters[pIndex++];
            double omega = 2.0 * Math.PI * frequency;

            return Complex.ImaginaryOne * omega * param;
        }
    }
}
