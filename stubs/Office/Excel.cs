// Stand-in for Excel interop (Microsoft.Office.Interop.Excel): workbooks of cells, saved as text, one
// line per row and the cells separated by tabs, which Word's OpenDataSource reads back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlFileFormat { xlOpenXMLWorkbook = 51, xlCSV = 6, xlWorkbookNormal = -4143 }
    public enum XlFixedFormatType { xlTypePDF = 0, xlTypeXPS = 1 }

    public class Application
    {
        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        public Workbooks Workbooks { get; } = new Workbooks();
        public void Quit() { }
    }

    public class Workbooks
    {
        readonly List<Workbook> items = new List<Workbook>();
        public int Count => items.Count;
        /// <summary>A new workbook, or one of the cells of a file that SaveAs wrote.</summary>
        public Workbook Add(object Template = null)
        {
            var workbook = new Workbook();
            if (Template is string path) workbook.Load(File.ReadAllLines(WindowsPath.Local(path)));
            items.Add(workbook);
            return workbook;
        }
    }

    public class Workbook
    {
        readonly List<Worksheet> sheets = new List<Worksheet> { new Worksheet { Name = "Sheet1" } };
        public Sheets Worksheets => new Sheets(sheets);

        public void SaveAs(object Filename, object FileFormat = null)
        {
            string path = WindowsPath.Local((string)Filename);
            File.WriteAllLines(path, sheets[0].Lines());
        }

        public void Close(object SaveChanges = null) { }

        /// <summary>Writes the first sheet as text to a file that stands for its PDF.</summary>
        public void ExportAsFixedFormat(XlFixedFormatType Type, object Filename = null) => SaveAs(Filename);

        internal void Load(IEnumerable<string> lines)
        {
            int row = 0;
            foreach (var line in lines)
            {
                row++;
                var cells = line.Split('\t');
                for (int column = 0; column < cells.Length; column++) sheets[0][row, column + 1] = cells[column];
            }
        }

    }

    public class Sheets
    {
        readonly List<Worksheet> sheets;
        internal Sheets(List<Worksheet> sheets) => this.sheets = sheets;
        public object this[object index] => index is int i ? sheets[i - 1] : sheets.First(s => s.Name == (string)index);
        public int Count => sheets.Count;
    }

    public class Worksheet
    {
        readonly Dictionary<(int Row, int Column), object> cells = new Dictionary<(int, int), object>();
        public string Name { get; set; }

        /// <summary>A cell by row and column, from 1; set it to a value.</summary>
        public object this[int row, int column]
        {
            get => cells.TryGetValue((row, column), out var v) ? v : null;
            set => cells[(row, column)] = value;
        }

        public Worksheet Cells => this;

        internal IEnumerable<string> Lines()
        {
            if (cells.Count == 0) yield break;
            int rows = cells.Keys.Max(k => k.Row), columns = cells.Keys.Max(k => k.Column);
            for (int r = 1; r <= rows; r++)
                yield return string.Join("\t", Enumerable.Range(1, columns).Select(c => Convert.ToString(this[r, c])?.Replace("\t", " ").Replace("\r", " ").Replace("\n", " ")));
        }
    }
}
