using quasaNia.telnoVan.ComplexNumbers;
using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.CircuitElements.GeneralTlms
{
    using Complex = quasaNia.telnoVan.ComplexNumbers.Complex;

    /// <summary>
    /// A part of the Generalized TLM model. If it is a line it contains a corresponding model. Otherwise, these slots are <see langword="null"/>.
    /// </summary>
    readonly struct TlmPart<T>
    {
        public readonly TlmPartType Type;

        public readonly Model<T> Model;

        private readonly EISCalculationFunction<T> function;

        public TlmPart(TlmPartType type, Model<T> model)
        {
            this.Type = type;
            this.Model = model;

            // Starts from a throwing delegate so that a struct created with default(TlmPart<T>)
            // fails loudly instead of with a null delegate.
            this.function = DoException;

            if (type == TlmPartType.Normal && model == null)
                throw new ArgumentNullException("model");

            if(type == TlmPartType.Normal)
                function = FromModel;
            else if(type == TlmPartType.Infinite)
                function = FromOpen;
            else
                function = FromZero;
        }

        /// <summary>
        /// Normal parts advance pIndex through the model's parameters. Zero and infinite parts
        /// consume no parameters, which matches GetParameters returning an empty list for them.
        /// </summary>
        public Complex Impedance(double frequency, T[] parameters, ref int pIndex)
        {
            return function(frequency, parameters, ref pIndex);
        }

        /// <summary>
        /// Returns parameters of a model or an empty array if the part is not a complex model.
        /// </summary>
        public IList<ElementParameter<T>> GetParameters()
        {
            if (Type == TlmPartType.Normal && Model != null)
                return Model.GetCircuitElementParameters();
            else if (Type == TlmPartType.Normal)
                throw new NullReferenceException("Model is null when it shouldn't be.");

            // Returns a new list on every call, so callers may modify it.
            return new List<ElementParameter<T>>();
        }

        /// <summary>
        /// Throws an exception if called. Evaluated when the part represents a static element.
        /// </summary>
        private static Complex DoException(double frequency, T[] parameters, ref int pIndex)
        {
            throw new InvalidOperationException("Tried to calculate impedance of non-normal part.");
        }

        /// <summary>
        /// Evaluates the impedance when the part is a model.
        /// </summary>
        private Complex FromModel(double frequency, T[] parameters, ref int pIndex)
        {
            if (Model == null)
                throw new InvalidOperationException("Model was null when it shouldn't be.");
            return Model.Impedance(frequency, parameters, ref pIndex);
        }

        /// <summary>
        /// Evaluates the impedance when the part is zero.
        /// </summary>
        private Complex FromZero(double frequency, T[] parameters, ref int pIndex)
        {
            return new Complex(0.0, 0.0);
        }

        /// <summary>
        /// Evaluates the impedance when the part is a infinitely high resistor.
        /// </summary>
        private Complex FromOpen(double frequency, T[] parameters, ref int pIndex)
        {
            // An open end is approximated by a very large real impedance rather than infinity, so
            // that later arithmetic stays finite.
            return new Complex(1e50, 0.0);
        }
    }
}
