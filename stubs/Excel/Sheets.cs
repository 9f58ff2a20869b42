// Stand-in for Microsoft.Office.Interop.Excel's Sheets, Worksheet, Range and Font (Excel's automation
// objects; Excel can't be had here). Only the members DraveVel calls. Sheets and cells are held in memory
// until the workbook is saved through NPOI; errors Excel raises come as COMException with its HRESULT.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    internal class CellData
    {
        public object Value;   // double, bool or string
        public bool Bold;
    }

    public class Sheets
    {
        internal const int ExcelError = unchecked((int)0x800A03EC);
        private readonly Workbook book;
        internal readonly List<Worksheet> List = new List<Worksheet>();
        internal int Active;

        internal Sheets(Workbook book)
        {
            this.book = book;
        }

        public int Count => List.Count;

        /// <summary>A sheet by its position (from 1) or its name.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                var ws = Index is string name
                    ? List.FirstOrDefault(s => string.Equals(s.SheetName, name, StringComparison.OrdinalIgnoreCase))
                    : List.ElementAtOrDefault(Convert.ToInt32(Index) - 1);
                if (ws == null)
                    throw new COMException("Invalid index.", unchecked((int)0x8002000B));
                return ws;
            }
        }

        /// <summary>A new empty sheet "SheetN" before the active sheet; it becomes the active sheet.</summary>
        public Worksheet Add()
        {
            int n = List.Count + 1;
            while (List.Any(s => string.Equals(s.SheetName, "Sheet" + n, StringComparison.OrdinalIgnoreCase)))
                n++;
            var ws = Insert(Math.Min(Active, List.Count), "Sheet" + n);
            Active = List.IndexOf(ws);
            return ws;
        }

        internal Worksheet Insert(int index, string name)
        {
            var ws = new Worksheet(this, book, name);
            List.Insert(index, ws);
            return ws;
        }
    }

    public class Worksheet
    {
        private readonly Sheets owner;
        internal readonly Workbook Book;
        internal string SheetName;
        internal readonly Dictionary<Tuple<int, int>, CellData> CellMap = new Dictionary<Tuple<int, int>, CellData>();
        internal readonly Dictionary<int, int> Widths = new Dictionary<int, int>();   // column → width in characters

        internal Worksheet(Sheets owner, Workbook book, string name)
        {
            this.owner = owner;
            Book = book;
            SheetName = name;
        }

        /// <summary>Excel's rules: at most 31 characters, none of : \ / ? * [ ], and unique in the workbook.</summary>
        public string Name
        {
            get => SheetName;
            set
            {
                try
                {
                    NPOI.SS.Util.WorkbookUtil.ValidateSheetName(value);
                }
                catch (ArgumentException ex)
                {
                    throw new COMException("You typed an invalid name for a sheet: " + ex.Message, Sheets.ExcelError);
                }
                if (owner.List.Any(s => s != this && string.Equals(s.SheetName, value, StringComparison.OrdinalIgnoreCase)))
                    throw new COMException("That name is already taken. Try a different one.", Sheets.ExcelError);
                SheetName = value;
            }
        }

        /// <summary>All the sheet's cells; Cells(row, column) is one cell, counted from 1.</summary>
        public Range Cells => new Range(this);

        /// <summary>All the sheet's columns.</summary>
        public Range Columns => new Range(this);

        /// <summary>Removes the sheet; a workbook keeps at least one.</summary>
        public void Delete()
        {
            if (owner.List.Count == 1)
                throw new COMException("A workbook must contain at least one visible worksheet.", Sheets.ExcelError);
            int index = owner.List.IndexOf(this);
            owner.List.RemoveAt(index);
            if (index < owner.Active || owner.Active >= owner.List.Count)
                owner.Active--;
        }
    }

    /// <summary>One cell (Row and Column set), or the whole sheet.</summary>
    public class Range
    {
        private readonly Worksheet sheet;
        private readonly int row, column;

        internal Range(Worksheet sheet, int row = 0, int column = 0)
        {
            this.sheet = sheet;
            this.row = row;
            this.column = column;
        }

        /// <summary>
        /// The cell at RowIndex, ColumnIndex. Setting stores a value as Excel takes typed input: text that reads as
        /// a number becomes that number, empty text clears the value. A cell beyond the workbook format's last row
        /// or column fails as in Excel.
        /// </summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get => Locate(RowIndex, ColumnIndex);
            set
            {
                var cell = Locate(RowIndex, ColumnIndex);
                cell.Data(true).Value = Typed(value);
            }
        }

        private Range Locate(object rowIndex, object columnIndex)
        {
            int r = (row == 0 ? 1 : row) + Convert.ToInt32(rowIndex) - 1;
            int c = (column == 0 ? 1 : column) + Convert.ToInt32(columnIndex) - 1;
            if (r < 1 || c < 1 || r > sheet.Book.MaxRows || c > sheet.Book.MaxColumns)
                throw new COMException("Exception from HRESULT: 0x800A03EC", Sheets.ExcelError);
            return new Range(sheet, r, c);
        }

        internal CellData Data(bool create)
        {
            var key = Tuple.Create(row, column);
            if (!sheet.CellMap.TryGetValue(key, out var data) && create)
                sheet.CellMap[key] = data = new CellData();
            return data;
        }

        private static object Typed(object value)
        {
            switch (value)
            {
                case null:
                    return null;
                case bool b:
                    return b;
                case string s:
                    if (s.Length == 0) return null;
                    if (double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out double d) && !double.IsNaN(d) && !double.IsInfinity(d))
                        return d;
                    return s;
                case IConvertible n when n.GetTypeCode() >= TypeCode.SByte && n.GetTypeCode() <= TypeCode.Decimal:
                    return Convert.ToDouble(n);
                default:
                    return Typed(value.ToString());
            }
        }

        public Font Font => new Font(this);

        internal IEnumerable<CellData> Covered()
        {
            if (row != 0)
            {
                var data = Data(true);
                return new[] { data };
            }
            return sheet.CellMap.Values.ToList();
        }

        /// <summary>Sets each column of the range to the width of its longest value.</summary>
        public void AutoFit()
        {
            foreach (var col in sheet.CellMap.Where(c => column == 0 || c.Key.Item2 == column).GroupBy(c => c.Key.Item2))
            {
                int width = col.Max(c => Display(c.Value.Value).Length);
                if (width == 0) sheet.Widths.Remove(col.Key);
                else sheet.Widths[col.Key] = width + 2;
            }
        }

        private static string Display(object value) =>
            value is bool b ? (b ? "TRUE" : "FALSE") : Convert.ToString(value, CultureInfo.CurrentCulture) ?? "";
    }

    public class Font
    {
        private readonly Range range;

        internal Font(Range range)
        {
            this.range = range;
        }

        public bool Bold
        {
            get => range.Covered().All(c => c.Bold);
            set
            {
                foreach (var c in range.Covered())
                    c.Bold = value;
            }
        }
    }
}
