/*
 * Walks a model once and gathers every circuit element in traversal order, plus the concatenation
 * of their parameter lists. Collect hands a fresh CollectionState to model.Iterate. Only the
 * after-callback records anything, so the order follows when each element's after-call fires. At
 * the end both lists are wrapped as read-only collections.
 */
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels {
    /// <summary>
    /// Iterates over a model to find all circuit elements and the parameters.
    /// </summary>
    class CollectParametersIterator<T> {
        public static (CircuitElementCollection<T> CircuitElements, ElementParameterCollection<T> Parameters) Collect(Model<T> model) {

            var state = new CollectionState();
            model.Iterate(state, Before, After);
            return (new CircuitElementCollection<T>(state.CollectedElements), new ElementParameterCollection<T>(state.CollectedParameters));
        }

        static void Before(ModelElement<T> element, CollectionState state) {
        }

        static void After(ModelElement<T> element, CollectionState state) {
            // Non-leaf model elements are skipped. Nothing is deduplicated, so a parameter
            // returned by two elements appears twice.
            if (!(element is CircuitElement<T> ce)) return;
            state.CollectedElements.Add(ce);

            var s = ce.GetElementParameters();
            foreach (var p in s) {
                state.CollectedParameters.Add(p);
            }
        }

        class CollectionState {

            private readonly List<ElementParameter<T>> parameters;

            private readonly List<CircuitElement<T>> elements;

            public CollectionState() {
                parameters = new List<ElementParameter<T>>();
                elements = new List<CircuitElement<T>>();
            }

            public IList<ElementParameter<T>> CollectedParameters => parameters;

            public IList<CircuitElement<T>> CollectedElements => elements;
        }

    }
}
