/*
 * Immutable triple of a value and its lower and upper bounds. The constructor stores them as given
 * and does not check that the value lies between them.
 */
namespace LanteTix.MathNG
{
    public readonly struct Parameter
    {
        public readonly double Value;
        public readonly double Minimum;
        public readonly double Maximum;

        public Parameter(double value, double minimum, double maximum)
        {
            Value = value;
            Minimum = minimum;
            Maximum = maximum;
        }
    }
}
