/*
 * Builds a five-part serial line description from an argument string and collects the parameters
 * of every part into one flat collection. Parse splits the string into exactly five top-level
 * fields and turns each into a part through ParsePart. The constructor then walks the parts in
 * order za, x1, zeta, x2, zb, renaming each part's parameters with the element abbreviation. The
 * resulting parameter order therefore follows the part order. Only "Normal" parts contribute
 * parameters, since open and shorted parts return an empty list.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System.Collections.Generic;
using System.Text;
using System;

namespace LanteTix.MathNG.EISModels.CircuitElements.GeneralTlms
{
    /// <summary>
    /// Implements a Generalized TLM model from file parameters.
    /// </summary>
    /// <remarks>
    /// This model has 5 components in serial, two of which (x1 and x2) are lines, described by general model translations.
    /// Since each component can have an infinitely large number of parameters, the parameters are generated for them at runtime constructor.
    /// </remarks>
    class GeneralizedTlm<T>
    {
        /// <summary>
        /// ParsePart matches these markers exactly, so "inf" becomes an open part and "0" becomes a
        /// shorted part. Any surrounding spaces send the text to the model parser instead.
        /// </summary>
        const string OpenString = "inf";
        const string ShortString = "0";

        private readonly TlmPart<T>[] parts;

        private readonly ElementParameterCollection<T> parameters;

        public GeneralizedTlm(string elementAbbreviation, TlmPart<T> za, TlmPart<T> x1, TlmPart<T> zeta, TlmPart<T> x2, TlmPart<T> zb)
        {
            // The array order fixes the meaning of ZA, X1, Zeta, X2 and ZB, which index positions
            // 0 to 4.
            parts = new TlmPart<T>[] { za, x1, zeta, x2, zb };

            List<ElementParameter<T>> parameters = new List<ElementParameter<T>>();

            // Assign new name to parameters so that parameter's type is determinable
            foreach(TlmPart<T> p in parts)
            {
                var partParams = p.GetParameters();
                foreach(var param in partParams)
                {
                    // The prefix keeps same-named parameters from different parts distinct. For
                    // example, a part parameter "Resistance" under abbreviation "Tl" becomes "Tl
                    // Resistance". The default value and limits are copied unchanged.
                    parameters.Add(new ElementParameter<T>(elementAbbreviation + " " + param.Name, param.DefaultValue, param.Limits));
                }
            }
            this.parameters = new ElementParameterCollection<T>(parameters);
        }

        public TlmPart<T> ZA => parts[0];

        public TlmPart<T> X1 => parts[1];

        public TlmPart<T> Zeta => parts[2];

        public TlmPart<T> X2 => parts[3];

        public TlmPart<T> ZB => parts[4];

        public static GeneralizedTlm<T> Parse(string abbreviation, string arguments, IModelParser<T> parser, IElementFactory<T> factory)
        {
            List<string> parts = new List<string>();
            // inclusion is the current bracket depth. Commas split fields only at depth 0, so a
            // nested "[...]" containing commas stays in one field.
            int inclusion = 0;
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < arguments.Length; i++)
            {
                char chr = arguments[i];

                // For example, "a,[b,c],inf,0,d" yields "a", "[b,c]", "inf", "0" and "d". The
                // brackets themselves are kept in the field text.
                if (chr == ',' && inclusion == 0)
                {
                    parts.Add(sb.ToString());
                    sb.Clear();
                }
                else if (chr == '[')
                {
                    inclusion++;
                    sb.Append(chr);
                }
                else if (chr == ']')
                {
                    // An unmatched ']' drives the depth below 0. After that, no later comma equals
                    // depth 0 and nothing more is split.
                    inclusion--;
                    sb.Append(chr);
                }
                else
                {
                    sb.Append(chr);
                }
            }

            // A trailing empty field is dropped, so "a,b,c,d," gives four parts and fails the
            // count check. An empty field in the middle, as in "a,,c,d,e", is kept as an empty
            // string.
            if (sb.Length > 0)
                parts.Add(sb.ToString());

            if (parts.Count != 5)
                throw new FormatException("Invalid number of parts in TLM arguments");

            TlmPart<T> za = ParsePart(parts[0], parser, factory);
            TlmPart<T> x1 = ParsePart(parts[1], parser, factory);
            TlmPart<T> z = ParsePart(parts[2], parser, factory);
            TlmPart<T> x2 = ParsePart(parts[3], parser, factory);
            TlmPart<T> zb = ParsePart(parts[4], parser, factory);

            return new GeneralizedTlm<T>(abbreviation, za, x1, z, x2, zb);
        }

        public ElementParameterCollection<T> GetElementParameters()
        {
            return parameters;
        }

        private static TlmPart<T> ParsePart(string part, IModelParser<T> parser, IElementFactory<T> factory)
        {
            if(part == OpenString)
            {
                return new TlmPart<T>(TlmPartType.Infinite, null);
            }
            else if(part == ShortString)
            {
                return new TlmPart<T>(TlmPartType.Zero, null);
            }
            else
            {
                // Any other text is handed to the model parser with the same factory, so each line
                // part can itself be a full nested model.
                Model<T> model = parser.Parse(part, factory);
                return new TlmPart<T>(TlmPartType.Normal, model);
            }
        }
    }
}
