/*
 * Common base of comment and value entries, with factory helpers that InifileEntryCollection uses
 * to build new entries.
 */
namespace Inifile_V2 {
    public abstract class InifileEntry {
        public InifileSection Parent;

        public static InifileComment GetComment(string Text) {
            return new InifileComment {
                Text = Text
            };
        }

        public static InifileValue GetValue(string Key, string Value) {
            return new InifileValue {
                Key = Key,
                Value = Value
            };
        }
    }
}
