/*
 * Computes the complex impedance of a transmission-line-style circuit element built from five
 * parsed sub-impedances (ZA, X1, Zeta, X2, ZB) and a real length L. The constructor parses the
 * parts from the argument string and appends L after their parameters. It then picks one
 * calculation routine from each part's Type: Zero, Infinite or Normal. Impedance evaluates the
 * five parts in a fixed order, reads L, and passes all six values to that routine. The routines
 * are closed forms of one general expression, with zero or infinite parts replaced by simplified
 * formulas or fixed zero or infinite results, so those values never enter the arithmetic.
 */
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.CircuitElements.GeneralTlms;
using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.Double
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// The parameter vector is the parsed parts' parameters followed by one length value. The part
    /// types seen at construction decide which formula every later Impedance call uses.
    /// </summary>
    public class TlmxZtype : CircuitElement<double>
    {
        public const string ABBREVIATION = "Tlmx";

        /// <summary>
        /// Holds the five parsed parts. Their Type values drive GetFunction, and their Impedance
        /// methods consume parameters from the shared array.
        /// </summary>
        private readonly GeneralizedTlm<double> generalizedTlm;
        /// <summary>
        /// Signature shared by every calculation routine: the five evaluated part impedances in ZA,
        /// X1, Zeta, X2, ZB order, plus the real length.
        /// </summary>
        private delegate Complex TlmCalculationFunction(Complex za, Complex x1, Complex zeta, Complex x2, Complex zb, double l);

        /// <summary>
        /// Assigned once in the constructor. Impedance never re-examines part types, so the chosen
        /// routine stays fixed for this instance.
        /// </summary>
        private readonly TlmCalculationFunction optimizedFunction;

        /// <summary>
        /// Parameter list exposed to callers. Its order must match the order in which Impedance
        /// advances pIndex: part parameters first, length last.
        /// </summary>
        private readonly ElementParameterCollection<double> elementParameters;

        public TlmxZtype(string arguments, IModelParser<double> parser, IElementFactory<double> elementFactory) : base(arguments, parser, elementFactory)
        {
            // Parsing has to come first, because both the parameter list below and GetFunction
            // read generalizedTlm.
            generalizedTlm = GeneralizedTlm<double>.Parse(ABBREVIATION, arguments, parser, elementFactory);

            List<ElementParameter<double>> parameters = new List<ElementParameter<double>>();
            parameters.AddRange(generalizedTlm.GetElementParameters());
            // Length parameter with default 1.0 and declared limits [1e-15, 1e15]. The strictly
            // positive lower bound matters because several routines divide by l. It is appended
            // last because Impedance reads it after all five parts.
            parameters.Add(new ElementParameter<double>("Tlmx L", 1.0, new ParameterLimits<double>(1.0e-15, 1.0e15), true));
            elementParameters = new ElementParameterCollection<double>(parameters);

            // Must run after generalizedTlm is assigned, since GetFunction reads the part types.
            optimizedFunction = GetFunction();
        }

        public override string Abbreviation => ABBREVIATION;

        public override ElementParameterCollection<double> GetElementParameters() => elementParameters;

        /// <summary>
        /// pIndex is shared with whatever evaluates this element. On return it points just past
        /// this element's values, so the next element can continue reading from the same array.
        /// </summary>
        public override Complex Impedance(double frequency, double[] parameters, ref int pIndex)
        {
            // Each part reads its own parameters and advances pIndex. The call order below fixes
            // the array layout and must stay aligned with the order of GetElementParameters.
            Complex za = generalizedTlm.ZA.Impedance(frequency, parameters, ref pIndex);
            Complex x1 = generalizedTlm.X1.Impedance(frequency, parameters, ref pIndex);
            Complex zeta = generalizedTlm.Zeta.Impedance(frequency, parameters, ref pIndex);
            Complex x2 = generalizedTlm.X2.Impedance(frequency, parameters, ref pIndex);
            Complex zb = generalizedTlm.ZB.Impedance(frequency, parameters, ref pIndex);
            // The length is the single value after the last part's parameters. The post-increment
            // leaves pIndex past it.
            double l = parameters[pIndex++];

            // All five parts are evaluated whatever their type, and the preselected routine
            // decides which values it actually uses.
            return optimizedFunction(za, x1, zeta, x2, zb, l);
        }

        /// <summary>
        /// Maps the combination of part types to a routine. The checks are ordered, so a
        /// configuration that matches several conditions takes the first one. For example, ZA Zero
        /// with X2 Zero returns CalculateShortcutZero, even though the X2-zero branch further down
        /// also lists ZA-zero cases. Zeta's type is consulted only in the first check.
        /// </summary>
        private TlmCalculationFunction GetFunction()
        {
            TlmPart<double> za = generalizedTlm.ZA;
            TlmPart<double> x1 = generalizedTlm.X1;
            TlmPart<double> zeta = generalizedTlm.Zeta;
            TlmPart<double> x2 = generalizedTlm.X2;
            TlmPart<double> zb = generalizedTlm.ZB;

            // Both ends infinite, plus an infinite X1, X2 or Zeta, gives a real positive infinity.
            if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Infinite && (x1.Type == TlmPartType.Infinite || x2.Type == TlmPartType.Infinite || zeta.Type == TlmPartType.Infinite))
                return CalculateShortcutInf;
            // && binds tighter than ||, so this reads (ZA Zero and X2 Zero) or (ZB Zero and X1
            // Zero).
            if (za.Type == TlmPartType.Zero && x2.Type == TlmPartType.Zero || zb.Type == TlmPartType.Zero && x1.Type == TlmPartType.Zero)
                return CalculateShortcutZero;
            // X1 infinite together with an infinite ZA or X2 also yields infinity. This is reached
            // only when the checks above failed.
            if (x1.Type == TlmPartType.Infinite && (za.Type == TlmPartType.Infinite || x2.Type == TlmPartType.Infinite))
                return CalculateShortcutInf;
            // The remaining infinite-X1 cases use the closed form l * x2 + za.
            if (x1.Type == TlmPartType.Infinite)
                return CalculateShortcutX1Inf;

            //x2 is normal
            if (x2.Type == TlmPartType.Normal)
            {
                // From here X1 is Zero or Normal. Inside each X2 branch, the ZA and ZB types pick
                // the routine. Eight of the nine ZA/ZB pairs are listed, so the final else is the
                // case where both are Normal.
                if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Normal)
                    return CalculateX2NormZaInfZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Infinite)
                    return CalculateX2NormZaNormZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Infinite)
                    return CalculateX2NormZaInfZbInf;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Normal)
                    return CalculateX2NormZaZeroZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Zero)
                    return CalculateX2NormZaNormZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Zero)
                    return CalculateX2NormZaZeroZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Infinite)
                    return CalculateX2NormZaZeroZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Zero)
                    return CalculateX2NormZaInfZbZero;
                else
                    return CalculateX2NormGeneral;
            }
            //x2 is zero
            else if (x2.Type == TlmPartType.Zero && x1.Type == TlmPartType.Zero)
            {
                // With X2 and X1 both zero, the routines combine za, zb and zZeta / l as parallel
                // impedances.
                if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Normal)
                    return CalculateX2ZeroZaInfZbNormX1Zero;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaNormZbInfX1Zero;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaInfZbInfX1Zero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Normal)
                    return CalculateX2ZeroZaZeroZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaNormZbZeroX1Zero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaZeroZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaZeroZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaInfZbZeroX1Zero;
                else
                    return CalculateX2ZeroZaNormZbNormX1Zero;
            }
            else if (x2.Type == TlmPartType.Zero)
            {
                // X2 is zero and X1 is Normal here, because every infinite-X1 case returned
                // earlier.
                if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Normal)
                    return CalculateX2ZeroZaInfZbNormX1Else;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaNormZbInfX1Else;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaInfZbInfX1Else;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Normal)
                    return CalculateX2ZeroZaZeroZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaNormZbZeroX1Else;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaZeroZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Infinite)
                    return CalculateX2ZeroZaZeroZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Zero)
                    return CalculateX2ZeroZaInfZbZeroX1Else;
                else
                    return CalculateX2ZeroZaNormZbNormX1Else;
            }
            //x2 is infinite
            else
            {
                // X2 Infinite: in every routine below, za is ignored and only zb's type matters.
                // Normal gives l * x1 + zb, Zero gives l * x1, and Infinite gives
                // Complex.ComplexInfinity.
                if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Normal)
                    return CalculateX2InfZaInfZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Infinite)
                    return CalculateX2InfZaNormZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Infinite)
                    return CalculateX2InfZaInfZbInf;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Normal)
                    return CalculateX2InfZaZeroZbNorm;
                else if (za.Type == TlmPartType.Normal && zb.Type == TlmPartType.Zero)
                    return CalculateX2InfZaNormZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Zero)
                    return CalculateX2InfZaZeroZbZero;
                else if (za.Type == TlmPartType.Zero && zb.Type == TlmPartType.Infinite)
                    return CalculateX2InfZaZeroZbInf;
                else if (za.Type == TlmPartType.Infinite && zb.Type == TlmPartType.Zero)
                    return CalculateX2InfZaInfZbZero;
                else
                    return CalculateX2InfZaNormZbNorm;
            }
        }

        /// <summary>
        /// Returns a real-axis infinity, +∞ + 0i, which differs from the Complex.ComplexInfinity
        /// returned by the X2-infinite routines. All inputs are ignored.
        /// </summary>
        private Complex CalculateShortcutInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(double.PositiveInfinity, 0.0);
        }

        private Complex CalculateShortcutZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        /// <summary>
        /// Example: l = 2, x2 = 3, za = 1 gives 2 * 3 + 1 = 7.
        /// </summary>
        private Complex CalculateShortcutX1Inf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x2 + za;
        }

        /// <summary>
        /// The routines that follow share a setup: zPer = sqrt(zZeta / (x1 + x2)) and theta = l /
        /// zPer. With zZeta = 4, x1 + x2 = 1 and l = 2, this gives zPer = 2 and theta = 1. This
        /// routine equals the limit of CalculateX2NormGeneral as za grows without bound, so za
        /// itself is never read.
        /// </summary>
        private Complex CalculateX2NormZaInfZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);
            Complex cosh = Complex.Cosh(theta);

            Complex num1 = coth * zPer * x1 * (zPer * x1 / coth + l * x2);
            Complex den1 = coth * zPer * xSum + zb;

            // The second term holds everything that scales with zb. Its bracket is symmetric in x1
            // and x2, which is why it is reused unchanged in the mirrored routine.
            Complex num2 = coth * zb * ((2.0 * zPer / cosh + l / coth) * x1 * x2 + zPer * (x1 * x1 + x2 * x2));
            Complex den2 = xSum * (coth * zPer * xSum + zb);

            return num1 / den1 + num2 / den2;
        }

        /// <summary>
        /// Mirror of CalculateX2NormZaInfZbNorm, obtained by swapping x1 with x2 and zb with za.
        /// Here zb is the unread infinite end.
        /// </summary>
        private Complex CalculateX2NormZaNormZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);
            Complex cosh = Complex.Cosh(theta);

            Complex num1 = coth * zPer * x2 * (l * x1 + zPer * x2 / coth);
            Complex den1 = coth * zPer * xSum + za;

            Complex num2 = coth * za * ((2.0 * zPer / cosh + l / coth) * x1 * x2 + zPer * (x1 * x1 + x2 * x2));
            Complex den2 = xSum * (coth * zPer * xSum + za);

            return num1 / den1 + num2 / den2;
        }

        /// <summary>
        /// Limit of the general expression when both end impedances are infinite. Only the za*zb
        /// term of CalculateX2NormGeneral survives, so za and zb drop out entirely.
        /// </summary>
        private Complex CalculateX2NormZaInfZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);
            Complex cosh = Complex.Cosh(theta);

            // Dividing each inner term by coth and multiplying back by the outer coth matches num4
            // of the general routine after the za*zb factor cancels.
            Complex num1 = coth * (zPer * x1 * x1 + 2.0 * zPer * x1 * x2 / cosh + l * x1 * x2 / coth + zPer * x2 * x2);
            Complex den1 = xSum;
            return num1 / den1;
        }

        /// <summary>
        /// Limit of the general expression with za = 0. The denominator shrinks to zPer*xSum +
        /// coth*zb, and the terms carrying za vanish.
        /// </summary>
        private Complex CalculateX2NormZaZeroZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            Complex num1= l * zPer * x1 * x2;
            // coth*(zPer*xSum/coth + zb) expands to zPer*xSum + coth*zb, the same quantity written
            // in expanded form in den2.
            Complex den1 = coth * (zPer * xSum / coth + zb);

            Complex num2 = coth * x2 * zb * (l * x1 + zPer * x2 / coth);
            Complex den2 = xSum * (zPer * xSum + coth * zb);

            return num1 / den1 + num2 / den2;
        }

        /// <summary>
        /// Mirror of CalculateX2NormZaZeroZbNorm, with za in place of zb and x1 in place of x2.
        /// </summary>
        private Complex CalculateX2NormZaNormZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            Complex num1 = l * zPer * x1 * x2;
            Complex den1 = coth * (zPer * xSum / coth + za);

            Complex num2 = coth * x1 * za * (zPer * x1 / coth + l * x2);
            Complex den2 = xSum * (zPer * xSum + coth * za);

            return num1 / den1 + num2 / den2;
        }

        /// <summary>
        /// With both ends zero, zZeta cancels completely. Example: l = 2, x1 = x2 = 1 gives 2 * 1 *
        /// 1 / 2 = 1.
        /// </summary>
        private Complex CalculateX2NormZaZeroZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1 * x2 / (x1 + x2);
        }

        /// <summary>
        /// Dividing by coth multiplies by tanh(theta). Only the x2 side keeps a zPer contribution;
        /// the l * x1 term is the plain line part.
        /// </summary>
        private Complex CalculateX2NormZaZeroZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return x2 * (l * x1 + x2 * zPer / coth) / (x1 + x2);
        }

        /// <summary>
        /// za is treated as open and zb as shorted. The shared zPer factor in numerator and
        /// denominator is left uncancelled.
        /// </summary>
        private Complex CalculateX2NormZaInfZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return (zPer * zPer * x1 * x1 / coth + l * zPer * x1 * x2) / (zPer * xSum);
        }

        /// <summary>
        /// General case with X2 and both ends Normal. All four terms share den. num2 and num3 each
        /// carry one end impedance and are divided by xSum. num4 carries za*zb and is divided by
        /// xSum squared.
        /// </summary>
        private Complex CalculateX2NormGeneral(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            // x1x2, zPerXSum and za_zb are computed once because each recurs in several terms
            // below.
            Complex x1x2 = x1 * x2;
            Complex zPerXSum = zPer * xSum;
            Complex za_zb = za * zb;
            Complex coth = Complex.Coth(theta);
            Complex cosh = Complex.Cosh(theta);

            // den grows with za*zb. This is why the infinite-end routines keep only the terms
            // whose numerators grow at the same rate.
            Complex den = zPerXSum + za_zb / zPerXSum + coth * (za + zb);

            Complex num1 = l * zPer * x1x2;
            Complex num2 = coth * x1 * za * (zPer * x1 / coth + l * x2);
            Complex num3 = coth * x2 * (l * x1 + zPer * x2 / coth) * zb;
            // The l * x1x2 / (coth * zPer) term is the only place in num4 where the length enters
            // apart from theta.
            Complex num4 = coth * za_zb * (x1 * x1 + x2 * x2 + 2.0 * x1x2 / cosh + l * x1x2 / (coth * zPer));

            return num1 / den + num2 / (xSum * den) + num3 / (xSum * den) + num4 / (xSum * xSum * den);
        }

        /// <summary>
        /// Here zZeta / l is one impedance in parallel with zb, and za is treated as open. Example:
        /// zb = 2, zZeta = 4, l = 2 gives zl = 2 and 1 / (0.5 + 0.5) = 1.
        /// </summary>
        private Complex CalculateX2ZeroZaInfZbNormX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex zl = zZeta / l;
            return 1.0 / (1.0 / zb + 1.0 / zl);
        }

        /// <summary>
        /// x2 is zero here, so xSum equals x1 and zPer = sqrt(zZeta / x1). za is not read.
        /// </summary>
        private Complex CalculateX2ZeroZaInfZbNormX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            Complex result1 = zPer * zPer * x1 * x1 / (coth * (zPer * x1 + zb / coth));
            Complex result2 = coth * zPer * x1 * x1 * zb / (coth * zPer * x1 * x1 + x1 * zb);

            return result1 + result2;
        }

        /// <summary>
        /// Same parallel combination as CalculateX2ZeroZaInfZbNormX1Zero, with za in place of zb.
        /// </summary>
        private Complex CalculateX2ZeroZaNormZbInfX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex zl = zZeta / l;
            return 1.0 / (1.0 / za + 1.0 / zl);
        }

        /// <summary>
        /// Uses za but not zb, which is treated as infinite. xSum equals x1 because x2 is zero.
        /// </summary>
        private Complex CalculateX2ZeroZaNormZbInfX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return coth * zPer * x1 * x1 * za / (coth * zPer * x1 * x1 + x1 * za);
        }

        /// <summary>
        /// With no finite end loads, the result is zZeta scaled by 1/l. Example: zZeta = 6, l = 2
        /// gives 3.
        /// </summary>
        private Complex CalculateX2ZeroZaInfZbInfX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return zZeta / l;
        }

        /// <summary>
        /// xSum equals x1, so the result depends only on zZeta, x1 and l.
        /// </summary>
        private Complex CalculateX2ZeroZaInfZbInfX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return coth * zPer * x1;
        }

        private Complex CalculateX2ZeroZaZeroZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        private Complex CalculateX2ZeroZaNormZbZeroX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        private Complex CalculateX2ZeroZaNormZbZeroX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return zPer * x1 * za / (coth * (zPer * x1 / coth + za));
        }

        private Complex CalculateX2ZeroZaZeroZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        private Complex CalculateX2ZeroZaZeroZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        private Complex CalculateX2ZeroZaInfZbZeroX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return new Complex(0.0, 0.0);
        }

        /// <summary>
        /// zPer * x1 / coth is zPer * x1 * tanh(theta). Neither za nor zb is read.
        /// </summary>
        private Complex CalculateX2ZeroZaInfZbZeroX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            return zPer * x1 / coth;
        }

        /// <summary>
        /// Three-way parallel combination of za, zb and zZeta / l. Example: za = zb = 2, zZeta = 2,
        /// l = 2 gives zl = 1 and 1 / (0.5 + 0.5 + 1) = 0.5.
        /// </summary>
        private Complex CalculateX2ZeroZaNormZbNormX1Zero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex zl = zZeta / l;
            return 1.0 / (1.0 / za + 1.0 / zb + 1.0 / zl);
        }

        /// <summary>
        /// Matches CalculateX2NormGeneral with x2 set to zero. Both terms share the denominator
        /// zPer*x1 + za*zb/(zPer*x1) + coth*(za + zb), which is written in factored form in result.
        /// </summary>
        private Complex CalculateX2ZeroZaNormZbNormX1Else(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            Complex xSum = x1 + x2;
            Complex zPer = Complex.Sqrt(zZeta / xSum);
            Complex theta = l / zPer;
            Complex coth = Complex.Coth(theta);

            Complex result = zPer * x1 * za / (coth * (zPer * x1 / coth + za * zb / (coth * zPer * x1) + za + zb));
            // result2 is the surviving za*zb term. The x1 squared factors from the general form
            // have cancelled.
            Complex result2 = coth * za * zb / (zPer * x1 + za * zb / (zPer * x1) + coth * (za + zb));

            return result + result2;
        }

        /// <summary>
        /// Example: l = 2, x1 = 3, zb = 1 gives 2 * 3 + 1 = 7.
        /// </summary>
        private Complex CalculateX2InfZaInfZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1 + zb;
        }

        private Complex CalculateX2InfZaNormZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return Complex.ComplexInfinity;
        }

        private Complex CalculateX2InfZaInfZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return Complex.ComplexInfinity;
        }

        private Complex CalculateX2InfZaZeroZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1 + zb;
        }

        /// <summary>
        /// zb is zero here, so only the line term l * x1 remains.
        /// </summary>
        private Complex CalculateX2InfZaNormZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1;
        }

        private Complex CalculateX2InfZaZeroZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1;
        }

        private Complex CalculateX2InfZaZeroZbInf(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return Complex.ComplexInfinity;
        }

        private Complex CalculateX2InfZaInfZbZero(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1;
        }

        private Complex CalculateX2InfZaNormZbNorm(Complex za, Complex x1, Complex zZeta, Complex x2, Complex zb, double l)
        {
            return l * x1 + zb;
        }
    }
}
