// Stand-in for Microsoft.Reporting.WinForms (ReportViewer's LocalReport, ReportPageSettings, Warning and
// CreateStreamCallback). Only what DraveVel's ReportPrinter calls. No report renderer can be had here:
// Render gives one blank EMF page of the size the device info asks for, and says so in a warning.
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml.Linq;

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

    public class LocalReport
    {
        /// <summary>With no report definition to read: A4 portrait with 1 inch margins (hundredths of an inch).</summary>
        public ReportPageSettings GetDefaultPageSettings() =>
            new ReportPageSettings(new PaperSize("A4", 827, 1169), new Margins(100, 100, 100, 100), false);

        /// <summary>One blank page, an EMF of PageWidth x PageHeight (inches) from the device info.</summary>
        public void Render(string format, string deviceInfo, CreateStreamCallback createStream, out Warning[] warnings)
        {
            var info = XElement.Parse(deviceInfo);
            int width = ToPixels((string)info.Element("PageWidth")), height = ToPixels((string)info.Element("PageHeight"));
            var writer = new BinaryWriter(createStream("Page1", "emf", null, "image/emf", true));
            // EMR_HEADER: bounds (pixels at 96 dpi), frame (0.01 mm), " EMF", version, bytes, records,
            // handles, reserved, description, palette, reference device in pixels and in millimetres.
            foreach (int value in new[] { 1, 88, 0, 0, width - 1, height - 1, 0, 0, width * 2540 / 96 - 1, height * 2540 / 96 - 1,
                                          0x464D4520, 0x10000, 88 + 20, 2, 1, 0, 0, 0, width, height, width * 254 / 960, height * 254 / 960 })
                writer.Write(value);
            // EMR_EOF.
            foreach (int value in new[] { 14, 20, 0, 16, 20 })
                writer.Write(value);
            writer.Flush();
            warnings = new[] { new Warning("No report renderer is available here; a blank page was rendered (" + format + ").") };
        }

        static int ToPixels(string inches) =>
            (int)(double.Parse(inches.Replace("in", ""), CultureInfo.InvariantCulture) * 96);
    }
}
