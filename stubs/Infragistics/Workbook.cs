// Stand-in for Infragistics.Documents.Excel: the worksheet the grid's Excel exporter fills (callers
// may change its cells), written as a real .xlsx or .xls file through NPOI.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Infragistics.Documents.Excel;

/// <summary>
/// Holds cell values and formats in sorted dictionaries that create rows and cells on first access,
/// and Save writes them through NPOI, as an XSSF (.xlsx) workbook for Excel2007 and an HSSF (.xls)
/// one otherwise. Save reuses one NPOI style per distinct bold, height and format key, gives
/// DateTime cells without a format a day-month-year format, maps .NET format strings through
/// ExcelFormat, and sets each column's width from its longest written text, capped at 80
/// characters.
/// </summary>
public enum WorkbookFormat { Excel97To2003, Excel2007 }
public enum ExcelDefaultableBoolean { Default, True, False }

public interface IWorkbookFont
{
    ExcelDefaultableBoolean Bold { get; set; }
    int Height { get; set; }
}

public interface IWorksheetCellFormat
{
    IWorkbookFont Font { get; }
    string FormatString { get; set; }
}

internal sealed class CellFormat : IWorksheetCellFormat, IWorkbookFont
{
    public IWorkbookFont Font => this;
    public string FormatString { get; set; }
    public ExcelDefaultableBoolean Bold { get; set; }
    public int Height { get; set; }
    internal string Key => Bold + "|" + Height + "|" + FormatString;
}

public class WorksheetCell
{
    private CellFormat format;
    public object Value { get; set; }
    public IWorksheetCellFormat CellFormat => format ?? (format = new CellFormat());
    internal CellFormat FormatIfSet => format;
}

public class WorksheetRow
{
    internal readonly SortedDictionary<int, WorksheetCell> Cells_ = new SortedDictionary<int, WorksheetCell>();
    internal WorksheetRow(int index) { Index = index; Cells = new WorksheetCellCollection(this); }
    public int Index { get; }
    public WorksheetCellCollection Cells { get; }
}

public class WorksheetCellCollection
{
    private readonly WorksheetRow row;
    internal WorksheetCellCollection(WorksheetRow row) { this.row = row; }

    public WorksheetCell this[int index]
    {
        get
        {
            if (!row.Cells_.TryGetValue(index, out var c)) row.Cells_[index] = c = new WorksheetCell();
            return c;
        }
    }
}

public class WorksheetRowCollection
{
    internal readonly SortedDictionary<int, WorksheetRow> List = new SortedDictionary<int, WorksheetRow>();

    public WorksheetRow this[int index]
    {
        get
        {
            if (!List.TryGetValue(index, out var r)) List[index] = r = new WorksheetRow(index);
            return r;
        }
    }
}

public class Worksheet
{
    internal Worksheet(string name) { Name = name; }
    public string Name { get; }
    public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();

    internal void Save(string path, WorkbookFormat format)
    {
        IWorkbook book = format == WorkbookFormat.Excel2007 ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook();
        var sheet = book.CreateSheet(Name);
        var styles = new Dictionary<string, ICellStyle>();
        var widths = new Dictionary<int, int>();
        foreach (var row in Rows.List.Values)
        {
            var xr = sheet.CreateRow(row.Index);
            foreach (var pair in row.Cells_)
            {
                var xc = xr.CreateCell(pair.Key);
                object v = pair.Value.Value;
                var f = pair.Value.FormatIfSet ?? new CellFormat();
                if (v is DateTime && string.IsNullOrEmpty(f.FormatString)) f = new CellFormat { Bold = f.Bold, Height = f.Height, FormatString = "dd/mm/yyyy hh:mm:ss" };
                string text = SetValue(xc, v);
                widths[pair.Key] = Math.Max(widths.TryGetValue(pair.Key, out int w) ? w : 0, Math.Min(text.Length, 80));
                if (f.Key == new CellFormat().Key) continue;
                if (!styles.TryGetValue(f.Key, out var style))
                {
                    styles[f.Key] = style = book.CreateCellStyle();
                    if (f.Bold == ExcelDefaultableBoolean.True || f.Height > 0)
                    {
                        var font = book.CreateFont();
                        font.IsBold = f.Bold == ExcelDefaultableBoolean.True;
                        if (f.Height > 0) font.FontHeight = f.Height;
                        style.SetFont(font);
                    }
                    if (!string.IsNullOrEmpty(f.FormatString)) style.DataFormat = book.CreateDataFormat().GetFormat(ExcelFormat(f.FormatString));
                }
                xc.CellStyle = style;
            }
        }
        foreach (var w in widths) sheet.SetColumnWidth(w.Key, Math.Max(8, w.Value + 2) * 256);
        using (var fs = File.Create(path)) book.Write(fs);
    }

    private static string SetValue(ICell cell, object v)
    {
        switch (v)
        {
            case null: case DBNull _: return "";
            case bool b: cell.SetCellValue(b); return b.ToString();
            case DateTime d: cell.SetCellValue(d); return "00/00/0000 00:00:00";
            case string s: cell.SetCellValue(s.Length > 32767 ? s.Substring(0, 32767) : s); return s;
            case byte _: case sbyte _: case short _: case ushort _: case int _: case uint _: case long _: case ulong _: case float _: case double _: case decimal _:
                double n = Convert.ToDouble(v, CultureInfo.InvariantCulture);
                cell.SetCellValue(n);
                return n.ToString(CultureInfo.CurrentCulture) + "   ";
            default:
                string t = Convert.ToString(v, CultureInfo.CurrentCulture);
                cell.SetCellValue(t);
                return t;
        }
    }

    // An Excel number format for a .NET format string (standard letters are mapped, custom ones kept).
    internal static string ExcelFormat(string netFormat)
    {
        switch (netFormat)
        {
            case "N": case "N2": case "n": case "C": case "c": case "C2": return "#,##0.00";
            case "N0": case "n0": return "#,##0";
            case "G": case "g": return "dd/mm/yyyy hh:mm:ss";
            case "d": return "dd/mm/yyyy";
            case "D": return "dddd, d mmmm yyyy";
            case "t": case "T": return "hh:mm:ss";
            case "P": case "p": return "0.00%";
            default: return netFormat.Replace("tt", "AM/PM");
        }
    }
}
