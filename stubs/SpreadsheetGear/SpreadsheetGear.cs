// Small replacement for the outside library SpreadsheetGear, which no registry serves: only the
// members EdPt20 calls. A workbook view holds one sheet of cell values in memory and saves it as
// comma-separated or Unicode (tab-separated) text, or hands it to NPOI for the Excel formats.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SpreadsheetGear
{
    public enum FileFormat { OpenXMLWorkbook, Excel8, UnicodeText, CSV }

    public class Cell { public object Value { get; set; } }

    public class Cells
    {
        internal readonly Dictionary<Tuple<int, int>, Cell> Items = new Dictionary<Tuple<int, int>, Cell>();
        public Cell this[int row, int column]
        {
            get
            {
                Cell c;
                var key = Tuple.Create(row, column);
                if (!Items.TryGetValue(key, out c)) Items[key] = c = new Cell();
                return c;
            }
        }
    }

    public class Worksheet
    {
        public Worksheet() { Cells = new Cells(); }
        public Cells Cells { get; private set; }
    }

    public class Workbook
    {
        private readonly Worksheet sheet;
        internal Workbook(Worksheet sheet) { this.sheet = sheet; }

        public void SaveAs(string fileName, FileFormat format)
        {
            var items = sheet.Cells.Items.Where(i => i.Value.Value != null).ToList();
            if (format == FileFormat.OpenXMLWorkbook || format == FileFormat.Excel8)
            {
                NPOI.SS.UserModel.IWorkbook book = format == FileFormat.Excel8 ? (NPOI.SS.UserModel.IWorkbook)new NPOI.HSSF.UserModel.HSSFWorkbook() : new NPOI.XSSF.UserModel.XSSFWorkbook();
                var page = book.CreateSheet("Sheet1");
                foreach (var item in items)
                {
                    var cell = (page.GetRow(item.Key.Item1) ?? page.CreateRow(item.Key.Item1)).CreateCell(item.Key.Item2);
                    if (item.Value.Value is string) cell.SetCellValue((string)item.Value.Value);
                    else cell.SetCellValue(Convert.ToDouble(item.Value.Value, CultureInfo.InvariantCulture));
                }
                using (var file = File.Create(fileName)) book.Write(file);
                return;
            }
            int rows = items.Count == 0 ? 0 : items.Max(i => i.Key.Item1) + 1, cols = items.Count == 0 ? 0 : items.Max(i => i.Key.Item2) + 1;
            string sep = format == FileFormat.CSV ? "," : "\t";
            var text = new StringBuilder();
            for (int r = 0; r < rows; r++)
                text.AppendLine(string.Join(sep, Enumerable.Range(0, cols).Select(c => Text(sheet.Cells[r, c].Value, format))));
            File.WriteAllText(fileName, text.ToString(), format == FileFormat.CSV ? new UTF8Encoding(false) : Encoding.Unicode);
        }

        private static string Text(object value, FileFormat format)
        {
            string s = Convert.ToString(value, CultureInfo.InvariantCulture) ?? "";
            return format == FileFormat.CSV && s.IndexOfAny(new[] { ',', '"', '\n' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
        }
    }
}

namespace SpreadsheetGear.Windows.Forms
{
    public class WorkbookView
    {
        public WorkbookView() { ActiveWorksheet = new Worksheet(); ActiveWorkbook = new Workbook(ActiveWorksheet); }
        public Worksheet ActiveWorksheet { get; private set; }
        public Workbook ActiveWorkbook { get; private set; }
        public bool Locked { get; private set; }
        /// <summary>
        /// Only sets a flag and blocks no other thread, unlike SpreadsheetGear, where GetLock takes
        /// the workbook set's lock.
        /// </summary>
        public void GetLock() { Locked = true; }
        public void ReleaseLock() { Locked = false; }
    }
}
