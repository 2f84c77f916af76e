/*
 * Turns the content.xml part of an OpenDocument spreadsheet archive into the shared Workbook
 * model. Identify streams the XML and looks only for a spreadsheet element under the body of the
 * document content. Read deserializes the whole part through the serialization classes below into
 * tables, rows and cells. It drops trailing rows and cells that carry no value type, found with
 * LastFilledRowIndex and LastFilledColumnIndex, and expands the repeat counts on the remaining
 * rows and cells into individual SpreadsheetRow and SpreadsheetCell objects. ParseCell maps each
 * cell's office value type onto the text, number, boolean or empty cell kinds.
 */
using BRILATO.SpreadSheetReader.ODS.SerializationObjects;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO.Compression;
using System.Linq;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace BRILATO.SpreadSheetReader.ODS
{
    /// <summary>
    /// Holds no state; both entry points take an archive the caller has already opened, and only
    /// the content.xml stream opened here is disposed here.
    /// </summary>
    class ODSReader
    {
        public static bool Identify(ZipArchive archive)
        {
            var entry = archive.GetEntry("content.xml");
            // An archive without content.xml is not taken as ODS; returning false lets the caller
            // go on to the XLSX check.
            if (entry == null)
            {
                return false;
            }

            using var stream = entry.Open();
            var reader = XmlReader.Create(stream);
            // state records how far the expected element path has been matched: 0 before
            // office:document-content, 1 inside it before office:body, 2 after office:body.
            // Elements are compared by their prefixed names as written in the file, and once a
            // stage is reached only the next one is looked for.
            var state = 0;
            while(reader.Read())
            {
                if (state == 0)
                {
                    if (reader.IsStartElement("office:document-content"))
                    {
                        state = 1;
                    }
                }
                else if (state == 1)
                {
                    if (reader.IsStartElement("office:body"))
                    {
                        state = 2;
                    }
                }
                else if (state == 2)
                {
                    if (reader.IsStartElement("office:spreadsheet"))
                    {
                        return true;
                    }
                }
            }

            // The XML ended without an office:spreadsheet element after office:body, for example
            // when the body holds some other kind of document.
            return false;
        }

        public static Workbook Read(ZipArchive archive)
        {
            // A missing content.xml is reported with the reader's own exception instead of a null
            // reference from Open.
            using var stream = (archive.GetEntry("content.xml") ??
                throw new BRILATOSpreadSheetException("content.xml entry not found"))
                .Open();

            SerializationDocumentContent document;
            try
            {
                var serializer = new XmlSerializer(typeof(SerializationDocumentContent));
                document = (SerializationDocumentContent)serializer.Deserialize(stream);
            }
            catch(Exception ex)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize content.xml", ex);
            }
            // Guards the path from the root down to the table list before it is walked below.
            if(document.Body == null || document.Body.Spreadsheet == null || document.Body.Spreadsheet.Tables == null)
            {
                throw new BRILATOSpreadSheetException("Failed to deserialize content.xml correctly.");
            }

            var workSheets = new List<Worksheet>();
            var worksheetIdx = 0;
            foreach(var table in document.Body.Spreadsheet.Tables)
            {
                // Each table gets a zero-based index in document order, including tables that turn
                // out to be empty.
                var worksheetIndex = worksheetIdx++;
                // Rows after the last row holding any typed cell are never read; -1 means no row
                // has a typed cell, and the sheet is then added with no rows.
                var lastFilledRow = LastFilledRowIndex(table.Rows);
                if (lastFilledRow < 0)
                {
                    workSheets.Add(new Worksheet(worksheetIndex, table.SheetName, Array.Empty<SpreadsheetRow>()));
                    continue;
                }

                var rows = new List<SpreadsheetRow>();
                // rowIndex counts output rows, so it advances once per repetition rather than once
                // per table-row element; it becomes the Index of each row and the Row of each of
                // its cells.
                var rowIndex = 0;
                for (var ir = 0; ir <= lastFilledRow; ++ir)
                {
                    var row = table.Rows[ir];
                    // Computed once per table-row element because every repetition of it shares
                    // the same cells.
                    var lastFilledCell = LastFilledColumnIndex(row.Cells);
                    // Example: a table-row repeated 3 times whose cells are a float repeated 2
                    // times followed by 1000 untyped cells gives lastFilledCell 0, so it produces
                    // three rows of two number cells each and moves rowIndex from n to n+3.
                    for (var ir2 = 0; ir2 < row.Repeat; ++ir2)
                    {
                        if (lastFilledCell < 0)
                        {
                            // A row inside the kept range that has no typed cell still appears,
                            // with no cells, so later row indices keep matching their position in
                            // the sheet.
                            rows.Add(new SpreadsheetRow(rowIndex++, Array.Empty<SpreadsheetCell>()));
                        }
                        else
                        {
                            var cells = new List<SpreadsheetCell>();
                            var columnIndex = 0;
                            for (var ic = 0; ic <= lastFilledCell; ++ic)
                            {
                                var cell = row.Cells[ic];
                                // A repeated cell is parsed once per copy, and each copy gets its
                                // own column index.
                                for (var ic2 = 0; ic2 < cell.Repeat; ++ic2)
                                {
                                    cells.Add(ParseCell(rowIndex, columnIndex++, cell));
                                }
                            }

                            rows.Add(new SpreadsheetRow(rowIndex++, cells));
                        }
                    }
                }
                var sheet = new Worksheet(worksheetIndex, table.SheetName, rows);
                workSheets.Add(sheet);
            }

            // A document with no table elements yields an empty workbook marked Unknown rather
            // than ODS.
            if(workSheets.Count > 0)
            {
                return new Workbook(DocumentType.ODS, workSheets);
            }

            // Nothing found
            return new Workbook(DocumentType.Unknown, Array.Empty<Worksheet>());
        }

        /// <summary>
        /// Chooses the cell kind from office:value-type by exact string comparison; the row and
        /// column passed in are already expanded positions, not element positions.
        /// </summary>
        static SpreadsheetCell ParseCell(int row, int column, SerializationTableCell cell)
        {
            if(string.IsNullOrEmpty(cell.Type))
            {
                // No value type means an empty cell, whatever text the cell may show.
                return new SpreadsheetCell(row, column);
            }

            if (cell.Type == "string")
            {
                // Text comes from the text:p children, not from office:value; when that text is
                // empty the SpreadsheetCell constructor turns the cell into an Empty one.
                return new SpreadsheetCell(row, column, cell.ValueInnerText);
            }

            if (cell.Type == "boolean")
            {
                // Only the exact string "true" gives true; any other boolean-value, including an
                // absent one, gives false.
                return new SpreadsheetCell(row, column, cell.BoolValue == "true");
            }

            if (cell.Type == "float")
            {
                // office:value is parsed with the invariant culture, so a decimal point is
                // expected whatever the machine's locale; for example "1.5E3" gives 1500, while
                // text that does not parse aborts the whole read.
                if (!double.TryParse(
                    cell.OtherValue,
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out var val))
                {
                    throw new BRILATOSpreadSheetException(
                        $"Invalid float argument at {row}x{column}: '{cell.OtherValue}'");
                }

                return new SpreadsheetCell(row, column, val);
            }
            if (cell.Type == "date")
            {
                // The date-value string is kept unparsed as a text cell; an absent date-value
                // yields an Empty cell.
                return new SpreadsheetCell(row, column, cell.DateValue);
            }

            // Unknown cell type, just throw in the raw data
            return new SpreadsheetCell(row, column, cell.OtherValue);
        }

        /// <summary>
        /// Scans from the end for the last cell with a value type and returns its index, or -1 when
        /// no cell has one. Example: types float, empty, empty give 0; empty, string give 1.
        /// </summary>
        static int LastFilledColumnIndex(SerializationTableCell[] cells)
        {
            var lastFilledColumn = 0;
            var found = false;
            for (var ic = cells.Length - 1; ic >= 0; --ic)
            {
                lastFilledColumn = ic;
                found = !string.IsNullOrEmpty(cells[ic].Type);
                if (found)
                {
                    break;
                }
            }

            //We found actually no filled cell, return -1 instead
            if (lastFilledColumn == 0 && !found)
            {
                // When the scan ends without a match, lastFilledColumn was last set to 0, so 0
                // together with found false can only mean no typed cell; an empty array also ends
                // here.
                return -1;
            }

            return lastFilledColumn;
        }

        /// <summary>
        /// Same backward scan as LastFilledColumnIndex, but a row counts as filled when any of its
        /// cells has a value type; returns -1 when no row does, including for an empty array.
        /// </summary>
        static int LastFilledRowIndex(SerializationTableRow[] rows)
        {
            var lastFilledRow = 0;
            var found = false;
            for(var ir = rows.Length - 1; ir >= 0; --ir)
            {
                lastFilledRow = ir;
                found = rows[ir].Cells.Any(c => !string.IsNullOrEmpty(c.Type));
                if (found)
                {
                    break;
                }
            }

            //We found actually no filled cell, return -1 instead
            if(lastFilledRow == 0 && !found)
            {
                return -1;
            }    

            return lastFilledRow;
        }
    }
}

namespace BRILATO.SpreadSheetReader.ODS.SerializationObjects
{
    /// <summary>
    /// XmlSerializer targets that mirror content.xml from the document root down to table cells;
    /// namespaces are given as full URIs, so matching does not depend on the prefixes a file uses.
    /// </summary>
    [XmlRoot("document-content", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0")]
    public class SerializationDocumentContent
    {
        [XmlAttribute("version", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public string Version { get; set; } = string.Empty;

        [XmlElement("body", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public SerializationBody Body { get; set; } = new SerializationBody();
    }

    [XmlRoot("body", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0")]
    public class SerializationBody
    {
        [XmlElement("spreadsheet", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public SerializationSpreadsheet Spreadsheet { get; set; } = new SerializationSpreadsheet();
    }

    [XmlRoot("spreadsheet", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0")]
    public class SerializationSpreadsheet
    {
        [XmlElement("table", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public SerializationTable[] Tables { get; set; } = Array.Empty<SerializationTable>();
    }

    [XmlRoot("table", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0")]
    public class SerializationTable
    {
        [XmlAttribute("name", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public string SheetName { get; set; } = string.Empty;

        [XmlElement("table-row", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public SerializationTableRow[] Rows { get; set; } = Array.Empty<SerializationTableRow>();
    }

    [XmlRoot("table-row", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0")]
    public class SerializationTableRow
    {
        /// <summary>
        /// Without number-rows-repeated the default 1 stays, so a plain row is emitted once.
        /// </summary>
        [XmlAttribute("number-rows-repeated", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public int Repeat { get; set; } = 1;

        [XmlElement("table-cell", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public SerializationTableCell[] Cells { get; set; } = Array.Empty<SerializationTableCell>();
    }

    [XmlRoot("table-cell", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0")]
    public class SerializationTableCell
    {
        /// <summary>
        /// Stays empty when the attribute is absent, and the reader treats an empty Type as a cell
        /// without a value.
        /// </summary>
        [XmlAttribute("value-type", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public string Type { get; set; } = string.Empty;

        [XmlAttribute("boolean-value", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public string BoolValue { get; set; } = string.Empty;

        [XmlAttribute("value", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public string OtherValue { get; set; } = string.Empty;

        [XmlAttribute("date-value", Namespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0", Form = XmlSchemaForm.Qualified)]
        public string DateValue { get; set; } = string.Empty;

        /// <summary>
        /// Without number-columns-repeated the default 1 stays, so a plain cell is emitted once.
        /// </summary>
        [XmlAttribute("number-columns-repeated", Namespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", Form = XmlSchemaForm.Qualified)]
        public int Repeat { get; set; } = 1;

        // text:p holds text and child elements (text:span, text:s, ...), so it is kept as an element
        [XmlAnyElement("p", Namespace = "urn:oasis:names:tc:opendocument:xmlns:text:1.0")]
        public XmlElement[] Paragraphs { get; set; } = Array.Empty<XmlElement>();

        /// <summary>
        /// Joins the text of each paragraph with a newline, so two text:p elements holding "a" and
        /// "b" give "a", a newline, then "b".
        /// </summary>
        [XmlIgnore]
        public string ValueInnerText => string.Join("\n", Paragraphs.Select(ParagraphText));

        /// <summary>
        /// Walks a paragraph recursively: character data returns its own value; text:s becomes as
        /// many spaces as its text:c attribute gives (one when the attribute is missing or not an
        /// integer, so c="3" gives three spaces); text:tab becomes a tab and text:line-break a
        /// newline. Any other element, such as text:span or the paragraph itself, returns the
        /// concatenated text of its children.
        /// </summary>
        static string ParagraphText(XmlNode node)
        {
            if (node is XmlCharacterData) return node.Value;
            if (node.NamespaceURI == "urn:oasis:names:tc:opendocument:xmlns:text:1.0")
            {
                if (node.LocalName == "s") return new string(' ', int.TryParse(((XmlElement)node).GetAttribute("c", node.NamespaceURI), out var c) ? c : 1);
                if (node.LocalName == "tab") return "\t";
                if (node.LocalName == "line-break") return "\n";
            }
            return string.Concat(node.ChildNodes.Cast<XmlNode>().Select(ParagraphText));
        }
    }
}
