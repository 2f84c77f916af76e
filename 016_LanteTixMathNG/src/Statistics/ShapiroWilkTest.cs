/*
 * Tests whether a sample looks normally distributed using the Shapiro-Wilk W statistic. The
 * constructor drops NaN and infinite values and sorts the rest. It computes W from approximated
 * weights, converts W to a p-value with fitted formulas, and searches for the W whose p-value
 * equals the given probability. The sample counts as likely normal only when W and its p-value are
 * finite and W exceeds that critical W. Results sit in read-only properties, and ToString formats
 * them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace LanteTix.MathNG.Statistics
{
    public class ShapiroWilkTest
    {
        public ShapiroWilkTest(IEnumerable<double> input, double probability = 0.05)
        {
            if (input == null)
            {
                throw new ArgumentNullException(nameof(input));
            }

            // This runs before NaN filtering, so an empty input already fails here. Zeros mixed
            // with NaN pass this check.
            if ((input.All(i => i == 0)))
            {
                throw new ArgumentException("Input must not be all 0 values!");
            }

            var x = input.
                Where(d => !double.IsNaN(d) && !double.IsInfinity(d)).
                OrderBy(d => d).ToList();

            var n = x.Count;

            if (x.Count < 3)
            {
                throw new ArgumentException("Input must have at least 3 valid values.");
            }

            double wStat;
            double pValue;
            double critivalW;
            bool isLikeyNormalDistribution;

            try
            {
                wStat = GetShapiroWStatistic(x);

                // A non-finite W gets a NaN p-value instead of being passed to the p-value
                // formula.
                bool statOk = !double.IsNaN(wStat) && !double.IsInfinity(wStat);

                pValue = statOk ? ShapiroPVal2(wStat, n) : double.NaN;

                bool pOk = !double.IsNaN(pValue) && !double.IsInfinity(pValue);

                critivalW = ShapiroCriticalW(probability, n);

                isLikeyNormalDistribution = statOk && pOk && (wStat > critivalW);

            }
            catch (ArithmeticException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new ArithmeticException("Failed to calculate Shapiro-Wilk statistic", ex);
            }

            N = n;
            Probability = probability;
            WStatistic = wStat;
            PStatistic = pValue;
            CriticalW = critivalW;
            IsLikelyNormalDistributed = isLikeyNormalDistribution;
        }

        public int N { get; }

        public double Probability { get; }

        public double WStatistic { get; }

        public double PStatistic { get; }

        public double CriticalW { get; }

        public bool IsLikelyNormalDistributed { get; }

        public override string ToString()
        {
            var sb = new StringBuilder();

            // Only a warning line is added; the values themselves are still printed.
            if (N > 5000)
            {
                sb.AppendLine("With more than 5000 values, the normality test is unreliable!");
                sb.AppendLine();
            }

            sb.AppendLine($"W-Statistic: {RoundSignificant(WStatistic, 5)}");
            sb.AppendLine($"P-Statistic: {RoundSignificant(PStatistic, 5)}");
            sb.AppendLine($"Critical W : {RoundSignificant(CriticalW, 5)} ({Probability * 100:0}% sign., {N} values)");
            var normalText = IsLikelyNormalDistributed ? string.Empty : "un";
            sb.AppendLine($"Data is {normalText}likely to be normally distributed");

            return sb.ToString();
        }

        /// <summary>
        /// W = b² / Σ(x−x̄)². The input must be sorted ascending, because the weights are paired
        /// with order positions.
        /// </summary>
        private static double GetShapiroWStatistic(IList<double> input)
        {
            var n = input.Count;
            var a = GetWeights(n);

            var s2 = 0.0;
            var xbar = input.Average();

            for (var i = 0; i < n; i++)
            {
                var a1 = (input[i] - xbar);
                s2 += a1 * a1;
            }

            // s2 is divided by n−1 here and multiplied by it again at the end, so the denominator
            // is the plain sum of squares.
            s2 /= (n - 1);


            var b = 0.0;
            for (var i = 0; i < n; i++)
            {
                // b is only used squared, so its overall sign does not matter.
                b += a[i] * (input[n - 1] - input[i]);
            }

            var w = (b * b) / ((n - 1) * s2);

            return w;
        }

        /// <summary>
        /// For n = 3, the weights are ±√0.5 with zero in the middle. For larger n, normal quantiles
        /// at (i+0.625)/(n+0.25) are normalized. The outer weights come from polynomials in 1/√n,
        /// and the inner ones are quantiles rescaled by phia. Weights at mirrored positions have
        /// opposite signs.
        /// </summary>
        private static double[] GetWeights(int n)
        {
            if (n < 3)
            {
                throw new ArgumentException("n must be larger than 2");
            }

            var weights = new double[n];

            if (n == 3)
            {
                weights[0] = Math.Sqrt(0.5);
                weights[1] = 0.0;
                weights[2] = -weights[0];
            }
            else
            {
                var uCoeff = new double[n];
                var cn = 0.625;

                for (var i = 0; i < n; i++)
                {
                    var temp = i + cn;
                    uCoeff[i] = alglib.invnormaldistribution(temp / (n + 0.25));
                }

                var sum = uCoeff.Sum(x => (x * x));
                var totalLength = Math.Sqrt(sum);

                var u = uCoeff[n - 1] / totalLength;
                var v = uCoeff[n - 2] / totalLength;

                // The last coefficient of each array is a normalized end quantile, so that
                // polynomial's constant term depends on the sample.
                double[] phi = { -2.706056, 4.434685, -2.07119, -0.147981, 0.221157, u };

                double[] psi = { -3.582633, 5.682633, -1.752461, -0.293762, 0.042981, v };

                var y = 1.0 / Math.Sqrt(n);

                var an1 = 0.0;
                var an2 = 0.0;

                for (var i = 0; i < 6; ++i)
                {
                    an1 += phi[i] * Math.Pow(y, 5 - i);
                    an2 += psi[i] * Math.Pow(y, 5 - i);
                }

                weights[n - 1] = an1;

                weights[0] = -weights[n - 1];

                // For n 4 and 5, only the outermost pair comes from the polynomial; otherwise the
                // second pair does as well.
                if ((n == 4) || (n == 5))
                {
                    var phia = (sum - (2.0 * Math.Pow(uCoeff[n - 1], 2.0))) / (1.0 - (2.0 * Math.Pow(weights[n - 1], 2.0)));

                    for (var i = 1; i < n - 1; i++)
                    {
                        weights[i] = uCoeff[i] / Math.Sqrt(phia);
                    }
                }
                else
                {
                    weights[n - 2] = an2;
                    weights[1] = -weights[n - 2];

                    var phia = (sum - (2.0 * Math.Pow(uCoeff[n - 1], 2.0)) - (2.0 * Math.Pow(uCoeff[n - 2], 2.0))) / (1.0 - (2.0 * Math.Pow(weights[n - 1], 2.0)) - (2.0 * Math.Pow(weights[n - 2], 2.0)));

                    for (var i = 2; i < n - 2; i++)
                    {
                        weights[i] = uCoeff[i] / Math.Sqrt(phia);
                    }
                }
            }
            return weights;
        }

        /// <summary>
        /// Step search for the W whose p-value matches probability. It starts at W 0.7 with step
        /// 0.05, reverses direction and divides the step by 5 whenever the p-value crosses the
        /// target.
        /// </summary>
        private static double ShapiroCriticalW(double probability, int n)
        {
            var desiredP = probability;

            var w = 0.7;
            var delta = 0.05;

            var count = 0;

            var pnow = ShapiroPVal2(w, n);
            int dir = (pnow < desiredP ? +1 : -1);

            do
            {
                var tmp = w;
                w += dir * delta;
                pnow = ShapiroPVal2(w, n);

                // A NaN p-value, such as for W above 1, undoes the step and shrinks it without
                // changing direction.
                if (double.IsNaN(pnow))
                {
                    w = tmp;
                    delta /= 5.0;
                }
                else
                {
                    if (pnow < desiredP)
                    {
                        if (dir == -1)
                        {
                            delta /= 5.0;
                        }

                        dir = +1;
                    }
                    else
                    {
                        if (dir == +1)
                        {
                            delta /= 5.0;
                        }

                        dir = -1;
                    }
                }

                count++;

                // The search stops when the p-value is within 1e-8 of the target, or after 1001
                // steps.
                if ((Math.Abs(pnow - desiredP) < 1.0E-8) || (count > 1000))
                {
                    break;
                }
            }
            while (true);

            return w;
        }

        private static double ShapiroPVal2(double w, int n)
        {
            const double Pi6 = 1.909859317102744;           // 6 / PI

            // W above 1 is outside the statistic's range and yields NaN, which the critical-W
            // search relies on.
            if (w > 1)
            {
                return double.NaN;
            }

            var small = new[] { -0.0006714, 0.025054, -0.39978, 0.544 };
            var g = new[] { -0.0020322, 0.062767, -0.77857, 1.3822 };
            var c1 = new[] { 0.459, -2.273 };
            var c2 = new[] { 0.0038915, -0.083751, -0.31082, -1.5861 };
            var c3 = new[] { 0.0030302, -0.082676, -0.4803 };
            try
            {
                var ln = Math.Log(n);

                if (n == 3)
                {
                    return Pi6 * (Math.Asin(Math.Sqrt(w)) - Math.Asin(Math.Sqrt(0.75))); //'Exact for n=3
                }

                // Sizes 4 to 11 use polynomials in n itself; larger sizes use polynomials in ln n.
                if ((n >= 4) && (n <= 11))
                {
                    var mu = Polynomial(small, n);
                    var sigma = Math.Exp(Polynomial(g, n));
                    var piTemp = Polynomial(c1, n);
                    var zTemp = -Math.Log(piTemp - Math.Log(1 - w));
                    var z = (zTemp - mu) / sigma;
                    return 1 - NormCDF(z, 0, 1);
                }
                else
                {
                    var mu2 = Polynomial(c2, ln);
                    var sigma2 = Math.Exp(Polynomial(c3, ln));
                    var zTemp = Math.Log(1 - w);
                    var z = (zTemp - mu2) / sigma2;
                    var pnorm = NormCDF(z, 0, 1);
                    return 1 - pnorm;
                }
            }
            catch (Exception ex)
            {
                throw new ArithmeticException($"Calculation failed for n = {n}, w = {w}", ex);
            }
        }

        /// <summary>
        /// Coefficients run from the highest power down, e.g. [a,b,c] gives a·x² + b·x + c.
        /// </summary>
        private static double Polynomial(double[] c, double x)
        {
            var total = 0.0;

            var size = c.Length;

            var part = size - 1;

            for (var i = 0; i < size; i++)
            {
                total += c[i] * Math.Pow(x, part - i);
            }

            return total;
        }

        private static double NormCDF(double x, double avg, double std)
        {
            // Normal cumulative distribution computed through the error function.
            return 0.5 * (1 + alglib.errorfunction((x - avg) / (std * Math.Sqrt(2))));
        }

        /// <summary>
        /// Example: 0.0123456 with p 5 gives d = −2+1−5 = −6, then round(12345.6)·10⁻⁶ = 0.012346.
        /// Zero, NaN and infinities are returned unchanged.
        /// </summary>
        private static double RoundSignificant(double x, int p)
        {
            if (double.IsNaN(x) || double.IsInfinity(x) || x == 0)
            {
                return x;
            }
            else
            {
                var sign = Math.Sign(x);
                x = Math.Abs(x);
                var d = Math.Floor(Math.Log10(x)) + 1 - p;
                return sign * Math.Round(Math.Pow(10, -d) * x) * Math.Pow(10, d);
            }
        }
    }
}
