/*
 * Base class for the leaf elements of a model. Each element carries its argument text and its
 * parameter list, and can turn its impedance into an admittance. During traversal and rendering it
 * acts as a single node with no children. Iterate fires the before and after callbacks back to
 * back on the element itself, so collectors see it once in model order. Render places one
 * fixed-size box into whichever container is on top of the render stack.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.ModelRendering;
using LanteTix.MathNG.EISModels.TightLimits;

namespace LanteTix.MathNG.EISModels {
    public abstract class CircuitElement<T> : ModelElement<T> {

        private readonly string arguments;

        public abstract string Abbreviation { get; }

        /// <summary>
        /// Gets the collection of element parameters.
        /// </summary>
        public abstract ElementParameterCollection<T> GetElementParameters();

        public CircuitElement(string arguments, IModelParser<T> parser, IElementFactory<T> elementFactory) {
            this.arguments = arguments;
        }

        public string Arguments => arguments;

        /// <summary>
        /// Gets the list of list of limits.
        /// </summary>
        /// <returns>A list of limits. This list must NOT be changed by calling code.</returns>
        public virtual IReadOnlyCollection<ParameterLimits<T>> GetTightLimits(ModelImpedanceSpectrum<T> spectrum) {
            // A new list is built on each call from every parameter's Limits, in parameter order.
            // The spectrum is not read here; only overrides can use it.
            return GetElementParameters().Select(p => p.Limits).ToList();
        }

        /// <summary>
        /// Example: abbreviation R with arguments "2" gives "R[2]"; null or empty arguments give
        /// just "R".
        /// </summary>
        public override string ToString() => Abbreviation + (!string.IsNullOrEmpty(Arguments) ? ("[" + Arguments + "]") : string.Empty);

        public override Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex) {
            var impedance = Impedance(frequency, parameters, ref pIndex);
            // Uses 1/z = conj(z)/|z|², so for z = 3+4i, m = 1/25 and the result is 0.12-0.16i.
            // pIndex is passed on by reference, so the caller's index reflects whatever Impedance
            // consumed.
            var m = 1 / (impedance.Real*impedance.Real + impedance.Imaginary*impedance.Imaginary);
            return new Complex(impedance.Real * m, -impedance.Imaginary * m);
        }

        internal sealed override void Iterate<TState>(TState state, Action<ModelElement<T>, TState> callbackBefore, Action<ModelElement<T>, TState> callbackAfter) {
            callbackBefore(this, state);
            callbackAfter(this, state);
        }

        sealed override internal Size Render(RenderIterationState<T> state) {

            var l = new Rectangle(new Point(0,0), state.Geometry.ElementSize);
            var cont = state.Elements.Peek();
            cont.Elements.Add(new ElementToPaint<T>(l, this, state.Geometry));

            return state.Geometry.ElementSize;
        }
    }
}
