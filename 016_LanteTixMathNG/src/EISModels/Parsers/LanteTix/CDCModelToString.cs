using System.Collections.Generic;
using System.Text;

namespace LanteTix.MathNG.EISModels.Parsers.LanteTix
{
    /// <summary>
    /// Convert a model to its starndard ciruit descirption code (CDC) representation
    /// </summary>
    /// <typeparam name="T"></typeparam>
    internal class CDCModelToString<T>
    {
        /// <summary>
        /// Converts the model to the impedance spectroscopy circuit description code.
        /// </summary>
        /// <param name="model">The model.</param>
        /// <returns></returns>
        public static string ModelToString(Model<T> model)
        {
            // Walks the tree depth-first. The before-callback opens a buffer for each series or
            // parallel node, and the after-callback closes it into its parent. When Iterate
            // returns, Result holds the text for the whole tree.
            var state = new ToStringState();

            // The title prefix is added only after the whole tree has been written.
            model.Iterate(state, ToStringCallbackBefore, ToStringCallbackAfter);

            // The title prefix is "{title}_", the same form that
            // LanteTixModelParser.CombineModelTitle builds and TitleRegex splits off again.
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
        /// Pushes one output buffer and one kind marker per series or parallel node. The two stacks
        /// always change together, so a Peek on one describes the top of the other.
        /// </summary>
        private static void ToStringCallbackBefore(ModelElement<T> element, ToStringState state)
        {
            // Matches the exact runtime type, so only SeriesModel<T> and ParallelModel<T>
            // themselves open a buffer.
            if (element.GetType() == typeof(SeriesModel<T>))
            {
                state.Output.Push(new StringBuilder());
                state.Types.Push((byte)SeriesParallel.Series);
            }
            else if (element.GetType() == typeof(ParallelModel<T>))
            {
                state.Output.Push(new StringBuilder());
                state.Types.Push((byte)SeriesParallel.Parallel);
            }
        }

        private static void ToStringCallbackAfter(ModelElement<T> element, ToStringState state)
        {
            if (element.GetType() == typeof(SeriesModel<T>))
            {
                StringBuilder local = state.Output.Pop();
                state.Types.Pop();

                // An empty stack after the pop means this node was the root, so its text is the
                // final result.
                if (state.Output.Count == 0)
                {
                    state.Result = local.ToString();
                }
                else
                {
                    byte prevType = state.Types.Peek();
                    StringBuilder prevOut = state.Output.Peek();

                    // Inside a series parent, a nested series is written on in line; inside a
                    // parallel parent, it is one branch in square brackets, as in "[RC]W".
                    if (prevType == (byte)SeriesParallel.Series)
                    {
                        prevOut.Append(local.ToString());
                    }
                    else
                    {
                        prevOut.Append('[');
                        prevOut.Append(local.ToString());
                        prevOut.Append(']');
                    }
                }
            }
            else if (element.GetType() == typeof(ParallelModel<T>))
            {
                StringBuilder local = state.Output.Pop();
                state.Types.Pop();

                if (state.Output.Count == 0)
                {
                    state.Result = local.ToString();
                }
                else
                {
                    byte prevType = state.Types.Peek();
                    StringBuilder prevOut = state.Output.Peek();
                    // A parallel group inside a series is written in square brackets, as in
                    // "R[RC]"; inside a parallel parent, its branches join the parent's.
                    if (prevType == (byte)SeriesParallel.Series)
                    {
                        prevOut.Append('[');
                        prevOut.Append(local.ToString());
                        prevOut.Append(']');
                    }
                    else
                    {
                        prevOut.Append(local.ToString());
                    }
                }
            }
            else if (typeof(CircuitElement<T>).IsAssignableFrom(element.GetType()) && state.Types.Count == 0) //single element model
            {
                state.Result = ElementToString((CircuitElement<T>)element);
            }
            else
            {
                byte type = state.Types.Peek();
                StringBuilder outp = state.Output.Peek();

                if (type == (byte)SeriesParallel.Series || outp.Length > 0 || state.Output.Count > 1)
                {
                    // Elements are written next to each other, as in "RC", since an upper-case
                    // letter already starts a new element.
                    outp.Append(ElementToString((CircuitElement<T>)element));
                }
                else
                {
                    // A model that is one parallel group must start with '[', as in "[R]C".
                    outp.Append('[');
                    outp.Append(ElementToString((CircuitElement<T>)element));
                    outp.Append(']');
                }
            }

            // Recorded after every node, groups included.
            state.Previous = element;
        }

        private static string ElementToString(CircuitElement<T> element)
        {
            // Arguments are written in square brackets only when they are non-empty. For example,
            // "R" with "1,2" becomes "R[1,2]".
            return element.Abbreviation + (!string.IsNullOrEmpty(element.Arguments) ? "[" + element.Arguments + "]" : string.Empty);
        }

        #endregion

        /// <summary>
        /// ToString state encapsulation.
        /// </summary>
        private class ToStringState
        {
            /// <summary>
            /// Output and Types are parallel stacks: the top StringBuilder collects the text of the
            /// group whose kind is on top of Types.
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
