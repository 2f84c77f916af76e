/*
 * Chains child elements in series: impedance is the sum of child impedances, and the text form
 * joins the children with a dash except between two plain circuit elements. Children share one
 * by-reference parameter index in list order. Rendering places children left to right on one
 * horizontal wire, with a cable between neighbours, and writes into the contents on top of the
 * render stack.
 */
using System;
using System.Collections.Generic;
using System.Text;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.ModelRendering;

namespace LanteTix.MathNG.EISModels
{
    public class SeriesModel<T> : ModelElement<T>
    {
        private readonly int elementCount;
        private readonly List<ModelElement<T>> children;

        public SeriesModel(IList<ModelElement<T>> elements)
        {
            // The children are copied and elementCount is fixed at construction.
            children = new List<ModelElement<T>>();
            children.AddRange(elements);
            this.elementCount = elements.Count;
        }

        #region System.Object

        public override string ToString()
        {
            if (elementCount == 0)
            {
                return String.Empty;
            }

            var sb = new StringBuilder(children[0].ToString());

            for (int i = 1; i < elementCount; i++)
            {
                var el = children[i];
                var prev = children[i - 1];

                // Example: R, C and then a parallel group give "RC-(R)(C)"; a dash appears
                // wherever either neighbour is not a circuit element.
                if (typeof(CircuitElement<T>).IsAssignableFrom(el.GetType())
                    && typeof(CircuitElement<T>).IsAssignableFrom(prev.GetType()))
                {
                    // no need to put an explicit dash
                    sb.Append(el.ToString());
                }
                else
                {
                    sb.Append('-');
                    sb.Append(el.ToString());
                }
            }

            return sb.ToString();
        }

        #endregion

        #region ModelElement<T>

        public override Complex Impedance(double frequency, T[] parameters, ref int pIndex)
        {
            var ret = new Complex(0.0, 0.0);

            for (int i = 0; i < elementCount; i++)
            {
                ret += children[i].Impedance(frequency, parameters, ref pIndex);
            }
            return ret;
        }

        /// <summary>
        /// Sums child impedances, not admittances, then inverts, so a total of 3+4i becomes
        /// 0.12-0.16i. An empty series leaves zero to invert, which gives NaN parts.
        /// </summary>
        public override Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex)
        {
            var ret = new Complex(0.0, 0.0);

            for (int i = 0; i < elementCount; i++)
            {
                ret += children[i].Impedance(frequency, parameters, ref pIndex);
            }

            double denominator = 1 / (ret.Real * ret.Real + ret.Imaginary * ret.Imaginary);
            return new Complex(ret.Real * denominator, -ret.Imaginary * denominator);
        }

        internal override void Iterate<TState>(
                TState state,
                Action<ModelElement<T>, TState> callbackBefore,
                Action<ModelElement<T>, TState> callbackAfter)
        {
            callbackBefore(this, state);

            foreach (var child in this.children)
            {
                child.Iterate(state, callbackBefore, callbackAfter);
            }

            callbackAfter(this, state);
        }

        internal override Size Render(RenderIterationState<T> state)
        {
            int cableSize = state.Geometry.ElementCableExtension;
            int currentOffset = 0;
            int height = 0;
            int topExtension = 0;
            int index = 0;

            var lines = new List<Line>();
            var elements = new List<ElementToPaint<T>>();

            foreach (var child in this.children)
            {
                // Each child renders into its own pushed contents so that its lines can be moved
                // into place before they are merged.
                state.Elements.Push(new RenderContents<T>());
                var size = child.Render(state);
                var context = state.Elements.Pop();

                // Centres each child on the wire at y 0, while topExtension keeps the highest top
                // edge.
                int y = -size.Height / 2;
                topExtension = Math.Min(topExtension, y);

                // A cable joins each child to the one before it; none is drawn before the first
                // child or after the last.
                if (index > 0)
                {
                    lines.Add(new Line(currentOffset, 0, currentOffset + cableSize, 0));
                    currentOffset += cableSize;
                }

                foreach (var line in context.Lines)
                {
                    lines.Add(line.Offset(currentOffset, y));
                }

                foreach (var element in context.Elements)
                {
                    elements.Add(element.Offset(currentOffset, y));
                }

                currentOffset += size.Width;
                height = Math.Max(height, size.Height);
                index++;
            }

            // Trace: children of 30x20 and 40x60 with cable 10 put the cable from 30 to 40 and
            // start the second child at 40. The width becomes 80 and the top extension -30, so
            // everything shifts down 30 and the size is 80x60.
            var dest = state.Elements.Peek();

            foreach (var line in lines)
            {
                dest.Lines.Add(line.Offset(0, -topExtension));
            }

            foreach (var element in elements)
            {
                dest.Elements.Add(element.Offset(0, -topExtension));
            }

            // An empty series returns 0x0 and adds nothing to the caller's contents.
            return new Size(currentOffset, height);
        }

        #endregion
    }
}
