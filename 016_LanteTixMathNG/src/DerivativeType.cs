namespace LanteTix.MathNG
{
    /// <summary>
    /// Types of partial derivative calculations
    /// </summary>
    public enum DerivativeType
    {
        /// <summary>
        /// Uses two points to calculate a numeric derivative
        /// </summary>
        TwoPoint, 
        /// <summary>
        /// Uses four points to calculate a numeric derivative
        /// </summary>
        FourPoint, 
        /// <summary>
        /// Uses six points to calculate a numeric derivative
        /// </summary>
        SixPoint, 
        /// <summary>
        /// Uses Ridder algorithm to determine derivative by Richardson extrapolation
        /// </summary>
        Ridder 
    }
}
