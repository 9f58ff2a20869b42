// Stand-in for Microsoft.Reporting.WinForms (ReportViewer's LocalReport, ReportPageSettings, Warning,
// CreateStreamCallback, ReportDataSource and the ReportViewer control). Only what DraveVel's ReportPrinter
// calls, plus the control to place on a form. No report renderer can be had here: Render produces no page
// and says so in a warning, and the control shows nothing.
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public delegate Stream CreateStreamCallback(string name, string extension, Encoding encoding, string mimeType, bool willSeek);

    public class Warning
    {
        internal Warning(string message)
        {
            Message = message;
        }

        public string Message { get; }
    }

    public class ReportPageSettings
    {
        internal ReportPageSettings(PaperSize paperSize, Margins margins, bool isLandscape)
        {
            PaperSize = paperSize;
            Margins = margins;
            IsLandscape = isLandscape;
        }

        public PaperSize PaperSize { get; }

        public Margins Margins { get; }

        public bool IsLandscape { get; }
    }

    public class ReportDataSource
    {
        public ReportDataSource(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; set; }

        public object Value { get; set; }
    }

    public class LocalReport
    {
        public string ReportPath { get; set; }

        public IList<ReportDataSource> DataSources { get; } = new List<ReportDataSource>();

        /// <summary>With no report definition to read: A4 portrait with 1 inch margins (hundredths of an inch).</summary>
        public ReportPageSettings GetDefaultPageSettings() =>
            new ReportPageSettings(new PaperSize("A4", 827, 1169), new Margins(100, 100, 100, 100), false);

        /// <summary>No renderer here: no page stream is asked for, and a warning tells why.</summary>
        public void Render(string format, string deviceInfo, CreateStreamCallback createStream, out Warning[] warnings)
        {
            warnings = new[] { new Warning("No report renderer is available here; nothing was rendered (" + format + ").") };
        }
    }

    /// <summary>The report viewer control: it can be placed on a form, and shows nothing.</summary>
    public class ReportViewer : UserControl
    {
        public LocalReport LocalReport { get; } = new LocalReport();

        public void RefreshReport()
        {
        }
    }
}
