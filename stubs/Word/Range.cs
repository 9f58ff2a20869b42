// Stand-in for Microsoft.Office.Interop.Word's Range, Find, Font, ParagraphFormat, InlineShapes and
// InlineShape (Word's automation objects; Word can't be had here). Only the members DraveVel calls. They
// edit the document's OpenXml body: a range is a span of one paragraph's text (following later edits, as
// Word's ranges do), a table cell, or the whole content.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Microsoft.Office.Interop.Word
{
    public class Range
    {
        internal readonly Document Doc;
        internal W.Paragraph P;          // set: a span [Start, End) of this paragraph's text
        internal int Start, End;
        internal readonly W.TableCell Cell; // set (and P unset): the cell; neither set: the whole content

        internal Range(Document doc, W.Paragraph p, int start, int end)
        {
            Doc = doc;
            SetSpan(p, start, end);
        }

        internal Range(Document doc, W.TableCell cell)
        {
            Doc = doc;
            Cell = cell;
        }

        internal void SetSpan(W.Paragraph p, int start, int end)
        {
            P = p;
            Start = start;
            End = end;
            if (!Doc.Live.Contains(this))
                Doc.Live.Add(this);
        }

        internal List<W.Paragraph> Paragraphs()
        {
            if (P != null) return new List<W.Paragraph> { P };
            if (Cell != null) return Cell.Elements<W.Paragraph>().ToList();
            return DocText.Paragraphs(Doc);
        }

        /// <summary>The span, or the collapsed start of a cell or of the content.</summary>
        internal void Locate(out W.Paragraph p, out int start, out int end)
        {
            if (P != null)
            {
                int len = DocText.TextOf(P).Length;
                p = P;
                start = Math.Min(Start, len);
                end = Math.Max(start, Math.Min(End, len));
                return;
            }
            p = Paragraphs().First();
            start = end = 0;
        }

        public string Text
        {
            get
            {
                if (P == null)
                    return string.Join("\r", Paragraphs().Select(DocText.TextOf));
                Locate(out var p, out int s, out int e);
                return DocText.TextOf(p).Substring(s, e - s);
            }
            set
            {
                if (P != null)
                {
                    Locate(out var p, out int s, out int e);
                    DocText.Replace(Doc, p, s, e, value);
                }
                else if (Cell != null)
                {
                    // The cell keeps its first paragraph (and its formatting), holding only the new text.
                    var first = Cell.Elements<W.Paragraph>().First();
                    foreach (var el in Cell.ChildElements.Where(c => !(c is W.TableCellProperties) && c != first).ToList())
                        el.Remove();
                    foreach (var el in first.ChildElements.Where(c => !(c is W.ParagraphProperties)).ToList())
                        el.Remove();
                    DocText.Replace(Doc, first, 0, 0, value);
                }
                else
                {
                    throw new NotSupportedException("Setting the text of the whole content is not supported.");
                }
            }
        }

        public Find Find => new Find(this, false);

        public InlineShapes InlineShapes => new InlineShapes(Doc, this);

        public Font Font => new Font(this);

        public ParagraphFormat ParagraphFormat => new ParagraphFormat(this);

        /// <summary>The runs the range covers; a span splits runs at its edges.</summary>
        internal List<W.Run> Runs()
        {
            if (P == null)
                return Paragraphs().SelectMany(p => p.Descendants<W.Run>().Where(r => r.Ancestors<W.Paragraph>().First() == p)).ToList();
            Locate(out var para, out int s, out int e);
            var endAt = DocText.SplitAt(para, e);
            var list = new List<W.Run>();
            for (var el = DocText.SplitAt(para, s); el != null && el != endAt; el = el.NextSibling())
            {
                if (el is W.Run run) list.Add(run);
                else list.AddRange(el.Descendants<W.Run>());
            }
            return list;
        }
    }

    public class Find
    {
        private readonly Range owner;
        private readonly bool fromSelection;

        internal Find(Range owner, bool fromSelection)
        {
            this.owner = owner;
            this.fromSelection = fromSelection;
        }

        /// <summary>Whether the last Execute found the text.</summary>
        public bool Found { get; private set; }

        /// <summary>
        /// Finds FindText (MatchCase and MatchWholeWord honoured; the other options are not). With Replace 0 or
        /// omitted the range (or selection) moves to the match; with 1 the first match is replaced and with 2
        /// every match. The selection searches from its end to the end of the document; a range searches
        /// itself. A match lies within one paragraph.
        /// </summary>
        public bool Execute(object FindText = null, object MatchCase = null, object MatchWholeWord = null,
            object MatchWildcards = null, object MatchSoundsLike = null, object MatchAllWordForms = null,
            object Forward = null, object Wrap = null, object Format = null, object ReplaceWith = null,
            object Replace = null)
        {
            Found = false;
            string find = FindText?.ToString() ?? "";
            if (find.Length == 0) return false;
            var cmp = Flag(MatchCase) ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            bool whole = Flag(MatchWholeWord);
            int mode = Replace == null || Replace is System.Reflection.Missing ? 0 : Convert.ToInt32(Replace);
            string with = ReplaceWith?.ToString() ?? "";

            List<W.Paragraph> paras;
            if (fromSelection)
            {
                var all = DocText.Paragraphs(owner.Doc);
                paras = all.Skip(Math.Max(0, all.IndexOf(owner.P))).ToList();
            }
            else
            {
                paras = owner.Paragraphs();
            }
            bool span = owner.P != null;
            for (int i = 0; i < paras.Count; i++)
            {
                var p = paras[i];
                string text = DocText.TextOf(p);
                int from = 0, to = text.Length;
                if (span && i == 0)
                {
                    owner.Locate(out _, out int s, out int e);
                    from = fromSelection ? e : s;
                    if (!fromSelection) to = e;
                }
                while (true)
                {
                    int idx = IndexOf(text, find, from, to, cmp, whole);
                    if (idx < 0) break;
                    Found = true;
                    if (mode == 0)
                    {
                        owner.SetSpan(p, idx, idx + find.Length);
                        return true;
                    }
                    DocText.Replace(owner.Doc, p, idx, idx + find.Length, with);
                    if (mode == 1) return true;
                    string now = DocText.TextOf(p);
                    int grown = now.Length - text.Length;
                    from = idx + find.Length + grown;
                    to += grown;
                    text = now;
                }
            }
            return Found;
        }

        private static bool Flag(object value) =>
            value != null && !(value is System.Reflection.Missing) && Convert.ToBoolean(value);

        private static int IndexOf(string text, string find, int from, int to, StringComparison cmp, bool whole)
        {
            while (from <= to - find.Length)
            {
                int idx = text.IndexOf(find, from, to - from, cmp);
                if (idx < 0) return -1;
                if (!whole || ((idx == 0 || !char.IsLetterOrDigit(text[idx - 1]))
                               && (idx + find.Length == text.Length || !char.IsLetterOrDigit(text[idx + find.Length]))))
                    return idx;
                from = idx + 1;
            }
            return -1;
        }
    }

    public class Font
    {
        private readonly Range range;

        internal Font(Range range)
        {
            this.range = range;
        }

        /// <summary>Any value but 0 makes the text bold (Word's True is -1).</summary>
        public int Bold
        {
            get
            {
                var b = range.Runs().FirstOrDefault()?.RunProperties?.Bold;
                return b != null && (b.Val == null || b.Val.Value) ? -1 : 0;
            }
            set
            {
                foreach (var run in range.Runs())
                    DocText.SetBold(run.RunProperties ?? (run.RunProperties = new W.RunProperties()), value != 0);
                if (range.P == null)
                {
                    // The paragraph marks too, so text set later in a cell takes the same weight.
                    foreach (var p in range.Paragraphs())
                    {
                        var pPr = p.ParagraphProperties ?? (p.ParagraphProperties = new W.ParagraphProperties());
                        DocText.SetBold(pPr.ParagraphMarkRunProperties ?? (pPr.ParagraphMarkRunProperties = new W.ParagraphMarkRunProperties()), value != 0);
                    }
                }
            }
        }
    }

    public class ParagraphFormat
    {
        private readonly Range range;

        internal ParagraphFormat(Range range)
        {
            this.range = range;
        }

        public WdParagraphAlignment Alignment
        {
            get
            {
                var jc = range.Paragraphs().First().ParagraphProperties?.Justification?.Val;
                return jc != null && jc.Value == W.JustificationValues.Right
                    ? WdParagraphAlignment.wdAlignParagraphRight
                    : WdParagraphAlignment.wdAlignParagraphLeft;
            }
            set
            {
                foreach (var p in range.Paragraphs())
                {
                    var pPr = p.ParagraphProperties ?? (p.ParagraphProperties = new W.ParagraphProperties());
                    pPr.Justification = new W.Justification
                    {
                        Val = value == WdParagraphAlignment.wdAlignParagraphRight ? W.JustificationValues.Right : W.JustificationValues.Left
                    };
                }
            }
        }
    }

    public class InlineShapes
    {
        private readonly Document doc;
        private readonly Range owner;

        internal InlineShapes(Document doc, Range owner)
        {
            this.doc = doc;
            this.owner = owner;
        }

        /// <summary>
        /// Embeds the picture file at Range (or at this collection's range; for the document's collection, at
        /// the start of the document). A range holding text is replaced by the picture. The picture keeps its
        /// size, scaled down to the text width if wider. The file is always embedded.
        /// </summary>
        public InlineShape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, Range Range = null)
        {
            var at = Range ?? owner ?? doc.Content;
            at.Locate(out var p, out int s, out int e);
            if (e > s)
                DocText.Replace(doc, p, s, e, "");
            var run = DocText.PictureRun(doc, FileName);
            var boundary = DocText.SplitAt(p, s);
            if (boundary != null) boundary.InsertBeforeSelf(run);
            else p.AppendChild(run);
            return new InlineShape();
        }

        /// <summary>ActiveX controls can't be hosted in a document here.</summary>
        public InlineShape AddOLEControl(object ClassType = null, object Range = null)
        {
            throw new NotSupportedException("ActiveX controls (" + ClassType + ") cannot be added to a document here.");
        }
    }

    /// <summary>A picture placed in the text.</summary>
    public class InlineShape
    {
        internal InlineShape()
        {
        }

        /// <summary>A picture holds no OLE object.</summary>
        public OLEFormat OLEFormat => throw new System.Runtime.InteropServices.COMException("This shape is not an OLE object.");
    }

    /// <summary>The OLE object of a shape; pictures, the only shapes made here, have none.</summary>
    public class OLEFormat
    {
        private OLEFormat()
        {
        }

        public object Object => null;
    }

    /// <summary>The text of paragraphs (their w:t elements) and the edits on it.</summary>
    internal static class DocText
    {
        public static List<W.Paragraph> Paragraphs(Document doc) =>
            doc.Body.Descendants<W.Paragraph>().Where(p => !p.Ancestors<W.TextBoxContent>().Any()).ToList();

        private static bool Owns(W.Paragraph p, OpenXmlElement e) => e.Ancestors<W.Paragraph>().First() == p;

        public static List<W.Text> Texts(W.Paragraph p) => p.Descendants<W.Text>().Where(t => Owns(p, t)).ToList();

        public static string TextOf(W.Paragraph p) => string.Concat(Texts(p).Select(t => t.Text));

        private static int Length(OpenXmlElement e, W.Paragraph p) =>
            e.Descendants<W.Text>().Where(t => Owns(p, t)).Sum(t => t.Text.Length);

        /// <summary>Sets a w:t's text; line breaks in it become w:br in the same run.</summary>
        public static void SetText(W.Text t, string value)
        {
            var lines = value.Replace("\r\n", "\n").Split('\r', '\n', '\v');
            t.Text = lines[0];
            t.Space = SpaceProcessingModeValues.Preserve;
            OpenXmlElement after = t;
            for (int i = 1; i < lines.Length; i++)
            {
                var br = new W.Break();
                after.InsertAfterSelf(br);
                var nt = new W.Text(lines[i]) { Space = SpaceProcessingModeValues.Preserve };
                br.InsertAfterSelf(nt);
                after = nt;
            }
        }

        /// <summary>
        /// Replaces [s, e) of the paragraph's text. The new text takes the formatting of the run where the span
        /// starts (in an empty paragraph, that of the paragraph mark). Live ranges in the paragraph follow.
        /// </summary>
        public static void Replace(Document doc, W.Paragraph p, int s, int e, string text)
        {
            text = text ?? "";
            int before = TextOf(p).Length;
            W.Text first = null;
            int pos = 0;
            foreach (var t in Texts(p))
            {
                string v = t.Text;
                int ts = pos, te = pos + v.Length;
                pos = te;
                if (first == null)
                {
                    if (s > te || (s == te && e > s)) continue;
                    first = t;
                    SetText(t, v.Substring(0, s - ts) + text + v.Substring(Math.Min(e, te) - ts));
                }
                else
                {
                    if (ts >= e) break;
                    SetText(t, v.Substring(Math.Min(e, te) - ts));
                }
            }
            if (first == null)
            {
                var run = new W.Run();
                var mark = p.ParagraphProperties?.ParagraphMarkRunProperties;
                if (mark != null)
                    run.AppendChild(new W.RunProperties(mark.ChildElements
                        .Where(c => c.LocalName != "ins" && c.LocalName != "del" && c.LocalName != "moveFrom" && c.LocalName != "moveTo")
                        .Select(c => c.CloneNode(true))));
                var nt = run.AppendChild(new W.Text());
                p.AppendChild(run);
                SetText(nt, text);
            }

            int n = TextOf(p).Length - before + (e - s);
            int delta = n - (e - s);
            foreach (var r in doc.Live.Where(r => r.P == p))
            {
                bool endBefore = r.End < s || (r.End == s && r.Start < s);
                r.Start = r.Start <= s ? r.Start : (r.Start >= e ? r.Start + delta : s);
                r.End = endBefore ? r.End : (r.End >= e ? r.End + delta : s + n);
            }
        }

        /// <summary>Live ranges of the paragraph after its first `by` characters moved to another paragraph.</summary>
        public static void Shift(Document doc, W.Paragraph p, int by)
        {
            foreach (var r in doc.Live.Where(r => r.P == p))
            {
                r.Start = Math.Max(0, r.Start - by);
                r.End = Math.Max(0, r.End - by);
            }
        }

        /// <summary>
        /// Splits the run at text offset `off` and returns the paragraph's first child at or after it (null: the
        /// end). A child that is not a run (a hyperlink, say) is not split and counts as after the offset. The
        /// paragraph's text end is its end, after any pictures there, as Word appends at the end of a document.
        /// </summary>
        public static OpenXmlElement SplitAt(W.Paragraph p, int off)
        {
            if (off >= TextOf(p).Length) return null;
            int pos = 0;
            foreach (var child in p.ChildElements.Where(c => !(c is W.ParagraphProperties)).ToList())
            {
                if (off <= pos) return child;
                int len = Length(child, p);
                if (off < pos + len)
                {
                    if (!(child is W.Run run)) return child;
                    var right = (W.Run)run.CloneNode(true);
                    var left = run.ChildElements.ToList();
                    var rightEls = right.ChildElements.ToList();
                    int k = off - pos, at = 0;
                    for (int i = 0; i < left.Count; i++)
                    {
                        if (left[i] is W.RunProperties) continue;
                        if (left[i] is W.Text t)
                        {
                            int tl = t.Text.Length;
                            if (at + tl <= k) rightEls[i].Remove();
                            else if (at >= k) left[i].Remove();
                            else
                            {
                                SetText((W.Text)rightEls[i], t.Text.Substring(k - at));
                                SetText(t, t.Text.Substring(0, k - at));
                            }
                            at += tl;
                        }
                        else if (at < k) rightEls[i].Remove();
                        else left[i].Remove();
                    }
                    run.InsertAfterSelf(right);
                    return right;
                }
                pos += len;
            }
            return null;
        }

        public static void SetBold(OpenXmlCompositeElement rPr, bool on)
        {
            rPr.RemoveAllChildren<W.Bold>();
            var b = on ? new W.Bold() : new W.Bold { Val = false };
            // w:b comes after the revision marks, w:rStyle and w:rFonts, before everything else.
            var prev = rPr.ChildElements.LastOrDefault(c => new[] { "ins", "del", "moveFrom", "moveTo", "rStyle", "rFonts" }.Contains(c.LocalName));
            if (prev != null) prev.InsertAfterSelf(b);
            else rPr.PrependChild(b);
        }

        /// <summary>Text width of the (last) section in twips.</summary>
        public static int TextWidth(Document doc)
        {
            var sect = doc.Body.Elements<W.SectionProperties>().LastOrDefault();
            var size = sect?.GetFirstChild<W.PageSize>();
            var mar = sect?.GetFirstChild<W.PageMargin>();
            if (size?.Width == null) return 9360;
            return (int)size.Width.Value - (int)(mar?.Left?.Value ?? 1440) - (int)(mar?.Right?.Value ?? 1440);
        }

        /// <summary>A run holding the picture file, embedded as an image part of the document.</summary>
        public static W.Run PictureRun(Document doc, string file)
        {
            byte[] bytes = File.ReadAllBytes(Path.GetFullPath(file));
            string type;
            long cx, cy;
            using (var img = new Bitmap(new MemoryStream(bytes)))
            {
                float dpiX = img.HorizontalResolution > 1 ? img.HorizontalResolution : 96;
                float dpiY = img.VerticalResolution > 1 ? img.VerticalResolution : 96;
                cx = (long)(img.Width * 914400L / dpiX);
                cy = (long)(img.Height * 914400L / dpiY);
                if (img.RawFormat.Equals(ImageFormat.Jpeg)) type = "image/jpeg";
                else if (img.RawFormat.Equals(ImageFormat.Png)) type = "image/png";
                else if (img.RawFormat.Equals(ImageFormat.Gif)) type = "image/gif";
                else
                {
                    var png = new MemoryStream();
                    img.Save(png, ImageFormat.Png);
                    bytes = png.ToArray();
                    type = "image/png";
                }
            }
            long maxCx = TextWidth(doc) * 635L;
            if (cx > maxCx)
            {
                cy = cy * maxCx / cx;
                cx = maxCx;
            }

            var main = doc.Package.MainDocumentPart;
            var part = main.AddImagePart(type);
            using (var s = part.GetStream(FileMode.Create))
                s.Write(bytes, 0, bytes.Length);
            string rid = main.GetIdOfPart(part);
            uint id = main.Document.Descendants<DocumentFormat.OpenXml.Drawing.Wordprocessing.DocProperties>()
                .Select(d => d.Id?.Value ?? 0).DefaultIfEmpty(0u).Max() + 1;
            string name = System.Security.SecurityElement.Escape(Path.GetFileName(file));

            string xml =
                "<w:drawing xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"" +
                " xmlns:wp=\"http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing\"" +
                " xmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\"" +
                " xmlns:pic=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"" +
                " xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\">" +
                "<wp:inline distT=\"0\" distB=\"0\" distL=\"0\" distR=\"0\">" +
                $"<wp:extent cx=\"{cx}\" cy=\"{cy}\"/><wp:docPr id=\"{id}\" name=\"Picture {id}\"/>" +
                "<wp:cNvGraphicFramePr><a:graphicFrameLocks noChangeAspect=\"1\"/></wp:cNvGraphicFramePr>" +
                "<a:graphic><a:graphicData uri=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"><pic:pic>" +
                $"<pic:nvPicPr><pic:cNvPr id=\"0\" name=\"{name}\"/><pic:cNvPicPr/></pic:nvPicPr>" +
                $"<pic:blipFill><a:blip r:embed=\"{rid}\"/><a:stretch><a:fillRect/></a:stretch></pic:blipFill>" +
                $"<pic:spPr><a:xfrm><a:off x=\"0\" y=\"0\"/><a:ext cx=\"{cx}\" cy=\"{cy}\"/></a:xfrm>" +
                "<a:prstGeom prst=\"rect\"><a:avLst/></a:prstGeom></pic:spPr>" +
                "</pic:pic></a:graphicData></a:graphic></wp:inline></w:drawing>";
            return new W.Run(new W.Drawing(xml));
        }
    }
}
