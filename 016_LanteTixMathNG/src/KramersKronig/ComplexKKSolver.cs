/*
 * Fits complex data with a model of a resistance rs, an optional capacitance, an optional
 * inductance and terms c_k/(1+jωτ_k), by building and solving weighted linear least-squares normal
 * equations. Prepare must run first. It computes a weight of 1/|Y|² per point and allocates the
 * system buffers. Each Calculate call clears and refills those buffers, so one Prepare serves
 * trials with different numbers of time constants. Calculate rescales the equations, solves them
 * with alglib, reads rs, C and L from the solution and evaluates the model at each point. It
 * returns the points, a summed residual and fit details.
 */
using System;
using System.Linq;
using System.Threading;
using quasaNia.telnoVan.ComplexNumbers;
using quasaNia.telnoVan.Misc;

namespace LanteTix.MathNG.KramersKronig
{
    internal class ComplexKKSolver : IKKSolver
    {
        /// <summary>
        /// Normal-equation matrix, right-hand side and per-point weights, filled by Prepare and
        /// shared by every Calculate call on this instance.
        /// </summary>
        private double[,] a;
        private double[] b;
        private double[] wi;

        /// <summary>
        /// There is one unknown per time constant, plus rs, plus C and L when fitted, so the
        /// unknown count stays at the point count. Example: 20 points with both C and L give 17
        /// time constants and 17+1+2 = 20 unknowns.
        /// </summary>
        public int GetMaximumNumberOfTau(KKInputData inputData, KKSettings settings)
        {
            var n = inputData.Data.Count - 1;

            if (settings.FitCapacitance)
            {
                n--;
            }

            if (settings.FitInductivity)
            {
                n--;
            }

            return n;
        }

        public void Prepare(KKInputData inputData, KKSettings settings)
        {
            var vals = inputData.Data;
            var rCol = vals.Count;

            wi = new double[rCol];

            for (var i = 0; i < rCol; i++)
            {
                wi[i] = 1 / ((vals[i].Y.Real * vals[i].Y.Real) + (vals[i].Y.Imaginary * vals[i].Y.Imaginary));
            }

            // Three more than the point count fits the largest system Calculate accepts:
            // nTimeConstants equal to the point count, plus rs, C and L.
            var systemCount = rCol + 3;

            a = new double[systemCount, systemCount];
            b = new double[systemCount];
        }

        public void Cleanup()
        {
            a = null;
        }

        public KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, CancellationToken cancel)
        {
            if (settings.Algorithm != KKAlgorithm.Complex)
            {
                throw new ArgumentException("Invalid algorithm selection in settings.");
            }

            if (a == null || b == null || wi == null)
            {
                throw new InvalidOperationException("The Prepare function was not called.");
            }

            return Calculate(inputData, settings, nTimeConstants, a, b, wi);
        }

        private static KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, double[,] a, double[] b, double[] wi)
        {
            var dV = inputData.Data;
            var wmin = inputData.Wmin;
            var wmax = inputData.Wmax;

            var ws = inputData.Ws;

            // nTimeConstants must lie in 1..point count, and wmin equal to wmax is rejected.
            if (nTimeConstants < 1 || nTimeConstants > dV.Count || wmin == wmax)
            {
                throw new KKSolverException("Invalid data limits or number of time constants.");
            }

            // Columns start as one per time constant plus one for rs; C and L add one each further
            // down.
            var cCol = nTimeConstants + 1;
            var rCol = dV.Count;

            // Each time constant is the reciprocal of one of the frequencies modMisc.GetFreqs
            // returns for wmin..wmax.
            var taus = modMisc.GetFreqs(wmin, wmax, nTimeConstants).Select(f => 1 / f).ToArray();

            // The buffers may hold a previous trial's sums, and every entry below is accumulated
            // with +=, so both must start at zero.
            Array.Clear(a, 0, a.Length);
            Array.Clear(b, 0, b.Length);

            // Rows 0..n-1 hold one equation per time constant. Each row sums, over all points, a
            // real-part contribution and then an imaginary-part contribution.
            for (var i = 0; i < nTimeConstants; i++)
            {
                var tauk = taus[i];
                for (var k = 0; k < rCol; k++)
                {
                    var wiK = wi[k];
                    var wsK = ws[k];

                    // Shared factor wi/(1+τ_i²ω²) used by every term of row i for point k.
                    var wiWsK = wiK / (1 + (tauk * tauk * wsK * wsK));

                    for (var kj = 0; kj < nTimeConstants; kj++)
                    {
                        a[i, kj] += wiWsK / (1 + (taus[kj] * taus[kj] * wsK * wsK));
                    }

                    a[i, nTimeConstants] += wiWsK;

                    var fPart = nTimeConstants;

                    if (settings.FitCapacitance)
                    {
                        a[i, ++fPart] += 0;
                    }

                    if (settings.FitInductivity)
                    {
                        a[i, ++fPart] += 0;
                    }

                    // Real-part right side: the weighted measured real value.
                    b[i] = b[i] + (wiWsK * dV[k].Y.Real);

                    // Imaginary-part contributions follow. The capacitance and inductance columns
                    // receive terms only here.
                    for (var j = 0; j < nTimeConstants; j++)
                    {
                        a[i, j] += ((wiWsK * tauk * wsK * wsK * taus[j]) / (1 + (taus[j] * taus[j] * wsK * wsK)));
                    }

                    a[i, nTimeConstants] += 0;

                    fPart = nTimeConstants;

                    if (settings.FitCapacitance)
                    {
                        a[i, ++fPart] += wiWsK * tauk;
                    }

                    if (settings.FitInductivity)
                    {
                        a[i, ++fPart] -= wiWsK * tauk * wsK * wsK;
                    }

                    b[i] -= wiWsK * tauk * wsK * dV[k].Y.Imaginary;
                }
            }

            // Row nTimeConstants is the rs equation. It uses only real parts, because rs adds
            // nothing to the imaginary part.
            var count = nTimeConstants;

            for (var k = 0; k < rCol; k++)
            {
                var wiK = wi[k];
                var wsK = ws[k];

                for (var kj = 0; kj < nTimeConstants; kj++)
                {
                    a[count, kj] += wiK / (1 + (taus[kj] * taus[kj] * wsK * wsK));
                }

                a[count, nTimeConstants] += wiK;
                b[count] += wiK * dV[k].Y.Real;
            }

            // t counts the columns from rs to the end: 1 for rs, plus 1 each for C and L. It is
            // used later to locate rs in the solution.
            var t = 1;

            // The capacitance unknown is 1/C, which is why C is later read as the reciprocal of
            // its solution entry.
            if (settings.FitCapacitance)
            {
                count++;
                cCol++;
                t++;

                for (var k = 0; k < rCol; k++)
                {
                    var wiK = wi[k];
                    var wsK = ws[k];

                    for (var kj = 0; kj < nTimeConstants; kj++)
                    {
                        a[count, kj] -= wiK * taus[kj] / (1 + (taus[kj] * taus[kj] * wsK * wsK));
                    }

                    var fPart = nTimeConstants;

                    if (settings.FitCapacitance)
                    {
                        a[count, ++fPart] -= wiK / (wsK * wsK);
                    }

                    if (settings.FitInductivity)
                    {
                        a[count, ++fPart] += wiK;
                    }

                    b[count] = b[count] + ((wiK / wsK) * dV[k].Y.Imaginary);
                }
            }

            if (settings.FitInductivity)
            {
                count++;
                cCol++;
                t++;

                for (var k = 0; k < rCol; k++)
                {
                    var wiK = wi[k];
                    var wsK = ws[k];

                    for (var kj = 0; kj < nTimeConstants; kj++)
                    {
                        a[count, kj] -= (wiK * wsK * wsK * taus[kj]) / (1 + (taus[kj] * taus[kj] * wsK * wsK));
                    }

                    var fPart = nTimeConstants;

                    if (settings.FitCapacitance)
                    {
                        a[count, ++fPart] -= wiK;
                    }

                    if (settings.FitInductivity)
                    {
                        a[count, ++fPart] += wiK * wsK * wsK;
                    }

                    b[count] = b[count] + ((wiK * wsK) * dV[k].Y.Imaginary);
                }
            }

            // iLower[k] is the mean absolute value of row k.
            var iLower = new double[cCol];

            for (var k = 0; k < cCol; k++)
            {
                for (var h = 0; h < cCol; h++)
                {
                    iLower[k] += Math.Abs(a[k, h] / cCol);
                }
            }

            // Each row h and its right side are divided by the row's own mean, which brings rows
            // to comparable size without changing the solution. The outer k runs over columns
            // here, and b[k] is scaled within the same pass.
            for (var k = 0; k < cCol; k++)
            {
                for (var h = 0; h < cCol; h++)
                {
                    a[h, k] /= iLower[h];
                }

                b[k] /= iLower[k];
            }

            // Only the leading cCol×cCol block of the larger buffers is used. A negative info or a
            // null solution counts as failure.
            alglib.rmatrixsolve(a, cCol, b, out var info, out _, out var c);

            if (c == null || info < 0)
            {
                throw new KKSolverException("Failed to solve the KK system of equations");
            }

            var mu = KKShared.CalculateMu(c, 0, nTimeConstants, inputData.DataType);

            // Example: 5 time constants with both C and L give cCol 8 and t 3. So rs = c[5], C =
            // 1/c[6] and L = c[7].
            var rsIndex = cCol - t;

            var rs = c[rsIndex];

            var C = 0.0;
            var L = 0.0;

            if (settings.FitCapacitance)
            {
                rsIndex++;
                C = 1 / c[rsIndex];
            }

            if (settings.FitInductivity)
            {
                rsIndex++;
                L = c[rsIndex];
            }

            var points = new KKDatapointCollection();
            var residualTotal = 0.0;

            // The model is evaluated at each measured point with ω = 2π·X, so X is treated as
            // ordinary frequency here.
            foreach (var dV1 in dV)
            {
                var jValue = Complex.ImaginaryOne;
                var w = dV1.X;
                var tFreq = w * 2 * Math.PI;
                var dU = new Complex(rs, 0);

                if (settings.FitCapacitance)
                {
                    dU += 1 / (jValue * tFreq * C);
                }

                if (settings.FitInductivity)
                {
                    dU += jValue * tFreq * L;
                }

                for (var jRc = 0; jRc < nTimeConstants; jRc++)
                {
                    var partC = c[jRc];
                    dU += partC / (1 + (jValue * tFreq * taus[jRc]));
                }

                var point = new KKDatapoint(w, dV1.Y, dU);
                points.Add(point);
                var val = point.SquaredResidual;
                // The total adds the real and imaginary parts of each point's SquaredResidual.
                residualTotal += val.Real + val.Imaginary;
            }

            var details = new SolverDetails(residualTotal, mu, nTimeConstants, rs, C, L);

            return new KKResultDataset(points, settings, details);
        }
    }
}
