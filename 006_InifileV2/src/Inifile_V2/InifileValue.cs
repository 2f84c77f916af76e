/*
 * Represents a key=value line, parsed without trimming either side.
 */
using System.Text.RegularExpressions;

namespace Inifile_V2 {
    public class InifileValue : InifileEntry {
        /// <summary>
        /// Greedy and unanchored: the key runs to the last '=', so "a=b=c" gives key "a=b" and
        /// value "c", and "k = v" keeps key "k " and value " v".
        /// </summary>
        private static Regex Rx = new Regex(@"(.+)=(.*)");

        public static bool IsValue(string line) {
            return Rx.IsMatch(line);
        }

        public string Key { get; set; }
        public string Value { get; set; }

        public override string ToString() {
            return Key + "=" + Value;
        }

        public static InifileValue Parse(string line) {
            if (!Rx.IsMatch(line)) { return null; }
            Match m = Rx.Match(line);
            return new InifileValue {
                Key = m.Groups[1].Value,
                Value = m.Groups[2].Value
            };
        }
    }
}
