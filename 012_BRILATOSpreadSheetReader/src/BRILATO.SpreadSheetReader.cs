using BRILATO.SpreadSheetReader.ODS;
using BRILATO.SpreadSheetReader.XLSX;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;

namespace BRILATO.SpreadSheetReader
{
    /// <summary>
    /// Take a stream and identify the type of document it contains
    /// </summary>
    public static class DocumentIdentify
    {
        /// <summary>
        /// Identify the document type contained in the stream
        /// </summary>
        /// <param name="stream">Data stream containing the document</param>
        /// <returns>Document type contained in the stream</returns>
        public static DocumentType Identify(Stream stream)
        {
            try
            {
                if(stream.CanSeek)
                {
                    var buffer = new byte[4]; //Zip magic
                    var readBytes = stream.Read(buffer, 0, buffer.Length);
                    stream.Seek(0, SeekOrigin.Begin); //Reset
                    if(readBytes < buffer.Length)
                    {
                        return DocumentType.Unknown;
                    }
                    
                    //Check if the header indicates a zip file
                    if (!new byte[] { 0x50, 0x4B, 0x03, 0x04 }.SequenceEqual(buffer))
                    {
                        return DocumentType.Unknown;
                    }
                }

                //Start have a look what might be inside the zip
                using var archive = new ZipArchive(stream, ZipArchiveMode.Read, leaveOpen: true);
                if(ODSReader.Identify(archive))
                {
                    return DocumentType.ODS;
                }
                if (XLSXReader.Identify(archive))
                {
                    return DocumentType.XLSX;
                }
                return DocumentType.Unknown;
            }
            catch (Exception ex)
            {
                throw new BRILATOSpreadSheetException(
                    "Error trying to identify the input data",
                    innerException: ex);
            }
        }
    }

    /// <summary>
    /// Read workbooks from streams
    /// </summary>
    public static class DocumentReader
    {
        /// <summary>
        /// Read the document contained in the stream
        /// </summary>
        /// <param name="stream">Data stream containing the document</param>
        /// <returns>Identified workbook</returns>
        public static Workbook Read(Stream stream)
        {
            return Read(stream, DocumentType.Unknown);
        }

        /// <summary>
        /// Read the document
        /// </summary>
        /// <param name="stream">Data stream containing the document</param>
        /// <param name="type">Type of the document contained</param>
        /// <returns>Read document</returns>
        public static Workbook Read(Stream stream, DocumentType type)
        {
            try
            {
                using var archive = new ZipArchive(stream, ZipArchiveMode.Read);
                if (type == DocumentType.XLSX)
                {
                    return XLSXReader.Read(archive);
                }
                if (type == DocumentType.ODS)
                {
                    return ODSReader.Read(archive);
                }
                if (type == DocumentType.Unknown)
                {
                    if (XLSXReader.Identify(archive))
                    {
                        return XLSXReader.Read(archive);
                    }
                    if (ODSReader.Identify(archive))
                    {
                        return ODSReader.Read(archive);
                    }

                    throw new BRILATOSpreadSheetException("Unknown file format");
                }

                throw new NotSupportedException();
            }
            catch (Exception ex)
            {
                throw new BRILATOSpreadSheetException(
                    "Error trying to identify the input data",
                    innerException: ex);
            }
        }
    }

    /// <summary>
    /// The spreadsheet reader's wrapper for exceptions
    /// </summary>
    public class BRILATOSpreadSheetException : Exception
    {
        /// <summary>
        /// Exception
        /// </summary>
        /// <param name="message">Exception's message</param>
        public BRILATOSpreadSheetException(string message) : base(message)
        { }

        /// <summary>
        /// Exception
        /// </summary>
        /// <param name="message">Exception's message</param>
        /// <param name="innerException">Exception's chained inner exception</param>
        public BRILATOSpreadSheetException(string message, Exception innerException) : base(message, innerException)
        { }
    }

    /// <summary>
    /// Spreadsheet cell
    /// </summary>
    public class SpreadsheetCell
    {
        /// <summary>
        /// SpreadsheetCell
        /// </summary>
        /// <param name="row">Row of the cell</param>
        /// <param name="column">Column of the cell</param>
        public SpreadsheetCell(int row, int column)
        {
            Row = row;
            Column = column;
            Value = string.Empty;
            Type = CellValueType.Empty;
        }

        /// <summary>
        /// SpreadsheetCell containing text
        /// </summary>
        /// <param name="row">Row of the the cell</param>
        /// <param name="column">Column of the cell</param>
        /// <param name="value">Text that's in the cell</param>
        public SpreadsheetCell(int row, int column, string value):
            this(row, column)
        {
            if(string.IsNullOrEmpty(value))
            {
                Value = string.Empty;
                Type = CellValueType.Empty;
            }
            else
            {
                Value = value;
                Type = CellValueType.Text;
            }
        }

        /// <summary>
        /// SpreadsheetCell containing number
        /// </summary>
        /// <param name="row">Row of the cell</param>
        /// <param name="column">Column of the cell</param>
        /// <param name="value">Number that's in the cell</param>
        public SpreadsheetCell(int row, int column, double value) :
            this(row, column)
        {
            Value = value;
            Type = CellValueType.Number;
        }

        /// <summary>
        /// SpreadsheetCell containing boolean
        /// </summary>
        /// <param name="row">Row of the cell</param>
        /// <param name="column">Column of the cell</param>
        /// <param name="value">Boolean that's in the cell</param>
        public SpreadsheetCell(int row, int column, bool value) :
            this(row, column)
        {
            Value = value;
            Type = CellValueType.Bool;
        }

        /// <summary>
        /// Row of the cell
        /// </summary>
        public int Row { get;  }
        /// <summary>
        /// Column of the cell
        /// </summary>
        public int Column { get;  }
        /// <summary>
        /// Type of the value allocated to the cell
        /// </summary>
        public CellValueType Type { get; }
        /// <summary>
        /// Value allocated to the cell
        /// </summary>
        public object Value { get; }

        /// <summary>
        /// Retrieve the allocated string value of the cell (Type must be <see cref="CellValueType.Text"/>).
        /// </summary>
        /// <returns>Cell's string value</returns>
        /// <exception cref="BRILATOSpreadSheetException">If the cell does not allocate a string value
        /// (<see cref="Type"/> is not <see cref="CellValueType.Text"/>)</exception>
        public string GetText()
        {
            if (Type != CellValueType.Text)
            {
                throw new BRILATOSpreadSheetException("Tried to read text from a non-text cell.");
            }
            return (string)Value;
        }

        /// <summary>
        /// Retrieve the allocated number value of the cell (Type must be <see cref="CellValueType.Number"/>).
        /// </summary>
        /// <returns>Cell's number value</returns>
        /// <exception cref="BRILATOSpreadSheetException">If the cell does not allocate a number value
        /// (<see cref="Type"/> is not <see cref="CellValueType.Number"/>)</exception>
        public double GetNumber()
        {
            if (Type != CellValueType.Number)
            {
                throw new BRILATOSpreadSheetException("Tried to read a number from a non-number cell.");
            }
            return (double)Value;
        }

        /// <summary>
        /// Retrieve the allocated boolean value of the cell (Type must be <see cref="CellValueType.Bool"/>).
        /// </summary>
        /// <returns>Cell's boolean value</returns>
        /// <exception cref="BRILATOSpreadSheetException">If the cell does not allocate a boolean value
        /// (<see cref="Type"/> is not <see cref="CellValueType.Bool"/>)</exception>
        public bool GetBool()
        {
            if (Type != CellValueType.Bool)
            {
                throw new BRILATOSpreadSheetException("Tried to read a bool from a non-bool cell.");
            }
            return (bool)Value;
        }
    }

    /// <summary>
    /// Spreadsheet row
    /// </summary>
    public class SpreadsheetRow
    {
        /// <summary>
        /// SpreadsheetRow
        /// </summary>
        /// <param name="idx">Index of the row</param>
        /// <param name="cells">Cells on the row in order</param>
        public SpreadsheetRow(int idx, IReadOnlyList<SpreadsheetCell> cells)
        {
            Index = idx;
            Cells = cells;

            CellCount = cells.Count;
        }

        /// <summary>
        /// Index of the row
        /// </summary>
        public int Index { get; }

        /// <summary>
        /// Count of cells in the row
        /// </summary>
        public int CellCount { get; }

        /// <summary>
        /// Cells on the row in order
        /// </summary>
        public IReadOnlyList<SpreadsheetCell> Cells { get; }
    }

    /// <summary>
    /// Spreadsheet workbook
    /// </summary>
    public class Workbook
    {
        /// <summary>
        /// Workbook
        /// </summary>
        /// <param name="sourceType">Document type, the workbook was read from</param>
        /// <param name="worksheets">Worksheets contained in the workbook in order</param>
        public Workbook(DocumentType sourceType, IReadOnlyList<Worksheet> worksheets)
        {
            SourceType = sourceType;
            Worksheets = worksheets;
        }

        /// <summary>
        /// Document type, the workbook was read from
        /// </summary>
        public DocumentType SourceType { get; }

        /// <summary>
        /// Worksheets contained in the workbook in order
        /// </summary>
        public IReadOnlyList<Worksheet> Worksheets { get; }
    }

    /// <summary>
    /// Spreadsheet worksheet
    /// </summary>
    public class Worksheet 
    {
        /// <summary>
        /// Worksheet
        /// </summary>
        /// <param name="index">Index of the worksheet in the workbook</param>
        /// <param name="name">name of the worksheet</param>
        /// <param name="rows">Rows in the worksheet</param>
        public Worksheet(int index, string name, IReadOnlyList<SpreadsheetRow> rows)
        {
            Index = index;
            Name = name;
            RowCount = rows.Count;
            Rows = rows;
            MaxColumnCount = rows.Count > 0 ? rows.Max(r => r.CellCount) : 0;
        }

        /// <summary>
        /// Index of the worksheet in the workbook
        /// </summary>
        public int Index { get; }

        /// <summary>
        /// Name of the worksheet
        /// </summary>
        public string Name { get; }

        /// <summary>
        /// Number of rows in the worksheet
        /// </summary>
        public int RowCount { get; }

        /// <summary>
        /// Maximum number of columns containing cells within the rows
        /// </summary>
        public int MaxColumnCount { get; }

        /// <summary>
        /// Rows in the worksheet
        /// </summary>
        public IReadOnlyList<SpreadsheetRow> Rows { get; }
    }

    /// <summary>
    /// Type of a workbook document
    /// </summary>
    public enum DocumentType
    {
        /// <summary>Not a known workbook</summary>
        Unknown,
        /// <summary>OpenDocument spreadsheet</summary>
        ODS,
        /// <summary>Office Open XML workbook</summary>
        XLSX
    }

    /// <summary>
    /// Type of the value allocated to a cell
    /// </summary>
    public enum CellValueType
    {
        /// <summary>No value</summary>
        Empty,
        /// <summary>Text value</summary>
        Text,
        /// <summary>Number value</summary>
        Number,
        /// <summary>Boolean value</summary>
        Bool
    }
}
