/*
 * Serializes a model into the LanteTix string syntax by walking it with a pair of callbacks that
 * share one ToStringState. The before callback opens a new text buffer and type marker for each
 * series or parallel group. The after callback closes that buffer into its parent, or appends a
 * circuit element to the innermost open buffer. This relies on Iterate calling the before callback
 * ahead of a group's children and the after callback once they are done. An optional "{title}_"
 * prefix is added at the end.
 */
using System.Collections.Generic;
using System.Text;

namespace LanteTix.MathNG.EISModels.Parsers.LanteTix
{

    internal class LanteTixModelToString<T>
    {
        /// <summary>
        /// Converts the model to the impedance spectroscopy string representation.
        /// </summary>
        /// <param name="model">The model.</param>
        /// <returns></returns>
        public static string ModelToString(Model<T> model)
        {
            // A fresh state per call, so the stacks always start empty and Result is empty if
            // nothing sets it.
            ToStringState state = new ToStringState();

            model.Iterate(state, ToStringCallbackBefore, ToStringCallbackAfter);

            // The title prefix is the same "{title}_" form that
            // LanteTixModelParser.CombineModelTitle builds.
            if (!string.IsNullOrEmpty(model.Title))
            {
                return "{" + model.Title + "}_" + state.Result;
            }
            else
            {
                return state.Result;
            }
        }

        #region private methods

        /// <summary>
        /// Circuit elements push nothing, so the stack depth equals the number of groups currently
        /// open.
        /// </summary>
        private static void ToStringCallbackBefore(ModelElement<T> element, ToStringState state)
        {
            if (typeof(SeriesModel<T>).IsAssignableFrom(element.GetType()))
            {
                state.Output.Push(new StringBuilder());
                state.Types.Push((byte)SeriesParallel.Series);
            }
            else if (typeof(ParallelModel<T>).IsAssignableFrom(element.GetType()))
            {
                state.Output.Push(new StringBuilder());
                state.Types.Push((byte)SeriesParallel.Parallel);
            }
        }

        /// <summary>
        /// Closes a series or parallel buffer into its parent, or appends a circuit element to the
        /// current buffer. The result re-parses with LanteTixModelParser: nested groups are joined
        /// with '-', and parallel children are each wrapped in brackets.
        /// </summary>
        private static void ToStringCallbackAfter(ModelElement<T> element, ToStringState state)
        {
            if (typeof(SeriesModel<T>).IsAssignableFrom(element.GetType()))
            {
                StringBuilder output = state.Output.Pop();
                state.Types.Pop();

                // The outermost group has closed, so its text is the whole expression.
                if (state.Output.Count == 0)
                {
                    state.Result = output.ToString();
                }
                else
                {
                    byte topType = state.Types.Peek();
                    StringBuilder topOut = state.Output.Peek();

                    if (topType == (byte)SeriesParallel.Series)
                    {
                        // A '-' separates this group from earlier text in a series; the first
                        // child of a series gets none.
                        if (topOut.Length > 0)
                        {
                            topOut.Append('-');
                        }

                        topOut.Append(output.ToString());
                    }
                    else
                    {
                        // Each branch of a parallel group gets its own brackets, as in "(R)(C)".
                        topOut.Append('(');
                        topOut.Append(output.ToString());
                        topOut.Append(')');
                    }
                }
            }
            else if (typeof(ParallelModel<T>).IsAssignableFrom(element.GetType()))
            {
                StringBuilder output = state.Output.Pop();
                state.Types.Pop();

                if (state.Output.Count == 0)
                {
                    state.Result = output.ToString();
                }
                else
                {
                    byte topType = state.Types.Peek();
                    StringBuilder topOut = state.Output.Peek();
                    // A parallel group's text already brackets every branch, so no extra brackets
                    // are added inside a series.
                    if (topType == (byte)SeriesParallel.Series)
                    {
                        if (topOut.Length > 0)
                        {
                            topOut.Append('-');
                        }

                        topOut.Append(output.ToString());
                    }
                    else
                    {
                        topOut.Append('(');
                        topOut.Append(output.ToString());
                        topOut.Append(')');
                    }
                }
            }
            else if (typeof(CircuitElement<T>).IsAssignableFrom(element.GetType()) && state.Types.Count == 0) //single element model
            {
                // The whole model is one element, so no group buffer exists to append to.
                state.Result = ElementToString((CircuitElement<T>)element);
            }
            else
            {
                byte type = state.Types.Peek();
                StringBuilder outp = state.Output.Peek();

                if (type == (byte)SeriesParallel.Series)
                {
                    // Adjacent elements need no hyphen, because the parser starts a new part at
                    // each upper-case letter. A hyphen is needed only after a closed group. For
                    // example, series [parallel(R, C), W] gives "(R)(C)" and then "-W", while
                    // series [R, C] gives "RC".
                    if (outp.Length > 0 && (state.Previous == null || !typeof(CircuitElement<T>).IsAssignableFrom(state.Previous.GetType())))
                    {
                        outp.Append('-'); // indicates link to other element
                    }

                    outp.Append(ElementToString((CircuitElement<T>)element));
                }
                else
                {
                    // In a parallel group, a bare element is one branch and is wrapped like any
                    // other branch.
                    outp.Append('(');
                    outp.Append(ElementToString((CircuitElement<T>)element));
                    outp.Append(')');
                }
            }

            // Groups are recorded as Previous too. That is what makes an element that follows a
            // group get its hyphen.
            state.Previous = element;
        }

        private static string ElementToString(CircuitElement<T> element)
        {
            // Arguments go in square brackets only when non-empty, as in "R" versus "Q[l0.1]".
            return element.Abbreviation + (!string.IsNullOrEmpty(element.Arguments) ? "[" + element.Arguments + "]" : string.Empty);
        }

        #endregion

        /// <summary>
        /// ToString state encapsulation.
        /// </summary>
        private class ToStringState
        {
            /// <summary>
            /// Output and Types are always pushed and popped together, so the two tops describe the
            /// same open group.
            /// </summary>
            private readonly Stack<StringBuilder> outp;
            private readonly Stack<byte> typess;

            public ToStringState()
            {
                outp = new Stack<StringBuilder>();
                typess = new Stack<byte>();
                Result = string.Empty;
            }

            public Stack<StringBuilder> Output => outp;
            public Stack<byte> Types => typess;
            public string Result { get; set; }
            public ModelElement<T> Previous { get; set; }
        }
    }
}
