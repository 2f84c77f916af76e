/*
 * Fits the imaginary part like the plain real-from-imaginary solver, but can add a capacitive
 * column -1/w and an inductive column w. The rebuilt imaginary part includes those terms, while
 * the real part comes from the time-constant weights alone plus a weighted offset Mn. Columns are
 * laid out as time constants first, then capacitance, then inductivity. Prepare allocates the
 * count by count arrays that every Calculate reuses, and Cleanup drops them.
 */
using quasaNia.telnoVan.ComplexNumbers;
using quasaNia.telnoVan.Misc;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace LanteTix.MathNG.KramersKronig {

    class ZrealFromImagSolverAdv : IKKSolver {

        private double[,] M;

        private double[] y;

        public int GetMaximumNumberOfTau(KKInputData inputData, KKSettings settings) {
            // Each extra fitted term takes one column. With both fits on and 10 points, at most 9
            // - 2 = 7 time constants remain.
            int max = inputData.Data.Count - 1;
            if (settings.FitCapacitance) max--;
            if (settings.FitInductivity) max--;
            return max;
        }

        public KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, CancellationToken cancel) {

            if (M == null || y == null) throw new InvalidOperationException("The Prepare function was not called.");


            var d = inputData.Data;
            int count = d.Count;

            double wmin = inputData.Wmin;
            double wmax = inputData.Wmax;
            IReadOnlyList<double> ws = inputData.Ws;

            int nParams = nTimeConstants;

            if (settings.FitCapacitance) nParams++;
            if (settings.FitInductivity) nParams++;
            // KKSolver's clamp already keeps nParams below count. This check stops a larger n from
            // indexing past the matrix width.
            if (nParams > count) throw new KKSolverException("Too many parameters resulted from the settings.");

            double[] taus = modMisc.GetFreqs(wmin, wmax, nTimeConstants).Select(f => 1 / f).ToArray();

            Array.Clear(M, 0, M.Length);
            Array.Clear(y, 0, y.Length);

            for (int i = 0; i < count; i++) {

                double w = ws[i];

                for (int j = 0; j < nTimeConstants; j++) {
                    double tau = taus[j];
                    double term = -w * tau / (1 + w * w * tau * tau);
                    M[i, j] = term;
                }

                // r counts the extra columns already placed, so the inductive column moves up to
                // follow the time constants when no capacitance is fitted.
                int r = 0;

                if (settings.FitCapacitance) {
                    // The coefficient solved for this column is read back below as 1/C. At w = 100
                    // the entry is -0.01.
                    M[i, nTimeConstants + r] = -1 / w;
                    r++;
                }

                if (settings.FitInductivity) {
                    M[i, nTimeConstants + r] = w;
                    r++;
                }
            }

            for (int i = 0; i < count; i++) {
                y[i] = d[i].Y.Imaginary;
            }

            // LEAST_SQUARE
            int info;
            double[] z;
            if (count == nParams) {
                alglib.rmatrixsolve(M, count, y, out info, out alglib.densesolverreport lrep, out z);
            } else {
                alglib.rmatrixsolvels(M, count, nParams, y, 0.0D, out info, out alglib.densesolverlsreport lsrep, out z);
            }

            if (info < 1) throw new KKSolverException("Failed to solve the system of equations.");

            // Calculation of Ssr.
            double RealSum;
            double Ssr_noC;
            double Mn;
            double SumN;
            double Ssr;
            double Mu;

            // Mu covers only the time-constant weights, leaving the capacitance and inductivity
            // coefficients out.
            Mu = KKShared.CalculateMu(z, 0, nTimeConstants, inputData.DataType);

            var RealF = new List<double>(count);
            Mn = 0;
            SumN = 0;

            for (int i = 0; i < count; i++) {

                double w = ws[i];
                RealSum = 0;

                for (int k = 0; k < nTimeConstants; k++) {
                    double t = taus[k];
                    RealSum += z[k] / (1 + w * w * t * t);
                }

                RealF.Add(RealSum);

                // Weighted by one over the squared modulus of the rebuilt point, as in the plain
                // real-from-imaginary solver.
                var dd = 1 / (RealSum * RealSum + d[i].Y.Imaginary * d[i].Y.Imaginary);
                SumN = SumN + dd;
                Mn = Mn + (d[i].Y.Real - RealSum) * dd;
            }

            // The weighted mean real-part gap becomes the offset that is added to every rebuilt
            // real value.
            Mn = Mn / SumN;

            for (int i = 0; i < count; i++) {
                RealF[i] = RealF[i] + Mn;
            }

            var ds = new KKDatapointCollection();
            int aa = nTimeConstants;
            double Ci = double.PositiveInfinity;
            double Li = 0;
            if (settings.FitCapacitance) {
                // The fitted coefficient is 1/C, so C is its reciprocal. Without a capacitance
                // fit, Ci stays infinite.
                Ci = 1 / z[aa];
                aa++;
            }
            if (settings.FitInductivity) {
                Li = z[aa];
                aa++;
            }

            Ssr_noC = 0;

            for (int i = 0; i < count; i++) {

                double ImagSum = 0;
                var w = ws[i];

                for (int k = 0; k < nTimeConstants; k++) {
                    double t = taus[k];
                    ImagSum += w * z[k] * t / (1 + w * w * t * t);
                }

                // Adding 1/(w·Ci) restores the capacitive term of the fit after the final
                // negation, and subtracting w·L does the same for the inductive term. Example: Ci
                // = 0.001 at w = 100 adds 10.
                if (settings.FitCapacitance) ImagSum += 1 / (w * Ci);
                if (settings.FitInductivity) ImagSum -= w * Li;

                var dp = d[i];
                var ddd = new KKDatapoint(dp.X, dp.Y, new Complex(RealF[i], -ImagSum));
                ds.Add(ddd);
                var q = ddd.SquaredResidual;
                Ssr_noC += q.Real + q.Imaginary;
            }

            Ssr = Ssr_noC;

            // The details carry Mn as the resistance, the fitted C (infinity when not fitted) and
            // L (0 when not fitted).
            var sd = new SolverDetails(Ssr, Mu, nTimeConstants, Mn, Ci, Li);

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
