/*
 * Fits a model with complex output to weighted data points by minimising a weighted sum of squared
 * residuals. Each point's real residual is weighted by the real part of its weight, and its
 * imaginary residual by the imaginary part. The constructor copies the points and parameter bounds
 * into arrays. Fit then runs a list of Levenberg-Marquardt and Nelder-Mead passes in order, each
 * starting from the parameters the previous pass left behind. Both algorithms use GetSSR, and
 * Levenberg-Marquardt and GetCovarianceMatrix use numerical Jacobians that stack real residual
 * rows above imaginary ones. SSR and Jacobian work run in parallel over data points, so the fit
 * delegate is called from several threads at once.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG
{
    /// <summary>
    /// Provides functionality to fit/regress <see cref="FitFunction{TX}"/>, using one or more algorithms.
    /// </summary>
    /// <typeparam name="TX">The X type of the data points.</typeparam>
    public class Fitter<TX>
    {
        /// <summary>
        /// Model delegate, evaluated as fit(x, parameters) and returning a complex value; GetSSR
        /// and the Jacobian builders call it concurrently from Parallel.For.
        /// </summary>
        private readonly FitFunction<TX> fit;
        private readonly int dataCount;
        /// <summary>
        /// Twice the number of points, because every residual vector and Jacobian has N real rows
        /// followed by N imaginary rows.
        /// </summary>
        private readonly int doubleDataCount;
        private readonly int parameterCount;
        /// <summary>
        /// Byte length of one parameter array at 8 bytes per double, used as the Buffer.BlockCopy
        /// count in CopyPArray.
        /// </summary>
        private readonly int pArrayByteCount;
        private readonly TX[] x;
        private readonly Complex[] y;
        /// <summary>
        /// Per-point weights: Real multiplies the squared real residual and Imaginary multiplies
        /// the squared imaginary residual.
        /// </summary>
        private readonly Complex[] w;
        /// <summary>
        /// Per-parameter bounds; both algorithms clamp candidate points into [lb, ub], and SetLimit
        /// can change them after construction.
        /// </summary>
        private readonly double[] lb;
        private readonly double[] ub;
        /// <summary>
        /// Passed unchanged as MaxDegreeOfParallelism, where -1 means no limit.
        /// </summary>
        private int maxParallel;

        /// <summary>
        /// Initializes the fitter.
        /// </summary>
        /// <param name="fit">The delegate to fit.</param>
        /// <param name="data">The X/Y Data to use for fitting.</param>
        /// <param name="parameterDefinitions">Definitions describing the parameters of the fit.</param>
        public Fitter(FitFunction<TX> fit, IList<CPoint<TX>> data, IList<Parameter> parameterDefinitions)
        {
            // Set through the property, so the field starts at -1, meaning unbounded.
            this.MaximumParallelDegree = -1;
            this.fit = fit;
            this.dataCount = data.Count;
            this.doubleDataCount = this.dataCount * 2;
            this.parameterCount = parameterDefinitions.Count;
            this.pArrayByteCount = 8 * this.parameterCount;
            this.x = new TX[data.Count];
            this.y = new Complex[data.Count];
            this.w = new Complex[data.Count];
            this.lb = new double[this.parameterCount];
            this.ub = new double[this.parameterCount];
            // Copies the points into parallel arrays so that index i refers to the same point in
            // x, y and w.
            for (int i = 0; i < data.Count; i++)
            {
                this.x[i] = data[i].X;
                this.y[i] = data[i].Y;
                this.w[i] = data[i].Weight;
            }

            for (int i = 0; i < this.parameterCount; i++)
            {
                this.lb[i] = parameterDefinitions[i].Minimum;
                this.ub[i] = parameterDefinitions[i].Maximum;
            }
        }

        /// <summary>
        /// Gets or sets the maximum allowed number of threads. Default is -1.
        /// </summary>
        /// <remarks>If this value is -1 (default), every available thread is used for parallelization.
        /// Caution: This parameter should only change between fits.</remarks>
        public int MaximumParallelDegree
        {
            get => this.maxParallel;
            // Any value of zero or below collapses to -1, so 0 or -5 become -1 while 4 stays 4;
            // ParallelOptions rejects 0 and reads -1 as no limit.
            set => this.maxParallel = value <= 0 ? -1 : value;
        }

        /// <summary>
        /// Performs the fit with the given algorithms and start parameters.
        /// </summary>
        /// <param name="algorithms">The algorithms to use in order for the fit.</param>
        /// <param name="startParameters">The array of start parameters for the fit.</param>
        /// <param name="token">A cancellation token to cancel when a CancellationTokenSource cancels.</param>
        /// <returns>A <see cref="FitResult"/> containing information about the success/failure and fit results.</returns>
        public FitResult Fit(IList<AlgorithmDefinition> algorithms, double[] startParameters, CancellationToken token)
        {
            // Works on a private copy because FitLM and FitNM overwrite their parameter array in
            // place, which leaves the caller's startParameters untouched; startParameters needs at
            // least P elements.
            var pArray = new double[this.parameterCount];
            this.CopyPArray(startParameters, pArray);

            // LM vars
            var residuals = new double[this.doubleDataCount];
            // Levenberg-Marquardt scratch buffers are allocated once here and reused by every LM
            // pass in the list; the Jacobian has 2N rows and P columns.
            var jacobiLM = new double[this.doubleDataCount, this.parameterCount];
            var covLM = new double[this.parameterCount, this.parameterCount];
            var tempCovLM = new double[this.parameterCount, this.parameterCount];
            var gradLM = new double[this.parameterCount];
            var tempPLM = new double[this.parameterCount];

            // NM vars
            var simplexNM = new double[this.parameterCount + 1][];
            // The simplex has P + 1 vertices, each a P-length parameter vector, and ssrsNM[k]
            // holds the SSR of vertex k.
            var ssrsNM = new double[this.parameterCount + 1];
            for (int i = 0; i <= this.parameterCount; i++)
                simplexNM[i] = new double[this.parameterCount];

            // ssr and success follow the most recent successful pass. bestP keeps its own copy of
            // that pass's parameters, because later passes keep modifying pArray in place.
            double ssr = double.PositiveInfinity;
            bool success = false;
            var bestP = new double[this.parameterCount];
            int algCount = algorithms.Count;
            // Passes run in list order, each from whatever pArray holds; with [Nelder-Mead,
            // Levenberg-Marquardt] the LM pass starts from the NM result. An empty list returns an
            // unsuccessful result with SSR +Infinity and the start parameters.
            for (int i = 0; i < algCount; i++)
            {
                var current = algorithms[i];
                FitResult r;
                if (current.AlgorithmType == AlgorithmType.LevenbergMarquardt)
                {
                    JacobiDelegate jacobiFunction;
                    // Any derivative type not listed here falls back to the four-point stencil.
                    switch (current.Derivative)
                    {
                        case DerivativeType.TwoPoint:
                            jacobiFunction = this.GetJacobi2P;
                            break;
                        case DerivativeType.FourPoint:
                            jacobiFunction = this.GetJacobi4P;
                            break;
                        case DerivativeType.SixPoint:
                            jacobiFunction = this.GetJacobi6P;
                            break;
                        case DerivativeType.Ridder:
                            jacobiFunction = this.GetJacobiRidder;
                            break;
                        default:
                            jacobiFunction = this.GetJacobi4P;
                            break;
                    }

                    r = this.FitLM(pArray, ref residuals, ref jacobiLM, ref covLM, ref tempCovLM, ref gradLM, ref tempPLM, jacobiFunction, current.Tolerance, current.Iterations, current.Lambda, token);
                }
                else
                { // Nelder-Mead
                    r = this.FitNM(pArray, ref simplexNM, ref ssrsNM, current.Tolerance, current.Iterations, current.Restarts, token);
                }

                // A success replaces the running best even if its SSR is higher than an earlier
                // success. A failure updates pArray and ssr only while no pass has succeeded, so
                // with no success the reported SSR comes from the last pass.
                if (r.Success)
                {
                    this.CopyPArray(r.Result, pArray);
                    this.CopyPArray(pArray, bestP);
                    ssr = r.SSR;
                    success = true;
                }
                else if (!success)
                {
                    this.CopyPArray(r.Result, pArray);
                    ssr = r.SSR;
                }
            }

            // With no success the result carries pArray, which then holds the parameters left by
            // the last pass.
            if (success)
                return FitResult.Successful(ssr, bestP);
            else
                return FitResult.Unsuccessful(ssr, pArray);
        }

        /// <summary>
        /// Calculates the sum of squared residuals for the given parameter array.
        /// </summary>
        /// <param name="parameters">The parameters to use for the calculation.</param>
        /// <param name="token">A cancellation token to cancel when a CancellationTokenSource cancels.</param>
        /// <returns>The sum of squared residuals.</returns>
        public double CalculateSSR(double[] parameters, CancellationToken token) => this.GetSSR(parameters, token);

        /// <summary>
        /// Sets the minimum and maximum for the parameter with the given index.
        /// </summary>
        /// <param name="idx">The index of the parameter.</param>
        /// <param name="minimum">The lower limit of the parameter.</param>
        /// <param name="maximum">The upper limit of the parameter.</param>
        public void SetLimit(int idx, double minimum, double maximum)
        {
            // The new bounds take effect from the next fit on; an idx outside 0..P-1 throws
            // IndexOutOfRangeException from the array access.
            this.lb[idx] = minimum;
            this.ub[idx] = maximum;
        }

        /// <summary>
        /// Given the parameter array of a regression, it calculates the coefficient of determination, assuming this is a linear regression by 1 - SSE/SST.
        /// </summary>
        /// <param name="parameters">The parameter array.</param>
        /// <returns>The coefficient of determination.</returns>
        public double GetRSquaredLinear(double[] parameters)
        {
            double sse = 0;
            double sst = 0;

            // The total sum of squares is taken around the mean, separately for real and imaginary
            // parts, and neither sum uses the weights; Average throws InvalidOperationException on
            // an empty data set.
            double averageReal = this.y.Average(c => c.Real);
            double averageImag = this.y.Average(c => c.Imaginary);
            for (int i = 0; i < this.dataCount; i++)
            {
                var f = this.fit(this.x[i], parameters);
                double newReal = Math.Pow(f.Real - this.y[i].Real, 2);
                double newImag = Math.Pow(f.Imaginary - this.y[i].Imaginary, 2);
                sse += newReal + newImag;

                double yyr = Math.Pow(this.y[i].Real - averageReal, 2);
                double yyi = Math.Pow(this.y[i].Imaginary - averageImag, 2);
                sst += yyr + yyi;
            }

            // Example: sse = 2 and sst = 10 give 0.8. If every y equals the mean, sst is 0 and the
            // result is -Infinity, or NaN when sse is also 0.
            return 1.0 - (sse / sst);
        }

        /// <summary>
        /// Given the parameter array of a regression, it calculates the coefficient of determination, assuming this is a nonlinear regression by 1 - SSE/SST.
        /// </summary>
        /// <param name="parameters">The parameter array.</param>
        /// <returns>The coeffiecient of determination.</returns>
        public double GetRSquaredNonLinear(double[] parameters)
        {
            double sse = 0;
            double sst = 0;

            for (int i = 0; i < this.dataCount; i++)
            {
                var f = this.fit(this.x[i], parameters);
                double newReal = Math.Pow(f.Real - this.y[i].Real, 2);
                double newImag = Math.Pow(f.Imaginary - this.y[i].Imaginary, 2);
                sse += newReal + newImag;

                // Here the total sum of squares is uncentred, the squares of y itself rather than
                // deviations from the mean; real values 3 and 4 give sst = 25 instead of 0.5.
                double yyr = Math.Pow(this.y[i].Real, 2);
                double yyi = Math.Pow(this.y[i].Imaginary, 2);
                sst += yyr + yyi;
            }

            return 1.0 - (sse / sst);
        }

        /// <summary>
        /// Calculates the covariance matrix for the given fit parameters.
        /// </summary>
        /// <param name="parameters">The resulting parameters from the fit.</param>
        /// <param name="derivative">The numerical derivative to use for the covariance matrix.</param>
        /// <returns>The covariance matrix.</returns>
        public double[,] GetCovarianceMatrix(double[] parameters, DerivativeType derivative)
        {
            var jacobi = new double[this.doubleDataCount, this.parameterCount];
            // Anything other than TwoPoint, FourPoint or SixPoint uses the Ridder builder here,
            // whereas Fit falls back to FourPoint.
            if (derivative == DerivativeType.TwoPoint)
                this.GetJacobi2P(parameters, jacobi, CancellationToken.None);
            else if (derivative == DerivativeType.FourPoint)
                this.GetJacobi4P(parameters, jacobi, CancellationToken.None);
            else if (derivative == DerivativeType.SixPoint)
                this.GetJacobi6P(parameters, jacobi, CancellationToken.None);
            else
                this.GetJacobiRidder(parameters, jacobi, CancellationToken.None);

            // Builds J^T W J with real rows weighted by w.Real and imaginary rows by w.Imaginary,
            // the same matrix FitLM builds before damping; a NaN or infinite entry throws.
            var cov = new double[this.parameterCount, this.parameterCount];
            // Calculate Covariance matrix
            for (int i = 0; i < this.parameterCount; i++)
            {
                for (int j = 0; j < this.parameterCount; j++)
                {
                    double sum = 0;
                    for (int k = 0; k < this.dataCount; k++)
                    {
                        sum += jacobi[k, i] * jacobi[k, j] * this.w[k].Real;
                    }

                    for (int k = 0; k < this.dataCount; k++)
                    {
                        int loc = this.dataCount + k;
                        sum += jacobi[loc, i] * jacobi[loc, j] * this.w[k].Imaginary;
                    }

                    if (double.IsNaN(sum) || double.IsInfinity(sum))
                        throw new InvalidOperationException("Invalid Jacobi Matrix");

                    cov[i, j] = sum;
                }
            }

            // Invert
            double det;
            try
            {
                det = alglib.rmatrixdet(cov);
            }
            catch (alglib.alglibexception ex)
            {
                throw new InvalidOperationException($"Determinant error: {ex}");
            }

            // A zero or NaN determinant switches to the pseudo-inverse, so a singular matrix, such
            // as one from a parameter the model ignores, still yields a result.
            if (det == 0 || double.IsNaN(det))
            {
                try
                {
                    MatrixOps.PseudoInverse(ref cov, this.parameterCount);
                }
                catch (alglib.alglibexception ex)
                {
                    throw new InvalidOperationException($"SVD error: {ex}");
                }
            }
            else
            {
                MatrixOps.Inverse(ref cov, this.parameterCount);
            }

            // Multiply by variance
            double ssr = this.GetSSR(parameters, CancellationToken.None);
            // Degrees of freedom count real and imaginary components separately: N = 10 points and
            // P = 3 parameters give 20 - 3 = 17, so variance = SSR / 17. When 2N equals P the
            // division gives Infinity or NaN.
            int residualDegreesFreedom = this.doubleDataCount - this.parameterCount;
            double variance = ssr / residualDegreesFreedom;
            // Scales each element of the inverted matrix once by the weighted residual variance.
            for (int i = 0; i < this.parameterCount; i++)
            {
                for (int j = 0; j < this.parameterCount; j++)
                {
                    cov[j, i] *= variance;
                }
            }

            return cov;
        }

        /// <summary>
        /// Levenberg-Marquardt with bounds. Each step solves (J^T W J + lambda * diag(J^T W J)) d =
        /// J^T W r with r = f - y, then moves p to p - d clamped into bounds. The buffers are
        /// caller-owned scratch, parameters is modified in place, and the returned SSR is that of
        /// the last accepted point.
        /// </summary>
        private FitResult FitLM(double[] parameters, ref double[] residuals, ref double[,] jacobi, ref double[,] cov, ref double[,] tempCov, ref double[] grad, ref double[] tempParameters, JacobiDelegate jacobiFunction, double tolerance, int maxIterations, double lambda, CancellationToken token)
        {
            // Zero iterations reports the start point as a success without clamping it.
            if (maxIterations == 0)
                return FitResult.Successful(this.GetSSR(parameters, token), parameters);

            // Restrict to limits
            for (int i = 0; i < this.parameterCount; i++)
                parameters[i] = Math.Min(Math.Max(parameters[i], this.lb[i]), this.ub[i]);

            // tempParameters starts as the clamped point, and every iteration overwrites it with
            // the trial step.
            this.CopyPArray(parameters, tempParameters);

            bool gradCalc = true; // This helps cut down on the number of gradient calculations
            // s is the weighted SSR at the current, last accepted point and is refreshed whenever
            // gradCalc is true; a rejected step reuses J, J^T W J, grad and s and only changes
            // lambda.
            double s = double.PositiveInfinity;
            int nrAccepts = 0;
            // Set from s on the first evaluation and afterwards only on accepted steps; it is the
            // SSR every return reports, except the exits for non-finite values.
            double lastSSR = double.PositiveInfinity;
            for (int attempt = 0; attempt < maxIterations; attempt++)
            {
                // Cancellation surfaces as OperationCanceledException rather than as an
                // unsuccessful result.
                token.ThrowIfCancellationRequested();
                if (gradCalc)
                {
                    // Calculate the Jacobi Matrix
                    jacobiFunction(parameters, jacobi, token);

                    // Initialize SSR
                    s = 0;
                    // Residuals are stored as f - y, real part at i and imaginary part at N + i;
                    // the sign matches the subtraction of the step below.
                    for (int i = 0; i < this.dataCount; i++)
                    {
                        token.ThrowIfCancellationRequested();
                        var res = this.fit(this.x[i], parameters);
                        double rr = res.Real - this.y[i].Real;
                        double ri = res.Imaginary - this.y[i].Imaginary;
                        residuals[i] = rr;
                        residuals[this.dataCount + i] = ri;
                        s += rr * rr * this.w[i].Real;
                        s += ri * ri * this.w[i].Imaginary;
                    }

                    if (double.IsInfinity(lastSSR))
                        lastSSR = s;

                    if (double.IsNaN(s) || double.IsInfinity(s))
                    {
                        Trace.WriteLine("Invalid function values");
                        return FitResult.Unsuccessful(double.PositiveInfinity, parameters);
                    }

                    // Calculate the Covariance (or (JT * J)) matrix
                    for (int i = 0; i < this.parameterCount; i++)
                    {
                        for (int j = 0; j < this.parameterCount; j++)
                        {
                            double sum = 0;
                            for (int k = 0; k < this.dataCount; k++)
                            {
                                sum += jacobi[k, i] * jacobi[k, j] * this.w[k].Real;
                            }

                            for (int k = 0; k < this.dataCount; k++)
                            {
                                int loc = this.dataCount + k;
                                sum += jacobi[loc, i] * jacobi[loc, j] * this.w[k].Imaginary;
                            }

                            if (double.IsNaN(sum) || double.IsInfinity(sum))
                            {
                                Trace.WriteLine("Invalid jacobi matrix values");
                                return FitResult.Unsuccessful(double.PositiveInfinity, parameters);
                            }

                            cov[i, j] = sum;
                            tempCov[i, j] = sum;
                        }
                    }

                    // Calculate the gradient matrix
                    for (int i = 0; i < this.parameterCount; i++)
                    {
                        // grad = J^T W r, half the gradient of the weighted SSR; together with J^T
                        // W J it forms the Gauss-Newton system.
                        double gr = 0;
                        for (int j = 0; j < this.dataCount; j++)
                        {
                            gr += jacobi[j, i] * residuals[j] * this.w[j].Real;
                        }

                        for (int j = 0; j < this.dataCount; j++)
                        {
                            int loc = this.dataCount + j;
                            gr += jacobi[loc, i] * residuals[loc] * this.w[j].Imaginary;
                        }

                        grad[i] = gr;
                    }
                }

                // Create temp copies of the covariance
                Buffer.BlockCopy(cov, 0, tempCov, 0, 8 * this.parameterCount * this.parameterCount);

                // Add Damping factor
                for (int i = 0; i < this.parameterCount; i++)
                    tempCov[i, i] = cov[i, i] + lambda * cov[i, i];

                // Calculate the inverse
                double det;
                // tempCov now holds J^T W J with its diagonal scaled by (1 + lambda), so a
                // diagonal entry 4 with lambda = 0.01 becomes 4.04. A large lambda shortens the
                // step toward scaled gradient descent, and a small one approaches Gauss-Newton. A
                // determinant error ends the pass unsuccessfully.
                try
                {
                    det = alglib.rmatrixdet(tempCov);
                }
                catch (alglib.alglibexception ex)
                {
                    Trace.WriteLine($"Determinant error: {ex}");
                    return FitResult.Unsuccessful(lastSSR, parameters);
                }

                if (det == 0 || double.IsNaN(det))
                {
                    try
                    {
                        MatrixOps.PseudoInverse(ref tempCov, this.parameterCount);
                    }
                    catch (alglib.alglibexception ex)
                    {
                        Trace.WriteLine($"SVD error: {ex}");
                        return FitResult.Unsuccessful(lastSSR, parameters);
                    }
                }
                else
                {
                    MatrixOps.Inverse(ref tempCov, this.parameterCount);
                }

                // We need to multiply the inverse by the gradient
                for (int i = 0; i < this.parameterCount; i++)
                {
                    double sum = 0;
                    for (int j = 0; j < this.parameterCount; j++)
                        sum += tempCov[i, j] * grad[j];

                    if (double.IsNaN(sum) || double.IsInfinity(sum))
                    {
                        Trace.WriteLine("Invalid inverse or gradient matrix values");
                        return FitResult.Unsuccessful(double.PositiveInfinity, parameters);
                    }

                    // The trial point p - d is clamped per parameter, so a step that would cross a
                    // bound stops on it.
                    tempParameters[i] = parameters[i] - sum;
                    tempParameters[i] = Math.Min(Math.Max(tempParameters[i], this.lb[i]), this.ub[i]);
                }

                // Calculate new SSR
                double newSSR = this.GetSSR(tempParameters, token);
                // Acceptance needs a finite trial SSR strictly below s; an equal SSR counts as a
                // rejection.
                double diff = s - newSSR;
                if (!double.IsNaN(newSSR) && !double.IsInfinity(newSSR) && diff > 0)
                {
                    // Accepted
                    nrAccepts++;
                    // On acceptance lambda shrinks tenfold and the next iteration rebuilds J, J^T
                    // W J and grad at the new point.
                    lambda /= 10;
                    gradCalc = true;
                    this.CopyPArray(tempParameters, parameters);
                    lastSSR = newSSR;
                }
                else
                {
                    // Rejected
                    lambda *= 5;
                    // On rejection lambda grows fivefold and the same matrix is damped again, so
                    // lambda = 0.001 becomes 0.025 after two rejections.
                    gradCalc = false;
                }

                // Convergence is relative: with s = 100, newSSR = 99.9999 and tolerance 1e-6,
                // diffCrit is about 2e-4, which exceeds the change of 1e-4, so the pass ends
                // successfully. Rejected trials are tested too, so a trial SSR just above s also
                // ends the pass as converged.
                double diffCrit = (Math.Abs(newSSR) + Math.Abs(s)) * tolerance;
                // A non-finite criterion with a finite trial SSR, for example from a non-finite
                // tolerance, ends the pass unsuccessfully.
                if ((double.IsNaN(diffCrit) || double.IsInfinity(diffCrit)) && !double.IsNaN(newSSR) && !double.IsInfinity(newSSR))
                    return FitResult.Unsuccessful(lastSSR, parameters);

                // Running out of iterations, or lambda leaving [1e-60, 1e60], ends the pass
                // unsuccessfully at the last accepted point.
                if (Math.Abs(s - newSSR) < diffCrit)
                    return FitResult.Successful(lastSSR, parameters);
                else if (attempt == maxIterations - 1 || lambda < 1E-60 || lambda > 1E60)
                    return FitResult.Unsuccessful(lastSSR, parameters);
            }

            // Reached only when the loop never returns, such as with a negative maxIterations,
            // where lastSSR is still +Infinity.
            return FitResult.Unsuccessful(lastSSR, parameters);
        }

        /// <summary>
        /// Each parallel iteration writes only its own two slots, i and N + i. The slots are summed
        /// after Parallel.For returns, so no shared accumulator is needed.
        /// </summary>
        private double GetSSR(double[] parameters, CancellationToken token)
        {
            var ssr = new double[this.doubleDataCount];
            Parallel.For(0, this.dataCount, new ParallelOptions { CancellationToken = token, MaxDegreeOfParallelism = this.maxParallel }, i =>
            {
                var r = this.fit(this.x[i], parameters);
                double diffReal = this.y[i].Real - r.Real;
                double diffImag = this.y[i].Imaginary - r.Imaginary;
                // Example: y = 3+4i, f = 2+2i and w = 1+0.5i give 1 * 1 + 0.5 * 4 = 3 for this
                // point.
                double newSSRReal = diffReal * diffReal * this.w[i].Real;
                double newSSRImag = diffImag * diffImag * this.w[i].Imaginary;
                Interlocked.Exchange(ref ssr[i], newSSRReal);
                Interlocked.Exchange(ref ssr[this.dataCount + i], newSSRImag);
            });

            return ssr.Sum();
        }

        private void GetJacobiRidder(double[] parameters, double[,] res, CancellationToken token)
        {
            // Each worker gets its own parameter buffer from the local initializer, refreshed from
            // parameters for every row, so perturbations never leak between rows. Row r takes the
            // real part of the derivative and row N + r the imaginary part; the final delegate is
            // empty because nothing needs merging.
            Parallel.For(0, this.dataCount, new ParallelOptions { CancellationToken = token, MaxDegreeOfParallelism = this.maxParallel }, () => new double[this.parameterCount], (int r, ParallelLoopState loop, double[] thisp) =>
            {
                this.CopyPArray(parameters, thisp);
                for (int i = 0; i < this.parameterCount; i++)
                {
                    var b = Derivatives.Ridder(this.fit, this.x, this.y, thisp, r, i);
                    res[r, i] = b.Real;
                    res[this.dataCount + r, i] = b.Imaginary;
                }

                return thisp;
            },
            thisp =>
            {
            });
        }

        /// <summary>
        /// Sixth-order central difference: [45(f(p+h) - f(p-h)) - 9(f(p+2h) - f(p-2h)) + (f(p+3h) -
        /// f(p-3h))] / (60h). Subtracting yv from each sample leaves the result unchanged because
        /// the coefficients sum to zero.
        /// </summary>
        private void GetJacobi6P(double[] parameters, double[,] res, CancellationToken token)
        {
            Parallel.For(0, this.dataCount, new ParallelOptions { CancellationToken = token, MaxDegreeOfParallelism = this.maxParallel }, () => new double[this.parameterCount], (int r, ParallelLoopState loop, double[] thisp) =>
            {
                this.CopyPArray(parameters, thisp);
                for (int i = 0; i < this.parameterCount; i++)
                {
                    var xv = this.x[r];
                    var yv = this.y[r];
                    // Relative step h = h0 * |p|, or h0 itself when p is 0; this stencil's h0 is
                    // ten times that of the two- and four-point versions.
                    const double h0 = 1.490116119E-07;

                    var tmp = thisp[i];
                    double h = tmp == 0 ? h0 : h0 * Math.Abs(tmp);
                    double tmp2 = tmp + h;
                    // Replacing h by (p + h) - p makes h exactly the distance the rounded
                    // parameter moves, so the divisor matches the step actually taken.
                    h = tmp2 - tmp;

                    double ih = 1 / (60 * h);
                    // Samples are taken at p+h, p+2h, p+3h, then p-h, p-2h, p-3h; none is clamped,
                    // so the model may be evaluated just outside [lb, ub].
                    thisp[i] = tmp + h;
                    var v1 = 45 * (this.fit(xv, thisp) - yv);
                    thisp[i] += h;
                    var v2 = -9 * (this.fit(xv, thisp) - yv);
                    thisp[i] += h;
                    var v3 = 1 * (this.fit(xv, thisp) - yv);
                    thisp[i] = tmp - h;
                    var v4 = -45 * (this.fit(xv, thisp) - yv);
                    thisp[i] -= h;
                    var v5 = 9 * (this.fit(xv, thisp) - yv);
                    thisp[i] -= h;
                    var v6 = -1 * (this.fit(xv, thisp) - yv);
                    // Restores the parameter so the next column starts from the unperturbed point.
                    thisp[i] = tmp;

                    double realDelta = (v6.Real + v5.Real + v4.Real + v1.Real + v2.Real + v3.Real) * ih;
                    double imagDelta = (v6.Imaginary + v5.Imaginary + v4.Imaginary + v1.Imaginary + v2.Imaginary + v3.Imaginary) * ih;
                    res[r, i] = realDelta;
                    res[this.dataCount + r, i] = imagDelta;
                }

                return thisp;
            },
            thisp =>
            {
            });
        }

        /// <summary>
        /// Fourth-order central difference [8(f(p+h) - f(p-h)) - (f(p+2h) - f(p-2h))] / (12h), with
        /// the same row layout and exact-step adjustment as the six-point version. For f(p) = p^3
        /// at p = 1 with h = 0.1: (8 * 0.602 - 1.216) / 1.2 = 3.0, the exact derivative.
        /// </summary>
        private void GetJacobi4P(double[] parameters, double[,] res, CancellationToken token)
        {
            Parallel.For(0, this.dataCount, new ParallelOptions { CancellationToken = token, MaxDegreeOfParallelism = this.maxParallel }, () => new double[this.parameterCount], (int r, ParallelLoopState loop, double[] thisp) =>
            {
                this.CopyPArray(parameters, thisp);
                for (int i = 0; i < this.parameterCount; i++)
                {
                    var xv = this.x[r];
                    var yv = this.y[r];
                    const double h0 = 1.490116119E-08;

                    var tmp = thisp[i];
                    double h = tmp == 0 ? h0 : h0 * Math.Abs(tmp);
                    double tmp2 = tmp + h;
                    h = tmp2 - tmp;

                    double ih = 1 / (12 * h);
                    thisp[i] = tmp + h;
                    var v1 = 8 * (this.fit(xv, thisp) - yv);
                    thisp[i] += h;
                    var v2 = -1 * (this.fit(xv, thisp) - yv);
                    thisp[i] = tmp - h;
                    var v3 = -8 * (this.fit(xv, thisp) - yv);
                    thisp[i] -= h;
                    var v4 = 1 * (this.fit(xv, thisp) - yv);
                    thisp[i] = tmp;

                    double realDelta = (v4.Real + v3.Real + v2.Real + v1.Real) * ih;
                    double imagDelta = (v4.Imaginary + v3.Imaginary + v2.Imaginary + v1.Imaginary) * ih;
                    res[r, i] = realDelta;
                    res[this.dataCount + r, i] = imagDelta;
                }

                return thisp;
            },
            thisp =>
            {
            });
        }

        /// <summary>
        /// Second-order central difference (f(p+h) - f(p-h)) / (2h), using two model calls per
        /// parameter against four and six for the other stencils.
        /// </summary>
        private void GetJacobi2P(double[] parameters, double[,] res, CancellationToken token)
        {
            Parallel.For(0, this.dataCount, new ParallelOptions { CancellationToken = token, MaxDegreeOfParallelism = this.maxParallel }, () => new double[this.parameterCount], (int r, ParallelLoopState loop, double[] thisp) =>
            {
                this.CopyPArray(parameters, thisp);
                for (int i = 0; i < this.parameterCount; i++)
                {
                    var xv = this.x[r];
                    var yv = this.y[r];
                    const double h0 = 1.490116119E-08;

                    var tmp = thisp[i];
                    double h = tmp == 0 ? h0 : h0 * Math.Abs(tmp);
                    double tmp2 = tmp + h;
                    h = tmp2 - tmp;

                    double tmp3 = tmp + h, tmp4 = tmp - h;
                    // The divisor comes from the rounded sample points (p+h) - (p-h), not from a
                    // nominal 2h.
                    double div = 1 / (tmp3 - tmp4);

                    thisp[i] = tmp3;
                    var v1 = (this.fit(xv, thisp) - yv);
                    thisp[i] = tmp4;
                    var v2 = (this.fit(xv, thisp) - yv);
                    thisp[i] = tmp;

                    res[r, i] = (v1.Real - v2.Real) * div;
                    res[this.dataCount + r, i] = (v1.Imaginary - v2.Imaginary) * div;
                }

                return thisp;
            },
            thisp =>
            {
            });
        }

        /// <summary>
        /// Nelder-Mead with bounds, repeated restart + 1 times. Each run copies its best vertex
        /// back into parameters, so the next restart rebuilds the simplex around it. The returned
        /// flag and SSR describe only the final run.
        /// </summary>
        private FitResult FitNM(double[] parameters, ref double[][] simplex, ref double[] ssrs, double tolerance, int iterations, int restart, CancellationToken token)
        {
            // Trial-point buffers, allocated once per call and reused by every iteration.
            var centroid = new double[this.parameterCount];
            var reflected = new double[this.parameterCount];
            var expanded = new double[this.parameterCount];
            var contracted = new double[this.parameterCount];

            // Setup best vars
            double ssr = 0;
            bool success = false;

            for (int r = 0; r <= restart; r++)
            {
                this.InitializeSimplex(parameters, simplex, ssrs, 1.05, token);
                success = false;
                // run goes to iterations + 1 so that the check below runs once more after the last
                // allowed step. Reaching run > iterations ends the run with success false, even if
                // it converged on that extra check.
                for (int run = 0; run <= iterations + 1; run++)
                {
                    token.ThrowIfCancellationRequested();

                    // Check for out of bounds
                    for (int i = 0; i <= this.parameterCount; i++)
                    {
                        // First restrict to limits and see if it changed
                        bool changed = false;
                        // Trial points are stored unclamped and pulled into bounds only here, at
                        // the start of the next iteration.
                        for (int j = 0; j < this.parameterCount; j++)
                        {
                            double tmp = simplex[i][j];
                            simplex[i][j] = Math.Min(Math.Max(simplex[i][j], this.lb[j]), this.ub[j]);
                            changed |= tmp != simplex[i][j];
                        }

                        // A clamped vertex keeps SSR +Infinity rather than being recomputed, so it
                        // becomes the worst vertex and keeps IsConverged false until it is
                        // replaced.
                        if (changed)
                            ssrs[i] = double.PositiveInfinity;
                    }

                    // Find best and worst
                    var (bestIdx, secondWorstIdx, worstIdx) = this.GetBestWorst(ssrs);

                    // Check for convergence
                    if (this.IsConverged(ssrs, tolerance) || run > iterations)
                    {
                        success = run <= iterations;
                        break;
                    }

                    // Calculate the centroid
                    this.Centroid(simplex, ref centroid, worstIdx);

                    // Do Reflection (rho = 1), calculate centroid and detect how good it is
                    this.ReflectExpandContract(simplex[worstIdx], centroid, ref reflected, 1.0);
                    // Reflection that lands between the best and second-worst SSR is kept as is.
                    // Beating the best tries expansion, otherwise a contraction is tried, and the
                    // simplex shrinks only when the contraction fails.
                    double refSSR = this.GetSSR(reflected, token);
                    if (ssrs[bestIdx] <= refSSR && refSSR < ssrs[secondWorstIdx])
                    {
                        // It is good enough, so replace worst with reflected
                        ssrs[worstIdx] = refSSR;
                        this.CopyPArray(reflected, simplex[worstIdx]);
                        continue;
                    }

                    // Check if reflected is better than everything
                    if (refSSR < ssrs[bestIdx])
                    {
                        // In this case, we try expanding (chi = 2).
                        this.ReflectExpandContract(simplex[worstIdx], centroid, ref expanded, 2.0);
                        double expSSR = this.GetSSR(expanded, token);
                        if (expSSR < refSSR)
                        {
                            // Good enough, accept expansion
                            ssrs[worstIdx] = expSSR;
                            this.CopyPArray(expanded, simplex[worstIdx]);
                        }
                        else
                        {
                            ssrs[worstIdx] = refSSR;
                            this.CopyPArray(reflected, simplex[worstIdx]);
                        }

                        continue;
                    }

                    // Outside contraction: the midpoint of the centroid and the reflected point,
                    // kept only if it beats the reflected SSR.
                    if (refSSR < ssrs[worstIdx])
                    {
                        this.ReflectExpandContract(reflected, centroid, ref contracted, -0.5);
                        double conSSR = this.GetSSR(contracted, token);
                        if (conSSR < refSSR)
                        {
                            // Good enough, accept contraction of reflected
                            ssrs[worstIdx] = conSSR;
                            this.CopyPArray(contracted, simplex[worstIdx]);
                            continue;
                        }
                    }
                    else if (refSSR >= ssrs[worstIdx])
                    {
                        // Inside contraction: the midpoint of the centroid and the worst vertex,
                        // kept only if it beats the worst SSR.
                        this.ReflectExpandContract(simplex[worstIdx], centroid, ref contracted, -0.5);
                        double conSSR = this.GetSSR(contracted, token);
                        if (conSSR < ssrs[worstIdx])
                        {
                            // Good enough, accept contraction of the worst
                            ssrs[worstIdx] = conSSR;
                            this.CopyPArray(contracted, simplex[worstIdx]);
                            continue;
                        }
                    }

                    // As last resort, we shrink (sigma = 0.5)
                    this.Shrink(ref simplex, ref ssrs, bestIdx, 0.5, token);
                }

                // The best vertex of this run becomes both the reported result and the start of
                // the next restart.
                int idx = this.GetBestWorst(ssrs).Item1;
                this.CopyPArray(simplex[idx], parameters);
                ssr = ssrs[idx];
            }

            if (success)
                return FitResult.Successful(ssr, parameters);
            else
                return FitResult.Unsuccessful(ssr, parameters);
        }

        /// <summary>
        /// Vertex 0 is the start point, and vertex i changes only parameter i - 1, so the vertices
        /// span every parameter direction. A parameter of 10 with ub = 10.2 would become 10.5,
        /// which is out of bounds, so it becomes 10 / 1.05, about 9.524; a zero parameter is set to
        /// 0.0000025. Each vertex's SSR is computed at once.
        /// </summary>
        private void InitializeSimplex(double[] parameters, double[][] simplex, double[] ssrs, double initialFactor, CancellationToken token)
        {
            ssrs[0] = this.GetSSR(parameters, token);
            this.CopyPArray(parameters, simplex[0]);
            for (int i = 1; i <= this.parameterCount; i++)
            {
                token.ThrowIfCancellationRequested();
                this.CopyPArray(parameters, simplex[i]);
                if (simplex[i][i - 1] != 0)
                {
                    double tmp = simplex[i][i - 1];
                    simplex[i][i - 1] *= initialFactor;
                    if (simplex[i][i - 1] < this.lb[i - 1] || simplex[i][i - 1] > this.ub[i - 1])
                        simplex[i][i - 1] = tmp / initialFactor;
                }
                else
                    simplex[i][i - 1] = 0.000_002_5;

                ssrs[i] = this.GetSSR(simplex[i], token);
            }
        }

        /// <summary>
        /// Converged when the population standard deviation of the vertex SSRs divided by their
        /// mean falls below tolerance; SSRs 1, 2, 3 give mean 2, deviation about 0.816 and ratio
        /// about 0.41. A zero mean gives NaN or +Infinity and an infinite SSR gives NaN, and both
        /// compare false.
        /// </summary>
        private bool IsConverged(double[] ssrs, double tolerance)
        {
            int n = this.parameterCount + 1;

            double sumY = 0;
            for (int i = 0; i <= this.parameterCount; i++)
            {
                sumY += ssrs[i];
            }

            double avgY = sumY / n;

            double hiSum = 0;
            for (int i = 0; i <= this.parameterCount; i++)
            {
                double thisY = ssrs[i] - avgY;
                hiSum += thisY * thisY;
            }

            double stdDev = Math.Sqrt(hiSum / n);

            return (stdDev / avgY) < tolerance;
        }

        /// <summary>
        /// One pass with strict comparisons, so ties go to the earliest index for best and worst. A
        /// value that beats the current worst pushes the old worst down to second worst; [3, 1, 3]
        /// returns best 1, second worst 2 and worst 0.
        /// </summary>
        private (int best, int secondWorst, int worst) GetBestWorst(double[] ssrs)
        {
            double lowest = double.PositiveInfinity;
            double highest = double.NegativeInfinity;
            double secondHighest = double.NegativeInfinity;
            int lowestIdx = 0;
            int highestIdx = 0;
            int secondHighestIdx = 0;
            for (int i = 0; i <= this.parameterCount; i++)
            {
                if (ssrs[i] < lowest)
                {
                    lowest = ssrs[i];
                    lowestIdx = i;
                }

                if (ssrs[i] > highest)
                {
                    secondHighest = highest;
                    secondHighestIdx = highestIdx;
                    highest = ssrs[i];
                    highestIdx = i;
                }
                else if (ssrs[i] > secondHighest && i != highestIdx)
                {
                    secondHighest = ssrs[i];
                    secondHighestIdx = i;
                }
            }

            // The tuple is returned as (lowest, second highest, highest).
            return (lowestIdx, secondHighestIdx, highestIdx);
        }

        /// <summary>
        /// Leaves the sum, not the mean, of the P vertices other than worstIdx;
        /// ReflectExpandContract divides by P.
        /// </summary>
        private void Centroid(double[][] simplex, ref double[] centroid, int worstIdx)
        {
            for (int i = 0; i < this.parameterCount; i++)
                centroid[i] = 0;

            for (int i = 0; i <= this.parameterCount; i++)
            {
                if (i == worstIdx)
                    continue;

                for (int j = 0; j < this.parameterCount; j++)
                    centroid[j] += simplex[i][j];
            }
        }

        /// <summary>
        /// Computes (1 + factor) * c - factor * source, with c = centroid / P. Factor 1 gives
        /// reflection 2c - x, 2 gives expansion 3c - 2x, and -0.5 gives the midpoint (c + x) / 2
        /// used by both contractions. With P = 2, centroid sum (2, 4) and source (0, 0): c = (1, 2)
        /// and the reflection is (2, 4).
        /// </summary>
        private void ReflectExpandContract(double[] source, double[] centroid, ref double[] res, double factor)
        {
            double rip = (factor + 1) / this.parameterCount;
            for (int i = 0; i < this.parameterCount; i++)
            {
                res[i] = rip * centroid[i] - factor * source[i];
            }
        }

        /// <summary>
        /// Moves every vertex except idx toward it as x = b + factor * (x - b), so b = (0, 0), x =
        /// (2, 4) and factor 0.5 give (1, 2). Each moved vertex gets a fresh SSR, and clamping is
        /// left to the next iteration's bounds check.
        /// </summary>
        private void Shrink(ref double[][] simplex, ref double[] ssrs, int idx, double factor, CancellationToken token)
        {
            for (int i = 0; i <= this.parameterCount; i++)
            {
                if (i == idx)
                    continue;

                for (int j = 0; j < this.parameterCount; j++)
                {
                    simplex[i][j] = simplex[idx][j] + factor * (simplex[i][j] - simplex[idx][j]);
                }

                ssrs[i] = this.GetSSR(simplex[i], token);
            }
        }

        /// <summary>
        /// Shared signature of the four Jacobian builders: result must be 2N by P, with real-part
        /// derivatives in rows 0..N-1 and imaginary-part derivatives in rows N..2N-1.
        /// </summary>
        private delegate void JacobiDelegate(double[] parameters, double[,] result, CancellationToken token);

        /// <summary>
        /// Copies exactly P doubles; if either array has fewer, Buffer.BlockCopy throws
        /// ArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        private void CopyPArray(double[] src, double[] dst)
        {
            Buffer.BlockCopy(src, 0, dst, 0, this.pArrayByteCount);
        }
    }
}
