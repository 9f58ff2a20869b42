// Stand-in for Microsoft.Office.Interop.Word's Tables, Table, Cell, Columns, Borders and Border, and the
// enums DraveVel names (Word's automation objects; Word can't be had here). Only the members DraveVel
// calls. Tables are OpenXml w:tbl elements of the document.
using System;
using System.Linq;
using DocumentFormat.OpenXml;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Microsoft.Office.Interop.Word
{
    public enum WdParagraphAlignment
    {
        wdAlignParagraphLeft = 0,
        wdAlignParagraphRight = 2
    }

    public enum WdBorderType
    {
        wdBorderTop = -1,
        wdBorderBottom = -3
    }

    public enum WdColor
    {
        wdColorBlack = 0
    }

    /// <summary>Line widths in eighths of a point.</summary>
    public enum WdLineWidth
    {
        wdLineWidth050pt = 4
    }

    public class Tables
    {
        private readonly Document doc;

        internal Tables(Document doc)
        {
            this.doc = doc;
        }

        /// <summary>
        /// A table of NumRows by NumColumns empty cells with single 1/2 pt borders at Range, which it replaces.
        /// Within a paragraph, the text before the range stays a paragraph above the table and the rest (with
        /// the paragraph mark) follows it.
        /// </summary>
        public Table Add(Range Range, int NumRows, int NumColumns)
        {
            Range.Locate(out var p, out int s, out int e);
            if (e > s)
                DocText.Replace(doc, p, s, e, "");
            var boundary = DocText.SplitAt(p, s);
            var before = p.ChildElements.Where(c => !(c is W.ParagraphProperties)).TakeWhile(c => c != boundary).ToList();
            if (before.Any(c => c.Descendants<W.Text>().Any(t => t.Text.Length > 0) || c.Descendants<W.Drawing>().Any()))
            {
                var head = new W.Paragraph();
                if (p.ParagraphProperties != null)
                {
                    var pPr = (W.ParagraphProperties)p.ParagraphProperties.CloneNode(true);
                    pPr.SectionProperties = null;
                    head.AppendChild(pPr);
                }
                foreach (var c in before)
                {
                    c.Remove();
                    head.AppendChild(c);
                }
                p.InsertBeforeSelf(head);
                DocText.Shift(doc, p, s);
            }

            int width = DocText.TextWidth(doc) / NumColumns;
            var tbl = new W.Table(
                new W.TableProperties(
                    new W.TableWidth { Type = W.TableWidthUnitValues.Auto, Width = "0" },
                    new W.TableBorders(
                        new W.TopBorder { Val = W.BorderValues.Single, Size = 4 },
                        new W.LeftBorder { Val = W.BorderValues.Single, Size = 4 },
                        new W.BottomBorder { Val = W.BorderValues.Single, Size = 4 },
                        new W.RightBorder { Val = W.BorderValues.Single, Size = 4 },
                        new W.InsideHorizontalBorder { Val = W.BorderValues.Single, Size = 4 },
                        new W.InsideVerticalBorder { Val = W.BorderValues.Single, Size = 4 })),
                new W.TableGrid(Enumerable.Range(0, NumColumns).Select(i => new W.GridColumn { Width = width.ToString() })));
            for (int r = 0; r < NumRows; r++)
                tbl.AppendChild(new W.TableRow(Enumerable.Range(0, NumColumns).Select(c => new W.TableCell(
                    new W.TableCellProperties(new W.TableCellWidth { Type = W.TableWidthUnitValues.Dxa, Width = width.ToString() }),
                    new W.Paragraph()))));
            p.InsertBeforeSelf(tbl);
            return new Table(doc, tbl);
        }
    }

    public class Table
    {
        private readonly Document doc;
        private readonly W.Table tbl;

        internal Table(Document doc, W.Table tbl)
        {
            this.doc = doc;
            this.tbl = tbl;
        }

        private W.TableProperties Props => tbl.GetFirstChild<W.TableProperties>();

        /// <summary>False fixes the column widths (fixed layout); True lets them follow the content.</summary>
        public bool AllowAutoFit
        {
            get => Props.TableLayout?.Type?.Value != W.TableLayoutValues.Fixed;
            set => Props.TableLayout = new W.TableLayout { Type = value ? W.TableLayoutValues.Autofit : W.TableLayoutValues.Fixed };
        }

        /// <summary>The cells' top margin in points.</summary>
        public float TopPadding
        {
            get
            {
                var top = Props.TableCellMarginDefault?.TopMargin?.Width?.Value;
                return top == null ? 0 : int.Parse(top) / 20f;
            }
            set
            {
                var mar = Props.TableCellMarginDefault ?? (Props.TableCellMarginDefault = new W.TableCellMarginDefault());
                mar.TopMargin = new W.TopMargin { Width = ((int)Math.Round(value * 20)).ToString(), Type = W.TableWidthUnitValues.Dxa };
            }
        }

        /// <summary>The cell at Row, Column, counted from 1.</summary>
        public Cell Cell(int Row, int Column) =>
            new Cell(doc, tbl.Elements<W.TableRow>().ElementAt(Row - 1).Elements<W.TableCell>().ElementAt(Column - 1));

        public Columns Columns => new Columns(tbl);
    }

    public class Cell
    {
        private readonly Document doc;
        private readonly W.TableCell tc;

        internal Cell(Document doc, W.TableCell tc)
        {
            this.doc = doc;
            this.tc = tc;
        }

        public Range Range => new Range(doc, tc);

        public Borders Borders => new Borders(tc);
    }

    public class Columns
    {
        private readonly W.Table tbl;

        internal Columns(W.Table tbl)
        {
            this.tbl = tbl;
        }

        /// <summary>Lets every column take the width of its content.</summary>
        public void AutoFit()
        {
            var props = tbl.GetFirstChild<W.TableProperties>();
            props.TableWidth = new W.TableWidth { Type = W.TableWidthUnitValues.Auto, Width = "0" };
            props.TableLayout = new W.TableLayout { Type = W.TableLayoutValues.Autofit };
            foreach (var w in tbl.Descendants<W.TableCellWidth>())
            {
                w.Type = W.TableWidthUnitValues.Auto;
                w.Width = "0";
            }
        }
    }

    public class Borders
    {
        private readonly W.TableCell tc;

        internal Borders(W.TableCell tc)
        {
            this.tc = tc;
        }

        public Border this[WdBorderType index] => new Border(tc, index);
    }

    /// <summary>One border of a cell.</summary>
    public class Border
    {
        private readonly W.TableCell tc;
        private readonly WdBorderType type;

        internal Border(W.TableCell tc, WdBorderType type)
        {
            this.tc = tc;
            this.type = type;
        }

        /// <summary>
        /// Reading any property through this adds the cell's border element when it is missing, so
        /// a mere read changes the document; reading a border in Word changes nothing.
        /// </summary>
        private W.BorderType Element()
        {
            var tcPr = tc.TableCellProperties ?? (tc.TableCellProperties = new W.TableCellProperties());
            var borders = tcPr.TableCellBorders ?? (tcPr.TableCellBorders = new W.TableCellBorders());
            if (type == WdBorderType.wdBorderTop)
                return borders.TopBorder ?? (borders.TopBorder = new W.TopBorder { Val = W.BorderValues.Single, Size = 4 });
            // Any type other than wdBorderTop lands on the bottom border here, whereas Word gives
            // each side, such as wdBorderLeft, its own border.
            return borders.BottomBorder ?? (borders.BottomBorder = new W.BottomBorder { Val = W.BorderValues.Single, Size = 4 });
        }

        /// <summary>0: no line; any other style draws a single line.</summary>
        public int LineStyle
        {
            // Word keeps the style that was set and reads it back (wdLineStyleDouble stays
            // double); here every non-zero value is stored as a single line and read as 1.
            get => Element().Val?.Value == W.BorderValues.Nil ? 0 : 1;
            set => Element().Val = value == 0 ? W.BorderValues.Nil : W.BorderValues.Single;
        }

        public WdLineWidth LineWidth
        {
            get => (WdLineWidth)(int)(Element().Size?.Value ?? 4);
            set => Element().Size = (uint)value;
        }

        /// <summary>An RGB colour as Word takes it: red in the low byte.</summary>
        public WdColor Color
        {
            get
            {
                string hex = Element().Color?.Value;
                // A missing or automatic colour reads as 0 (black) here, where Word reports
                // wdColorAutomatic.
                if (hex == null || hex == "auto") return 0;
                int rgb = Convert.ToInt32(hex, 16);
                return (WdColor)(((rgb >> 16) & 0xFF) | (rgb & 0xFF00) | ((rgb & 0xFF) << 16));
            }
            set => Element().Color = string.Format("{0:X2}{1:X2}{2:X2}", (int)value & 0xFF, ((int)value >> 8) & 0xFF, ((int)value >> 16) & 0xFF);
        }
    }
}
