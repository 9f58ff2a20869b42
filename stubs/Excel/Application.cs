// Stand-in for Microsoft.Office.Interop.Excel's Application, Workbooks and Workbook (Excel's automation
// objects; Excel can't be had here). Only the members DraveVel calls. `New Application` and
// CreateObject("Excel.Application") (through the ProgId) both make the Application below. Workbooks are
// held in memory and read and written as real .xls/.xlsx files through NPOI; Excel's window and printing
// are not there.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlFileFormat
    {
        xlExcel8 = 56
    }

    public enum XlSaveAsAccessMode
    {
        xlNoChange = 1
    }

    [ProgId("Excel.Application")]
    public class Application
    {
        public Application()
        {
            Workbooks = new Workbooks();
        }

        /// <summary>Kept only: there is no prompt here, an existing file is always overwritten.</summary>
        public bool AlertBeforeOverwriting { get; set; } = true;

        /// <summary>Kept only: there is no prompt here.</summary>
        public bool DisplayAlerts { get; set; } = true;

        /// <summary>The title of Excel's window (there is none to show).</summary>
        public string Caption { get; set; } = "Microsoft Excel";

        public Workbooks Workbooks { get; }

        public Workbook ActiveWorkbook => Workbooks.List.LastOrDefault();

        /// <summary>Closes every workbook without saving it.</summary>
        public void Quit()
        {
            Workbooks.Close();
        }
    }

    public class Workbooks
    {
        internal readonly List<Workbook> List = new List<Workbook>();

        /// <summary>A new workbook with one empty sheet, "Sheet1".</summary>
        public Workbook Add()
        {
            var book = new Workbook(this);
            book.Sheets.Add();
            List.Add(book);
            return book;
        }

        /// <summary>Reads an .xls or .xlsx file: sheets, cell values and bold cells.</summary>
        public Workbook Open(string Filename)
        {
            var book = new Workbook(this);
            book.Load(Path.GetFullPath(Filename));
            List.Add(book);
            return book;
        }

        /// <summary>Closes every workbook without saving it.</summary>
        public void Close()
        {
            List.Clear();
        }
    }

    public class Workbook
    {
        private readonly Workbooks owner;
        private string path;
        internal bool Xls;                // Excel 97-2003 format: 65,536 rows and 256 columns

        internal Workbook(Workbooks owner)
        {
            this.owner = owner;
            Sheets = new Sheets(this);
        }

        public Sheets Sheets { get; }

        internal int MaxRows => Xls ? 65536 : 1048576;
        internal int MaxColumns => Xls ? 256 : 16384;

        /// <summary>
        /// Saves under Filename: as Excel 97-2003 (.xls) for xlExcel8, otherwise in the format the name's
        /// extension gives (.xls, else .xlsx). The workbook then takes that name and format.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null,
            XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange)
        {
            if (Given(Password) || Given(WriteResPassword))
                throw new NotSupportedException("Workbooks can't be saved with a password here.");
            string full = Path.GetFullPath(Filename.ToString());
            Xls = Given(FileFormat)
                ? Convert.ToInt32(FileFormat) == (int)XlFileFormat.xlExcel8
                : string.Equals(Path.GetExtension(full), ".xls", StringComparison.OrdinalIgnoreCase);
            path = full;
            Save();
        }

        public void Save()
        {
            if (path == null)
                throw new COMException("The workbook has never been saved; use SaveAs.");
            IWorkbook wb = Xls ? (IWorkbook)new HSSFWorkbook() : new XSSFWorkbook();
            var boldStyle = wb.CreateCellStyle();
            var boldFont = wb.CreateFont();
            boldFont.IsBold = true;
            boldStyle.SetFont(boldFont);
            foreach (var ws in Sheets.List)
            {
                var sheet = wb.CreateSheet(ws.SheetName);
                foreach (var cell in ws.CellMap.OrderBy(c => c.Key.Item1).ThenBy(c => c.Key.Item2))
                {
                    var row = sheet.GetRow(cell.Key.Item1 - 1) ?? sheet.CreateRow(cell.Key.Item1 - 1);
                    var c = row.CreateCell(cell.Key.Item2 - 1);
                    switch (cell.Value.Value)
                    {
                        case double d: c.SetCellValue(d); break;
                        case bool b: c.SetCellValue(b); break;
                        case string s: c.SetCellValue(s); break;
                    }
                    if (cell.Value.Bold) c.CellStyle = boldStyle;
                }
                foreach (var w in ws.Widths)
                    sheet.SetColumnWidth(w.Key - 1, Math.Min(255, w.Value) * 256);
            }
            wb.SetActiveSheet(Sheets.Active);
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                wb.Write(fs);
        }

        internal void Load(string file)
        {
            IWorkbook wb;
            using (var fs = new FileStream(file, FileMode.Open, FileAccess.Read))
                wb = WorkbookFactory.Create(fs);
            Xls = wb is HSSFWorkbook;
            path = file;
            for (int i = 0; i < wb.NumberOfSheets; i++)
            {
                var sheet = wb.GetSheetAt(i);
                var ws = Sheets.Insert(Sheets.List.Count, sheet.SheetName);
                foreach (IRow row in sheet)
                {
                    foreach (var c in row.Cells)
                    {
                        var type = c.CellType == CellType.Formula ? c.CachedFormulaResultType : c.CellType;
                        object value = type == CellType.Numeric ? c.NumericCellValue
                            : type == CellType.Boolean ? c.BooleanCellValue
                            : type == CellType.String ? (object)c.StringCellValue
                            : null;
                        if (value == null) continue;
                        ws.CellMap[Tuple.Create(c.RowIndex + 1, c.ColumnIndex + 1)] =
                            new CellData { Value = value, Bold = c.CellStyle.GetFont(wb).IsBold };
                    }
                }
                foreach (int col in ws.CellMap.Keys.Select(k => k.Item2).Distinct().ToList())
                    ws.Widths[col] = (int)Math.Round(sheet.GetColumnWidth(col - 1) / 256.0);
            }
            Sheets.Active = Math.Max(0, wb.ActiveSheetIndex);
        }

        /// <summary>
        /// Closes the workbook; it is saved first (under Filename if given) only when SaveChanges is True.
        /// </summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (Given(SaveChanges) && Convert.ToBoolean(SaveChanges))
            {
                if (Given(Filename)) SaveAs(Filename);
                else Save();
            }
            owner.List.Remove(this);
        }

        /// <summary>Printing is Excel's host job; there is no printer to send to, so nothing is printed.</summary>
        public void PrintOutEx()
        {
        }

        private static bool Given(object value) => value != null && !(value is System.Reflection.Missing);
    }
}
