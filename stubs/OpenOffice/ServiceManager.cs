// Stand-in for OpenOffice/LibreOffice's UNO automation server, which CreateObject("com.sun.star.ServiceManager")
// reaches (the office program can't be had here). Only the members DraveVel calls late-bound
// (BRIVOBEXOpenOfficeCalcAutomation): the desktop, a new Calc document, its sheets and cells, storeToURL and
// close. A document is held in memory and stored as a real OpenDocument spreadsheet (.ods): no served package
// writes .ods, so the package's XML is written here and zipped through SharpZipLib.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security;
using System.Text;
using ICSharpCode.SharpZipLib.Checksum;
using ICSharpCode.SharpZipLib.Zip;

namespace com.sun.star
{
    [ProgId("com.sun.star.ServiceManager")]
    public class ServiceManager
    {
        /// <summary>The desktop; other services are not offered here (null, as UNO gives for an unknown one).</summary>
        public object createInstance(string ServiceSpecifier) =>
            ServiceSpecifier == "com.sun.star.frame.Desktop" ? new Desktop() : null;
    }

    public class Desktop
    {
        /// <summary>Only "private:factory/scalc": a new Calc document with one empty sheet.</summary>
        public SpreadsheetDocument loadComponentFromURL(string URL, string TargetFrameName, int SearchFlags, object[] Arguments)
        {
            // Any other URL throws here, unlike UNO, where loadComponentFromURL also opens
            // existing documents from file URLs and makes other new documents from other
            // private:factory URLs.
            if (URL != "private:factory/scalc")
                throw new ArgumentException("Only new Calc documents (private:factory/scalc) can be made here: " + URL);
            return new SpreadsheetDocument();
        }
    }

    public class SpreadsheetDocument
    {
        private List<Spreadsheet> sheets = new List<Spreadsheet> { new Spreadsheet("Sheet1") };

        public Spreadsheets Sheets => new Spreadsheets(Open());

        private List<Spreadsheet> Open() => sheets ?? throw new ObjectDisposedException("The document is closed.");

        /// <summary>
        /// Stores the document in its own format (.ods) at a file URL. A drive-letter URL (file:///C:/…) on a
        /// machine without drive letters goes to a folder named by the letter in the temp folder.
        /// </summary>
        public void storeToURL(string URL, object[] Arguments)
        {
            // The Arguments are ignored, so the file written is always .ods, unlike UNO, where a
            // FilterName among the arguments picks the format the document is stored in.
            string path = LocalPath(URL);
            using (var zip = new ZipOutputStream(new FileStream(path, FileMode.Create)) { UseZip64 = UseZip64.Off })
            {
                // "mimetype" comes first and is stored uncompressed, as OpenDocument asks.
                byte[] mime = Encoding.ASCII.GetBytes("application/vnd.oasis.opendocument.spreadsheet");
                var crc = new Crc32();
                crc.Update(mime);
                zip.PutNextEntry(new ZipEntry("mimetype") { CompressionMethod = CompressionMethod.Stored, Size = mime.Length, CompressedSize = mime.Length, Crc = crc.Value });
                zip.Write(mime, 0, mime.Length);
                Entry(zip, "META-INF/manifest.xml",
                    "<?xml version=\"1.0\" encoding=\"UTF-8\"?>" +
                    "<manifest:manifest xmlns:manifest=\"urn:oasis:names:tc:opendocument:xmlns:manifest:1.0\" manifest:version=\"1.2\">" +
                    "<manifest:file-entry manifest:full-path=\"/\" manifest:version=\"1.2\" manifest:media-type=\"application/vnd.oasis.opendocument.spreadsheet\"/>" +
                    "<manifest:file-entry manifest:full-path=\"content.xml\" manifest:media-type=\"text/xml\"/>" +
                    "</manifest:manifest>");
                Entry(zip, "content.xml", Content());
            }
        }

        public void close(bool DeliverOwnership)
        {
            sheets = null;
        }

        private static void Entry(ZipOutputStream zip, string name, string text)
        {
            byte[] bytes = new UTF8Encoding(false).GetBytes(text);
            zip.PutNextEntry(new ZipEntry(name));
            zip.Write(bytes, 0, bytes.Length);
        }

        private static string LocalPath(string url)
        {
            if (!url.StartsWith("file:", StringComparison.OrdinalIgnoreCase))
                throw new ArgumentException("Only file URLs can be stored to: " + url);
            string p = Uri.UnescapeDataString(url.Substring(5)).TrimStart('/');
            if (p.Length > 1 && p[1] == ':')
            {
                if (Path.DirectorySeparatorChar == '\\') return p;
                string root = Path.Combine(Path.GetTempPath(), p.Substring(0, 1));
                Directory.CreateDirectory(root);
                return Path.Combine(root, p.Substring(2).TrimStart('/'));
            }
            return "/" + p;
        }

        private string Content()
        {
            var colours = Open().SelectMany(s => s.Cells.Values).Where(c => c.BackColor >= 0)
                .Select(c => c.BackColor).Distinct().ToList();
            var sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"UTF-8\"?>")
              .Append("<office:document-content xmlns:office=\"urn:oasis:names:tc:opendocument:xmlns:office:1.0\"")
              .Append(" xmlns:style=\"urn:oasis:names:tc:opendocument:xmlns:style:1.0\"")
              .Append(" xmlns:text=\"urn:oasis:names:tc:opendocument:xmlns:text:1.0\"")
              .Append(" xmlns:table=\"urn:oasis:names:tc:opendocument:xmlns:table:1.0\"")
              .Append(" xmlns:fo=\"urn:oasis:names:tc:opendocument:xmlns:xsl-fo-compatible:1.0\" office:version=\"1.2\">")
              .Append("<office:automatic-styles>");
            for (int i = 0; i < colours.Count; i++)
                sb.Append($"<style:style style:name=\"ce{i + 1}\" style:family=\"table-cell\"><style:table-cell-properties fo:background-color=\"#{colours[i]:x6}\"/></style:style>");
            sb.Append("</office:automatic-styles><office:body><office:spreadsheet>");
            foreach (var sheet in Open())
            {
                sb.Append("<table:table table:name=\"").Append(SecurityElement.Escape(sheet.Name)).Append("\">");
                int rows = sheet.Cells.Keys.Select(k => k.Item1).DefaultIfEmpty(0).Max() + 1;
                int cols = sheet.Cells.Keys.Select(k => k.Item2).DefaultIfEmpty(0).Max() + 1;
                sb.Append($"<table:table-column table:number-columns-repeated=\"{cols}\"/>");
                for (int r = 0; r < rows; r++)
                {
                    sb.Append("<table:table-row>");
                    for (int c = 0; c < cols; c++)
                    {
                        if (!sheet.Cells.TryGetValue(Tuple.Create(r, c), out var cell))
                        {
                            sb.Append("<table:table-cell/>");
                            continue;
                        }
                        sb.Append("<table:table-cell");
                        if (cell.BackColor >= 0)
                            sb.Append($" table:style-name=\"ce{colours.IndexOf(cell.BackColor) + 1}\"");
                        if (string.IsNullOrEmpty(cell.Text))
                            sb.Append("/>");
                        else
                            sb.Append(" office:value-type=\"string\"><text:p>").Append(SecurityElement.Escape(cell.Text)).Append("</text:p></table:table-cell>");
                    }
                    sb.Append("</table:table-row>");
                }
                sb.Append("</table:table>");
            }
            sb.Append("</office:spreadsheet></office:body></office:document-content>");
            return sb.ToString();
        }
    }

    public class Spreadsheets
    {
        private readonly List<Spreadsheet> sheets;

        internal Spreadsheets(List<Spreadsheet> sheets)
        {
            this.sheets = sheets;
        }

        public Spreadsheet getByIndex(int Index)
        {
            if (Index < 0 || Index >= sheets.Count)
                throw new IndexOutOfRangeException("No sheet " + Index + ".");
            return sheets[Index];
        }
    }

    internal class CellData
    {
        public string Text;
        public int BackColor = -1;   // 0xRRGGBB; -1: none
    }

    public class Spreadsheet
    {
        internal readonly string Name;
        internal readonly Dictionary<Tuple<int, int>, CellData> Cells = new Dictionary<Tuple<int, int>, CellData>();

        internal Spreadsheet(string name)
        {
            Name = name;
        }

        /// <summary>A cell ("B3") or a block of cells ("A1:C2").</summary>
        public CellRange getCellRangeByName(string aRange)
        {
            var parts = aRange.Split(':');
            var from = Parse(parts[0]);
            var to = parts.Length > 1 ? Parse(parts[1]) : from;
            return new CellRange(this, from, to);
        }

        private static Tuple<int, int> Parse(string a1)
        {
            a1 = a1.Replace("$", "").ToUpperInvariant();
            int i = 0, col = 0;
            while (i < a1.Length && a1[i] >= 'A' && a1[i] <= 'Z')
                col = col * 26 + (a1[i++] - 'A' + 1);
            if (col == 0 || i == a1.Length || !int.TryParse(a1.Substring(i), out int row) || row < 1)
                throw new ArgumentException("Not a cell address: " + a1);
            return Tuple.Create(row - 1, col - 1);
        }
    }

    public class CellRange
    {
        private readonly Spreadsheet sheet;
        private readonly Tuple<int, int> from, to;

        internal CellRange(Spreadsheet sheet, Tuple<int, int> from, Tuple<int, int> to)
        {
            this.sheet = sheet;
            this.from = from;
            this.to = to;
        }

        private IEnumerable<CellData> Each()
        {
            for (int r = from.Item1; r <= to.Item1; r++)
                for (int c = from.Item2; c <= to.Item2; c++)
                {
                    var key = Tuple.Create(r, c);
                    if (!sheet.Cells.TryGetValue(key, out var cell))
                        sheet.Cells[key] = cell = new CellData();
                    yield return cell;
                }
        }

        /// <summary>The text of the (first) cell; setting puts the text in every cell of the range.</summary>
        public string String
        {
            get => Each().First().Text ?? "";
            set
            {
                foreach (var c in Each()) c.Text = value;
            }
        }

        /// <summary>The background colour as UNO takes it: 0xRRGGBB, -1 for none.</summary>
        public int CellBackColor
        {
            get => Each().First().BackColor;
            set
            {
                foreach (var c in Each()) c.BackColor = value;
            }
        }
    }
}
