// Stand-in for Infragistics.Win.UltraWinGrid.ExcelExport: writes a grid's rows to an Excel file.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using Infragistics.Documents.Excel;

namespace Infragistics.Win.UltraWinGrid.ExcelExport;

public enum FileLimitBehaviour { ThrowException, TruncateData }

public delegate void InitializeColumnEventHandler(object sender, InitializeColumnEventArgs e);

public class InitializeColumnEventArgs : EventArgs
{
    internal InitializeColumnEventArgs(UltraGridColumn column) { Column = column; FrameworkFormatStr = column.Format; }
    public UltraGridColumn Column { get; }
    public string FrameworkFormatStr { get; }
    // The Excel number format written for the column's cells; empty keeps Excel's general format.
    public string ExcelFormatStr { get; set; }
}

public class RowExportingEventArgs : CancelEventArgs
{
    internal RowExportingEventArgs(UltraGridRow row) { GridRow = row; }
    public UltraGridRow GridRow { get; }
}

public class ExportStartedEventArgs : EventArgs
{
    internal ExportStartedEventArgs(Worksheet sheet) { CurrentWorksheet = sheet; }
    public Worksheet CurrentWorksheet { get; }
    public int CurrentRowIndex { get; set; }
    public int CurrentColumnIndex { get; set; }
}

// Writes a grid's rows (all bands, group rows as captions) to an Excel file.
public class UltraGridExcelExporter : Component
{
    public UltraGridExcelExporter() { }
    public UltraGridExcelExporter(IContainer container) { container?.Add(this); }

    /// <summary>
    /// Export never reads this, so summaries are not written as formulas whatever the value; in
    /// Infragistics, true writes the grid's summaries as Excel formulas.
    /// </summary>
    public bool ExportFormulas { get; set; }
    public FileLimitBehaviour FileLimitBehaviour { get; set; }

    public event InitializeColumnEventHandler InitializeColumn;
    public event EventHandler<RowExportingEventArgs> RowExporting;
    public event EventHandler<ExportStartedEventArgs> ExportStarted;

    // Exports in the format the file's extension names (.xls: Excel 97-2003, else 2007).
    public void Export(UltraGrid grid, string fileName) =>
        Export(grid, fileName, string.Equals(Path.GetExtension(fileName), ".xls", StringComparison.OrdinalIgnoreCase)
            ? WorkbookFormat.Excel97To2003 : WorkbookFormat.Excel2007);

    public void Export(UltraGrid grid, string fileName, WorkbookFormat workbookFormat)
    {
        grid.UpdateData();
        var sheet = new Worksheet("Sheet1");
        var started = new ExportStartedEventArgs(sheet);
        ExportStarted?.Invoke(this, started);
        int r = started.CurrentRowIndex, c0 = started.CurrentColumnIndex;
        var formats = new Dictionary<UltraGridColumn, string>();
        foreach (UltraGridBand band in grid.DisplayLayout.Bands)
            foreach (var col in band.VisibleColumns())
            {
                var e = new InitializeColumnEventArgs(col);
                InitializeColumn?.Invoke(this, e);
                formats[col] = e.ExcelFormatStr;
            }
        int maxRows = workbookFormat == WorkbookFormat.Excel2007 ? 1048576 : 65536;
        int maxCols = workbookFormat == WorkbookFormat.Excel2007 ? 16384 : 256;
        foreach (var line in GridLines.Of(grid, true, row =>
        {
            var e = new RowExportingEventArgs(row);
            RowExporting?.Invoke(this, e);
            return !e.Cancel;
        }))
        {
            if (r >= maxRows || c0 + line.Depth + line.Cols.Count > maxCols)
            {
                if (FileLimitBehaviour == FileLimitBehaviour.ThrowException)
                    throw new InvalidOperationException("The grid has more rows or columns than the " + workbookFormat + " format holds.");
                break;
            }
            var xr = sheet.Rows[r++];
            int c = c0 + line.Depth;
            if (line.Kind == GridLines.LineKind.Group) { xr.Cells[c].Value = line.Texts[0]; continue; }
            for (int i = 0; i < line.Cols.Count; i++)
            {
                var cell = xr.Cells[c + i];
                if (line.Kind == GridLines.LineKind.Header)
                {
                    cell.Value = line.Texts[i];
                    cell.CellFormat.Font.Bold = ExcelDefaultableBoolean.True;
                    continue;
                }
                var gridCell = line.Row.Cells[line.Cols[i]];
                object v = gridCell.Value;
                cell.Value = v is byte[] || v is System.Drawing.Image ? null
                    : gridCell.ShownValueList != null || gridCell.ShownEditor != null || (v is System.Collections.IList && !(v is Array)) ? (object)gridCell.Text : v;
                if (!string.IsNullOrEmpty(formats[line.Cols[i]])) cell.CellFormat.FormatString = formats[line.Cols[i]];
            }
        }
        sheet.Save(fileName, workbookFormat);
    }
}
