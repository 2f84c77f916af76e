namespace LanteTix.MathNG.EISModels.ModelRendering
{
    /// <summary>
    /// Integer-based analog of <see cref="System.Drawing.Size"/>. Present in MathNG, not requiring WinForms inclusion in the library.
    /// </summary>
    public readonly struct Size
    {
        /// <summary>
        /// Width
        /// </summary>
        public readonly int Width;

        /// <summary>
        /// Height
        /// </summary>
        public readonly int Height;

        /// <summary>
        /// Constructor
        /// </summary>
        public Size(int width, int height)
        {
            this.Width = width;
            this.Height = height;
        }

        /// <summary>
        /// Linear scales dimensions by a scalar.
        /// </summary>
        public Size Scale(float scale)
        {
            // Each product is truncated toward zero, not rounded. For example 10 × 0.25 = 2.5
            // gives 2, and -3 × 0.5 gives -1.
            return new Size((int)(this.Width * scale), (int)(this.Height * scale));
        }
    }
}
