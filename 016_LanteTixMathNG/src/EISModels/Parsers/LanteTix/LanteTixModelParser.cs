using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using System.Text.RegularExpressions;

namespace LanteTix.MathNG.EISModels.Parsers.LanteTix
{
    /// <summary>
    /// Parser class for Impedance expression strings in LanteTix syntax.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <seealso cref="MathNG.EISModels.IModelParser{T}" />
    public class LanteTixModelParser<T> : IModelParser<T>
    {
        #region static methods

        /// <summary>
        /// Combines a title and model string into a single string.
        /// </summary>
        /// <param name="title">The title.</param>
        /// <param name="model">The model.</param>
        /// <returns>
        /// Combined string as {title}_model.
        /// </returns>
        public static string CombineModelTitle(string title, string model)
        {
            if (string.IsNullOrEmpty(model))
            {
                return string.Empty;
            }

            if (string.IsNullOrEmpty(title))
            {
                return model;
            }

            return "{" + title + "}_" + model;
        }

        /// <summary>
        /// Splits the given model string into title and the pure model expression.
        /// </summary>
        /// <param name="combinedModel">The combined model.</param>
        /// <returns>
        /// Tuple as title and model.
        /// </returns>
        public static (string, string) SplitModel(string combinedModel)
        {
            // Group 1 is the optional "{title}" part without its braces, and group 2 is the rest.
            // For example, "{fit}_R-C" gives ("fit", "R-C"). A string without a title gives an
            // empty title and the whole string as the model.
            Match match = TitleRegex.Match(combinedModel);
            if (!match.Success)
            {
                // Thrown when TitleRegex finds no match. A null string is not checked here.
                throw new FormatException("Invalid model string");
            }

            string title = match.Groups[1].Success ? match.Groups[1].Value : string.Empty;
            return (title, match.Groups[2].Value);
        }

        /// <summary>
        /// Determines whether the specified character is a valid element body character.
        /// </summary>
        /// <param name="c">The c.</param>
        /// <returns>
        ///   <c>true</c> if the specified character is a valid element body character; otherwise, <c>false</c>.
        /// </returns>
        public static bool IsElementBodyChar(char c)
        {
            // elements cannot have upper-case letters and cannot contain brackets, therefore limited charset
            return char.IsLower(c) || char.IsDigit(c) || c == '#';
        }

        /// <summary>
        /// Determines whether the specified character is a valid element header character.
        /// </summary>
        /// <param name="c">The c.</param>
        /// <returns>
        ///   <c>true</c> if the specified character is a valid element header character; otherwise, <c>false</c>.
        /// </returns>
        public static bool IsElementHeaderChar(char c)
        {
            // An element always starts with exactly one upper-case letter.
            return char.IsUpper(c);
        }

        /// <summary>
        /// Determines whether the specified character is a charcter used by the structure of the model string
        /// (see <see cref="SeriesModel{T}"/> and <see cref="ParallelModel{T}"/>.
        /// </summary>
        /// <param name="c">The character to test.</param>
        /// <returns>
        ///   <c>true</c> if the specified is a character used by the structure of the model string; otherwise, <c>false</c>.
        /// </returns>
        public static bool IsStructuralCharacter(char c)
        {
            return c == '{' || c == '}' || c == '-' || c == '(' || c == ')' || c == '_';
        }

        #endregion

        #region constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="LanteTixModelParser{T}"/> class.
        /// </summary>
        public LanteTixModelParser() { }

        #endregion

        #region IModelParser methods

        /// <summary>
        /// Parses a model from the LanteTix syntax string.
        /// </summary>
        /// <param name="input">String to be parsed</param>
        /// <param name="elementFactory"></param>
        /// <exception cref="FormatException"></exception>
        /// <returns></returns>
        public Model<T> Parse(string input, IElementFactory<T> elementFactory)
        {
            // Rejects whitespace-only input as well as empty input, before any regex work.
            if (string.IsNullOrWhiteSpace(input))
            {
                throw new FormatException("Empty string passed");
            }

            Match titleMatch = TitleRegex.Match(input);

            if (!titleMatch.Success || !titleMatch.Groups[2].Success)
            {
                throw new FormatException("Invalid model string");
            }

            string title = string.Empty;

            if (titleMatch.Groups[1].Success)
            {
                title = titleMatch.Groups[1].Value;
            }

            // Only the model part is trimmed. The title keeps any spaces inside its braces.
            string model = titleMatch.Groups[2].Value.Trim();

            // Runs the structural checks on the whole string once, so the recursive ParsePart
            // calls can assume brackets are balanced and hyphens sit in valid places.
            PreliminaryCheck(model);

            ModelElement<T> element = ParsePart(model, elementFactory);

            return new Model<T>(title, element);
        }

        /// <summary>
        /// Outputs a model in LanteTix syntax.
        /// </summary>
        /// <param name="model">The model to output.</param>
        public string Output(Model<T> model)
        {
            return LanteTixModelToString<T>.ModelToString(model);
        }

        #endregion

        #region element finder methods

        /// <summary>
        /// Returns the element to which the given text index in the expression string refers to.
        /// </summary>
        /// <param name="model">The parsed model.</param>
        /// <param name="expression">The expression string.</param>
        /// <param name="sIndex">Character index in the string.</param>
        /// <returns>Element found.</returns>
        public CircuitElement<T> ElementFromStringIndex(Model<T> model, string expression, int sIndex)
        {
            // The title prefix "{title}_" is the title length plus 3 characters. For example,
            // "{ab}_" has length 5 for the title "ab". After the cut, sIndex counts from the start
            // of the model part.
            int prefixLen = string.IsNullOrEmpty(model.Title) ? 0 : model.Title.Length + 3;
            expression = expression.Substring(prefixLen);

            // An index equal to the length is let through, but no match can contain it, so it ends
            // up returning null.
            if (sIndex < 0 || sIndex > expression.Length)
            {
                return null;
            }

            // Argument text is replaced by '$' with the same length. Element symbols inside
            // arguments are then not counted, and match positions still line up with the original
            // string.
            StringBuilder sb = EscapeBrackets(expression);
            expression = sb.ToString();

            List<CircuitElement<T>> elements = new List<CircuitElement<T>>(model.GetCircuitElements());
            MatchCollection ms = AllElementsRegex.Matches(expression);

            // Matches are paired with elements by position, so GetCircuitElements has to list
            // elements in the same left-to-right order as the text.
            if (ms.Count != elements.Count)
            {
                throw new InvalidOperationException("The number of elements found in the expression does not match the parsed model.");
            }

            for (int i = 0; i < ms.Count; i++)
            {
                Match m = ms[i];
                // Because the argument brackets are escaped, each match covers only the element
                // symbol. An index pointing into "[...]" therefore finds no element and gives
                // null.
                if (sIndex >= m.Index && sIndex < (m.Index + m.Length))
                {
                    return elements[i];
                }
            }

            return null;
        }

        /// <summary>
        /// Returns the text index and text length of the given element which is part of the given parsed model by the given model string.
        /// </summary>
        /// <param name="model">The parsed model.</param>
        /// <param name="expression">The expression string.</param>
        /// <param name="element">The element.</param>
        /// <returns>Tuple consisting of index and length in the string.</returns>
        /// <exception cref="InvalidOperationException">
        /// The element is not part of the given model.
        /// or
        /// The number of elements found in the expression does not match the parsed model.
        /// </exception>
        public (int textIndex, int textLength) StringIndexFromElement(Model<T> model, string expression, CircuitElement<T> element)
        {
            List<CircuitElement<T>> elements = new List<CircuitElement<T>>(model.GetCircuitElements());

            if (!elements.Contains(element))
            {
                throw new InvalidOperationException("The element is not part of the given model.");
            }

            int el_index = elements.IndexOf(element);

            // The prefix is removed the same way as in ElementFromStringIndex, so the returned
            // index counts from the start of the model part, not from the start of the full
            // string.
            int prefixLen = string.IsNullOrEmpty(model.Title) ? 0 : model.Title.Length + 3;
            expression = expression.Substring(prefixLen);

            MatchCollection ms = AllElementsRegex.Matches(EscapeBrackets(expression).ToString());

            if (ms.Count != elements.Count)
            {
                throw new InvalidOperationException("The number of elements found in the expression does not match the parsed model.");
            }

            // el_index relies on the same order match between GetCircuitElements and the text that
            // ElementFromStringIndex uses.
            Match match = ms[el_index];

            int symlen = match.Length;
            // The match covers only the symbol, because the arguments were escaped to '$'. The
            // brackets and arguments are added back here. For example, "R[1,2]" gives 1 + 3 + 2 =
            // 6.
            if(element.Arguments.Length > 0)
            {
                symlen += element.Arguments.Length + 2;
            }

            return (match.Index, symlen);
        }

        #endregion

        #region private methods

        private static void PreliminaryCheck(string model)
        {
            // Checks run on the escaped string, so characters such as '-' or '(' inside arguments
            // are not seen as structure.
            string charEscaped = EscapeBrackets(model).ToString();

            if (charEscaped.StartsWith("-") || charEscaped.EndsWith("-"))
            {
                throw new FormatException("Expression must not start or end with '-'");
            }
            if (charEscaped.Contains("--"))
            {
                throw new FormatException("Expression must not contain '--'");
            }

            // Argument brackets have already been turned into '$' by the escape, so on this
            // escaped string only a stray ']' changes countArgBrackets. Unclosed '[' are counted
            // on the raw string below.
            int countBrackets = 0; // check whether each open bracket has a respected closing bracket and vice versa
            int countArgBrackets = 0;
            foreach (char c in charEscaped)
            {
                if (c == '(')
                {
                    countBrackets++;
                }
                else if (c == ')')
                {
                    countBrackets--;
                }
                else if (c == '[')
                {
                    countArgBrackets++;
                }
                else if (c == ']')
                {
                    countArgBrackets--;
                }

                // A running count below zero means a ')' came before its matching '('. This is
                // caught at that point, even when the totals would balance at the end.
                if (countBrackets < 0)
                {
                    throw new FormatException("More closing before opening brackets.");
                }

                if (countArgBrackets < 0)
                {
                    throw new FormatException("More closing before opening argument brackets.");
                }
            }
            foreach (char c in model)
            {
                if (c == '[')
                {
                    countArgBrackets++;
                }
                else if (c == ']')
                {
                    countArgBrackets--;
                }
            }
            if (countBrackets != 0)
            {
                throw new FormatException("Bracket count mismatch");
            }
            if (countArgBrackets != 0)
            {
                throw new FormatException("Argument bracket count mismatch");
            }

            // The pair checks below need a next character, so the loop stops one character before
            // the end.
            for (int i = 0; i < charEscaped.Length - 1; i++)
            {
                char current = charEscaped[i];
                char next = charEscaped[i + 1];

                // An opening bracket must start either a new element or another bracket. For
                // example, "(-R)" fails here.
                if (current == '(' && !IsElementHeaderChar(next) && next != '(')
                {
                    throw new FormatException("Bracket not followed by new element or bracket");
                }
                // After ')' there may only be another '(' (the next parallel branch), a '-'
                // (series link) or another ')'.
                if (current == ')' && next != '(' && next != '-' && next != ')')
                {
                    throw new FormatException("Closing bracket not followed by open bracket or hyphen");
                }
                // An element followed directly by '(' is rejected. A series link to a bracket
                // group needs '-', as in "R-(C)".
                if ((IsElementHeaderChar(current) || IsElementBodyChar(current)) && next == '(')
                {
                    throw new FormatException("Missing hyphen between element and bracket");
                }
            }
        }

        /// <summary>
        /// Keeps every character outside argument brackets and writes '$' for each bracket and for
        /// each character inside them. For example, "R[a]-C" becomes "R$$$-C". The length never
        /// changes, so indexes in the result are also indexes in the input.
        /// </summary>
        private static StringBuilder EscapeBrackets(string expression)
        {
            StringBuilder sb = new StringBuilder();

            int bracketCount = 0;

            for (int i = 0; i < expression.Length; i++)
            {
                char c = expression[i];

                // Characters other than '[' at depth 0 are copied unchanged. This includes a stray
                // ']', which never reaches the decrement branch at that depth.
                if (c != '[' && bracketCount == 0)
                {
                    sb.Append(c);
                }
                else if (c == '[')
                {
                    bracketCount++;
                    sb.Append('$');
                }
                else if (c == ']')
                {
                    bracketCount--;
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

        /// <summary>
        /// Returns true only when the input starts with '(' and, outside argument brackets, never
        /// has a non-bracket character at depth 0. Examples: "(R)(C)" is parallel, "(R)-(C)" is not
        /// because of the '-' at depth 0, and "R" is not.
        /// </summary>
        private static bool IsParallel(string input)
        {
            if (string.IsNullOrEmpty(input))
            {
                return false;
            }

            if (input[0] != '(') // must begin with open bracket
            {
                return false;
            }

            int countbr = 1;
            int inBracketCount = 0;
            // The first character is already counted as the opening bracket, and the last
            // character is never read.
            for (int i = 1; i < input.Length - 1; i++)
            {
                if (inBracketCount > 0) // ignore whatever is in between argument brackets
                {
                    if (input[i] == ']')
                    {
                        inBracketCount--;
                    }
                    else if (input[i] == '[')
                    {
                        inBracketCount++;
                    }
                    continue;
                }

                if (input[i] == '[')
                {
                    inBracketCount++;
                    continue;
                }
                if (input[i] == ']')
                {
                    // A ']' outside argument brackets can only be a stray closing bracket.
                    throw new FormatException("Closing argument bracket unexpected");
                }
                if (input[i] == '(')
                {
                    countbr++;
                }
                else if (input[i] == ')')
                {
                    countbr--;
                }
                else
                {
                    // A non-bracket character at depth 0 lies between two top-level groups, so the
                    // input is a series of groups, not one parallel block.
                    if (countbr == 0)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        private ModelElement<T> ParsePart(string input, IElementFactory<T> elementFactory)
        {
            if (string.IsNullOrEmpty(input))
            {
                throw new FormatException("Part must not be empty");
            }

            // Each part begins either with an element header or with a bracket that opens a
            // parallel block.
            if (!char.IsUpper(input[0]) && input[0] != '(') // every element and parallel model beginns with an upper case character or a leading bracket
            {
                throw new FormatException("Part must begin with upper-case letter or bracket: " + input);
            }

            // Whole-string element matches are checked first, so a lone element never goes through
            // the series or parallel split.
            if (ElementRegex.IsMatch(input))
            {
                var (symbol, args) = ParseElement(input);

                // The parser passes itself, so the factory can see which notation the element came
                // from.
                var element = elementFactory.GetElement(symbol, args, this);
                if (element == null)
                {
                    throw new FormatException("Circuit element " + input + " not found");
                }

                return element;
            }

            // Anything that is neither a single element nor one parallel block is treated as a
            // series.
            if (!IsParallel(input))
            {
                return ParseSeries(input, elementFactory); // !IsParallel => IsSeries
            }

            return ParseParallel(input, elementFactory);
        }

        /// <summary>
        /// Group 1 is the symbol, and group 2 is the argument text without its brackets. The match
        /// is anchored at both ends, so input with anything after "]" is rejected.
        /// </summary>
        private (string, string) ParseElement(string input)
        {
            Match match = ElementRegex.Match(input);

            if (!match.Success || !match.Groups[1].Success)
            {
                throw new FormatException("Passed input " + input + " is not a valid element expression");
            }

            string symbol = match.Groups[1].Value;
            string args = string.Empty; // has to be empty if there are no valid arguments

            if (match.Groups[2].Success)
            {
                args = match.Groups[2].Value;
            }

            return (symbol, args);
        }

        private ModelElement<T> ParseSeries(string input, IElementFactory<T> elementFactory)
        {
            List<string> parts = new List<string>();

            // brCount tracks round-bracket depth, so a '-' or a new element is a split point only
            // at depth 0. argBrCount marks that the loop is inside "[...]".
            int brCount = 0;
            int argBrCount = 0;
            StringBuilder local = new StringBuilder();
            // True while the current part ends in element text. This lets "[" attach only to an
            // element, and lets an upper-case letter start a new part without a '-'.
            bool wasElement = false;

            // split string into parts
            // e.g. s1-(s1[l0.1,2]_p1)-p2
            // "s1" + "(s1[]_p1)" + "p2"
            for (int i = 0; i < input.Length; i++)
            {
                char c = input[i];
                // Inside "[...]" every character is copied as-is until the closing ']'.
                if (argBrCount > 0) // we are in an argument bracket
                {
                    if (c == ']')
                    {
                        argBrCount--;
                    }
                    local.Append(c);
                    continue;
                }

                if (!wasElement && c == '[')
                {
                    throw new FormatException("Arguments can only follow elements");
                }

                if (c == '-' && brCount == 0)
                {
                    parts.Add(local.ToString());
                    local.Clear();
                    wasElement = false;
                    continue;
                }
                if (c == '-')
                {
                    local.Append(c);
                    wasElement = false;
                    continue;
                }
                if (c == '(')
                {
                    brCount++;
                    local.Append(c);
                    wasElement = false;
                    continue;
                }
                if (c == ')')
                {
                    brCount--;
                    local.Append(c);
                    wasElement = false;
                    continue;
                }
                if (c == '[')
                {
                    argBrCount++;
                    local.Append(c);
                    wasElement = true;
                    continue;
                }
                // An upper-case letter right after element text at depth 0 starts a new series
                // part. For example, "RC" splits into "R" and "C", which matches the hyphen-less
                // output of the writer.
                if (brCount == 0 && wasElement && char.IsUpper(c)) // this is a new element, break to new part
                {
                    parts.Add(local.ToString());
                    local.Clear();
                    local.Append(c);
                    wasElement = true;
                    continue;
                }

                local.Append(c);
                wasElement = true;
            }

            // The text after the last split point has no '-' after it, so it is added here.
            parts.Add(local.ToString()); // last part always needs to be added to output
            if (parts.Count == 1 && parts[0] == input)
            {
                throw new FormatException("Passed input " + input + " is not a valid element expression");
            }
            List<ModelElement<T>> elements = new List<ModelElement<T>>();
            foreach (string part in parts)
            {
                elements.Add(ParsePart(part, elementFactory));
            }

            // A single part means there was nothing to split. The element itself is returned
            // instead of a one-child series.
            if (elements.Count == 1)
            {
                return elements[0];
            }

            return new SeriesModel<T>(elements);
        }

        /// <summary>
        /// Drops the outer bracket of each top-level group and makes its content one parallel
        /// branch. For example, "(R)(C-W)" gives "R" and "C-W".
        /// </summary>
        private ModelElement<T> ParseParallel(string input, IElementFactory<T> elementFactory)
        {
            List<string> parts = new List<string>();

            int brCount = 0;
            int argBrCount = 0;
            StringBuilder local = new StringBuilder();

            // split string into parts
            //e.g. "(s1[l0.1,2]-(s1_p1))"
            // "s1" + "(s1_p1)"
            for (int i = 0; i < input.Length; i++)
            {
                char c = input[i];
                if (argBrCount > 0) // we are in an argument bracket
                {
                    if (c == ']')
                    {
                        argBrCount--;
                    }
                    local.Append(c);
                    continue;
                }

                // This ')' closes a top-level group, so the collected text becomes one branch.
                if (c == ')' && brCount == 1)
                {
                    parts.Add(local.ToString());
                    local.Clear();
                    brCount--;
                }
                else if (c == ')')
                {
                    local.Append(c);
                    brCount--;
                }
                else if (c == '(' && brCount == 0)
                {
                    brCount++;
                }
                else if (c == '(')
                {
                    local.Append(c);
                    brCount++;
                }
                else
                {
                    local.Append(c);
                }
            }

            if (brCount > 0)
            {
                throw new FormatException("Invalid bracket numbers");
            }

            List<ModelElement<T>> elements = new List<ModelElement<T>>();
            foreach (string part in parts)
            {
                elements.Add(ParsePart(part, elementFactory));
            }

            // Redundant brackets such as "(R)" give one branch, which is returned directly instead
            // of as a one-child parallel model.
            if (elements.Count == 1)
            {
                return elements[0];
            }

            return new ParallelModel<T>(elements);
        }

        #endregion

        #region regular expression definitions

        /// <summary>
        /// Anchored at both ends, so only a whole string that is exactly one element matches. The
        /// body may contain lower-case letters, digits and '#'. The atomic group takes the
        /// arguments greedily, up to the last ']'.
        /// </summary>
        private static readonly Regex ElementRegex = new Regex(@"^([A-Z][a-z0-9#]*)(?>\[(.+)\])?$",
            RegexOptions.Compiled);
        /// <summary>
        /// Without anchors, every element symbol in the string is found in order. On escaped input
        /// the argument group never matches, because brackets have become '$'.
        /// </summary>
        private static readonly Regex AllElementsRegex = new Regex(@"([A-Z][a-z0-9#]*)(?>\[(.+)\])?",
            RegexOptions.Compiled);

        /// <summary>
        /// The title part is optional and atomic, and the title ends at the last "}_" that still
        /// leaves at least one character for the model.
        /// </summary>
        private static readonly Regex TitleRegex = new Regex(@"^(?>{(.+)}_)?(.+)$",
            RegexOptions.Compiled);

        #endregion
    }
}
