using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using Xunit;

namespace BRILATO.SpreadSheetReader.Tests
{
    public class SpreadSheetReaderTests
    {
        static MemoryStream Zip(params (string name, string content)[] entries)
        {
            var ms = new MemoryStream();
            using (var zip = new ZipArchive(ms, ZipArchiveMode.Create, true))
                foreach (var (name, content) in entries)
                    using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false)))
                        w.Write(content);
            ms.Position = 0;
            return ms;
        }

        const string OdsHead = "<office:document-content xmlns:office=\"urn:oasis:names:tc:opendocument:xmlns:office:1.0\" xmlns:table=\"urn:oasis:names:tc:opendocument:xmlns:table:1.0\" xmlns:text=\"urn:oasis:names:tc:opendocument:xmlns:text:1.0\" office:version=\"1.2\"><office:body><office:spreadsheet>";
        const string OdsTail = "</office:spreadsheet></office:body></office:document-content>";

        static MemoryStream Ods(string tables) => Zip(("mimetype", "application/vnd.oasis.opendocument.spreadsheet"), ("content.xml", OdsHead + tables + OdsTail));

        [Fact]
        public void IdentifyThenRead_Ods_GivesTypedCellsWithRepeatsExpanded()
        {
            var stream = Ods(
                "<table:table table:name=\"Data\"><table:table-column/>" +
                "<table:table-row table:number-rows-repeated=\"2\">" +
                  "<table:table-cell office:value-type=\"string\"><text:p>a<text:s text:c=\"2\"/><text:span>b</text:span></text:p></table:table-cell>" +
                  "<table:table-cell table:number-columns-repeated=\"2\" office:value-type=\"float\" office:value=\"1.5\"><text:p>1,5</text:p></table:table-cell>" +
                  "<table:table-cell/><table:table-cell office:value-type=\"boolean\" office:boolean-value=\"true\"/>" +
                  "<table:table-cell table:number-columns-repeated=\"1000\"/></table:table-row>" +
                "<table:table-row><table:table-cell office:value-type=\"date\" office:date-value=\"2024-01-02\"/></table:table-row>" +
                "<table:table-row table:number-rows-repeated=\"1000\"><table:table-cell table:number-columns-repeated=\"5\"/></table:table-row>" +
                "</table:table><table:table table:name=\"Empty\"><table:table-row table:number-rows-repeated=\"1048576\"><table:table-cell table:number-columns-repeated=\"1024\"/></table:table-row></table:table>");

            Assert.Equal(DocumentType.ODS, DocumentIdentify.Identify(stream));
            var book = DocumentReader.Read(stream, DocumentType.ODS);

            Assert.Equal(DocumentType.ODS, book.SourceType);
            Assert.Equal(new[] { "Data", "Empty" }, book.Worksheets.Select(w => w.Name));
            var sheet = book.Worksheets[0];
            Assert.Equal(3, sheet.RowCount);
            Assert.Equal(5, sheet.MaxColumnCount);
            foreach (var row in sheet.Rows.Take(2))
            {
                Assert.Equal("a  b", row.Cells[0].GetText());
                Assert.Equal(1.5, row.Cells[1].GetNumber());
                Assert.Equal(1.5, row.Cells[2].GetNumber());
                Assert.Equal(CellValueType.Empty, row.Cells[3].Type);
                Assert.True(row.Cells[4].GetBool());
            }
            Assert.Equal("2024-01-02", sheet.Rows[2].Cells.Single().GetText());
            Assert.Equal(0, book.Worksheets[1].RowCount);
            Assert.Throws<BRILATOSpreadSheetException>(() => sheet.Rows[0].Cells[0].GetNumber());
        }

        [Fact]
        public void IdentifyThenRead_Xlsx_GivesNamedSheetsWithGapsFilled()
        {
            const string ns = "xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"";
            var stream = Zip(
                ("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\">" +
                    "<Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/>" +
                    "<Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>"),
                ("xl/workbook.xml", $"<workbook {ns}><sheets><sheet name=\"Messung\" sheetId=\"1\"/></sheets></workbook>"),
                ("xl/sharedStrings.xml", $"<sst {ns} uniqueCount=\"2\"><si><t>Freq</t></si><si><t>Z</t></si></sst>"),
                ("xl/worksheets/sheet1.xml", $"<worksheet {ns}><dimension ref=\"A1:C3\"/><sheetData>" +
                    "<row r=\"1\"><c r=\"A1\" t=\"s\"><v>0</v></c><c r=\"C1\" t=\"s\"><v>1</v></c></row>" +
                    "<row r=\"3\"><c r=\"A3\"><v>1E3</v></c><c r=\"B3\" t=\"b\"><v>1</v></c><c r=\"AA3\" t=\"str\"><v>x</v></c></row>" +
                    "</sheetData></worksheet>"));

            Assert.Equal(DocumentType.XLSX, DocumentIdentify.Identify(stream));
            var book = DocumentReader.Read(stream);

            Assert.Equal(DocumentType.XLSX, book.SourceType);
            var sheet = book.Worksheets.Single();
            Assert.Equal("Messung", sheet.Name);
            Assert.Equal(3, sheet.RowCount);
            Assert.Equal("Freq", sheet.Rows[0].Cells[0].GetText());
            Assert.Equal(CellValueType.Empty, sheet.Rows[0].Cells[1].Type);
            Assert.Equal("Z", sheet.Rows[0].Cells[2].GetText());
            Assert.Equal(0, sheet.Rows[1].CellCount);
            Assert.Equal(1000.0, sheet.Rows[2].Cells[0].GetNumber());
            Assert.True(sheet.Rows[2].Cells[1].GetBool());
            Assert.Equal(27, sheet.Rows[2].CellCount);
            Assert.Equal("x", sheet.Rows[2].Cells[26].GetText());
        }

        [Fact]
        public void ReadXlsx_SheetsGetTheNamesTheirRelationshipsGive()
        {
            const string ns = "xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"";
            const string sheetType = "ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"";
            var stream = Zip(
                ("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\">" +
                    $"<Override PartName=\"/xl/worksheets/sheet2.xml\" {sheetType}/><Override PartName=\"/xl/worksheets/sheet1.xml\" {sheetType}/></Types>"),
                ("xl/workbook.xml", $"<workbook {ns} xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets>" +
                    "<sheet name=\"First\" sheetId=\"1\" r:id=\"rId1\"/><sheet name=\"Second\" sheetId=\"2\" r:id=\"rId2\"/></sheets></workbook>"),
                ("xl/_rels/workbook.xml.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\">" +
                    "<Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/>" +
                    "<Relationship Id=\"rId2\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet2.xml\"/></Relationships>"),
                ("xl/worksheets/sheet1.xml", $"<worksheet {ns}><sheetData><row r=\"1\"><c r=\"A1\" t=\"str\"><v>first</v></c></row></sheetData></worksheet>"),
                ("xl/worksheets/sheet2.xml", $"<worksheet {ns}><sheetData><row r=\"1\"><c r=\"A1\" t=\"str\"><v>second</v></c></row></sheetData></worksheet>"));

            var book = DocumentReader.Read(stream, DocumentType.XLSX);

            Assert.Equal(2, book.Worksheets.Count());
            foreach (var sheet in book.Worksheets)
                Assert.Equal(sheet.Name.ToLowerInvariant(), sheet.Rows[0].Cells[0].GetText());
        }

        [Fact]
        public void ReadXlsx_RichAndInlineStringsKeepTheirText()
        {
            const string ns = "xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"";
            var stream = Zip(
                ("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\">" +
                    "<Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>"),
                ("xl/workbook.xml", $"<workbook {ns}><sheets><sheet name=\"Messung\" sheetId=\"1\"/></sheets></workbook>"),
                ("xl/sharedStrings.xml", $"<sst {ns} uniqueCount=\"1\"><si><r><rPr><b/></rPr><t>Freq</t></r><r><t xml:space=\"preserve\"> (Hz)</t></r></si></sst>"),
                ("xl/worksheets/sheet1.xml", $"<worksheet {ns}><sheetData><row r=\"1\"><c r=\"A1\" t=\"s\"><v>0</v></c><c r=\"B1\" t=\"inlineStr\"><is><t>Z</t></is></c></row><row r=\"2\" ht=\"20\" customHeight=\"1\"/></sheetData></worksheet>"));

            var row = DocumentReader.Read(stream, DocumentType.XLSX).Worksheets.Single().Rows[0];

            Assert.Equal("Freq (Hz)", row.Cells[0].GetText());
            Assert.Equal("Z", row.Cells[1].GetText());
        }

        [Fact]
        public void NoWorkbook_IsUnknownAndFailsToRead()
        {
            var text = new MemoryStream(Encoding.ASCII.GetBytes("Freq;Z\n1;2\n"));
            Assert.Equal(DocumentType.Unknown, DocumentIdentify.Identify(text));
            Assert.Throws<BRILATOSpreadSheetException>(() => DocumentReader.Read(text));

            var otherZip = Zip(("readme.txt", "hello"));
            Assert.Equal(DocumentType.Unknown, DocumentIdentify.Identify(otherZip));
            Assert.Throws<BRILATOSpreadSheetException>(() => DocumentReader.Read(otherZip));

            var badNumber = Ods("<table:table table:name=\"T\"><table:table-row><table:table-cell office:value-type=\"float\" office:value=\"1,5\"/></table:table-row></table:table>");
            Assert.Throws<BRILATOSpreadSheetException>(() => DocumentReader.Read(badNumber, DocumentType.ODS));
        }
    }
}
