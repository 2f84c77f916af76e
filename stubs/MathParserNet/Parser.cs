// Stand-in for the MathParserNet library (not served): evaluates real expressions with + - * / ^,
// parentheses, unary signs, named variables, the constants e, pi and eps0 (those 002's formula help
// offers; eps0 as 014's NaturalConstants.Eps0, F/m), and common functions
// (sqrt, abs, exp, ln, log, log10, sin, cos, tan, asin, acos, atan, sinh, cosh, tanh, floor, ceiling,
// round). Only the members that 002's ExporterBase calls.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace MathParserNet
{
    public class Parser
    {
        private readonly Dictionary<string, double> variables = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase)
        {
            { "e", Math.E },
            { "pi", Math.PI },
            { "eps0", 8.854187817e-12 },
        };

        private static readonly Dictionary<string, Func<double, double>> functions = new Dictionary<string, Func<double, double>>(StringComparer.OrdinalIgnoreCase)
        {
            { "sqrt", Math.Sqrt }, { "abs", Math.Abs }, { "exp", Math.Exp }, { "ln", Math.Log },
            { "log", Math.Log10 }, { "log10", Math.Log10 }, { "sin", Math.Sin }, { "cos", Math.Cos },
            { "tan", Math.Tan }, { "asin", Math.Asin }, { "acos", Math.Acos }, { "atan", Math.Atan },
            { "sinh", Math.Sinh }, { "cosh", Math.Cosh }, { "tanh", Math.Tanh }, { "floor", Math.Floor },
            { "ceiling", Math.Ceiling }, { "round", Math.Round },
        };

        private string text;
        private int pos;

        /// <summary>Sets (or replaces) a named variable.</summary>
        public void SetVariable(string name, double value) => variables[name] = value;

        /// <summary>Evaluates the expression to a number.</summary>
        public double SimplifyDouble(string expression)
        {
            text = expression ?? throw new ArgumentNullException(nameof(expression));
            pos = 0;
            double v = ParseSum();
            SkipSpace();
            if (pos < text.Length) throw new FormatException($"Unexpected '{text[pos]}' at position {pos + 1}.");
            return v;
        }

        private double ParseSum()
        {
            double v = ParseProduct();
            while (true)
            {
                SkipSpace();
                if (Accept('+')) v += ParseProduct();
                else if (Accept('-')) v -= ParseProduct();
                else return v;
            }
        }

        private double ParseProduct()
        {
            double v = ParseUnary();
            while (true)
            {
                SkipSpace();
                if (Accept('*')) v *= ParseUnary();
                else if (Accept('/')) v /= ParseUnary();
                else return v;
            }
        }

        private double ParseUnary()
        {
            SkipSpace();
            if (Accept('-')) return -ParseUnary();
            if (Accept('+')) return ParseUnary();
            return ParsePower();
        }

        private double ParsePower()
        {
            double b = ParseAtom();
            SkipSpace();
            // Right-associative: 2^3^2 = 2^9.
            if (Accept('^')) return Math.Pow(b, ParseUnary());
            return b;
        }

        private double ParseAtom()
        {
            SkipSpace();
            if (pos >= text.Length) throw new FormatException("Unexpected end of expression.");
            char c = text[pos];
            if (Accept('('))
            {
                double v = ParseSum();
                SkipSpace();
                if (!Accept(')')) throw new FormatException("Missing ')'.");
                return v;
            }
            if (char.IsDigit(c) || c == '.') return ParseNumber();
            if (char.IsLetter(c) || c == '_')
            {
                int start = pos;
                while (pos < text.Length && (char.IsLetterOrDigit(text[pos]) || text[pos] == '_')) pos++;
                string name = text.Substring(start, pos - start);
                SkipSpace();
                if (pos < text.Length && text[pos] == '(')
                {
                    if (!functions.TryGetValue(name, out var f)) throw new FormatException($"Unknown function '{name}'.");
                    pos++;
                    double arg = ParseSum();
                    SkipSpace();
                    if (!Accept(')')) throw new FormatException("Missing ')'.");
                    return f(arg);
                }
                if (variables.TryGetValue(name, out double value)) return value;
                throw new FormatException($"Unknown variable '{name}'.");
            }
            throw new FormatException($"Unexpected '{c}' at position {pos + 1}.");
        }

        private double ParseNumber()
        {
            int start = pos;
            while (pos < text.Length && (char.IsDigit(text[pos]) || text[pos] == '.')) pos++;
            if (pos < text.Length && (text[pos] == 'e' || text[pos] == 'E'))
            {
                int save = pos;
                pos++;
                if (pos < text.Length && (text[pos] == '+' || text[pos] == '-')) pos++;
                if (pos < text.Length && char.IsDigit(text[pos]))
                    while (pos < text.Length && char.IsDigit(text[pos])) pos++;
                else pos = save;
            }
            return double.Parse(text.Substring(start, pos - start), NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        private bool Accept(char c)
        {
            if (pos < text.Length && text[pos] == c) { pos++; return true; }
            return false;
        }

        private void SkipSpace()
        {
            while (pos < text.Length && char.IsWhiteSpace(text[pos])) pos++;
        }
    }
}
