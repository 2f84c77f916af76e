/*
 * Wraps the root of a circuit tree with an optional title and exposes evaluation, traversal, text
 * output and layout over it. Impedance walks the tree with one shared parameter index, so the
 * parameters array is read in tree order from zero unless the caller supplies a start index.
 * Render and Measure both lay the tree out through a stack of RenderContents. Render then adds the
 * outer cables, shifts everything right by one cable length and hands the lines and elements to
 * the paint callbacks.
 */
using System;
using System.Collections.Generic;
using LanteTix.MathNG.EISModels.ModelRendering;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels
{
    public class Model<T>
    {
        private readonly ModelElement<T> baseElement;
        private readonly string title;

        public Model(string title, ModelElement<T> baseElement)
        {
            this.title = title ?? string.Empty;
            // A model always has a root element. A null title becomes empty, which drops the title
            // prefix from ToString.
            this.baseElement = baseElement
                ?? throw new ArgumentNullException("baseElement");
        }

        public string Title => this.title;

        public Complex Impedance(double frequency, T[] parameters)
        {
            int zero = 0;
            return baseElement.Impedance(frequency, parameters, ref zero);
        }

        /// <summary>
        /// The index is passed by reference down the tree, so on return it holds whatever the
        /// elements advanced it to.
        /// </summary>
        public Complex Impedance(double frequency, T[] parameters, ref int pIndex)
        {
            return baseElement.Impedance(frequency, parameters, ref pIndex);
        }

        public CircuitElementCollection<T> GetCircuitElements()
        {
            // Each of these getters walks the whole tree again; GetCircuitElementInformation
            // returns both results from a single walk.
            return CollectParametersIterator<T>.Collect(this).Item1;
        }

        public ElementParameterCollection<T> GetCircuitElementParameters()
        {
            return CollectParametersIterator<T>.Collect(this).Item2;
        }

        public (CircuitElementCollection<T>, ElementParameterCollection<T>)
                GetCircuitElementInformation()
        {
            return CollectParametersIterator<T>.Collect(this);
        }

        public void Iterate<TState>(TState state,
                Action<ModelElement<T>, TState> callbackBefore,
                Action<ModelElement<T>, TState> callbackAfter)
        {
            this.baseElement.Iterate(state, callbackBefore, callbackAfter);
        }

        public override string ToString()
        {
            if (!string.IsNullOrEmpty(this.title))
            {
                // Example: title "A" and root "RC" give "{A}_RC". ModelTools strips this prefix,
                // title.Length + 3 characters long, when it maps string positions.
                return $"{{{title}}}_{baseElement}";
            }

            return this.baseElement.ToString();
        }

        public Size Render<TParam>(
                ModelGeometry geometry,
                PaintElementCallback<TParam, T> elementPaintCallback,
                PaintLinesCallback<TParam> linePaintCallback,
                TParam callbackArgs)
        {
            var state = new RenderIterationState<T>(geometry);
            // Render implementations add into the contents on top of the stack, so a root
            // container must be pushed before the walk.
            state.Elements.Push(new RenderContents<T>());
            var size = this.baseElement.Render(state);

            var elements = state.Elements.Pop();
            var allLines = new List<Line>();
            // Example: a cable length of 10 and a 100x40 body give cables (0,20)-(10,20) and
            // (110,20)-(120,20), and the returned size is 120x40.
            var leftCable = new Line(0, size.Height / 2, geometry.ElementCableExtension, size.Height / 2);
            var rightCable = new Line(
                geometry.ElementCableExtension + size.Width,
                size.Height / 2,
                geometry.ElementCableExtension + size.Width + geometry.ElementCableExtension,
                size.Height / 2);
            allLines.Add(leftCable);
            allLines.Add(rightCable);

            foreach (var line in elements.Lines)
            {
                var newLine = line.Offset(geometry.ElementCableExtension, 0);
                allLines.Add(newLine);
            }

            var groups = RenderingTools.GroupLinesThrees(allLines);

            foreach (var group in groups)
            {
                var lines = new LinesToPaint(group, geometry);
                linePaintCallback(callbackArgs, lines);
            }

            foreach (var element in elements.Elements)
            {
                var e = element.Offset(geometry.ElementCableExtension, 0);
                elementPaintCallback(callbackArgs, e);
            }

            return new Size(
                    size.Width + 2 * geometry.ElementCableExtension,
                    size.Height);
        }

        public Size Measure(ModelGeometry geometry)
        {
            var state = new RenderIterationState<T>(geometry);
            var elements = new RenderContents<T>();
            state.Elements.Push(elements);

            var size = this.baseElement.Render(state);
            state.Elements.Pop();

            return new Size(
                    size.Width + 2 * geometry.ElementCableExtension,
                    size.Height);
        }
    }
}
