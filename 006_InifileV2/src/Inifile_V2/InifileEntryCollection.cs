/*
 * Ordered, observable list of one section's entries. It has helpers to add a comment or value at
 * the end or at an index, and to read or set a value by key.
 */
using System.Collections.ObjectModel;
using System.Linq;

namespace Inifile_V2 {
    public class InifileEntryCollection : ObservableCollection<InifileEntry> {
        public InifileComment AddComment(string Text) {
            var newComment = InifileEntry.GetComment(Text);
            Add(newComment);
            return newComment;
        }

        public InifileComment AddComment(string Text, int Index) {
            var newComment = InifileEntry.GetComment(Text);
            Insert(Index, newComment);
            return newComment;
        }

        public InifileValue AddValue(string Key, string Value) {
            var newValue = InifileEntry.GetValue(Key, Value);
            Add(newValue);
            return newValue;
        }

        public InifileValue AddValue(string Key, string Value, int Index) {
            var newValue = InifileEntry.GetValue(Key, Value);
            Insert(Index, newValue);
            return newValue;
        }

        /// <summary>
        /// Considers only entries whose exact type is InifileValue, compares keys case-sensitively,
        /// and returns the first match's Value, or null when no entry has that key.
        /// </summary>
        public string GetValue(string Key) {
            return this.Where(s => s.GetType() == typeof(InifileValue) && (s as InifileValue).Key == Key)
                .Select(s => s as InifileValue)
                .FirstOrDefault()?.Value ?? null;
        }

        /// <summary>
        /// Updates the first entry with this key in place, keeping its position; without one, a new
        /// value is appended at the end.
        /// </summary>
        public void SetOrAddValue(string Key, string Value) {
            var value = this.Where(s => s.GetType() == typeof(InifileValue) && (s as InifileValue).Key == Key)
                .Select(s => s as InifileValue)
                .FirstOrDefault();

            if (value == null) {
                AddValue(Key, Value);
            } else {
                value.Value = Value;
            }
        }
    }
}
