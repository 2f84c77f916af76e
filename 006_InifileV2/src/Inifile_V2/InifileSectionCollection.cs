/*
 * Observable list of sections whose Add overload builds a section from a title and returns it.
 */
using System.Collections.ObjectModel;

namespace Inifile_V2 {
    public class InifileSectionCollection : ObservableCollection<InifileSection> {
        public InifileSection Add(string Title) {
            var Section = new InifileSection(Title);
            base.Add(Section);
            return Section;
        }
    }
}
