/*
 * Parses ini text from a file or a string into leading comments plus ordered sections of comments
 * and key=value entries, and writes it back with ToString. Load is the single parser; FromFile and
 * FromString only supply the stream and set Path. Other lines are discarded: blank lines,
 * unrecognised lines, and values before the first section. A round trip therefore drops them.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace Inifile_V2 {
    public class Inifile_v2 {
        public string Path;
        private InifileEntryCollection InitialComments;
        public InifileSectionCollection Sections;

        public static Stream GenerateStreamFromString(string s) {
            MemoryStream stream = new MemoryStream();
            // The writer is flushed but not disposed, since disposing it would close the memory
            // stream; Position is reset so Load reads from the start.
            StreamWriter writer = new StreamWriter(stream);
            writer.Write(s);
            writer.Flush();
            stream.Position = 0;
            return stream;
        }

        public static Inifile_v2 FromString(string source) {
            using (Stream input = GenerateStreamFromString(source)) {
                var file = Load(input);
                file.Path = null;
                return file;
            }
        }

        public static Inifile_v2 FromFile(string Path) {
            using (var input = new FileStream(Path, FileMode.Open, FileAccess.Read)) {
                var file = Load(input);
                file.Path = Path;
                return file;
            }
        }

        private static Inifile_v2 Load(Stream source) {
            var file = new Inifile_v2();
            file.InitialComments = new InifileEntryCollection();
            file.Sections = new InifileSectionCollection();
            StreamReader sr = new StreamReader(source);
            InifileSection currentSection = null;

            while (!sr.EndOfStream) {
                var line = sr.ReadLine();

                // The tests run in the order header, comment, value, so "[a=b]" becomes a section
                // and ";a=b" a comment. A key=value line before any section matches none of the
                // branches and is ignored.
                if (InifileSection.IsSection(line)) {
                    //set current section
                    currentSection = InifileSection.Parse(line);
                    // Later lines go to this section until the next header; a repeated title adds
                    // a second section rather than merging into the first.
                    file.Sections.Add(currentSection);
                } else if (InifileComment.IsComment(line)) {
                    //Add as intial comment
                    if (InifileComment.IsComment(line) && currentSection == null) {
                        var comment = InifileComment.Parse(line);
                        file.InitialComments.Add(comment);
                    }

                    //Add as a comment within the section
                    if (InifileComment.IsComment(line) && currentSection != null) {
                        var comment = InifileComment.Parse(line);
                        currentSection.Entries.Add(comment);
                    }
                } else if (InifileValue.IsValue(line) && currentSection != null) {
                    var value = InifileValue.Parse(line);
                    currentSection.Entries.Add(value);
                }
            }

            return file;
        }

        public override string ToString() {
            StringBuilder sb = new StringBuilder();

            foreach (var comment in InitialComments) {
                sb.AppendLine(comment.ToString());
            }

            foreach (var section in Sections) {
                // Each section's text already ends with a newline, so AppendLine leaves a blank
                // line after every section.
                sb.AppendLine(section.ToString());
            }

            return sb.ToString();
        }

        public List<string> GetSectionTitles() {
            return Sections.Select(s => s.Title).ToList();
        }

        /// <summary>
        /// Returns the first section whose title matches exactly and case-sensitively, or null when
        /// none does.
        /// </summary>
        public InifileSection Section(string Title) {
            return Sections.Where(s => s.Title == Title).FirstOrDefault();
        }
    }
}
