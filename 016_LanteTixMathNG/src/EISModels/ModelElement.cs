/*
 * Abstract node of a circuit tree. Impedance and its inverse read parameters at a shared
 * by-reference index, Iterate visits nodes with before and after callbacks, and Render lays the
 * node out.
 */
using System;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.ModelRendering;

namespace LanteTix.MathNG.EISModels
{
    public abstract class ModelElement<T>
    {
        public abstract Complex Impedance(double frequency, T[] parameters, ref int pIndex);
        public abstract Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex);
        internal abstract void Iterate<TState>(
            TState state,
            Action<ModelElement<T>, TState> callbackBefore,
            Action<ModelElement<T>, TState> callbackAfter);
        internal abstract Size Render(RenderIterationState<T> state);
    }
}
