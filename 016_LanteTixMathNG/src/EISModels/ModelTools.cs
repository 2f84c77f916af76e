/*
 * Maps positions back to circuit elements: a parameter index to the element that owns it, or a
 * character position in the model string to the element written there. Both depend on
 * GetCircuitElements listing elements in the same order as their parameters and their text.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace LanteTix.MathNG.EISModels
{
    public static class ModelTools
    {
        public static CircuitElement<T> ElementFromParameterIndex<T>(Model<T> model, int pIndex)
        {
            var elements = model.GetCircuitElements();
            int index = 0;

            foreach (var element in elements)
            {
                // Running total of parameter counts. With counts 1, 2 and 3, pIndex 2 first passes
                // 1, then reaches 3 > 2 and returns the second element; an index past the total
                // throws.
                index += element.GetElementParameters().Count;
                
                if (index > pIndex)
                {
                    return element;
                }
            }

            throw new ArgumentOutOfRangeException("pIndex");
        }

        public static CircuitElement<T> ElementFromStringIndex<T>(
            Model<T> model, string expression, int sIndex)
        {
            int titleLength = string.IsNullOrEmpty(model.Title) ?
                    0 : model.Title.Length + 3;

            // Drops the "{title}_" prefix that Model.ToString adds, which is three characters
            // longer than the title. From here on, sIndex is measured from the start of the
            // circuit text.
            expression = expression.Substring(titleLength);

            if (sIndex < 0 || sIndex > expression.Length)
            {
                return null;
            }

            var sb = EscapeBrackets(expression);
            expression = sb.ToString();

            var elements = new List<CircuitElement<T>>(
                    model.GetCircuitElements());

            // Matches an uppercase letter, optionally followed by lowercase letters, digits or '#'
            // plus any '$' padding, such as "Zarc", or "R" in "RC". The match count must equal the
            // element count, and element i pairs with match i.
            var regex = new Regex(@"([A-Z](?>[a-z0-9#]+\$*)?)");
            var matches = regex.Matches(expression);

            if (matches.Count != elements.Count)
            {
                throw new InvalidOperationException(
                        "The number of elements found in the expression " +
                        "does not match the parsed model.");
            }

            for (int i = 0; i < matches.Count; i++)
            {
                var m = matches[i];

                if (sIndex >= m.Index && sIndex < m.Index + m.Length)
                {
                    return elements[i];
                }
            }

            return null;
        }

        /// <summary>
        /// Replaces every bracketed span, brackets included, with '$' characters of the same
        /// length, so match positions still line up with the original string; for example, "R[1]C"
        /// becomes "R$$$C".
        /// </summary>
        private static StringBuilder EscapeBrackets(string expression)
        {
            // Do not touch elements inside brackets
            // (they are parameters, not elements)
            StringBuilder sb = new StringBuilder();
            int stack = 0;

            for (int i = 0; i < expression.Length; i++)
            {
                char ch = expression[i];

                if (ch != '[' && stack == 0)
                {
                    sb.Append(ch);
                }
                else if (ch == '[')
                {
                    stack++;
                    sb.Append('$');
                }
                else if (ch == ']')
                {
                    stack--;
                    sb.Append('$');
                }
                else
                {
                    sb.Append('$');
                }
            }

            Debug.Assert(expression.Length == sb.Length, "bracket escape mismatch");
            return sb;
        }
    }
}
