/*
 * Combines child elements in parallel: impedance is the reciprocal of the summed child
 * admittances, and the text form wraps each child in its own parentheses. Children are evaluated
 * in list order with one shared parameter index, so their parameters sit next to each other in the
 * array. Rendering stacks children alternately above and below a centre wire, joins them with
 * vertical rails and writes the result into the contents on top of the render stack.
 */
using System;
using System.Collections.Generic;
using System.Text;
using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.ModelRendering;

namespace LanteTix.MathNG.EISModels
{
    public class ParallelModel<T> : ModelElement<T>
    {
        private readonly int elementCount;
        private readonly List<ModelElement<T>> children;

        public ParallelModel(IList<ModelElement<T>> elements)
        {
            // Children are copied into a private list, so later changes to the passed list do not
            // affect the model; the count is fixed here.
            this.children = new List<ModelElement<T>>();
            this.children.AddRange(elements);
            this.elementCount = elements.Count;
        }

        #region System.Object

        public override string ToString()
        {
            if (elementCount == 0)
            {
                return String.Empty;
            }

            var sb = new StringBuilder();

            // Example: children R and C give "(R)(C)".
            for (int i = 0; i < elementCount; i++)
            {
                sb.Append('(');
                sb.Append(children[i].ToString());

                sb.Append(')');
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
                // Each child contributes its admittance. For example, two children giving 0.5 each
                // sum to 1, and its reciprocal, 1, is the parallel impedance.
                ret += children[i].InverseImpedance(frequency, parameters, ref pIndex);
            }

            // Takes the reciprocal as the conjugate over the squared magnitude, so 1+1i gives
            // 0.5-0.5i. With no children the sum is zero, and double arithmetic then gives NaN
            // parts rather than an exception.
            double denominator = 1 / (ret.Real * ret.Real + ret.Imaginary * ret.Imaginary);
            return new Complex(ret.Real * denominator, -ret.Imaginary * denominator);
        }

        /// <summary>
        /// The group's admittance is just the sum of child admittances, with no reciprocal taken.
        /// </summary>
        public override Complex InverseImpedance(double frequency, T[] parameters, ref int pIndex)
        {
            var ret = new Complex(0.0, 0.0);

            for (int i = 0; i < elementCount; i++)
            {
                ret += children[i].InverseImpedance(frequency, parameters, ref pIndex);
            }

            return ret;
        }

        internal override void Iterate<TState>(
                TState state,
                Action<ModelElement<T>, TState> callbackBefore,
                Action<ModelElement<T>, TState> callbackAfter)
        {
            // callbackBefore runs before any child is visited, and callbackAfter runs after all of
            // them.
            callbackBefore(this, state);

            foreach (var child in this.children)
            {
                child.Iterate(state, callbackBefore, callbackAfter);
            }

            callbackAfter(this, state);
        }

        internal override Size Render(RenderIterationState<T> state)
        {
            // One child, or none, has nothing to branch, so it is laid out directly in the
            // caller's contents.
            if (this.children.Count > 1)
            {
                return RenderMulti(state);
            }
            else
            {
                return RenderSingle(state);
            }
        }

        private Size RenderSingle(RenderIterationState<T> state)
        {
            if (this.children.Count == 0)
            {
                return new Size(0, 0);
            }

            var child = this.children[0];
            return child.Render(state);
        }

        private Size RenderMulti(RenderIterationState<T> state)
        {
            int cableSize = state.Geometry.ElementCableExtension;
            int offset = state.Geometry.ParallelVerticalOffset;

            int aboveSize = 0;
            int underSize = 0;
            int topExtension = 0;
            int lineCount = 0;
            int maxWidth = 0;
            int bottomExtension = 0;

            var middlePoints = new List<Point>();
            // Even indexes go above the centre line and odd ones below; these mark the last branch
            // on each side. Three children give 2 and 1, four give 2 and 3.
            int lastAboveIndex = (children.Count % 2 == 0) ? this.children.Count - 2 : this.children.Count - 1;
            int lastUnderIndex = (children.Count % 2 == 0) ? this.children.Count - 1 : this.children.Count - 2;
            var lines = new List<Line>();
            var elements = new List<ElementToPaint<T>>();

            int index = 0;
            foreach (var child in this.children)
            {
                state.Elements.Push(new RenderContents<T>());
                var size = child.Render(state);
                var context = state.Elements.Pop();
                maxWidth = Math.Max(maxWidth, size.Width);

                int current = size.Height / 2;
                int previous = current;

                if (index % 2 == 0)
                {
                    // aboveSize walks upward, in negative y, to this branch's wire at the child's
                    // vertical middle. The first branch on each side sits only half the offset
                    // from the centre.
                    aboveSize -= previous;
                    aboveSize -= index == 0 ? offset / 2 : offset;
                    topExtension = Math.Min(topExtension, aboveSize - current);

                    lines.Add(new Line(0, aboveSize, cableSize, aboveSize));

                    if (child.GetType() == typeof(CircuitElement<T>))
                    {
                        lines.Add(new Line(cableSize, aboveSize, cableSize + size.Width, aboveSize));
                    }

                    // Shifts the child's own contents so its middle lands on the branch wire, one
                    // cable length to the right of the left rail.
                    int elementOffset = aboveSize - current;

                    foreach (var line in context.Lines)
                    {
                        lines.Add(line.Offset(cableSize, elementOffset));
                    }

                    foreach (var element in context.Elements)
                    {
                        elements.Add(element.Offset(cableSize, elementOffset));
                    }

                    lines.Add(new Line(
                            cableSize + size.Width,
                            aboveSize,
                            cableSize + size.Width + cableSize, aboveSize));

                    // Right stub ends are recorded so that narrower branches can be extended to
                    // the widest one.
                    middlePoints.Add(new Point(cableSize + size.Width + cableSize, aboveSize));

                    if (index != lastAboveIndex)
                    {
                        // Subtracting what's left of `current` so that in next
                        // iteration we move by the full height
                        aboveSize -= current;
                    }
                }
                else
                {
                    underSize += previous;
                    underSize += index == 1 ? offset / 2 : offset;

                    // Branches below the centre can only grow the bottom edge; branches above only
                    // grow the top edge, which is tracked as a negative minimum.
                    bottomExtension = Math.Max(bottomExtension, underSize + current);

                    lines.Add(new Line(0, underSize, cableSize, underSize));

                    int elementOffset = underSize - current;

                    foreach (var line in context.Lines)
                    {
                        lines.Add(line.Offset(cableSize, elementOffset));
                    }

                    foreach (var element in context.Elements)
                    {
                        elements.Add(element.Offset(cableSize, elementOffset));
                    }

                    lines.Add(new Line(
                            cableSize + size.Width,
                            underSize,
                            cableSize + size.Width + cableSize, underSize));

                    middlePoints.Add(new Point(cableSize + size.Width + cableSize, underSize));

                    if (index != lastUnderIndex)
                    {
                        underSize += current;
                    }
                }

                index++;
            }

            // Trace: two 20x10 children with cable 5 and offset 8 put wires at y -9 and 9 and
            // edges at -14 and 14. innerWidth is 30, so the size is 30x28 after shifting down by
            // 14.
            int innerWidth = cableSize + maxWidth + cableSize;

            foreach (var point in middlePoints)
            {
                if (point.X < innerWidth)
                {
                    lines.Add(new Line(point, new Point(innerWidth, point.Y)));
                }
            }

            // The rails run from the last wire above to the last wire below, which is why the last
            // branch on each side skips the final half-height step.
            lines.Add(new Line(new Point(0, aboveSize), new Point(0, underSize)));
            lines.Add(new Line(new Point(innerWidth, aboveSize), new Point(innerWidth, underSize)));

            var dest = state.Elements.Peek();

            foreach (var line in lines)
            {
                // Shifting by -topExtension moves the top edge to y 0, which leaves the centre
                // wire at y equal to the old top extension's magnitude.
                dest.Lines.Add(line.Offset(0, -topExtension));
            }

            foreach (var element in elements)
            {
                dest.Elements.Add(element.Offset(0, -topExtension));
            }

            return new Size(innerWidth, bottomExtension - topExtension);
        }

        #endregion
    }
}
