// Stand-in for Infragistics.Win.UltraWinGrid.UltraGridPrintDocument: the grid's shown rows laid
// out as a table on pages and printed through System.Drawing.Printing (the PDF export shares it).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;

namespace Infragistics.Win.UltraWinGrid;

// The grid's rows as lines of text: band captions, group captions and data rows, all bands.
internal static class GridLines
{
    internal enum LineKind { Header, Group, Data }

    internal sealed class Line
    {
        public LineKind Kind;
        public UltraGridRow Row;
        public int Depth;
        public List<UltraGridColumn> Cols;
        public string[] Texts;
    }

    internal static List<Line> Of(UltraGrid grid, bool includeHidden, Func<UltraGridRow, bool> include = null)
    {
        var lines = new List<Line>();
        if (grid.DisplayLayout.Bands.Count == 0) return lines;
        var cols = new Dictionary<UltraGridBand, List<UltraGridColumn>>();
        List<UltraGridColumn> Cols(UltraGridBand b) => cols.TryGetValue(b, out var c) ? c : cols[b] = b.VisibleColumns();
        void Header(UltraGridBand b, int depth) =>
            lines.Add(new Line { Kind = LineKind.Header, Depth = depth, Cols = Cols(b), Texts = Cols(b).Select(c => c.Header.Caption ?? c.Key).ToArray() });
        void Walk(IEnumerable<UltraGridRow> rows, int depth)
        {
            foreach (var r in rows)
            {
                if (!includeHidden && r.Hidden) continue;
                if (r is UltraGridGroupByRow g)
                {
                    lines.Add(new Line { Kind = LineKind.Group, Row = g, Depth = depth, Cols = new List<UltraGridColumn>(), Texts = new[] { g.Description } });
                    Walk(g.Rows.List, depth + 1);
                    continue;
                }
                if (include != null && !include(r)) continue;
                var c = Cols(r.Band);
                lines.Add(new Line { Kind = LineKind.Data, Row = r, Depth = depth, Cols = c, Texts = c.Select(x => r.Cells[x].Text).ToArray() });
                if (r.ChildBands == null) continue;
                foreach (var cb in r.ChildBands.List)
                {
                    if (cb.Band.Hidden || cb.Rows.Count == 0) continue;
                    Header(cb.Band, depth + 1);
                    Walk(cb.Rows.List, depth + 1);
                }
            }
        }
        Header(grid.DisplayLayout.Bands[0], 0);
        Walk(grid.Rows.List, 0);
        return lines;
    }
}

internal abstract class Canvas
{
    public abstract double Measure(string text, bool bold);
    public abstract double LineHeight { get; }
    public abstract void Text(string text, bool bold, double x, double y, double w, double h);
    public abstract void Fill(double x, double y, double w, double h, Color color);
    public abstract void Frame(double x, double y, double w, double h);
}

// Column widths and page breaks for the grid's lines; each slot is a column at one depth.
internal sealed class TableLayout
{
    private readonly List<GridLines.Line> lines;
    private readonly double[] widths;
    private readonly double rowHeight;
    private const double Indent = 12;

    internal TableLayout(List<GridLines.Line> lines, Canvas canvas, double pageWidth, bool fitWidth)
    {
        this.lines = lines;
        rowHeight = canvas.LineHeight + 4;
        int slots = lines.Count == 0 ? 1 : lines.Max(l => l.Kind == GridLines.LineKind.Group ? 1 : l.Texts.Length);
        widths = new double[Math.Max(1, slots)];
        foreach (var l in lines.Where(l => l.Kind != GridLines.LineKind.Group))
            for (int i = 0; i < l.Texts.Length; i++)
                widths[i] = Math.Max(widths[i], Math.Min(canvas.Measure(l.Texts[i] ?? "", l.Kind == GridLines.LineKind.Header) + 6, pageWidth / 2));
        double indent = lines.Count == 0 ? 0 : lines.Max(l => l.Depth) * Indent;
        double total = widths.Sum() + indent;
        if (fitWidth && total > pageWidth)
            for (int i = 0; i < widths.Length; i++) widths[i] *= (pageWidth - indent) / (total - indent);
    }

    // The lines of each page; pages after the first start with the top band's caption line again.
    internal List<List<GridLines.Line>> Pages(double pageHeight)
    {
        int perPage = Math.Max(2, (int)(pageHeight / rowHeight));
        var pages = new List<List<GridLines.Line>>();
        var head = lines.FirstOrDefault();
        List<GridLines.Line> page = null;
        foreach (var l in lines)
        {
            if (page == null || page.Count >= perPage)
            {
                page = new List<GridLines.Line>();
                if (pages.Count > 0 && head != null) page.Add(head);
                pages.Add(page);
            }
            page.Add(l);
        }
        if (pages.Count == 0) pages.Add(new List<GridLines.Line>());
        return pages;
    }

    internal void Draw(Canvas c, List<GridLines.Line> page, double left, double top)
    {
        double y = top;
        foreach (var l in page)
        {
            double x = left + l.Depth * Indent;
            bool header = l.Kind == GridLines.LineKind.Header;
            if (l.Kind == GridLines.LineKind.Group)
            {
                double w = widths.Sum() - l.Depth * Indent;
                c.Fill(x, y, w, rowHeight, Color.Gainsboro);
                c.Text(l.Texts[0], true, x + 2, y + 2, w - 4, rowHeight - 4);
            }
            else
                for (int i = 0; i < l.Texts.Length; i++)
                {
                    if (header) c.Fill(x, y, widths[i], rowHeight, Color.LightGray);
                    c.Frame(x, y, widths[i], rowHeight);
                    c.Text(l.Texts[i] ?? "", header, x + 3, y + 2, widths[i] - 6, rowHeight - 4);
                    x += widths[i];
                }
            y += rowHeight;
        }
    }

    internal double RowHeight => rowHeight;
}

internal sealed class GdiCanvas : Canvas
{
    private readonly Graphics g;
    private readonly Font font, bold;

    internal GdiCanvas(Graphics g, Font font) { this.g = g; this.font = font; bold = new Font(font, FontStyle.Bold); }

    public override double LineHeight => font.GetHeight(g);
    public override double Measure(string text, bool b) => g.MeasureString(text, b ? bold : font).Width;

    public override void Text(string text, bool b, double x, double y, double w, double h)
    {
        using (var f = new StringFormat { Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
            g.DrawString(text, b ? bold : font, Brushes.Black, new RectangleF((float)x, (float)y, (float)w, (float)h), f);
    }

    public override void Fill(double x, double y, double w, double h, Color color)
    {
        using (var br = new SolidBrush(color)) g.FillRectangle(br, (float)x, (float)y, (float)w, (float)h);
    }

    public override void Frame(double x, double y, double w, double h) => g.DrawRectangle(Pens.Silver, (float)x, (float)y, (float)w, (float)h);
}

// Text to print in the page footer; [Page #] and [Total Pages] are filled in per page.
public class PageHeaderFooter
{
    /// <summary>
    /// Only centred text exists here; the library's page header and footer also take left and right
    /// text.
    /// </summary>
    public string TextCenter { get; set; }
}

// Prints the grid's shown rows as a table, across as many pages as it takes.
public class UltraGridPrintDocument : PrintDocument
{
    private List<List<GridLines.Line>> pages;
    private TableLayout table;
    private int pageIndex, fitWidth;

    public UltraGridPrintDocument() { }
    public UltraGridPrintDocument(IContainer container) { container?.Add(this); }

    public UltraGrid Grid { get; set; }
    public int FitWidthToPages { get; set; }
    public PageHeaderFooter Footer { get; } = new PageHeaderFooter();

    protected override void OnBeginPrint(PrintEventArgs e)
    {
        base.OnBeginPrint(e);
        pages = null;
        pageIndex = 0;
        fitWidth = FitWidthToPages;
        if (Grid == null) return;
        // The layout handed to InitializePrintPreview is a fresh, empty one, and only Cancel and
        // FitWidthToPages are read back from the event; in the library, changes made to
        // PrintLayout shape the printout.
        var args = new CancelablePrintPreviewEventArgs(new LogicalPageLayoutInfo { FitWidthToPages = FitWidthToPages }, new UltraGridLayout(null));
        Grid.RaisePrintPreview(args);
        e.Cancel = args.Cancel;
        fitWidth = args.DefaultLogicalPageLayoutInfo.FitWidthToPages;
    }

    protected override void OnPrintPage(PrintPageEventArgs e)
    {
        base.OnPrintPage(e);
        if (Grid == null) { e.HasMorePages = false; return; }
        var font = Grid.DisplayLayout.Appearance.FontData.Apply(Grid.Font);
        // libgdiplus places text on the printer in points whatever the page unit, so a printed page
        // is drawn in points (the margins come in hundredths of an inch); a previewed one is not.
        float k = PrintController.IsPreview ? 1f : 0.72f;
        if (!PrintController.IsPreview) e.Graphics.PageUnit = GraphicsUnit.Point;
        var m = e.MarginBounds;
        var area = RectangleF.FromLTRB(m.Left * k, m.Top * k, m.Right * k, m.Bottom * k);
        var canvas = new GdiCanvas(e.Graphics, font);
        double footer = canvas.LineHeight + 6;
        if (pages == null)
        {
            // Any FitWidthToPages above zero shrinks the columns to one page width, and with zero
            // the columns run past the right margin; the library fits the columns to the given
            // number of pages and, with zero, prints the extra columns on further pages. Only the
            // layout's font is used here, not the grid's colours.
            table = new TableLayout(GridLines.Of(Grid, false), canvas, area.Width, fitWidth > 0);
            pages = table.Pages(area.Height - footer);
        }
        table.Draw(canvas, pages[pageIndex], area.Left, area.Top);
        if (!string.IsNullOrEmpty(Footer.TextCenter))
        {
            string text = Footer.TextCenter.Replace("[Page #]", (pageIndex + 1).ToString()).Replace("[Total Pages]", pages.Count.ToString());
            double w = canvas.Measure(text, false);
            canvas.Text(text, false, area.Left + (area.Width - w) / 2, area.Bottom - footer + 4, w + 4, footer);
        }
        e.HasMorePages = ++pageIndex < pages.Count;
        if (!e.HasMorePages) pages = null;
    }
}
