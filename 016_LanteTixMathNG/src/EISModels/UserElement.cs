/*
 * Adapts a user-supplied implementation to the CircuitElement contract. The abbreviation,
 * parameter list, impedance, inverse impedance and tight limits are all forwarded to that object
 * unchanged. The factory creates these elements with an empty argument string.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.TightLimits;

namespace LanteTix.MathNG.EISModels
{
    public class UserElement<T> : CircuitElement<T>
    {
        private readonly IUserElementImplementation<T> implementation;

        public UserElement(
            string arguments,
            IModelParser<T> parser,
            IElementFactory<T> elementFactory,
            IUserElementImplementation<T> implementation)
            : base(arguments, parser, elementFactory)
        {
            // A null implementation is rejected here, so every forwarding member can call it
            // without a null check.
            this.implementation = implementation
                ?? throw new ArgumentNullException("implementation");
        }

        public override string Abbreviation => this.implementation.GetAbbreviation();

        public override ElementParameterCollection<T> GetElementParameters()
        {
            return this.implementation.GetElementParameters();
        }

        public override Complex Impedance(double frequency, T[] parameters, ref int pIndex)
        {
            // pIndex is passed through by reference, so however far the implementation advances it
            // carries on to the following siblings.
            return this.implementation.Impedance(frequency, parameters, ref pIndex);
        }

        public override Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex)
        {
            return this.implementation.InverseImpedance(frequency, parameters, ref pIndex);
        }

        public override IReadOnlyCollection<ParameterLimits<T>> GetTightLimits(ModelImpedanceSpectrum<T> spectrum)
        {
            return this.implementation.GetTightLimits(spectrum);
        }
    }
}
