// Stand-in for Infragistics.Win.UltraWinGrid.DocumentExport: writes the grid's shown rows as a
// table to a real PDF file through PDFsharp.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using Infragistics.Documents.Reports.Report;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace Infragistics.Win.UltraWinGrid.DocumentExport;

/// <summary>
/// PDF is the only format here; the library's exporter can also write XPS.
/// </summary>
public enum GridExportFileFormat { PDF }

// Writes the grid's shown rows as a table to a PDF file (A4, page numbers in the footer).
public class UltraGridDocumentExporter : Component
{
    public UltraGridDocumentExporter() { }
    public UltraGridDocumentExporter(IContainer container) { container?.Add(this); }

    public PageOrientation TargetPaperOrientation { get; set; }

    /// <summary>
    /// Every page here is A4 with a plain table in an 8-point font and fixed grey and black
    /// colours, whereas the library's exporter carries the grid's appearance into the document.
    /// </summary>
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
