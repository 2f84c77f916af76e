/*
 * Immutable description of one element parameter: its name, default value, limits and fixed flag.
 * The shorter constructors chain to the last one, default isFixed to false and pack minimum and
 * maximum into a ParameterLimits.
 */
namespace LanteTix.MathNG.EISModels
{
    public class ElementParameter<T>
    {
        public ElementParameter(string name, T defaultValue, T minimum, T maximum)
            : this(name, defaultValue, minimum, maximum, false)
        {
        }

        public ElementParameter(string name, T defaultValue, T minimum, T maximum, bool isFixed)
            : this(name, defaultValue, new ParameterLimits<T>(minimum, maximum), isFixed)
        {
        }

        public ElementParameter(string name, T defaultValue, ParameterLimits<T> limits)
            : this(name, defaultValue, limits, false)
        {
        }

        public ElementParameter(string name, T defaultValue, ParameterLimits<T> limits, bool isFixed)
        {
            // A null name becomes the empty string, so Name is never null; the other values are
            // stored as given.
            this.Name = name ?? string.Empty;
            this.DefaultValue = defaultValue;
            this.Limits = limits;
            this.IsFixed = isFixed;
        }

        public string Name { get; }
        public bool IsFixed { get; }
        public T DefaultValue { get; }
        public ParameterLimits<T> Limits { get; }
    }
}
