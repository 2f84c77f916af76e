using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG
{
    /// <summary>
    /// A readonly complex numbered data point
    /// </summary>
    public readonly struct CPoint<TX>
    {

        /// <summary>
        /// The x value.
        /// </summary>
        public readonly TX X;
        /// <summary>
        /// The y value.
        /// </summary>
        public readonly Complex Y;
        /// <summary>
        /// The weight.
        /// </summary>
        public readonly Complex Weight;

        /// <summary>
        /// Initializes a new instance of the <see cref="CPoint{TX}"/> struct.
        /// </summary>
        /// <param name="x">The x value.</param>
        /// <param name="y">The y value.</param>
        /// <param name="weight">The weight.</param>
        public CPoint(TX x, Complex y, Complex weight)
        {
            // Weight is complex so the real and imaginary residuals can be weighted separately.
            X = x;
            Y = y;
            Weight = weight;
        }
    }
}
