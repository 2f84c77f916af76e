/*
 * Represents a ';' comment line. Parse strips the semicolon into Text and ToString puts it back,
 * so comments round-trip unchanged.
 */
using System.Text.RegularExpressions;

namespace Inifile_V2 {
    public class InifileComment : InifileEntry {
        /// <summary>
        /// Needs at least one character after ';', so a bare ';' is not a comment and Load drops
        /// it.
        /// </summary>
        private static Regex Rx = new Regex(@"^;(.+)");

        public static bool IsComment(string line) {
            return Rx.IsMatch(line);
        }

        public string Text { get; set; }

        public override string ToString() {
            return ";" + Text;
        }

        public static InifileComment Parse(string line) {
            if (!Rx.IsMatch(line)) { return null; }
            Match m = Rx.Match(line);
            return new InifileComment {
                Text = m.Groups[1].Value
            };
        }
    }
}
