// Stand-in for Infragistics.Win.UltraWinGrid.UltraGridPrintDocument and
// Infragistics.Win.UltraWinGrid.DocumentExport (with Infragistics.Documents.Reports.Report): the
// grid's shown rows laid out as a table on pages, printed through System.Drawing.Printing or
// written as a real PDF file through PDFsharp.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace Infragistics.Documents.Reports.Report
{
    public enum PageOrientation { Portrait, Landscape }
}

namespace Infragistics.Win.UltraWinGrid
{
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

        // The lines for a grid; hidden rows are left out unless asked for, and rows the filter refuses too.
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

    // Where a table is drawn: a printer page or a PDF page.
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
            var canvas = new GdiCanvas(e.Graphics, font);
            var area = e.MarginBounds;
            double footer = canvas.LineHeight + 6;
            if (pages == null)
            {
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
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    using Infragistics.Documents.Reports.Report;

    public enum GridExportFileFormat { PDF }

    // Writes the grid's shown rows as a table to a PDF file (A4, page numbers in the footer).
    public class UltraGridDocumentExporter : Component
    {
        public UltraGridDocumentExporter() { }
        public UltraGridDocumentExporter(IContainer container) { container?.Add(this); }

        public PageOrientation TargetPaperOrientation { get; set; }

        public void Export(UltraGrid grid, string fileName, GridExportFileFormat fileFormat)
        {
            grid.UpdateData();
            PdfFonts.Register();
            var doc = new PdfDocument();
            PdfPage NewPage()
            {
                var p = doc.AddPage();
                p.Size = PdfSharp.PageSize.A4;
                p.Orientation = TargetPaperOrientation == PageOrientation.Landscape ? PdfSharp.PageOrientation.Landscape : PdfSharp.PageOrientation.Portrait;
                return p;
            }
            const double margin = 36;
            var first = NewPage();
            double width = first.Width.Point - 2 * margin, height = first.Height.Point - 2 * margin;
            var canvas = new PdfCanvas(XGraphics.FromPdfPage(first));
            var table = new TableLayout(GridLines.Of(grid, false), canvas, width, true);
            var pages = table.Pages(height - 20);
            for (int i = 0; i < pages.Count; i++)
            {
                if (i > 0) canvas = new PdfCanvas(XGraphics.FromPdfPage(NewPage()));
                table.Draw(canvas, pages[i], margin, margin);
                string footer = "Page " + (i + 1) + " of " + pages.Count;
                canvas.Text(footer, false, margin + width / 2 - canvas.Measure(footer, false) / 2, margin + height - 12, width / 2, 14);
                canvas.Dispose();
            }
            doc.Save(fileName);
        }

        private sealed class PdfCanvas : Canvas, IDisposable
        {
            private readonly XGraphics g;
            private readonly XFont font = new XFont(PdfFonts.Family, 8), bold = new XFont(PdfFonts.Family, 8, XFontStyleEx.Bold);

            internal PdfCanvas(XGraphics g) { this.g = g; }

            public override double LineHeight => font.GetHeight();
            public override double Measure(string text, bool b) => g.MeasureString(text.Length == 0 ? " " : text, b ? bold : font).Width;

            public override void Text(string text, bool b, double x, double y, double w, double h)
            {
                var f = b ? bold : font;
                while (text.Length > 1 && g.MeasureString(text, f).Width > w) text = text.Substring(0, text.Length - 2) + "…";
                g.DrawString(text, f, XBrushes.Black, new XRect(x, y, Math.Max(1, w), h), XStringFormats.TopLeft);
            }

            public override void Fill(double x, double y, double w, double h, Color color) =>
                g.DrawRectangle(new XSolidBrush(XColor.FromArgb(color.A, color.R, color.G, color.B)), x, y, w, h);

            public override void Frame(double x, double y, double w, double h) => g.DrawRectangle(XPens.Silver, x, y, w, h);

            public void Dispose() { g.Dispose(); }
        }
    }

    // Gives PDFsharp the machine's font files (DejaVu or Liberation Sans, or Arial on Windows) for every family asked for.
    internal sealed class PdfFonts : IFontResolver
    {
        internal const string Family = "Arial";
        private static readonly object gate = new object();

        private static readonly string[][] candidates =
        {
            new[] { "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf", @"C:\Windows\Fonts\arial.ttf" },
            new[] { "/usr/share/fonts/truetype/dejavu/DejaVuSans-Bold.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Bold.ttf", @"C:\Windows\Fonts\arialbd.ttf" },
        };

        internal static void Register()
        {
            lock (gate)
                if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new PdfFonts();
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic) =>
            new FontResolverInfo(isBold ? "Bold" : "Regular", false, isItalic);

        public byte[] GetFont(string faceName)
        {
            var path = candidates[faceName == "Bold" ? 1 : 0].FirstOrDefault(File.Exists)
                ?? throw new FileNotFoundException("No TrueType font for the PDF export was found (install fonts-dejavu-core).");
            return File.ReadAllBytes(path);
        }
    }
}
