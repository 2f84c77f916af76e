/*
 * Fits the imaginary part of the spectrum with one term -wτ/(1+w²τ²) per time constant. It then
 * rebuilds the real part from the same weights and adds an offset Mn, a weighted mean of the gap
 * between the real data and the rebuilt curve. Prepare must allocate the reused count by count
 * arrays before Calculate, and Cleanup drops them. The returned details report Mn as the
 * resistance.
 */
using quasaNia.telnoVan.ComplexNumbers;
using quasaNia.telnoVan.Misc;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace LanteTix.MathNG.KramersKronig {

    class ZrealFromImagSolver : IKKSolver {

        private double[,] M;

        private double[] y;

        public int GetMaximumNumberOfTau(KKInputData inputData, KKSettings settings) {
            // There is no offset column in this system, so up to count time constants fit into the
            // count columns.
            return inputData.Data.Count;
        }

        public KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, CancellationToken cancel) {
            if (M == null || y == null) throw new InvalidOperationException("The Prepare function was not called.");


            var d = inputData.Data;
            int count = d.Count;

            double wmin = inputData.Wmin;
            double wmax = inputData.Wmax;
            IReadOnlyList<double> ws = inputData.Ws;

            int nParams = nTimeConstants;

            // The time constants are the reciprocals of the values modMisc.GetFreqs returns for
            // the Wmin..Wmax range.
            double[] taus = modMisc.GetFreqs(wmin, wmax, nTimeConstants).Select(f => 1 / f).ToArray();

            // Cleared because the same arrays serve every call in a search, including calls with
            // fewer time constants than the last one.
            Array.Clear(M, 0, M.Length);
            Array.Clear(y, 0, y.Length);

            for (int i = 0; i < count; i++) {

                double w = ws[i];

                for (int j = 0; j < nTimeConstants; j++) {
                    double tau = taus[j];
                    double wf = w * tau;
                    // This is the imaginary part of 1/(1+iwτ); with wτ = 1 the term is -0.5.
                    double term = -w * tau / (1 + wf * wf);
                    M[i, j] = term;

                }
            }

            for (int i = 0; i < count; i++) {
                y[i] = d[i].Y.Imaginary;
            }

            // LEAST_SQUARE
            int info;
            double[] z;
            // A square system is solved exactly; otherwise a least-squares solution over the first
            // nParams columns is taken.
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

            // Every entry z[0..n-1] is a time-constant weight here, so mu covers the whole
            // solution vector.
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

                // The weight is one over the squared modulus built from the rebuilt real part and
                // the input imaginary part. With RealSum 3 and imaginary part 4 the weight is
                // 1/25, so larger impedances count less.
                var dd = 1 / (RealSum * RealSum + d[i].Y.Imaginary * d[i].Y.Imaginary);
                SumN = SumN + dd;
                Mn = Mn + (d[i].Y.Real - RealSum) * dd;
            }

            // Weighted mean of the real-part differences. Example: weights 1 and 3 with
            // differences 2 and 6 give (2 + 18)/4 = 5.
            Mn = Mn / SumN;

            for (int i = 0; i < count; i++) {
                // The same offset is added to every point, because the fitted terms themselves
                // carry no constant.
                RealF[i] = RealF[i] + Mn;
            }

            var ds = new KKDatapointCollection();
            Ssr_noC = 0;

            for (int i = 0; i < count; i++) {
                double ImagSum = 0;
                var w = ws[i];

                for (int k = 0; k < nTimeConstants; k++) {
                    double t = taus[k];
                    // Sign and factor mirror the matrix column, and the final negation when
                    // building the datapoint restores the fitted imaginary curve.
                    ImagSum += w * z[k] * t / (1 + w * w * t * t);
                }

                var dp = d[i];
                var ddd = new KKDatapoint(dp.X, dp.Y, new Complex(RealF[i], -ImagSum));
                ds.Add(ddd);
                var q = ddd.SquaredResidual;
                // SSR adds both squared components of every point.
                Ssr_noC += q.Real + q.Imaginary;
            }

            Ssr = Ssr_noC;

            // Mn is reported as the resistance; no capacitance or inductivity is fitted here.
            var sd = new SolverDetails(Ssr, Mu, nTimeConstants, Mn, 0, 0);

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
