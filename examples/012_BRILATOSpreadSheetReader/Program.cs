// Example: prints the cells of an ODS or XLSX workbook.
// Usage: mono bin/012_BRILATOSpreadSheetReader/PrintWorkbook.exe FILE
using System;
using System.IO;
using BRILATO.SpreadSheetReader;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 1)
        {
            Console.Error.WriteLine("Usage: PrintWorkbook FILE(.ods|.xlsx)");
            return 2;
        }
        using var stream = File.OpenRead(args[0]);
        Workbook workbook;
        try
        {
            var type = DocumentIdentify.Identify(stream);
            Console.WriteLine($"Type: {type}");
            workbook = DocumentReader.Read(stream, type);
        }
        catch (BRILATOSpreadSheetException ex)
        {
            Console.Error.WriteLine(ex.Message);
            return 1;
        }
        foreach (var sheet in workbook.Worksheets)
        {
            Console.WriteLine($"Sheet {sheet.Index} '{sheet.Name}': {sheet.RowCount} rows, {sheet.MaxColumnCount} columns");
            foreach (var row in sheet.Rows)
                foreach (var cell in row.Cells)
                    if (cell.Type != CellValueType.Empty)
                        Console.WriteLine($"  [{cell.Row},{cell.Column}] {cell.Type}: {cell.Value}");
        }
        return 0;
    }
}
