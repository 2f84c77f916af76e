// Stand-in for the OutlookDataObject helper (namespace iwantedue.Windows.Forms) that reads
// virtual files dropped from a mail client. Only the member quasaNia's GroupsDatagridView calls:
// it reads the FileGroupDescriptor(W) and FileContents the drop carries and writes each file to
// the temp folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Text;
using System.Windows.Forms;

namespace iwantedue.Windows.Forms
{
    public static class OutlookDataObject
    {
        /// <summary>
        /// Writes the dropped virtual files to the temp folder as prefix + file name and returns
        /// their paths (empty when the drop carries none).
        /// </summary>
        public static List<string> GetTempFilesnamesFromDropEvent(DragEventArgs e, string prefix)
        {
            var result = new List<string>();
            var names = ReadNames(e.Data);
            for (int i = 0; i < names.Count; i++)
            {
                byte[] content = ReadContents(e.Data, i);
                if (content == null) continue;
                string path = Path.Combine(Path.GetTempPath(), (prefix ?? "") + Path.GetFileName(names[i]));
                File.WriteAllBytes(path, content);
                result.Add(path);
            }
            return result;
        }

        /// <summary>File names from FILEGROUPDESCRIPTORW (592-byte entries) or the ANSI form (332 bytes).</summary>
        public static List<string> ReadNames(System.Windows.Forms.IDataObject data)
        {
            var names = new List<string>();
            bool unicode = data.GetDataPresent("FileGroupDescriptorW");
            var ms = data.GetData(unicode ? "FileGroupDescriptorW" : "FileGroupDescriptor") as Stream;
            if (ms == null) return names;
            var br = new BinaryReader(ms);
            int count = br.ReadInt32();
            int size = unicode ? 592 : 332, nameOffset = 72;
            for (int i = 0; i < count; i++)
            {
                byte[] entry = br.ReadBytes(size);
                if (entry.Length < size) break;
                string name = unicode ? Encoding.Unicode.GetString(entry, nameOffset, 520) : Encoding.Default.GetString(entry, nameOffset, 260);
                int nul = name.IndexOf('\0');
                names.Add(nul >= 0 ? name.Substring(0, nul) : name);
            }
            return names;
        }

        private static byte[] ReadContents(System.Windows.Forms.IDataObject data, int index)
        {
            if (data is System.Runtime.InteropServices.ComTypes.IDataObject com)
            {
                try
                {
                    var fmt = new FORMATETC
                    {
                        cfFormat = (short)DataFormats.GetFormat("FileContents").Id,
                        dwAspect = DVASPECT.DVASPECT_CONTENT,
                        lindex = index,
                        tymed = TYMED.TYMED_ISTREAM
                    };
                    com.GetData(ref fmt, out STGMEDIUM medium);
                    return ReadMedium(medium);
                }
                catch (Exception) { }
            }
            if (index != 0) return null;
            switch (data.GetData("FileContents"))
            {
                case MemoryStream m: return m.ToArray();
                case Stream s: { var c = new MemoryStream(); s.CopyTo(c); return c.ToArray(); }
                case byte[] b: return b;
                default: return null;
            }
        }

        private static byte[] ReadMedium(STGMEDIUM medium)
        {
            if (medium.tymed == TYMED.TYMED_ISTREAM)
            {
                var stream = (IStream)Marshal.GetObjectForIUnknown(medium.unionmember);
                var ms = new MemoryStream();
                var buf = new byte[65536];
                IntPtr read = Marshal.AllocCoTaskMem(4);
                try
                {
                    while (true)
                    {
                        stream.Read(buf, buf.Length, read);
                        int n = Marshal.ReadInt32(read);
                        if (n <= 0) break;
                        ms.Write(buf, 0, n);
                    }
                }
                finally { Marshal.FreeCoTaskMem(read); Marshal.ReleaseComObject(stream); }
                return ms.ToArray();
            }
            return null;
        }
    }
}
