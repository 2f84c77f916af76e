/*
 * Computes the impedance and admittance of an open-ended line. Its local element Z_L is R_ct in
 * parallel with a Q, alpha power-law term, and the open end is expressed through coth.
 * GetElementParameters builds a new five-entry list on each call. Both evaluation methods read the
 * parameter array from pIndex in that same order and advance pIndex by five, so the caller
 * continues at the next element's values.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// Represents an open-circuited bisquert equation.
    /// </summary>
    /// <remarks>
    /// Z_Bop(w) = sqrt(Z_L * R_ion) * coth(T * sqrt(R_ion / Z_L))
    /// </remarks>
    public class BisquertOpen : CircuitElement<double>
    {
        public const string ABBREVIATION = "Bo";

        public BisquertOpen(string arguments, IModelParser<double> parser, IElementFactory<double> factory) : base(arguments, parser, factory)
        {
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters()
        {
            ElementParameter<double> R_ion = new ElementParameter<double>("R_ion", 50.0, 0.0, 1.0E15);
            ElementParameter<double> R_ct = new ElementParameter<double>("R_ct", 50.0, 0.0, 1.0E15);
            ElementParameter<double> Q_ct = new ElementParameter<double>("Q", 1E-06, 1E-15, 1.0E15);
            ElementParameter<double> alpha = new ElementParameter<double>("alpha", 1.0, 0.1, 1.0);
            // The parameter named "L" is read into T by both evaluation methods. Only its last
            // position in this list ties it to that variable, so reordering the list without
            // changing the reads would swap meanings.
            ElementParameter<double> T = new ElementParameter<double>("L", 1, 1E-15, 1.0E15, true);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>()
            {
                R_ion, R_ct, Q_ct, alpha, T
            };

            return new ElementParameterCollection<double>(parameters);
        }

        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            // w = 2*pi*f. For 1000 Hz this is about 6283.19 rad/s, and jw is the purely imaginary
            // 6283.19j.
            double angularFrequency = 2.0 * System.Math.PI * frequency;
            Complex jw = new Complex(0.0, angularFrequency);

            double R_ion = parameters[pIndex++];
            double R_ct = parameters[pIndex++];
            double Q = parameters[pIndex++];
            double alpha = parameters[pIndex++];
            double T = parameters[pIndex++];

            // Z_L = 1/(1/R_ct + Q*(jw)^alpha), which is R_ct in parallel with the power-law
            // branch. With alpha = 1 that branch is an ideal capacitance Q.
            Complex Z_L = 1.0 / (1.0 / R_ct + Complex.Pow(jw, alpha) * Q);

            // Let x = T*sqrt(R_ion/Z_L). For small x, coth(x) is about 1/x, so the result tends to
            // Z_L/T. For large x, coth tends to 1 and the result tends to sqrt(Z_L*R_ion).
            return Complex.Sqrt(Z_L * R_ion) * Complex.Coth(T * Complex.Sqrt(R_ion / Z_L));
        }

        public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
        {
            double angularFrequency = 2.0 * System.Math.PI * frequency;
            Complex jw = new Complex(0.0, angularFrequency);

            double R_ion = parameters[pIndex++];
            double R_ct = parameters[pIndex++];
            double Q = parameters[pIndex++];
            double alpha = parameters[pIndex++];
            double T = parameters[pIndex++];

            Complex Z_L = 1.0 / (1.0 / R_ct + Complex.Pow(jw, alpha) * Q);

            // This is the reciprocal of Impedance, since 1/coth = tanh. For the same frequency and
            // parameters, the two results multiply to 1.
            return (1.0 / Complex.Sqrt(Z_L * R_ion)) * Complex.Tanh(T * Complex.Sqrt(R_ion / Z_L));
        }
    }
}
