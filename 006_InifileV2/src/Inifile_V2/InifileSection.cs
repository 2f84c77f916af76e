using System.Text;
using System.Text.RegularExpressions;

namespace Inifile_V2 {
    public class InifileSection {
        /// <summary>
        /// The pattern is anchored, so only a line that is wholly "[x]" (surrounding
        /// whitespace allowed) is taken as a section header.
        /// </summary>
        private static Regex Rx = new Regex(@"^\s*\[(.+)\]\s*$");

        public static bool IsSection(string line) {
            return Rx.IsMatch(line);
        }

        public InifileEntryCollection Entries;
        public string Title;

        public InifileSection(string Title) {
            this.Title = Title;
            Entries = new InifileEntryCollection();
        }

        /// <summary>
        /// Each entry goes on its own line after the header; AppendLine leaves a trailing newline,
        /// so a whole file gets a blank line between sections.
        /// </summary>
        public override string ToString() {
            StringBuilder sb = new StringBuilder();

            sb.AppendLine("[" + Title + "]");
            foreach (var entry in Entries) {
                sb.AppendLine(entry.ToString());
            }

            return sb.ToString();
        }

        public static InifileSection Parse(string line) {
            if (!Rx.IsMatch(line)) { return null; }
            return new InifileSection(Rx.Match(line).Groups[1].Value);
        }
    }
}
