/*
 * Immutable value holding a frequency, its complex impedance and an Active flag; the fields are
 * readonly and set only by the constructor.
 */
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.TightLimits
{
    public readonly struct ImpedanceDatapoint
    {
        public readonly double Frequency;
        public readonly Complex Impedance;
        public readonly bool Active;

        public ImpedanceDatapoint(double frequency, Complex impedance, bool active)
        {
            Frequency = frequency;
            Impedance = impedance;
            Active = active;
        }
    }
}
