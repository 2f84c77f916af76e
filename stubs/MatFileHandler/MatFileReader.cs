// Stand-in for the MatFileHandler library (not served). It reads level-5 MATLAB .mat files: the 128-byte
// header, then miMATRIX elements (numeric classes with real and complex data, and char arrays) in
// column-major order, and miCOMPRESSED elements (zlib). Cell, struct, object and sparse arrays are
// listed with their dimensions but give no data. Only the members that 002's readers call.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Numerics;
using System.Text;

namespace MatFileHandler
{
    /// <summary>An array stored in a .mat file.</summary>
    public interface IArray
    {
        int Count { get; }
        int[] Dimensions { get; }
        /// <summary>The values in column-major order, or null for arrays without numbers.</summary>
        double[] ConvertToDoubleArray();
        /// <summary>The values in column-major order, or null for arrays without numbers.</summary>
        Complex[] ConvertToComplexArray();
    }

    /// <summary>A named variable of a .mat file.</summary>
    public interface IVariable
    {
        string Name { get; }
        IArray Value { get; }
    }

    /// <summary>The contents of a .mat file.</summary>
    public interface IMatFile
    {
        IVariable[] Variables { get; }
    }

    /// <summary>Reads a level-5 .mat file from a stream, starting at its current position.</summary>
    public class MatFileReader
    {
        private const int miINT8 = 1, miUINT8 = 2, miINT16 = 3, miUINT16 = 4, miINT32 = 5, miUINT32 = 6,
            miSINGLE = 7, miDOUBLE = 9, miINT64 = 12, miUINT64 = 13, miMATRIX = 14, miCOMPRESSED = 15,
            miUTF8 = 16, miUTF16 = 17, miUTF32 = 18;
        private const int mxCHAR = 4, mxDOUBLE = 6, mxUINT64 = 15;

        private readonly Stream stream;
        private bool bigEndian;

        public MatFileReader(Stream stream)
        {
            this.stream = stream ?? throw new ArgumentNullException(nameof(stream));
        }

        public IMatFile Read()
        {
            var ms = new MemoryStream();
            stream.CopyTo(ms);
            var data = ms.ToArray();
            if (data.Length < 128) throw new InvalidDataException("The file is too short for a MAT-file header.");
            if (data[126] == 'I' && data[127] == 'M') bigEndian = false;
            else if (data[126] == 'M' && data[127] == 'I') bigEndian = true;
            else throw new InvalidDataException("The MAT-file header has no endian indicator.");
            var variables = new List<IVariable>();
            ReadElements(data, 128, data.Length, variables);
            return new MatFile(variables.ToArray());
        }

        private void ReadElements(byte[] b, int pos, int end, List<IVariable> variables)
        {
            while (pos + 8 <= end)
            {
                ReadTag(b, pos, out int type, out int n, out int dataStart, out int next);
                if (dataStart + n > end) throw new InvalidDataException("A data element runs past the end of the file.");
                if (type == miCOMPRESSED)
                {
                    var inflated = Inflate(b, dataStart, n);
                    ReadElements(inflated, 0, inflated.Length, variables);
                    next = dataStart + n;
                }
                else if (type == miMATRIX && n > 0)
                {
                    variables.Add(ReadMatrix(b, dataStart, n));
                }
                pos = next;
            }
        }

        private static byte[] Inflate(byte[] b, int start, int n)
        {
            // zlib stream: a 2-byte header, then raw deflate data.
            using (var src = new MemoryStream(b, start + 2, n - 2))
            using (var z = new DeflateStream(src, CompressionMode.Decompress))
            using (var dst = new MemoryStream())
            {
                z.CopyTo(dst);
                return dst.ToArray();
            }
        }

        private void ReadTag(byte[] b, int pos, out int type, out int n, out int dataStart, out int next)
        {
            uint first = U32(b, pos);
            if ((first >> 16) != 0)
            {
                // Small data element: byte count and type share the first four bytes, data in the next four.
                type = (int)(first & 0xFFFF);
                n = (int)(first >> 16);
                dataStart = pos + 4;
                next = pos + 8;
            }
            else
            {
                type = (int)first;
                n = (int)U32(b, pos + 4);
                dataStart = pos + 8;
                next = dataStart + ((n + 7) & ~7);
            }
        }

        private IVariable ReadMatrix(byte[] b, int start, int length)
        {
            int end = start + length;
            int pos = start;
            ReadTag(b, pos, out _, out _, out int ds, out pos);
            uint flags = U32(b, ds);
            int cls = (int)(flags & 0xFF);
            bool complex = (flags & 0x800) != 0;

            ReadTag(b, pos, out int dt, out int dn, out ds, out pos);
            var dimsD = ReadNumbers(b, dt, ds, dn);
            var dims = dimsD.Select(d => (int)d).ToArray();

            ReadTag(b, pos, out _, out int nn, out ds, out pos);
            string name = Encoding.ASCII.GetString(b, ds, nn);

            double[] re = null, im = null;
            if ((cls >= mxDOUBLE && cls <= mxUINT64) || cls == mxCHAR)
            {
                if (pos + 8 <= end)
                {
                    ReadTag(b, pos, out int t, out int n, out ds, out pos);
                    re = ReadNumbers(b, t, ds, n);
                }
                if (complex && pos + 8 <= end)
                {
                    ReadTag(b, pos, out int t, out int n, out ds, out pos);
                    im = ReadNumbers(b, t, ds, n);
                }
            }
            return new Variable(name, new MatArray(dims, re, im));
        }

        private double[] ReadNumbers(byte[] b, int type, int start, int n)
        {
            switch (type)
            {
                case miINT8: return Enumerable.Range(0, n).Select(i => (double)(sbyte)b[start + i]).ToArray();
                case miUINT8: return Enumerable.Range(0, n).Select(i => (double)b[start + i]).ToArray();
                case miINT16: return Enumerable.Range(0, n / 2).Select(i => (double)(short)U16(b, start + 2 * i)).ToArray();
                case miUINT16:
                case miUTF16: return Enumerable.Range(0, n / 2).Select(i => (double)U16(b, start + 2 * i)).ToArray();
                case miINT32: return Enumerable.Range(0, n / 4).Select(i => (double)(int)U32(b, start + 4 * i)).ToArray();
                case miUINT32:
                case miUTF32: return Enumerable.Range(0, n / 4).Select(i => (double)U32(b, start + 4 * i)).ToArray();
                case miSINGLE: return Enumerable.Range(0, n / 4).Select(i => (double)BitConverter.ToSingle(Ordered(b, start + 4 * i, 4), 0)).ToArray();
                case miDOUBLE: return Enumerable.Range(0, n / 8).Select(i => BitConverter.ToDouble(Ordered(b, start + 8 * i, 8), 0)).ToArray();
                case miINT64: return Enumerable.Range(0, n / 8).Select(i => (double)BitConverter.ToInt64(Ordered(b, start + 8 * i, 8), 0)).ToArray();
                case miUINT64: return Enumerable.Range(0, n / 8).Select(i => (double)BitConverter.ToUInt64(Ordered(b, start + 8 * i, 8), 0)).ToArray();
                case miUTF8: return Encoding.UTF8.GetString(b, start, n).Select(c => (double)c).ToArray();
                default: throw new InvalidDataException("Unsupported MAT data type " + type + ".");
            }
        }

        private byte[] Ordered(byte[] b, int start, int size)
        {
            var r = new byte[size];
            Array.Copy(b, start, r, 0, size);
            if (bigEndian == BitConverter.IsLittleEndian) Array.Reverse(r);
            return r;
        }

        private uint U32(byte[] b, int pos) => BitConverter.ToUInt32(Ordered(b, pos, 4), 0);
        private ushort U16(byte[] b, int pos) => BitConverter.ToUInt16(Ordered(b, pos, 2), 0);

        private sealed class MatFile : IMatFile
        {
            public MatFile(IVariable[] variables) { Variables = variables; }
            public IVariable[] Variables { get; }
        }

        private sealed class Variable : IVariable
        {
            public Variable(string name, IArray value) { Name = name; Value = value; }
            public string Name { get; }
            public IArray Value { get; }
        }

        private sealed class MatArray : IArray
        {
            private readonly double[] re, im;
            public MatArray(int[] dims, double[] re, double[] im) { Dimensions = dims; this.re = re; this.im = im; }
            public int[] Dimensions { get; }
            public int Count => Dimensions.Aggregate(1, (a, d) => a * d);
            public double[] ConvertToDoubleArray() => re == null ? null : (double[])re.Clone();
            public Complex[] ConvertToComplexArray() =>
                re == null ? null : re.Select((r, i) => new Complex(r, im != null && i < im.Length ? im[i] : 0.0)).ToArray();
        }
    }
}
