using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using LanteTix.MathNG.EISModels.Parsers.LanteTix;

namespace LanteTix.MathNG.EISModels.Parsers.CDC
{
    /// <summary>
    /// Parser class for Impedance expression strings in CDC syntax syntax. Use this parser if you want to convert any model to an expression in CDC syntax.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <seealso cref="MathNG.EISModels.IModelParser{T}" />
    public class CDCModelParser<T> : IModelParser<T>
    {
        #region IModelParser methods

        /// <summary>
        /// Parses the specified string.
        /// </summary>
        /// <param name="input">String.</param>
        /// <param name="elementFactory">Element factory.</param>
        /// <returns>The parsed model.</returns>
        /// <exception cref="System.FormatException"></exception>
        public Model<T> Parse(string input, IElementFactory<T> elementFactory)
        {
            // A null or empty string is rejected. Whitespace is passed on to SplitParts.
            if (string.IsNullOrEmpty(input))
            {
                throw new FormatException("Input is empty");
            }

            // The nesting alternates kind. The top level is a series unless the text starts with
            // '['. Each bracket level then flips between series and parallel.
            bool isSeries = input[0] != '[';
            ModelElement<T> element = ParseInput(input, isSeries, elementFactory);

            // This notation has no title syntax, so the model title is always empty.
            return new Model<T>(string.Empty, element);
        }

        /// <summary>
        /// Outputs the specified model.
        /// </summary>
        /// <param name="model">Model.</param>
        /// <returns>
        /// Model as string.
        /// </returns>
        public string Output(Model<T> model)
        {
            return CDCModelToString<T>.ModelToString(model);
        }

        #endregion

        #region strucure finding methods

        /// <summary>
        /// Returns the element to which the given text index in the expression string refers to.
        /// If the expression is not associated with the given model, null will be returned.
        /// </summary>
        /// <param name="model">The parsed model.</param>
        /// <param name="expression">The expression string.</param>
        /// <param name="sIndex">Character index in the string.</param>
        /// <returns>
        /// Element found.
        /// </returns>
        public CircuitElement<T> ElementFromStringIndex(Model<T> model, string expression, int sIndex)
        {
            if (sIndex < 0 || sIndex > expression.Length)
            {
                return null;
            }

            // CDC has no arguments and no title, so every element symbol in the text is one
            // element of the model, in the same left-to-right order.
            var elements = new List<CircuitElement<T>>(model.GetCircuitElements());
            MatchCollection ms = allElementsRegex.Matches(expression);

            if (ms.Count != elements.Count)
            {
                return null;
            }

            for (int i = 0; i < ms.Count; i++)
            {
                if (sIndex >= ms[i].Index && sIndex < ms[i].Index + ms[i].Length)
                {
                    return elements[i];
                }
            }

            return null;
        }

        /// <summary>
        /// Returns the text index and text length of the given element which is part of the given parsed model by the given model string.
        /// </summary>
        /// <param name="model">The parsed model</param>
        /// <param name="expression">The expression string</param>
        /// <param name="element">The element</param>
        /// <returns>
        /// Tupel constisting of index and length in the string.
        /// Both will be -1 if the given model expression is not suited for the given model structure.
        /// </returns>
        public (int textIndex, int textLength) StringIndexFromElement(Model<T> model, string expression, CircuitElement<T> element)
        {
            var elements = new List<CircuitElement<T>>(model.GetCircuitElements());
            int elIndex = elements.IndexOf(element);
            MatchCollection ms = allElementsRegex.Matches(expression);

            if (elIndex < 0 || ms.Count != elements.Count)
            {
                return (-1, -1);
            }

            return (ms[elIndex].Index, ms[elIndex].Length);
        }

        #endregion

        #region private methods

        /// <summary>
        /// Splits one nesting level into parts. Each top-level "[...]" is one part, given without
        /// its brackets. Each upper-case letter starts a new element part. For example, "R[RC]W"
        /// gives "R", "RC" and "W".
        /// </summary>
        private static List<string> SplitParts(string input)
        {
            var sb = new StringBuilder();
            var parts = new List<string>();

            int argBrCount = 0;

            for (int i = 0; i < input.Length; i++)
            {
                char c = input[i];
                // Nested brackets are copied into the part. Only the closing bracket that ends the
                // top level closes the part.
                if (argBrCount > 0) // we are in an argument bracket
                {
                    if (c == '[')
                    {
                        argBrCount++;
                        sb.Append(c);
                        continue;
                    }
                    if (c == ']')
                    {
                        argBrCount--;
                        if (argBrCount == 0)
                        {
                            parts.Add(sb.ToString());
                            sb.Clear();
                        }
                        else
                        {
                            sb.Append(c);
                        }
                        continue;
                    }

                    sb.Append(c);
                    continue;
                }

                if (c == '[')
                {
                    // Text collected before a '[' is a complete element part.
                    if (sb.Length > 0)
                    {
                        parts.Add(sb.ToString());
                    }
                    sb.Clear();
                    argBrCount++;
                    continue;
                }
                if (c == ']')
                {
                    throw new FormatException("Unexpected closing bracket");
                }

                // A part must begin with an upper-case letter. Lower-case letters and digits may
                // only follow one.
                if (!char.IsUpper(c) && sb.Length == 0)
                {
                    throw new FormatException("Unexpected non upper-case char");
                }
                if (!char.IsUpper(c))
                {
                    sb.Append(c);
                    continue;
                }
                if (char.IsUpper(c) && sb.Length > 0)
                {
                    parts.Add(sb.ToString());
                    sb.Clear();
                    sb.Append(c);
                    continue;
                }

                sb.Append(c);
            }
            if (sb.Length > 0)
            {
                parts.Add(sb.ToString());
            }

            return parts;
        }

        private ModelElement<T> ParseInput(string input, bool isSeries, IElementFactory<T> elementFactory)
        {
            List<string> parsedInput = SplitParts(input);
            // A single part that is also a complete element ends the recursion. The arguments are
            // always passed as empty.
            if (parsedInput.Count == 1 && elementRegex.IsMatch(input))
            {
                return elementFactory.GetElement(parsedInput[0], string.Empty, this) ?? throw new FormatException("Element not found: " + parsedInput[0]);
            }

            // A single bracketed group keeps the current kind, so "[RC]" at the top level is parallel.
            if (parsedInput.Count == 1 && parsedInput[0] != input)
            {
                return ParseInput(parsedInput[0], isSeries, elementFactory);
            }

            // A single part that is not an element would recurse on the same text without end, so
            // it is rejected.
            if (parsedInput.Count == 1)
            {
                throw new FormatException("Invalid format");
            }

            var models = new List<ModelElement<T>>();

            foreach (string str in parsedInput)
            {
                // Each part is parsed as the opposite kind. For example, in "R[RC]" the part "RC"
                // becomes a parallel model of R and C.
                models.Add(ParseInput(str, !isSeries, elementFactory));
            }

            return isSeries ? new SeriesModel<T>(models) : new ParallelModel<T>(models) as ModelElement<T>;
        }

        #endregion

        /// <summary>
        /// Unlike the LanteTix element pattern, '#' is not allowed in the element body.
        /// </summary>
        private readonly Regex elementRegex = new Regex(@"^([A-Z][a-z0-9]*)(?>\[(.+)\])?$",
            RegexOptions.Compiled);

        /// <summary>
        /// Without anchors, every element symbol in the string is found in order.
        /// </summary>
        private static readonly Regex allElementsRegex = new Regex(@"[A-Z][a-z0-9]*",
            RegexOptions.Compiled);
    }
}
