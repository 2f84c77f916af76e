/*
 * Runs a Kramers-Kronig check. Calculate picks a solver for the chosen algorithm and lets it
 * allocate its work arrays; CalculateResult then decides how many time constants to use and runs
 * the solver once or repeatedly. The fixed and percentage modes run one fit, while linear search
 * and bisection keep fitting until mu reaches 0.5, recording every try as a MuStep. Cleanup sits
 * in a finally block, so the solver's arrays are released on success, failure or cancellation.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;

namespace LanteTix.MathNG.KramersKronig {
    public class KKSolver {

        public KKSolver() {

        }

        public KKResultDataset Calculate(KKInputData inputData, KKSettings settings, CancellationToken cancel) {

            if (inputData == null) throw new ArgumentNullException(nameof(inputData));
            // Counted after duplicate frequencies were removed, so this is stricter than the three
            // points KKInputData requires.
            if (inputData.Data.Count < 4) throw new ArgumentException("Too few datapoints (at least 4 are needed)");
            if (settings == null) throw new ArgumentNullException(nameof(settings));
            if (settings.TauDeterminationMode == TauMode.FixedNumber) {
                var max = inputData.Data.Count;
                // Only a trace message is written; the value is clamped later in CalculateResult
                // rather than rejected.
                if (settings.NoTimeConstants < 1 || settings.NoTimeConstants > max) {
                    Trace.WriteLine("Number of time constants will be limited to between 1 and number of datapoints");
                }
            }

            IKKSolver solver = null;
            try {
                if (settings.Algorithm == KKAlgorithm.Complex) {
                    solver = new ComplexKKSolver();
                } else if (settings.Algorithm == KKAlgorithm.ZRealFromZImag) {
                    // ZRealFromZImag maps to the variant that can also fit a capacitance and an
                    // inductivity.
                    solver = new ZrealFromImagSolverAdv();
                } else if (settings.Algorithm == KKAlgorithm.ZImagFromZReal) {
                    solver = new ZimagFromRealSolver();
                } else {
                    throw new NotImplementedException();
                }
                solver.Prepare(inputData, settings);

                return CalculateResult(inputData, settings, solver, cancel);
            } finally {
                if (solver != null) solver.Cleanup();
            }
        }

        static KKResultDataset CalculateResult(KKInputData inputData, KKSettings settings, IKKSolver solver, CancellationToken cancel) {

            int n;

            int maxTaus = solver.GetMaximumNumberOfTau(inputData, settings);
            if (maxTaus <= 0) throw new KKSolverException("The solver indicated that a maximum number of taus is <= 0.");

            if (settings.TauDeterminationMode == TauMode.FixedNumber) {
                // Math.Round on a decimal uses banker's rounding, so 2.5 gives 2. A setting of 50
                // with maxTaus 30 gives 30, and a setting of 0 gives 1.
                n = (int)Math.Min(Math.Max(Math.Round(settings.NoTimeConstants), 1), maxTaus);

                var dataset = solver.Calculate(inputData, settings, n, cancel);
                dataset.MuStatistics.Add(new MuStep(dataset.SolverDetails.UsedTimeConstants, dataset.SolverDetails.Mu));
                return dataset;
            } else if (settings.TauDeterminationMode == TauMode.Percentage) {
                decimal f = Math.Min(Math.Max(settings.NoTimeConstants, 1), 100);
                // Example: 25% of 40 points gives 10, which is then clamped into 1..maxTaus.
                n = (int)Math.Round((f / 100) * inputData.Data.Count);
                n = Math.Min(Math.Max(n, 1), maxTaus);

                var dataset = solver.Calculate(inputData, settings, n, cancel);
                dataset.MuStatistics.Add(new MuStep(dataset.SolverDetails.UsedTimeConstants, dataset.SolverDetails.Mu));
                return dataset;
            } else if (settings.TauDeterminationMode == TauMode.LinearSearch) {
                int i = 1;
                const double targetMu = 0.5;
                const int nFound = 2;
                // Counts down on each consecutive fit with mu below 0.5, and resets to 2 on any
                // fit at or above 0.5.
                int counterFound = nFound;
                int tt = 0;
                var stats = new List<MuStep>();

                try {
                    while (true) {

                        cancel.ThrowIfCancellationRequested();

                        tt++;
                        KKResultDataset dataset = solver.Calculate(inputData, settings, i, cancel);
                        stats.Add(new MuStep(dataset.SolverDetails.UsedTimeConstants, dataset.SolverDetails.Mu));

                        if (dataset.SolverDetails.Mu < targetMu) {
                            counterFound--;
                        } else {
                            counterFound = nFound;
                        }

                        // Stops after two fits in a row below target, or at maxTaus. Example: mu
                        // values 0.9, 0.4, 0.6, 0.45 and 0.3 for 1 to 5 taus leave the counter at
                        // 2, 1, 2, 1 and 0, so the 5-tau result is returned. A NaN mu never counts
                        // as below target, so the search then runs on to maxTaus.
                        if (counterFound == 0 || i == maxTaus) {
                            foreach (var step in stats) {
                                // The returned dataset receives the whole history, with its own
                                // step last.
                                dataset.MuStatistics.Add(step);
                            }
                            return dataset;
                        }

                        i++;
                    }
                } finally {
                    Debug.WriteLine($"Took {tt} KK steps to find solution (old).");
                }

            } else {

                // Any other mode bisects over 1..maxTaus, looking for a mu near 0.5.
                int lowerBound = 1;
                int upperBound = maxTaus;

                const double targetMu = 0.5;
                int b = 0;
                var stats = new List<MuStep>();

                try {
                    while (true) {

                        cancel.ThrowIfCancellationRequested();

                        // Example with maxTaus 20: the first n is 1 + 19/2 = 10.
                        n = lowerBound + (upperBound - lowerBound) / 2;
                        b++;

                        KKResultDataset dataset = solver.Calculate(inputData, settings, n, cancel);

                        stats.Add(new MuStep(dataset.SolverDetails.UsedTimeConstants, dataset.SolverDetails.Mu));

                        // We are close enough when we are within 2% of target value.
                        if (dataset.SolverDetails.Mu >= targetMu / 1.02 &&
                            dataset.SolverDetails.Mu < targetMu * 1.02) {
                            // The accepted window is about 0.4902 inclusive to 0.51 exclusive; a
                            // fit inside it is returned at once.
                            foreach (var step in stats) {
                                dataset.MuStatistics.Add(step);
                            }
                            return dataset;
                        }

                        // If number of used parameters is too high..
                        if (dataset.SolverDetails.Mu < targetMu) {
                            // With n 10 and mu 0.3, the range becomes 1..9 and the next n is 5.
                            upperBound = n - 1;
                            // When the range closes, the result for the n just tried is returned,
                            // not a fit at the new bound.
                            if (lowerBound >= upperBound) {
                                foreach (var step in stats) {
                                    dataset.MuStatistics.Add(step);
                                }
                                return dataset;
                            }
                        } else {  // .. or too low
                            // Mu at or above target moves the search toward more time constants. A
                            // NaN mu also lands here, because every comparison with NaN is false.
                            lowerBound = n + 1;
                            if (lowerBound >= upperBound) {
                                foreach (var step in stats) {
                                    dataset.MuStatistics.Add(step);
                                }
                                return dataset;
                            }
                        }
                    }
                } finally {
                    Debug.WriteLine($"Took {b} KK steps to find solution.");
                }
            }
        }

    }

}
