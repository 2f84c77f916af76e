/*
 * Contract a user-supplied element fulfils: an abbreviation; impedance and its inverse, which read
 * parameters from a shared array at pIndex; its parameter collection; and tight limits derived
 * from a spectrum.
 */
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.TightLimits;

namespace LanteTix.MathNG.EISModels
{
    public interface IUserElementImplementation<T>
    {
        string GetAbbreviation();

        Complex Impedance(double frequency, T[] parameters, ref int pIndex);

        Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex);

        ElementParameterCollection<T> GetElementParameters();

        IReadOnlyCollection<ParameterLimits<T>> GetTightLimits(ModelImpedanceSpectrum<T> spectrum);
    }
}
