/*
 * Read-only view over a list of circuit elements; it wraps the given list instead of copying it.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace LanteTix.MathNG.EISModels {
    public class CircuitElementCollection<T> : ReadOnlyCollection<CircuitElement<T>> {
        public CircuitElementCollection(IList<CircuitElement<T>> list) : base(list) {
        }
    }
}
