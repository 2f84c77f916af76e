/*
 * Models a constant phase element with complex-valued parameters Q and alpha: impedance
 * 1/((jω)^alpha·Q) and its reciprocal. Both methods read Q and then alpha, in the same order as
 * the parameter list, and advance pIndex by two.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Complex
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    public class ConstantPhaseElement : CircuitElement<Complex>
    {
        public new const string ABBREVIATION = "P";

        private readonly ElementParameterCollection<Complex> parameters;

        public ConstantPhaseElement(string arguments, IModelParser<Complex> parser, IElementFactory<Complex> elementFactory)
            : base(arguments, parser, elementFactory)
        {
            // One collection is built per instance and returned unchanged by GetElementParameters.
            List<ElementParameter<Complex>> list = new List<ElementParameter<Complex>>()
            {
                new ElementParameter<Complex>("CPE Q", 1e-6, 1e-15, 1e15),
                new ElementParameter<Complex>("CPE alpha", 1.0, 0.15, 1.0),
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
            double omega = 2.0 * Math.PI * frequency;
            Complex param = parameters[pIndex++];
            Complex alpha = parameters[pIndex++];

            // With alpha = 1 the power is just jω, so this equals the capacitor impedance 1/(jωQ).
            // For example, Q = 1e-6 at 1000 Hz gives about -159.2j.
            return 1.0 / (Complex.Pow(new Complex(0.0, omega), alpha) * param);
        }

        public override Complex InverseImpedance(double frequency, Complex[] parameters, ref int pIndex)
        {
            double omega = 2.0 * Math.PI * frequency;
            Complex param = parameters[pIndex++];
            Complex alpha = parameters[pIndex++];

            return Complex.Pow(new Complex(0.0, omega), alpha) * param;
        }
    }
}
