namespace LanteTix.MathNG
{
    /// <summary>
    /// Fit algorithms
    /// </summary>
    public enum AlgorithmType
    {
        LevenbergMarquardt,
        NelderMead
    }
}
