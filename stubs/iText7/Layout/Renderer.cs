// Part of the stand-in for iText 7's iText.Layout as VelmeMex calls it: the layout engine that
// turns Paragraph, Table, Cell and Image elements into boxes (lines, rows, cells) and draws them
// with PDFsharp 6.2.4's XGraphics. Coordinates here run from the page's top-left, downwards.
using System;
using System.Collections.Generic;
using System.Linq;
using iText.Kernel.Colors;
using iText.Kernel.Pdf.Canvas.Draw;
using iText.Layout.Borders;
using iText.Layout.Element;
using iText.Layout.Properties;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace iText.Layout.Rendering
{
    /// <summary>The inherited text settings in force for an element.</summary>
    internal struct TextStyle
    {
        public string Family;
        public double Size, Opacity, Rise, Leading;
        public bool Bold, Italic, Underline;
        public XColor Color;

        public static TextStyle Default => new TextStyle
        {
            Family = iText.Kernel.Font.DejaVuFontResolver.SansFamily,
            Size = 12, Opacity = 1, Rise = 0, Leading = 1.35, Color = XColors.Black
        };

        /// <summary>This style with what the element sets itself.</summary>
        public TextStyle With(Props p)
        {
            var s = this;
            if (p.Font != null) s.Family = p.Font.FamilyName;
            if (p.FontSize.HasValue) s.Size = p.FontSize.Value;
            if (p.Bold.HasValue) s.Bold = p.Bold.Value;
            if (p.Italic.HasValue) s.Italic = p.Italic.Value;
            if (p.Underline.HasValue) s.Underline = p.Underline.Value;
            if (p.FontColor != null) s.Color = p.FontColor.ToXColor();
            if (p.Opacity.HasValue) s.Opacity = p.Opacity.Value;
            if (p.MultipliedLeading.HasValue) s.Leading = p.MultipliedLeading.Value;
            s.Rise = p.TextRise ?? 0;
            return s;
        }

        static readonly Dictionary<string, XFont> fonts = new Dictionary<string, XFont>();

        public XFont Font()
        {
            string key = $"{Family}|{Size}|{Bold}|{Italic}|{Underline}";
            lock (fonts)
            {
                if (fonts.TryGetValue(key, out var f)) return f;
                var style = XFontStyleEx.Regular;
                if (Bold) style |= XFontStyleEx.Bold;
                if (Italic) style |= XFontStyleEx.Italic;
                if (Underline) style |= XFontStyleEx.Underline;
                f = new XFont(Family, Math.Max(0.1, Size), style, new XPdfFontOptions(PdfFontEncoding.Unicode));
                fonts[key] = f;
                return f;
            }
        }

        public XBrush Brush() => new XSolidBrush(XColor.FromArgb((int)Math.Round(Math.Max(0, Math.Min(1, Opacity)) * 255), Color));
    }

    internal static class Measure
    {
        static XGraphics context;

        public static double Width(string text, XFont font)
        {
            if (string.IsNullOrEmpty(text)) return 0;
            lock (typeof(Measure))
            {
                if (context == null) context = XGraphics.CreateMeasureContext(new XSize(10000, 10000), XGraphicsUnit.Point, XPageDirection.Downwards);
                return context.MeasureString(text, font, XStringFormats.Default).Width;
            }
        }
    }

    /// <summary>Something laid out at a fixed width: it knows its height and draws itself.</summary>
    internal abstract class Box
    {
        public double Width, Height;

        public abstract void Draw(XGraphics g, double x, double y);

        public static Box Create(IAbstractElement element, TextStyle style, double width)
        {
            switch (element)
            {
                case Paragraph p: return new ParagraphBox(p, style, width);
                case Table t: return new TableBox(t, style, width);
                case Image i: return new ImageBox(i, width);
                case Cell c: return new CellContentBox(c, style, width);
                default: return null;
            }
        }

        /// <summary>Draws draw() turned counter-clockwise by angle radians inside a w x h box at (x, y).</summary>
        public static void Rotated(XGraphics g, double angle, double x, double y, double boxW, double boxH, double w, double h, Action<double, double> draw)
        {
            var state = g.Save();
            var c = new XPoint(x + boxW / 2, y + boxH / 2);
            g.RotateAtTransform(-angle * 180 / Math.PI, c);
            draw(c.X - w / 2, c.Y - h / 2);
            g.Restore(state);
        }

        public static (double w, double h) RotatedBounds(double w, double h, double angle)
        {
            double cos = Math.Abs(Math.Cos(angle)), sin = Math.Abs(Math.Sin(angle));
            return (w * cos + h * sin, w * sin + h * cos);
        }

        public static double AlignOffset(HorizontalAlignment? a, double free)
        {
            if (free <= 0 || !a.HasValue) return 0;
            return a.Value == HorizontalAlignment.CENTER ? free / 2 : a.Value == HorizontalAlignment.RIGHT ? free : 0;
        }
    }

    // ---------------------------------------------------------------- paragraphs

    internal abstract class Piece
    {
        public double Width, Ascent, Descent;
        public abstract void Draw(XGraphics g, double x, double baseline);
    }

    internal class TextPiece : Piece
    {
        public string Text;
        public TextStyle Style;
        public bool IsSpace;

        public TextPiece(string text, TextStyle style, bool isSpace)
        {
            Text = text;
            Style = style;
            IsSpace = isSpace;
            Width = Measure.Width(text, style.Font());
            Ascent = style.Size * style.Leading * 0.8 + Math.Max(0, style.Rise);
            Descent = style.Size * style.Leading * 0.2 + Math.Max(0, -style.Rise);
        }

        public override void Draw(XGraphics g, double x, double baseline)
        {
            g.DrawString(Text, Style.Font(), Style.Brush(), x, baseline - Style.Rise, XStringFormats.Default);
        }
    }

    internal class ImagePiece : Piece
    {
        readonly ImageBox box;

        public ImagePiece(ImageBox box)
        {
            this.box = box;
            Width = box.Width;
            Ascent = box.Height;
        }

        public override void Draw(XGraphics g, double x, double baseline) => box.Draw(g, x, baseline - box.Height);
    }

    internal class TabPiece : Piece
    {
        public TextStyle Style;
        public TabStop Stop;

        public TabPiece(TextStyle style)
        {
            Style = style;
            Ascent = style.Size * style.Leading * 0.8;
            Descent = style.Size * style.Leading * 0.2;
        }

        public override void Draw(XGraphics g, double x, double baseline)
        {
            // Only a DottedLine leader is drawn here, so a tab with any other leader leaves its
            // gap blank, unlike iText, which draws whatever ILineDrawer the tab stop holds.
            if (!(Stop?.Leader is DottedLine dots) || Width < 2) return;
            var pen = new XPen(Style.Color, Math.Max(0.3, dots.LineWidth)) { DashStyle = XDashStyle.Custom, DashPattern = new double[] { 0.01, Math.Max(1, dots.Gap) / Math.Max(0.3, dots.LineWidth) }, LineCap = XLineCap.Round };
            g.DrawLine(pen, x + 1, baseline, x + Width - 1, baseline);
        }
    }

    internal class Line
    {
        public readonly List<Piece> Pieces = new List<Piece>();
        public bool HardBreak;
        public double EmptyAscent, EmptyDescent;

        public double Width => Pieces.Sum(p => p.Width);
        public double Ascent => Pieces.Count == 0 ? EmptyAscent : Pieces.Max(p => p.Ascent);
        public double Descent => Pieces.Count == 0 ? EmptyDescent : Pieces.Max(p => p.Descent);
        public double Height => Ascent + Descent;
        public bool HasContent => Pieces.Any(p => !(p is TextPiece t && t.IsSpace));
    }

    /// <summary>A paragraph broken into lines at the width it is given.</summary>
    internal class ParagraphBox : Box
    {
        public readonly List<Line> Lines = new List<Line>();
        public readonly double MarginTop, MarginBottom, MarginLeft, MarginRight, TextWidth, Angle;
        readonly TextAlignment alignment;
        readonly Paragraph paragraph;
        readonly double linesHeight, naturalWidth;

        public ParagraphBox(Paragraph p, TextStyle inherited, double width)
        {
            paragraph = p;
            var style = inherited.With(p.P);
            MarginTop = p.P.MarginTop; MarginBottom = p.P.MarginBottom; MarginLeft = p.P.MarginLeft; MarginRight = p.P.MarginRight;
            Angle = p.P.RotationAngle;
            alignment = p.P.TextAlignment ?? TextAlignment.LEFT;
            double avail = p.P.Width ?? (Angle != 0 ? double.MaxValue / 4 : Math.Max(1, width - MarginLeft - MarginRight));
            BuildLines(p, style, avail);
            naturalWidth = Lines.Count == 0 ? 0 : Lines.Max(l => l.Width);
            TextWidth = p.P.Width ?? (Angle != 0 ? naturalWidth : avail);
            linesHeight = Lines.Sum(l => l.Height);
            if (Angle != 0)
            {
                var (bw, bh) = RotatedBounds(TextWidth, linesHeight, Angle);
                Width = bw;
                Height = MarginTop + bh + MarginBottom;
            }
            else
            {
                Width = width;
                Height = MarginTop + linesHeight + MarginBottom;
            }
        }

        /// <summary>Width of the widest line (for text shown at a point).</summary>
        public double NaturalWidth => naturalWidth;

        public double LinesHeight => linesHeight;

        void BuildLines(Paragraph p, TextStyle style, double avail)
        {
            var atoms = new List<object>();   // Piece, "\n", or Tab
            foreach (var child in p.GetChildren())
            {
                switch (child)
                {
                    case Text t:
                        var ts = style.With(t.P);
                        string s = (t.GetText() ?? "").Replace("\r\n", "\n").Replace('\r', '\n');
                        int i = 0;
                        while (i < s.Length)
                        {
                            char ch = s[i];
                            if (ch == '\n') { atoms.Add("\n"); i++; continue; }
                            if (ch == '\t') { atoms.Add(new TabPiece(ts)); i++; continue; }
                            bool space = ch == ' ';
                            int j = i;
                            while (j < s.Length && s[j] != '\n' && s[j] != '\t' && (s[j] == ' ') == space) j++;
                            atoms.Add(new TextPiece(s.Substring(i, j - i), ts, space));
                            i = j;
                        }
                        break;
                    case Tab tab:
                        atoms.Add(new TabPiece(style.With(tab.P)));
                        break;
                    case Image img:
                        atoms.Add(new ImagePiece(new ImageBox(img, avail)));
                        break;
                }
            }

            var line = NewLine(style);
            var word = new List<Piece>();

            void FlushWord()
            {
                if (word.Count == 0) return;
                double ww = word.Sum(w => w.Width);
                if (line.HasContent && LineWidth(line) + ww > avail + 1e-6)
                {
                    Finish(line, p, avail);
                    line = NewLine(style);
                }
                if (ww > avail + 1e-6)
                {
                    // A word longer than the line is broken between characters.
                    foreach (var piece in word)
                    {
                        if (piece is TextPiece tp && LineWidth(line) + tp.Width > avail)
                        {
                            string rest = tp.Text;
                            while (rest.Length > 0)
                            {
                                int n = rest.Length;
                                while (n > 1 && LineWidth(line) + Measure.Width(rest.Substring(0, n), tp.Style.Font()) > avail) n--;
                                if (n == 1 && line.HasContent && LineWidth(line) + Measure.Width(rest.Substring(0, 1), tp.Style.Font()) > avail)
                                {
                                    Finish(line, p, avail);
                                    line = NewLine(style);
                                    continue;
                                }
                                line.Pieces.Add(new TextPiece(rest.Substring(0, n), tp.Style, false));
                                rest = rest.Substring(n);
                                if (rest.Length > 0) { Finish(line, p, avail); line = NewLine(style); }
                            }
                        }
                        else
                        {
                            if (line.HasContent && LineWidth(line) + piece.Width > avail) { Finish(line, p, avail); line = NewLine(style); }
                            line.Pieces.Add(piece);
                        }
                    }
                }
                else line.Pieces.AddRange(word);
                word.Clear();
            }

            foreach (var atom in atoms)
            {
                if (atom is string)
                {
                    FlushWord();
                    line.HardBreak = true;
                    Finish(line, p, avail);
                    line = NewLine(style);
                }
                else if (atom is TextPiece tp && tp.IsSpace)
                {
                    FlushWord();
                    if (line.Pieces.Count > 0) line.Pieces.Add(tp);
                }
                else if (atom is TabPiece tab)
                {
                    FlushWord();
                    line.Pieces.Add(tab);
                }
                else word.Add((Piece)atom);
            }
            FlushWord();
            // A paragraph ending in a line break does not get one more empty line.
            if (line.Pieces.Count > 0 || Lines.Count == 0 || !Lines[Lines.Count - 1].HardBreak) Finish(line, p, avail);
        }

        static Line NewLine(TextStyle style) => new Line { EmptyAscent = style.Size * style.Leading * 0.8, EmptyDescent = style.Size * style.Leading * 0.2 };

        /// <summary>Line width not counting tabs (they stretch to their stops).</summary>
        static double LineWidth(Line l) => l.Pieces.Where(x => !(x is TabPiece)).Sum(x => x.Width);

        void Finish(Line line, Paragraph p, double avail)
        {
            while (line.Pieces.Count > 0 && line.Pieces[line.Pieces.Count - 1] is TextPiece t && t.IsSpace) line.Pieces.RemoveAt(line.Pieces.Count - 1);
            for (int i = 0; i < line.Pieces.Count; i++)
            {
                if (!(line.Pieces[i] is TabPiece tab)) continue;
                double before = line.Pieces.Take(i).Sum(x => x.Width);
                double after = line.Pieces.Skip(i + 1).TakeWhile(x => !(x is TabPiece)).Sum(x => x.Width);
                var stop = p.TabStops.OrderBy(s => s.Position).FirstOrDefault(s => Math.Min(s.Position, avail) > before);
                if (stop == null)
                {
                    double next = (Math.Floor(before / 50) + 1) * 50;   // default stops every 50 pt
                    tab.Width = next - before;
                    continue;
                }
                tab.Stop = stop;
                double pos = Math.Min(stop.Position, avail);
                // Only RIGHT tab stops are aligned specially; CENTER and ANCHOR stops are treated
                // like LEFT ones, with the text after the tab starting at the stop. iText centres
                // on CENTER stops and aligns on the anchor character for ANCHOR stops.
                tab.Width = stop.Alignment == TabAlignment.RIGHT ? Math.Max(0, pos - before - after) : Math.Max(0, pos - before);
            }
            Lines.Add(line);
        }

        /// <summary>Draws one line with its top at y, in a text column starting at x of the paragraph's width.</summary>
        public void DrawLine(XGraphics g, Line line, double x, double y, bool isLast, double? columnWidth = null)
        {
            double free = (columnWidth ?? TextWidth) - line.Width;
            double offset = 0, extraPerSpace = 0;
            switch (alignment)
            {
                case TextAlignment.CENTER: offset = free / 2; break;
                case TextAlignment.RIGHT: offset = free; break;
                case TextAlignment.JUSTIFIED:
                    int spaces = line.Pieces.Count(pc => pc is TextPiece t && t.IsSpace);
                    bool stretch = !(isLast || line.HardBreak);
                    if (stretch && spaces > 0 && free > 0 && !line.Pieces.Any(pc => pc is TabPiece)) extraPerSpace = free / spaces;
                    break;
            }
            if (offset < 0) offset = 0;
            double baseline = y + line.Ascent, cx = x + offset;
            foreach (var piece in line.Pieces)
            {
                piece.Draw(g, cx, baseline);
                cx += piece.Width + (piece is TextPiece t && t.IsSpace ? extraPerSpace : 0);
            }
        }

        /// <summary>Draws the lines unrotated with the first line's top at y.</summary>
        void DrawLines(XGraphics g, double x, double y, double? columnWidth = null)
        {
            for (int i = 0; i < Lines.Count; i++)
            {
                DrawLine(g, Lines[i], x, y, i == Lines.Count - 1, columnWidth);
                y += Lines[i].Height;
            }
        }

        /// <summary>Draws the paragraph (margins included) with its box's top-left at (x, y).</summary>
        public override void Draw(XGraphics g, double x, double y)
        {
            if (Angle != 0)
            {
                double bw = Width, bh = Height - MarginTop - MarginBottom;
                Rotated(g, Angle, x, y + MarginTop, bw, bh, TextWidth, linesHeight, (lx, ly) => DrawLines(g, lx, ly));
                return;
            }
            DrawLines(g, x + MarginLeft, y + MarginTop);
        }

        /// <summary>Draws the lines only, turned about (ax, ay) after placing their block by the alignments.</summary>
        public void DrawAt(XGraphics g, double ax, double ay, TextAlignment h, VerticalAlignment v)
        {
            double w = naturalWidth, hh = linesHeight;
            double left = h == TextAlignment.CENTER ? ax - w / 2 : h == TextAlignment.RIGHT ? ax - w : ax;
            double top = v == VerticalAlignment.MIDDLE ? ay - hh / 2 : v == VerticalAlignment.BOTTOM ? ay - hh : ay;
            var state = g.Save();
            if (Angle != 0) g.RotateAtTransform(-Angle * 180 / Math.PI, new XPoint(ax, ay));
            DrawLines(g, left, top, w);
            g.Restore(state);
        }
    }

    // ---------------------------------------------------------------- images

    internal class ImageBox : Box
    {
        readonly Image image;
        readonly double w, h;

        public ImageBox(Image image, double availWidth)
        {
            this.image = image;
            (w, h) = image.Size();
            var (bw, bh) = RotatedBounds(w, h, image.P.RotationAngle);
            // An image wider than the space it gets is scaled down here to fit. In iText an image
            // keeps its size and may overflow unless auto-scaling is set on it.
            if (bw > availWidth && availWidth > 0)
            {
                double s = availWidth / bw;
                w *= s; h *= s; bw *= s; bh *= s;
            }
            Width = bw;
            Height = bh;
        }

        public HorizontalAlignment? Alignment => image.P.HorizontalAlignment;

        public override void Draw(XGraphics g, double x, double y)
        {
            if (image.P.RotationAngle != 0)
                Rotated(g, image.P.RotationAngle, x, y, Width, Height, w, h, (ix, iy) => DrawImage(g, ix, iy));
            else DrawImage(g, x, y);
        }

        void DrawImage(XGraphics g, double x, double y)
        {
            if (image.Form != null)
            {
                using (var form = image.Form.ToXPdfForm()) g.DrawImage(form, x, y, w, h);
            }
            else g.DrawImage(image.Data.ToXImage(), x, y, w, h);
        }

        /// <summary>Draws the image inside a column of the given width, placed by its alignment.</summary>
        public void DrawInColumn(XGraphics g, double x, double y, double columnWidth) => Draw(g, x + AlignOffset(Alignment, columnWidth - Width), y);
    }

    // ---------------------------------------------------------------- tables

    /// <summary>The blocks inside one cell, stacked at the cell's inner width.</summary>
    internal class CellContentBox : Box
    {
        public readonly Cell Cell;
        public readonly List<Box> Content = new List<Box>();
        public readonly double BT, BB, BL, BR;

        public CellContentBox(Cell cell, TextStyle style, double width)
        {
            Cell = cell;
            Width = width;
            BT = (cell.P.BorderTop?.GetWidth() ?? 0) / 2; BB = (cell.P.BorderBottom?.GetWidth() ?? 0) / 2;
            BL = (cell.P.BorderLeft?.GetWidth() ?? 0) / 2; BR = (cell.P.BorderRight?.GetWidth() ?? 0) / 2;
            double inner = Math.Max(1, width - cell.P.PaddingLeft - cell.P.PaddingRight - BL - BR);
            var cellStyle = style.With(cell.P);
            foreach (var child in cell.GetChildren())
            {
                var b = Create(child, cellStyle, inner);
                if (b != null) Content.Add(b);
            }
            Height = ContentHeight + cell.P.PaddingTop + cell.P.PaddingBottom + BT + BB;
            if (cell.P.MinHeight.HasValue) Height = Math.Max(Height, cell.P.MinHeight.Value);
            if (cell.P.Height.HasValue) Height = cell.P.Height.Value;
        }

        public double ContentHeight => Content.Sum(b => b.Height);

        public override void Draw(XGraphics g, double x, double y) => DrawIn(g, x, y, Height);

        /// <summary>Background, content (vertically aligned) and borders in a box of the given height.</summary>
        public void DrawIn(XGraphics g, double x, double y, double height)
        {
            var p = Cell.P;
            if (p.BackgroundColor != null) g.DrawRectangle(new XSolidBrush(p.BackgroundColor.ToXColor()), x, y, Width, height);
            double used = ContentHeight + p.PaddingTop + p.PaddingBottom + BT + BB;
            double free = Math.Max(0, height - used);
            double cy = y + BT + p.PaddingTop + (p.VerticalAlignment == VerticalAlignment.MIDDLE ? free / 2 : p.VerticalAlignment == VerticalAlignment.BOTTOM ? free : 0);
            double cx = x + BL + p.PaddingLeft, inner = Math.Max(1, Width - p.PaddingLeft - p.PaddingRight - BL - BR);
            foreach (var b in Content)
            {
                if (b is ImageBox ib) ib.DrawInColumn(g, cx, cy, inner);
                else if (b is TableBox tb) tb.Draw(g, cx + AlignOffset(tb.Alignment, inner - tb.Width), cy);
                else if (b is ParagraphBox pb && pb.Angle != 0) pb.Draw(g, cx + AlignOffset(pb.Width < inner ? (HorizontalAlignment?)HorizontalAlignment.CENTER : null, inner - pb.Width), cy);
                else b.Draw(g, cx, cy);
                cy += b.Height;
            }
            DrawBorder(g, p.BorderTop, x, y, x + Width, y);
            DrawBorder(g, p.BorderBottom, x, y + height, x + Width, y + height);
            DrawBorder(g, p.BorderLeft, x, y, x, y + height);
            DrawBorder(g, p.BorderRight, x + Width, y, x + Width, y + height);
        }

        static void DrawBorder(XGraphics g, Border border, double x1, double y1, double x2, double y2)
        {
            // Each border is drawn as a plain solid line of its width and colour, whatever kind of
            // Border it is. iText draws dashed, dotted, double and other border kinds with their
            // own patterns, and collapses the borders that neighbouring table cells share.
            if (border == null || border.GetWidth() <= 0) return;
            g.DrawLine(new XPen(border.GetColor().ToXColor(), border.GetWidth()), x1, y1, x2, y2);
        }
    }

    /// <summary>A table: cells placed on the grid, row heights, and groups of rows tied by row spans.</summary>
    internal class TableBox : Box
    {
        class Placed
        {
            public CellContentBox Box;
            public int Row, Col, RowSpan, ColSpan;
            public double X;
        }

        readonly List<Placed> cells = new List<Placed>();
        public readonly double[] RowHeights;
        public readonly List<(int from, int to)> Groups = new List<(int, int)>();
        public readonly double MarginTop, MarginBottom;
        public readonly HorizontalAlignment? Alignment;
        public readonly bool KeepTogether;

        public TableBox(Table table, TextStyle style, double availWidth)
        {
            var cols = table.ColumnWidths.Select(w => (double)w).ToArray();
            // The point widths are preferred widths of an auto-layout table: wider than the area in
            // all, the columns shrink in proportion to fit it, as iText lays them out.
            double sum = cols.Sum();
            if (availWidth > 0 && availWidth < double.MaxValue / 8 && sum > availWidth) cols = cols.Select(w => w * availWidth / sum).ToArray();
            int n = cols.Length;
            MarginTop = table.P.MarginTop;
            MarginBottom = table.P.MarginBottom;
            Alignment = table.P.HorizontalAlignment;
            KeepTogether = table.P.KeepTogether ?? false;
            Width = cols.Sum();
            var tableStyle = style.With(table.P);

            var occupied = new List<bool[]>();
            void EnsureRow(int r) { while (occupied.Count <= r) occupied.Add(new bool[n]); }
            int row = 0, col = 0;
            foreach (var cell in table.GetChildren().OfType<Cell>())
            {
                while (true)
                {
                    EnsureRow(row);
                    while (col < n && occupied[row][col]) col++;
                    if (col < n) break;
                    row++; col = 0;
                }
                int cs = Math.Min(cell.ColSpan, n - col);
                for (int c = col; c < col + cs && !occupied[row][c]; c++) { }
                for (int r = row; r < row + cell.RowSpan; r++)
                {
                    EnsureRow(r);
                    for (int c = col; c < col + cs; c++) occupied[r][c] = true;
                }
                cells.Add(new Placed { Row = row, Col = col, RowSpan = cell.RowSpan, ColSpan = cs, X = cols.Take(col).Sum(), Box = new CellContentBox(cell, tableStyle, cols.Skip(col).Take(cs).Sum()) });
                col += cs;
            }

            int rowCount = cells.Count == 0 ? 0 : cells.Max(c => c.Row) + 1;
            foreach (var c in cells) c.RowSpan = Math.Max(1, Math.Min(c.RowSpan, rowCount - c.Row));
            RowHeights = new double[rowCount];
            foreach (var c in cells.Where(c => c.RowSpan == 1)) RowHeights[c.Row] = Math.Max(RowHeights[c.Row], c.Box.Height);
            foreach (var c in cells.Where(c => c.RowSpan > 1).OrderBy(c => c.Row + c.RowSpan))
            {
                double spanned = Enumerable.Range(c.Row, c.RowSpan).Sum(r => RowHeights[r]);
                if (spanned < c.Box.Height) RowHeights[c.Row + c.RowSpan - 1] += c.Box.Height - spanned;
            }

            for (int start = 0; start < rowCount;)
            {
                int end = start + 1;
                bool grown = true;
                while (grown)
                {
                    grown = false;
                    foreach (var c in cells.Where(c => c.Row >= start && c.Row < end))
                        if (c.Row + c.RowSpan > end) { end = c.Row + c.RowSpan; grown = true; }
                }
                Groups.Add((start, end));
                start = end;
            }
            Height = MarginTop + RowsHeight(0, rowCount) + MarginBottom;
        }

        public double RowsHeight(int from, int to)
        {
            double h = 0;
            for (int r = from; r < to; r++) h += RowHeights[r];
            return h;
        }

        /// <summary>Draws rows from..to-1 with the first one's top at y.</summary>
        public void DrawRows(XGraphics g, double x, double y, int from, int to)
        {
            foreach (var c in cells.Where(c => c.Row >= from && c.Row < to))
            {
                double top = y + RowsHeight(from, c.Row);
                c.Box.DrawIn(g, x + c.X, top, RowsHeight(c.Row, c.Row + c.RowSpan));
            }
        }

        public override void Draw(XGraphics g, double x, double y) => DrawRows(g, x, y + MarginTop, 0, RowHeights.Length);
    }
}
