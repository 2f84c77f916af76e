/*
 * Fits the real part of the spectrum with a constant plus one term 1/(1+w²τ²) per time constant,
 * solving the linear system with ALGLIB. It then builds the matching imaginary part from the same
 * weights. Prepare must run first to allocate a count by count matrix and a right-hand side, which
 * every Calculate call reuses, and Cleanup drops them. The constant is reported as the resistance,
 * and the weights give mu.
 */
using quasaNia.telnoVan.ComplexNumbers;
using quasaNia.telnoVan.Misc;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace LanteTix.MathNG.KramersKronig {

    class ZimagFromRealSolver : IKKSolver {

        private double[,] M;

        private double[] y;

        public int GetMaximumNumberOfTau(KKInputData inputData, KKSettings settings) {
            // One column goes to the constant, so at most count-1 time constants keep the
            // parameter count within the matrix width.
            return inputData.Data.Count - 1;
        }

        public KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, CancellationToken cancel) {
            if (M == null || y == null) throw new InvalidOperationException("The Prepare function was not called.");

            var d = inputData.Data;
            int count = d.Count;

            double wmin = inputData.Wmin;
            double wmax = inputData.Wmax;
            IReadOnlyList<double> ws = inputData.Ws;

            int nParams = nTimeConstants + 1;

            // The time constants are the reciprocals of the values modMisc.GetFreqs returns for
            // the Wmin..Wmax range.
            double[] taus = modMisc.GetFreqs(wmin, wmax, nTimeConstants).Select(f => 1 / f).ToArray();

            // The arrays are reused across the search loop's calls, so values left by a previous,
            // larger fit are cleared first.
            Array.Clear(M, 0, M.Length);
            Array.Clear(y, 0, y.Length);

            for (int i = 0; i < count; i++) {
                double w = ws[i];

                // Column 0 is the constant offset, which is solved as z[0].
                M[i, 0] = 1;

                for (int k = 0; k < nTimeConstants; k++) {
                    double t = taus[k];
                    double dd = 1 / (1 + w * w * t * t);
                    M[i, k + 1] = dd;
                }
            }

            for (int i = 0; i < count; i++) {
                y[i] = d[i].Y.Real;
            }

            // LEAST_SQUARE
            int info;
            double[] z;
            // A square system is solved exactly. Otherwise rmatrixsolvels gives the least-squares
            // solution over the first nParams columns, and a threshold of 0 lets ALGLIB choose its
            // own singular-value cutoff.
            if (count == nParams) {
                alglib.rmatrixsolve(M, count, y, out info, out alglib.densesolverreport lrep, out z);
            } else {
                alglib.rmatrixsolvels(M, count, nParams, y, 0.0D, out info, out alglib.densesolverlsreport lsrep, out z);
            }

            // Any info code below 1 is treated as a failed solve.
            if (info < 1) throw new KKSolverException("Failed to solve the system of equations.");

            // Calculation of Ssr.
            double Ssr;
            double Mu;

            // Mu is taken over the time-constant weights z[1..n] only, leaving out the offset.
            Mu = KKShared.CalculateMu(z, 1, nTimeConstants, inputData.DataType);

            var ds = new KKDatapointCollection();

            Ssr = 0;

            for (int i = 0; i < count; i++) {

                double RealSum;
                double ImagSum;
                double w = ws[i];

                RealSum = z[0];
                ImagSum = 0;

                for (int k = 0; k < nTimeConstants; k++) {

                    double t = taus[k];
                    double d1 = 1 / (1 + w * w * t * t);
                    RealSum = RealSum + z[k + 1] * d1;
                    // The imaginary part uses the same weights with an extra factor wτ and is
                    // negated when the datapoint is built. Example: w = 1, τ = 1 and weight 2 give
                    // a real contribution of 1 and an imaginary one of -1.
                    ImagSum = ImagSum + w * t * z[k + 1] * d1;
                }

                var dp = d[i];
                var ddd = new KKDatapoint(dp.X, dp.Y, new Complex(RealSum, -ImagSum));
                ds.Add(ddd);
                var q = ddd.SquaredResidual;
                // SSR adds both squared components of every point.
                Ssr = Ssr + q.Real + q.Imaginary;
            }

            // Resistance is z[0]; capacitance and inductivity are not fitted here and stay 0.
            var sd = new SolverDetails(Ssr, Mu, nTimeConstants, z[0], 0, 0);

            return new KKResultDataset(ds, settings, sd);
        }

        public void Cleanup() {
            M = null;
            y = null;
        }

        public void Prepare(KKInputData inputData, KKSettings settings) {
            int count = inputData.Data.Count;
            M = new double[count, count];
            y = new double[count];
        }
    }
}
