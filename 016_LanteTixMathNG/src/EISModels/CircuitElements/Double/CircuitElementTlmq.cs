/*
 * Two circuit elements compute the impedance of a transmission-line term built on a constant-phase
 * element with parameters R_ion, Q, alpha and L. Tlmqo and Tlmqs differ only in where coth and
 * tanh are used. In each class, InverseImpedance returns the reciprocal of Impedance.
 */
using System;
using System.Collections.Generic;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double;

using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

/// <summary>
/// Impedance is sqrt(R/T1)·coth(L·sqrt(R·T1)), where T1 = Q·(jω)^alpha.
/// </summary>
public class Tlmqo : CircuitElement<double>
{
    public const string ABBREVIATION = "Tlmqo";

    public Tlmqo(string arguments, IModelParser<double> parser, IElementFactory<double> factory)
        : base(arguments, parser, factory)
    {
    }

    public override string Abbreviation
    {
        get { return ABBREVIATION; }
    }

    public override ElementParameterCollection<double> GetElementParameters()
    {
        // The order of this list must match the order in which Impedance and InverseImpedance read
        // values from the parameters array. Alpha is limited to the range 0.1 to 1.0.
        var parameters = new List<ElementParameter<double>>
        {
            new ElementParameter<double>("TLM-Q R_ion", 50.0, 0, 1e15),
            new ElementParameter<double>("TLM-Q Q", 1e-6, 1e-15, 1e15),
            new ElementParameter<double>("TLM-Q alpha", 1.0, 0.1, 1.0),
            new ElementParameter<double>("TLM-Q L", 1.0, 1e-15, 1e15,true)
        };

        return new ElementParameterCollection<double>(parameters);
    }

    /// <summary>
    /// Reads four consecutive values starting at pIndex and leaves pIndex advanced by four, so the
    /// next element in the model reads its own values.
    /// </summary>
    public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
    {
        var aFrequency = 2 * Math.PI * frequency;
        var aW = new Complex(0, aFrequency);
        // The reads use the same order as GetElementParameters: R, Q, alpha, L.
        var aR = parameters[pIndex++];
        var aQ = parameters[pIndex++];
        var aAlpha = parameters[pIndex++];
        var aL = parameters[pIndex++];

        // With alpha = 1, T1 is jωQ, the admittance of a pure capacitor. For example, f = 1/(2π)
        // gives ω = 1, so T1 = j·Q.
        var aT1 = aQ * Complex.Pow(aW, aAlpha);
        var aT2 = Complex.Sqrt(aR / aT1);
        // When the real part of this argument is large, coth approaches 1 and the result tends to
        // sqrt(R/T1).
        var aT3 = Complex.Coth(aL * Complex.Sqrt(aR * aT1));
        return aT2 * aT3;
    }

    public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
    {
        var aFrequency = 2 * Math.PI * frequency;
        var aW = new Complex(0, aFrequency);
        var aR = parameters[pIndex++];
        var aQ = parameters[pIndex++];
        var aAlpha = parameters[pIndex++];
        var aL = parameters[pIndex++];

        var aT1 = aQ * Complex.Pow(aW, aAlpha);
        var aT2 = Complex.Sqrt(aR / aT1);
        var aT3 = Complex.Tanh(aL * Complex.Sqrt(aR * aT1));
        // 1/(sqrt(R/T1)·coth(x)) equals tanh(x)/sqrt(R/T1), so this is exactly 1/Impedance.
        return (1 / aT2) * aT3;
    }
}
/// <summary>
/// The parameters and the read order are identical to Tlmqo, but the roles of tanh and coth are
/// swapped.
/// </summary>
public class Tlmqs : CircuitElement<double>
{
    public const string ABBREVIATION = "Tlmqs";

    public Tlmqs(string arguments, IModelParser<double> parser, IElementFactory<double> factory)
        : base(arguments, parser, factory)
    {
    }

    public override string Abbreviation
    {
        get { return ABBREVIATION; }
    }

    public override ElementParameterCollection<double> GetElementParameters()
    {
        var parameters = new List<ElementParameter<double>>
        {
            new ElementParameter<double>("TLM-Q R_ion", 50.0, 0, 1e15),
            new ElementParameter<double>("TLM-Q Q", 1e-6, 1e-15, 1e15),
            new ElementParameter<double>("TLM-Q alpha", 1.0, 0.1, 1.0),
            new ElementParameter<double>("TLM-Q L", 1.0, 1e-15, 1e15,true)
        };

        return new ElementParameterCollection<double>(parameters);
    }

    public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
    {
        var aFrequency = 2 * Math.PI * frequency;
        var aW = new Complex(0, aFrequency);
        var aR = parameters[pIndex++];
        var aQ = parameters[pIndex++];
        var aAlpha = parameters[pIndex++];
        var aL = parameters[pIndex++];

        var aT1 = aQ * Complex.Pow(aW, aAlpha);
        var aT2 = Complex.Sqrt(aR / aT1);
        // Here tanh is used, so the impedance is sqrt(R/T1)·tanh(L·sqrt(R·T1)).
        var aT3 = Complex.Tanh(aL * Complex.Sqrt(aR * aT1));
        return aT2 * aT3;
    }

    public override Complex InverseImpedance(double frequency, double[] parameters, ref int pIndex)
    {
        var aFrequency = 2 * Math.PI * frequency;
        var aW = new Complex(0, aFrequency);
        var aR = parameters[pIndex++];
        var aQ = parameters[pIndex++];
        var aAlpha = parameters[pIndex++];
        var aL = parameters[pIndex++];

        var aT1 = aQ * Complex.Pow(aW, aAlpha);
        var aT2 = Complex.Sqrt(aR / aT1);
        var aT3 = Complex.Coth(aL * Complex.Sqrt(aR * aT1));
        // Coth replaces tanh so that the result is the reciprocal of this class's Impedance.
        return (1 / aT2) * aT3;
    }
}
