namespace LanteTix.MathNG
{
    /// <summary>
    /// Provides the results from an FitRoutine.
    /// </summary>
    public readonly struct FitResult
    {
        /// <summary>
        /// Indicates whether the fit succeeded in the chosen number of iterations.
        /// </summary>
        public readonly bool Success;

        /// <summary>
        /// The Sum of Squared Residuals
        /// </summary>
        public readonly double SSR;

        /// <summary>
        /// The resulting solution
        /// </summary>
        public readonly double[] Result;

        /// <summary>
        /// Initializes a new instance of the <see cref="FitResult"/> struct.
        /// </summary>
        /// <param name="success">if set to <c>true</c> if the routine was successful.</param>
        /// <param name="ssr">The sum of squared residuals.</param>
        /// <param name="parameters">The resulting parameters.</param>
        public FitResult(bool success, double ssr, double[] parameters) 
        {
            // Result holds the given array itself, not a copy.
            this.Success = success;
            this.SSR = ssr;
            this.Result = parameters;
        }

        /// <summary>
        /// Indicates an unsuccessful solution.
        /// </summary>
        public static FitResult Unsuccessful(double ssr, double[] parameters)
        {
            return new FitResult(false, ssr, parameters);
        }

        /// <summary>
        /// Indicates a successful solution.
        /// </summary>
        public static FitResult Successful(double ssr, double[] parameters)
        {
            return new FitResult(true, ssr, parameters);
        }
    }
}
