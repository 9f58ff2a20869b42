// Stand-in for Microsoft.Office.Interop.Word's Application, Documents, Document, Selection and Bookmarks
// (Word's automation objects; Word can't be had here). Only the members DraveVel calls. CreateObject
// ("Word.Application") makes the Application below through its ProgId. Documents are real .docx packages,
// held in memory and read and written through DocumentFormat.OpenXml; Word's window has nothing to show.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Microsoft.Office.Interop.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        public Application()
        {
            Documents = new Documents(this);
        }

        public Documents Documents { get; }

        /// <summary>Word's window; there is none to show here, the value is only kept.</summary>
        public bool Visible { get; set; }

        public Document ActiveDocument
        {
            get
            {
                if (Documents.Docs.Count == 0)
                    throw new COMException("This command is not available because no document is open.");
                return Documents.Docs[Documents.Docs.Count - 1];
            }
        }

        public Selection Selection => ActiveDocument.Selection;

        /// <summary>Closes every document without saving it.</summary>
        public void Quit()
        {
            Documents.Close();
        }
    }

    public class Documents
    {
        private readonly Application app;
        internal readonly List<Document> Docs = new List<Document>();
        private int newCount;

        internal Documents(Application app)
        {
            this.app = app;
        }

        public Document Open(object FileName)
        {
            string path = Path.GetFullPath(FileName.ToString());
            var doc = new Document(app, File.ReadAllBytes(path), path);
            Docs.Add(doc);
            return doc;
        }

        /// <summary>A new, unsaved document: blank, or a copy of the template's content.</summary>
        public Document Add(object Template = null)
        {
            byte[] bytes;
            if (Template == null || Template is System.Reflection.Missing || Template.ToString() == "")
            {
                var ms = new MemoryStream();
                using (var pkg = WordprocessingDocument.Create(ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document))
                    pkg.AddMainDocumentPart().Document = new W.Document(new W.Body(new W.Paragraph()));
                bytes = ms.ToArray();
            }
            else
            {
                bytes = File.ReadAllBytes(Path.GetFullPath(Template.ToString()));
            }
            newCount++;
            var doc = new Document(app, bytes, null) { Name = "Document" + newCount };
            Docs.Add(doc);
            return doc;
        }

        /// <summary>Closes every open document; unsaved changes are dropped (there is no prompt to ask).</summary>
        public void Close()
        {
            foreach (var doc in Docs.ToList())
                doc.Release();
            Docs.Clear();
        }
    }

    public class Document
    {
        private readonly MemoryStream stream;
        internal readonly WordprocessingDocument Package;
        internal readonly List<Range> Live = new List<Range>();
        private string path;
        private Selection selection;

        internal Document(Application app, byte[] bytes, string path)
        {
            Application = app;
            stream = new MemoryStream();
            stream.Write(bytes, 0, bytes.Length);
            stream.Position = 0;
            Package = WordprocessingDocument.Open(stream, true);
            if (Package.DocumentType == DocumentFormat.OpenXml.WordprocessingDocumentType.Template)
                Package.ChangeDocumentType(DocumentFormat.OpenXml.WordprocessingDocumentType.Document);
            this.path = path;
            Name = path == null ? "" : System.IO.Path.GetFileName(path);
        }

        public Application Application { get; }

        internal string Name { get; set; }

        internal W.Body Body => Package.MainDocumentPart.Document.Body;

        /// <summary>The insertion point, at the start of the document until a Find or an edit moves it.</summary>
        internal Selection Selection
        {
            get
            {
                if (selection == null)
                    selection = new Selection(this);
                return selection;
            }
        }

        public Range Content => new Range(this, null);

        public InlineShapes InlineShapes => new InlineShapes(this, null);

        public Tables Tables => new Tables(this);

        public Bookmarks Bookmarks => new Bookmarks(this);

        public void Save()
        {
            if (path == null)
                throw new COMException("The document '" + Name + "' has never been saved; use SaveAs.");
            Package.Save();
            File.WriteAllBytes(path, stream.ToArray());
        }

        /// <summary>Writes the document as a .docx package under the given name.</summary>
        public void SaveAs(object FileName)
        {
            path = System.IO.Path.GetFullPath(FileName.ToString());
            Name = System.IO.Path.GetFileName(path);
            Save();
        }

        internal void Release()
        {
            Package.Dispose();
            stream.Dispose();
        }
    }

    public class Selection
    {
        internal readonly Range Span;
        private Find find;

        internal Selection(Document doc)
        {
            var first = DocText.Paragraphs(doc).FirstOrDefault();
            Span = new Range(doc, first, 0, 0);
        }

        /// <summary>One Find for the selection, so Found still tells of the last Execute.</summary>
        public Find Find => find ?? (find = new Find(Span, true));

        /// <summary>A new range over the selected text; it follows later edits, as Word's ranges do.</summary>
        public Range Range => new Range(Span.Doc, Span.P, Span.Start, Span.End);

        /// <summary>Setting replaces the selected text; the selection then covers the new text.</summary>
        public string Text
        {
            get => Span.Text;
            set => Span.Text = value;
        }
    }

    public class Bookmarks
    {
        private readonly Document doc;

        internal Bookmarks(Document doc)
        {
            this.doc = doc;
        }

        /// <summary>Only Word's predefined "\endofdoc" bookmark: the end of the document's last paragraph.</summary>
        public Bookmark Item(object Index)
        {
            if (!string.Equals(Index?.ToString(), "\\endofdoc", StringComparison.OrdinalIgnoreCase))
                throw new COMException("The requested member of the collection does not exist.");
            var last = doc.Body.Elements<W.Paragraph>().LastOrDefault();
            if (last == null || last.NextSibling() is W.Table)
            {
                last = new W.Paragraph();
                var sect = doc.Body.Elements<W.SectionProperties>().LastOrDefault();
                if (sect != null) sect.InsertBeforeSelf(last); else doc.Body.AppendChild(last);
            }
            int len = DocText.TextOf(last).Length;
            return new Bookmark(new Range(doc, last, len, len));
        }
    }

    public class Bookmark
    {
        internal Bookmark(Range range)
        {
            Range = range;
        }

        public Range Range { get; }
    }
}
