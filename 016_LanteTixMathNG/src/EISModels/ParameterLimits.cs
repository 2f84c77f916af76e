namespace LanteTix.MathNG.EISModels
{
    /// <summary>
    /// Mutable value type; copies do not share changes.
    /// </summary>
    public struct ParameterLimits<T>
    {
        public T Minimum;
        public T Maximum;

        public ParameterLimits(T minimum, T maximum)
        {
            this.Minimum = minimum;
            this.Maximum = maximum;
        }
    }
}
