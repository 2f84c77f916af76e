using LanteTix.MathNG;

namespace LanteTix.MathNG
{

    /// <summary>
    /// Solver settings for a least squares fit; use the LM and NM factories to get consistent
    /// values.
    /// </summary>
    public class AlgorithmDefinition
    {
        /// <summary>
        /// Gets or sets the <see cref="LanteTix.MathNG.AlgorithmType"/>.
        /// </summary>
        /// <value>
        /// The algorithm type.
        /// </value>
        public AlgorithmType AlgorithmType { get; set; }
        /// <summary>
        /// Gets or sets the maximum number of iterations.
        /// </summary>
        public int Iterations { get; set; }
        /// <summary>
        /// Gets or sets the tolerance.
        /// </summary>
        public double Tolerance { get; set; }
        /// <summary>
        /// Gets or sets the number of restarts to use.
        /// </summary>
        public int Restarts { get; set; }
        /// <summary>
        /// Gets or sets the lambda to use in LM.
        /// </summary>
        public double Lambda { get; set; }
        /// <summary>
        /// Gets or sets the <see cref="LanteTix.MathNG.DerivativeType"/>.
        /// </summary>
        /// <value>
        /// The derivative type.
        /// </value>
        public DerivativeType Derivative { get; set; }

        /// <summary>
        /// Creates an LM AlgorithmDefinition
        /// </summary>
        /// <param name="tolerance">The tolerance.</param>
        /// <param name="iterations">The maximum number of iterations.</param>
        /// <param name="lambda">the initial lambda value for LM.</param>
        /// <param name="derivativeType">The derivative algorithm to use.</param>
        /// <returns></returns>
        public static AlgorithmDefinition LM(double tolerance, int iterations, double lambda, DerivativeType derivativeType)
        {
            // Levenberg-Marquardt runs without restarts, so Restarts is fixed at zero.
            return new AlgorithmDefinition
            {
                AlgorithmType = AlgorithmType.LevenbergMarquardt,
                Derivative = derivativeType,
                Iterations = iterations,
                Lambda = lambda,
                Restarts = 0,
                Tolerance = tolerance
            };
        }

        /// <summary>
        /// Creates an NM AlgorithmDefinition
        /// </summary>
        /// <param name="tolerance">The tolerance.</param>
        /// <param name="iterations">The maximum number of iterations.</param>
        /// <param name="restarts">The number of restarts.</param>
        /// <returns></returns>
        public static AlgorithmDefinition NM(double tolerance, int iterations, int restarts)
        {
            // Nelder-Mead takes no derivatives and no damping, so Derivative and Lambda are fixed
            // to neutral values here.
            return new AlgorithmDefinition
            {
                AlgorithmType = AlgorithmType.NelderMead,
                Derivative = DerivativeType.TwoPoint,
                Iterations = iterations,
                Lambda = 1.0,
                Restarts = restarts,
                Tolerance = tolerance
            };
        }
    }
}
