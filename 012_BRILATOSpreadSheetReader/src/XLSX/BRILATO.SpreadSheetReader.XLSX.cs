/*
 * Reads Office Open XML workbook archives into the shared Workbook model. Worksheet part paths
 * come from the worksheet overrides in [Content_Types].xml, and sheet names come from
 * xl/workbook.xml, tied to those paths through the relationship targets in
 * xl/_rels/workbook.xml.rels. Read loads the part list, the shared string table and the names
 * first. ParseSheet then deserializes each part, turns each cell's letter-and-digit reference into
 * zero-based coordinates, converts the value by its t attribute and pads gaps so rows and cells
 * sit at their positional index. Identify reuses the same readers and treats any failure as not
 * XLSX.
 */
using BRILATO.SpreadSheetReader.XLSX.SerializationObjects;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO.Compression;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Serialization;

namespace BRILATO.SpreadSheetReader.XLSX
{
    class XLSXReader
    {
        /// <summary>
        /// Splits a cell reference such as "BC12" into its column letters and row digits; only
        /// uppercase letters followed by digits match, and any other reference makes ParseSheet
        /// throw.
        /// </summary>
        static readonly Regex RxReference = new Regex("^([A-Z]+)([0-9]+)$");

        /// <summary>
        /// Reports true once xl/workbook.xml and [Content_Types].xml are both present and
        /// deserialize. The null checks cannot fail, because both helpers return a new object or
        /// throw, and a package with no worksheet overrides still passes.
        /// </summary>
        public static bool Identify(ZipArchive archive)
        {
            try
            {
                var details = GetWorkbookDetails(archive);
                var worksheetEntries = GetWorksheetEntries(archive);

                return details != null && worksheetEntries != null;
            }
            catch (BRILATOSpreadSheetException)
            {
                // A missing or malformed part means the archive holds something else, so the
                // failure becomes false and no exception leaves Identify.
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static Workbook Read(ZipArchive archive)
        {
            try
            {
                // The order of the worksheet overrides in [Content_Types].xml, not the sheet order
                // in workbook.xml, decides the order and indices of the worksheets.
                var worksheetEntries = GetWorksheetEntries(archive);
                var sharedStrings = GetSharedStrings(archive);
                var workbookDetails = GetWorkbookDetails(archive);


                var worksheets = new List<Worksheet>();
                var worksheetIdx = 0;
                foreach (var entry in worksheetEntries)
                {
                    var worksheetIndex = worksheetIdx++;
                    // The name falls back in steps: first the name that workbook.xml ties to this
                    // exact part path, then the name at the same position in workbook.xml, then
                    // "Sheet" plus the one-based index, so a third part with neither match is
                    // named "Sheet3".
                    var worksheetName = workbookDetails.WorksheetNamesByPart.TryGetValue(entry, out var partName)
                        ? partName
                        : (worksheetIndex < workbookDetails.WorksheetNames.Count
                            ? workbookDetails.WorksheetNames[worksheetIndex]
                            : ("Sheet" + (worksheetIndex + 1)));

                    // GetEntry returns null when an override names a path that is not in the
                    // archive; opening it then fails, and Read reports that as a wrapped
                    // BRILATOSpreadSheetException.
                    var worksheet = ParseSheet(archive.GetEntry(entry), worksheetIndex, worksheetName, sharedStrings);
                    if (worksheet != null)
                    {
                        worksheets.Add(worksheet);
                    }
                }

                if (worksheets.Count > 0)
                {
                    return new Workbook(DocumentType.XLSX, worksheets);
                }

                // A package without worksheet parts gives an empty workbook marked Unknown rather
                // than XLSX.
                return new Workbook(DocumentType.Unknown, Array.Empty<Worksheet>());
            }
            catch (BRILATOSpreadSheetException)
            {
                // The reader's own exceptions pass through unchanged so their specific message
                // survives; any other exception is wrapped exactly once below.
                throw;
            }
            catch (Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to read XLSX workbook", ex);
            }
        }
        

        /// <summary>
        /// Keys the shared strings by their zero-based position in sharedStrings.xml, which is the
        /// number that cells of type s store. A workbook without that part gets an empty table, so
        /// any s cell then fails the range check in ParseSheet.
        /// </summary>
        static Dictionary<int, string> GetSharedStrings(ZipArchive archive)
        {
            var result = new Dictionary<int, string>();
            var entry = archive.GetEntry("xl/sharedStrings.xml");
            if(entry == null)
            {
                return new Dictionary<int, string>();
            }

            using var stream = entry.Open();
            SerializedSharedStrings sharedStrings;
            try
            {
                var serializer = new XmlSerializer(typeof(SerializedSharedStrings));
                sharedStrings = (SerializedSharedStrings)serializer.Deserialize(stream);
            }
            catch(Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize SharedStrings", ex);
            }
            if(sharedStrings.Strings != null)
            {
                for(var i = 0; i < sharedStrings.Strings.Length; ++i)
                {
                    result.Add(i, GetText(sharedStrings.Strings[i]));
                }
            }
            return result;
        }

        /// <summary>
        /// Plain text is the direct t child followed by the t of every rich text run in order; for
        /// example runs "Hel" and "lo" with no direct t give "Hello". Inline strings in cells are
        /// read the same way.
        /// </summary>
        static string GetText(SerializedSharedString text)
        {
            return text.Value + string.Concat((text.Runs ?? Array.Empty<SerializedSharedStringRun>()).Select(r => r.Value));
        }

        /// <summary>
        /// Collects the archive paths of all parts declared with the worksheet content type, in
        /// declaration order; a missing [Content_Types].xml throws.
        /// </summary>
        static List<string> GetWorksheetEntries(ZipArchive archive)
        {
            var result = new List<string>();
            using (var stream = (archive.GetEntry("[Content_Types].xml") ??
                throw new BRILATOSpreadSheetException("No Content_Types entry found."))
                .Open())
            {
                SerializedContentType contenttype;
                try
                {
                    var serializer = new XmlSerializer(typeof(SerializedContentType));
                    contenttype = (SerializedContentType)serializer.Deserialize(stream);
                }
                catch(Exception ex)
                {
                    throw new BRILATOSpreadSheetException("Failed to deserialize ContentTypes", ex);
                }
                if(contenttype.Overrides != null)
                {
                    for (var i = 0; i < contenttype.Overrides.Length; ++i)
                    {
                        var @override = contenttype.Overrides[i];
                        if (@override.ContentType ==
                            "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml")
                        {
                            // Part names are rooted at the package, as in
                            // "/xl/worksheets/sheet1.xml", while zip entry names have no leading
                            // slash, so the slash is removed for GetEntry to find the part.
                            if (@override.PartName.StartsWith("/"))
                            {
                                result.Add(@override.PartName.Substring(1));
                            }
                            else
                            {
                                result.Add(@override.PartName);
                            }
                        }
                    }
                }

                return result;
            }
        }

        /// <summary>
        /// Integer power by repeated multiplication: exponents 0 to 5 are written out and larger
        /// ones use the loop. Its only caller passes base 26.
        /// </summary>
        static int IntPow(int x, int y)
        {
            switch (y)
            {
                case 0:
                    return 1;
                case 1:
                    return x;
                case 2:
                    return x * x;
                case 3:
                    return x * x * x;
                case 4:
                    return x * x * x * x;
                case 5:
                    return x * x * x * x * x;
                default:
                    var result = 1;
                    for (var i = 0; i < y; ++i)
                    {
                        result *= x;
                    }

                    return result;
            }
        }

        /// <summary>
        /// Converts column letters into a zero-based index, reading from the rightmost letter. The
        /// rightmost letter counts A as 0, while each letter to its left counts A as 1, because
        /// letter columns have no zero digit. Examples: "A" gives 0, "Z" 25, "AA" 0 + 1·26 = 26,
        /// "BA" 0 + 2·26 = 52, "AAA" 0 + 26 + 676 = 702.
        /// </summary>
        static int ColumnDesignatorToInt(string designator)
        {
            var charIdx = 0;
            var result = 0;
            for(var i = designator.Length - 1; i >= 0; --i)
            {
                // 65 is the code of 'A'; the reference regex lets only A to Z reach this point.
                var val = designator[i] - 65;
                if(charIdx > 0)
                {
                    val += 1;
                }

                result += IntPow(26, charIdx) * val;
                charIdx += 1;
            }

            return result;
        }

        /// <summary>
        /// Builds one Worksheet from a worksheet part. Each cell is placed at the column decoded
        /// from its own reference, not at its position in the XML, and the result is padded so that
        /// Cells[i] has Column i and Rows[i] has Index i.
        /// </summary>
        static Worksheet ParseSheet(
            ZipArchiveEntry entry,
            int worksheetIndex,
            string worksheetName,
            Dictionary<int, string> sharedStrings)
        {
            using var stream = entry.Open();
            SerializedWorksheet worksheet;
            try
            {
                var serializer = new XmlSerializer(typeof(SerializedWorksheet));
                worksheet = (SerializedWorksheet)serializer.Deserialize(stream);
            }
            catch (Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize worksheet", ex);
            }

            var rows = new List<SpreadsheetRow>();
            foreach (var irow in worksheet.Rows)
            {
                // The r attribute is one-based in the file, while rows and cells in the model are
                // zero-based.
                var rowIndex = irow.Reference - 1;
                var cells = new List<SpreadsheetCell>();
                foreach (var icell in irow.Cells ?? Array.Empty<SerializedWorksheetCell>())
                {
                    var matchResult = RxReference.Match(icell.Reference);
                    if (!matchResult.Success)
                    {
                        throw new BRILATOSpreadSheetException($"A cell has an invalid reference '{icell.Reference}'");
                    }

                    var columnDesignator = matchResult.Groups[1].Value;
                    var columnIndex = ColumnDesignatorToInt(columnDesignator);

                    // Inline strings keep their text in the is element rather than in v; every
                    // other type reads v. Null becomes empty, so the branches below only see empty
                    // or non-empty text.
                    var raw = (icell.CellType == "inlineStr" ? GetText(icell.InlineString) : icell.Value) ?? string.Empty;
                    if (string.IsNullOrEmpty(icell.CellType) && string.IsNullOrEmpty(raw))
                    {
                        //Empty Cell
                        cells.Add(new SpreadsheetCell(rowIndex, columnIndex));
                    }
                    else if(string.IsNullOrEmpty(raw))
                    {
                        //Has a cell type but no value, just an empty cell too
                        cells.Add(new SpreadsheetCell(rowIndex, columnIndex));
                    }
                    else if(string.IsNullOrEmpty(icell.CellType))
                    {
                        // Without a t attribute the value is parsed as a number in the invariant
                        // culture, for example "3.25" gives 3.25; text that does not parse is kept
                        // as a text cell.
                        if (double.TryParse(
                            raw,
                            NumberStyles.Float,
                            CultureInfo.InvariantCulture,
                            out var num))
                        {
                            cells.Add(new SpreadsheetCell(rowIndex, columnIndex, num));
                        }
                        else
                        {
                            cells.Add(new SpreadsheetCell(rowIndex, columnIndex, raw ?? string.Empty));
                        }
                    }
                    else if (icell.CellType == "s")
                    {
                        // Type s stores an index into the shared string table; text that is not an
                        // integer, or an index at or beyond the table size, aborts the read.
                        if (!int.TryParse(
                               raw,
                               NumberStyles.Integer,
                               CultureInfo.InvariantCulture,
                               out var sharedStringIndex))
                        {
                            throw new BRILATOSpreadSheetException(
                                $"Invalid int cell value at {rowIndex}x{columnIndex}, {icell.Reference}, '{raw}'");
                        }

                        if (sharedStringIndex >= sharedStrings.Count)
                        {
                            throw new BRILATOSpreadSheetException(
                                $"Shared string is not defined {rowIndex}x{columnIndex}, {icell.Reference}, '{raw}'");
                        }

                        cells.Add(new SpreadsheetCell(rowIndex, columnIndex, sharedStrings[sharedStringIndex]));
                    }
                    else if (icell.CellType == "b")
                    {
                        // Booleans are stored as integers: any non-zero value reads as true and 0
                        // as false.
                        if (!int.TryParse(
                               raw,
                               NumberStyles.Integer,
                               CultureInfo.InvariantCulture,
                               out var val))
                        {
                            throw new BRILATOSpreadSheetException(
                                $"Invalid bool cell value at {rowIndex}x{columnIndex}, {icell.Reference}, '{raw}'");
                        }
                        cells.Add(new SpreadsheetCell(rowIndex, columnIndex, val != 0));
                    }
                    else
                    {
                        // Every other t value, inlineStr included, keeps raw unchanged as a text
                        // cell.
                        cells.Add(new SpreadsheetCell(rowIndex, columnIndex, raw));
                    }
                }

                // A row element without cells is kept as a row with no cells, so it still occupies
                // its index.
                if (cells.Count == 0)
                {
                    rows.Add(new SpreadsheetRow(rowIndex, cells));
                }
                else
                {
                    // Columns before the highest one used get Empty cells; if two cells share a
                    // column, the first one in the XML wins. Example: cells at B and D give an
                    // empty A, B, an empty C, then D.
                    var maxColumnIdx = cells.Max(c => c.Column);
                    var completedCells = new List<SpreadsheetCell>();
                    for (var i = 0; i <= maxColumnIdx; ++i)
                    {
                        var cell = cells.FirstOrDefault(c => c.Column == i);
                        if (cell != null)
                        {
                            completedCells.Add(cell);
                        }
                        else
                        {
                            completedCells.Add(new SpreadsheetCell(rowIndex, i));
                        }
                    }
                    rows.Add(new SpreadsheetRow(rowIndex, completedCells));
                }
            }

            if (rows.Count == 0)
            {
                return new Worksheet(worksheetIndex, worksheetName, rows);
            }

            //We must fill empty rows with proper row objects, because they still count, in ODS they don't.
            var maxRowIdx = rows.Max(r => r.Index);
            // Example: row elements with r=1 and r=4 give indices 0 and 3, so empty rows 1 and 2
            // are inserted between them; nothing is added after the last row element.
            var completedRows = new List<SpreadsheetRow>();
            for (var i = 0; i <= maxRowIdx; ++i)
            {
                var row = rows.FirstOrDefault(r => r.Index == i);
                if (row != null)
                {
                    completedRows.Add(row);
                }
                else
                {
                    completedRows.Add(new SpreadsheetRow(i, Array.Empty<SpreadsheetCell>()));
                }
            }

            return new Worksheet(worksheetIndex, worksheetName, completedRows);
        }

        /// <summary>
        /// Reads the sheet list from xl/workbook.xml, which must exist, and pairs each sheet name
        /// with its part path through the relationship targets.
        /// </summary>
        static XLSXWorkbookDetails GetWorkbookDetails(ZipArchive archive)
        {
            using var stream = (archive.GetEntry("xl/workbook.xml") ??
                throw new BRILATOSpreadSheetException("No workbook.xml entry found."))
                .Open();

            SerializedWorkbookDetails details;
            try
            {
                var serializer = new XmlSerializer(typeof(SerializedWorkbookDetails));
                details = (SerializedWorkbookDetails)serializer.Deserialize(stream);
            }
            catch(Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize workbook details", ex);
            }

            var result = new XLSXWorkbookDetails();
            if(details.Sheets == null)
            {
                return result;
            }
            var sheetParts = GetWorkbookRelationshipTargets(archive);
            var idx = 0;
            foreach (var sheet in details.Sheets)
            {
                // A null name is replaced by "Sheet" plus a counter that starts at 0 and advances
                // only for such sheets, so two unnamed sheets become Sheet0 and Sheet1.
                result.WorksheetNames.Add(sheet.Name ?? $"Sheet{idx++}");
                // A sheet whose relationship id is not in the rels map keeps only its positional
                // name.
                if (sheetParts.TryGetValue(sheet.RelationshipId, out var part))
                {
                    // Keyed by archive path so that Read can match it against the content type
                    // list; a later sheet pointing at the same path overwrites the earlier name.
                    result.WorksheetNamesByPart[part] = result.WorksheetNames.Last();
                }
            }

            return result;
        }

        /// <summary>
        /// Maps relationship ids to archive paths. A missing rels part leaves the map empty, and
        /// names then fall back to position. Targets starting with "/" are package-rooted and lose
        /// the slash; others are relative to the xl folder that holds workbook.xml, so
        /// "worksheets/sheet2.xml" becomes "xl/worksheets/sheet2.xml". A repeated Id keeps its last
        /// target.
        /// </summary>
        static Dictionary<string, string> GetWorkbookRelationshipTargets(ZipArchive archive)
        {
            var result = new Dictionary<string, string>();
            var entry = archive.GetEntry("xl/_rels/workbook.xml.rels");
            if(entry == null)
            {
                return result;
            }

            using var stream = entry.Open();
            SerializedRelationships relationships;
            try
            {
                var serializer = new XmlSerializer(typeof(SerializedRelationships));
                relationships = (SerializedRelationships)serializer.Deserialize(stream);
            }
            catch(Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize workbook relationships", ex);
            }
            if(relationships.Relationships != null)
            {
                foreach (var relationship in relationships.Relationships)
                {
                    result[relationship.Id] = relationship.Target.StartsWith("/")
                        ? relationship.Target.Substring(1)
                        : "xl/" + relationship.Target;
                }
            }
            return result;
        }
    }

    /// <summary>
    /// Result of GetWorkbookDetails: sheet names in workbook.xml order, and the same names keyed by
    /// worksheet part path.
    /// </summary>
    class XLSXWorkbookDetails
    {
        public XLSXWorkbookDetails()
        {
            WorksheetNames = new List<string>();
            WorksheetNamesByPart = new Dictionary<string, string>();
        }

        public List<string> WorksheetNames { get; }

        public Dictionary<string, string> WorksheetNamesByPart { get; }
    }
}

namespace BRILATO.SpreadSheetReader.XLSX.SerializationObjects
{
    /// <summary>
    /// XmlSerializer targets for the package parts read above, mapping only the elements and
    /// attributes named here.
    /// </summary>
    [XmlRoot(ElementName = "Override")]
    public class SerializedContentTypeOverride
    {
        [XmlAttribute(AttributeName = "PartName")]
        public string PartName { get; set; } = string.Empty;

        [XmlAttribute(AttributeName = "ContentType")]
        public string ContentType { get; set; } = string.Empty;
    }

    [XmlRoot(ElementName = "Types", Namespace = "http://schemas.openxmlformats.org/package/2006/content-types")]
    [XmlType(TypeName = "Types")]
    public class SerializedContentType
    {
        [XmlElement("Override")]
        public SerializedContentTypeOverride[] Overrides { get; set; } = Array.Empty<SerializedContentTypeOverride>();
    }

    [XmlRoot(ElementName = "r")]
    public class SerializedSharedStringRun
    {
        [XmlElement(ElementName = "t")]
        public string Value { get; set; } = string.Empty;
    }

    [XmlRoot(ElementName = "si")]
    public class SerializedSharedString
    {
        [XmlElement(ElementName = "t")]
        public string Value { get; set; } = string.Empty;

        [XmlElement(ElementName = "r")]
        public SerializedSharedStringRun[] Runs { get; set; } = Array.Empty<SerializedSharedStringRun>();
    }

    [XmlRoot(ElementName = "sst", Namespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main")]
    [XmlType(TypeName = "sst")]
    public class SerializedSharedStrings
    {
        [XmlAttribute(AttributeName = "uniqueCount")]
        public int UniqueCount { get; set; }

        [XmlElement("si")]
        public SerializedSharedString[] Strings { get; set; } = Array.Empty<SerializedSharedString>();
    }

    [XmlRoot("workbook", Namespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main")]
    [XmlType("workbook")]
    public class SerializedWorkbookDetails
    {
        [XmlArray(ElementName = "sheets")]
        [XmlArrayItem("sheet", typeof(SerializedWorkbookDetailsSheet))]
        public SerializedWorkbookDetailsSheet[] Sheets { get; set; } = Array.Empty<SerializedWorkbookDetailsSheet>();
    }

    [XmlRoot(ElementName="sheet")]
    public class SerializedWorkbookDetailsSheet
    {
        [XmlAttribute(AttributeName="name")]
        public string Name { get; set; } = string.Empty;

        [XmlAttribute(AttributeName="id", Namespace="http://schemas.openxmlformats.org/officeDocument/2006/relationships")]
        public string RelationshipId { get; set; } = string.Empty;
    }

    [XmlRoot(ElementName = "Relationship")]
    public class SerializedRelationship
    {
        [XmlAttribute(AttributeName = "Id")]
        public string Id { get; set; } = string.Empty;

        [XmlAttribute(AttributeName = "Target")]
        public string Target { get; set; } = string.Empty;
    }

    [XmlRoot(ElementName = "Relationships", Namespace = "http://schemas.openxmlformats.org/package/2006/relationships")]
    [XmlType(TypeName = "Relationships")]
    public class SerializedRelationships
    {
        [XmlElement("Relationship")]
        public SerializedRelationship[] Relationships { get; set; } = Array.Empty<SerializedRelationship>();
    }

    [XmlRoot("worksheet", Namespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main")]
    [XmlType("worksheet")]
    public class SerializedWorksheet
    {
        [XmlElement("dimension")]
        public string Dimension { get; set; } = string.Empty;

        [XmlArray("sheetData")]
        [XmlArrayItem("row", typeof(SerializedWorksheetRow))]
        public SerializedWorksheetRow[] Rows { get; set; } = Array.Empty<SerializedWorksheetRow>();
    }

    /// <summary>
    /// One c element: r is its reference, t its value type, v its stored value and is its inline
    /// string.
    /// </summary>
    [XmlRoot(ElementName="c")]
    public class SerializedWorksheetCell
    {
        [XmlAttribute("s")]
        public int CellStyle { get; set; }

        [XmlAttribute("r")]
        public string Reference { get; set; } = string.Empty;

        [XmlAttribute("t")]
        public string CellType { get; set; } = string.Empty;

        [XmlElement("v")]
        public string Value { get; set; } = string.Empty;

        [XmlElement("is")]
        public SerializedSharedString InlineString { get; set; } = new SerializedSharedString();

        [XmlElement("f")]
        public string Formula { get; set; } = string.Empty;
    }

    [XmlRoot("row")]
    public class SerializedWorksheetRow
    {
        /// <summary>
        /// One-based row number, which ParseSheet turns into the zero-based row index.
        /// </summary>
        [XmlAttribute("r")]
        public int Reference { get; set; }

        [XmlAttribute("spans")]
        public string CellSpans { get; set; } = string.Empty;

        [XmlElement("c")]
        public SerializedWorksheetCell[] Cells { get; set; } = Array.Empty<SerializedWorksheetCell>();
    }
}
