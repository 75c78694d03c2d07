// Stand-in for iText 7's iText.Layout.Element (Paragraph, Text, Tab, TabStop, Image, Table, Cell,
// AreaBreak and their interfaces) as VelmeMex calls them. The elements keep the properties the code
// sets; Layout/Renderer.cs lays them out and draws them with PDFsharp 6.2.4.
using System;
using System.Collections.Generic;
using System.Linq;
using iText.IO.Image;
using iText.Kernel.Colors;
using iText.Kernel.Font;
using iText.Kernel.Pdf.Action;
using iText.Kernel.Pdf.Canvas.Draw;
using iText.Kernel.Pdf.Xobject;
using iText.Layout.Borders;
using iText.Layout.Properties;

namespace iText.Layout.Element
{
    public interface IAbstractElement { }

    /// <summary>An element laid out as a block: paragraphs, tables, cells.</summary>
    public interface IBlockElement : IAbstractElement { }

    /// <summary>An element inside a line: text, tabs, images.</summary>
    public interface ILeafElement : IAbstractElement { }

    /// <summary>Properties an element may set; unset ones come from its parent.</summary>
    internal class Props
    {
        public PdfFont Font;
        public float? FontSize, Opacity, TextRise, MultipliedLeading, Width, Height, MinHeight;
        public bool? Bold, Italic, Underline, KeepTogether;
        public Color FontColor, BackgroundColor;
        public TextAlignment? TextAlignment;
        public HorizontalAlignment? HorizontalAlignment;
        public VerticalAlignment? VerticalAlignment;
        public double RotationAngle;
        public float MarginTop, MarginRight, MarginBottom, MarginLeft;
        public float PaddingTop, PaddingRight, PaddingBottom, PaddingLeft;
        public Border BorderTop, BorderRight, BorderBottom, BorderLeft;
        public PdfAction Action;
    }

    /// <summary>Fluent setters shared by all elements; each returns the element itself.</summary>
    public abstract class ElementPropertyContainer<T> where T : ElementPropertyContainer<T>
    {
        internal readonly Props P = new Props();

        T Self => (T)this;

        public T SetFont(PdfFont font) { P.Font = font; return Self; }
        public T SetFontSize(float fontSize) { P.FontSize = fontSize; return Self; }
        public T SetBold() { P.Bold = true; return Self; }
        public T SetItalic() { P.Italic = true; return Self; }
        public T SetUnderline() { P.Underline = true; return Self; }
        public T SetFontColor(Color fontColor) { P.FontColor = fontColor; return Self; }
        public T SetOpacity(float opacity) { P.Opacity = opacity; return Self; }
        public T SetTextRise(float textRise) { P.TextRise = textRise; return Self; }
        public T SetBackgroundColor(Color backgroundColor) { P.BackgroundColor = backgroundColor; return Self; }
        public T SetTextAlignment(TextAlignment? alignment) { P.TextAlignment = alignment; return Self; }
        public T SetHorizontalAlignment(HorizontalAlignment? alignment) { P.HorizontalAlignment = alignment; return Self; }
        public T SetKeepTogether(bool keepTogether) { P.KeepTogether = keepTogether; return Self; }
    }

    public abstract class AbstractElement<T> : ElementPropertyContainer<T>, IAbstractElement where T : AbstractElement<T>
    {
        protected readonly List<IAbstractElement> childElements = new List<IAbstractElement>();

        /// <summary>The elements added to this one, in order.</summary>
        public IList<IAbstractElement> GetChildren() => childElements;

        public T SetAction(PdfAction action) { P.Action = action; return (T)this; }
    }

    /// <summary>Box properties of blocks: margins, paddings, borders, sizes, alignment, rotation.</summary>
    public abstract class BoxElement<T> : AbstractElement<T> where T : BoxElement<T>
    {
        T Self => (T)this;

        public T SetMarginTop(float value) { P.MarginTop = value; return Self; }
        public T SetMarginRight(float value) { P.MarginRight = value; return Self; }
        public T SetMarginBottom(float value) { P.MarginBottom = value; return Self; }
        public T SetMarginLeft(float value) { P.MarginLeft = value; return Self; }
        public T SetPaddingTop(float value) { P.PaddingTop = value; return Self; }
        public T SetPaddingRight(float value) { P.PaddingRight = value; return Self; }
        public T SetPaddingBottom(float value) { P.PaddingBottom = value; return Self; }
        public T SetPaddingLeft(float value) { P.PaddingLeft = value; return Self; }
        public T SetPadding(float value) { P.PaddingTop = P.PaddingRight = P.PaddingBottom = P.PaddingLeft = value; return Self; }
        public T SetBorderTop(Border border) { P.BorderTop = border; return Self; }
        public T SetBorderRight(Border border) { P.BorderRight = border; return Self; }
        public T SetBorderBottom(Border border) { P.BorderBottom = border; return Self; }
        public T SetBorderLeft(Border border) { P.BorderLeft = border; return Self; }
        internal T SetBorder(Border border) { P.BorderTop = P.BorderRight = P.BorderBottom = P.BorderLeft = border; return Self; }
        public T SetWidth(float width) { P.Width = width; return Self; }
        public T SetHeight(float height) { P.Height = height; return Self; }
        public T SetMinHeight(float minHeight) { P.MinHeight = minHeight; return Self; }
        public T SetVerticalAlignment(VerticalAlignment alignment) { P.VerticalAlignment = alignment; return Self; }
        /// <summary>Counter-clockwise rotation in radians.</summary>
        public T SetRotationAngle(double radians) { P.RotationAngle = radians; return Self; }
    }

    /// <summary>A block element: laid out across the width it is given.</summary>
    public abstract class BlockElement<T> : BoxElement<T>, IBlockElement where T : BlockElement<T> { }

    /// <summary>A run of text with its own font settings.</summary>
    public class Text : AbstractElement<Text>, ILeafElement
    {
        string text;

        public Text(string text) { this.text = text ?? ""; }

        public string GetText() => text;

        public void SetText(string text) { this.text = text ?? ""; }
    }

    /// <summary>Moves the rest of the line to the paragraph's next tab stop.</summary>
    public class Tab : AbstractElement<Tab>, ILeafElement { }

    /// <summary>A tab position in points from the paragraph's left edge, with an optional leader.</summary>
    public class TabStop
    {
        internal readonly float Position;
        internal readonly TabAlignment Alignment;
        internal readonly ILineDrawer Leader;

        public TabStop(float tabPosition, TabAlignment tabAlignment, ILineDrawer tabLeader)
        {
            Position = tabPosition;
            Alignment = tabAlignment;
            Leader = tabLeader;
        }
    }

    public class Paragraph : BlockElement<Paragraph>
    {
        internal readonly List<TabStop> TabStops = new List<TabStop>();

        public Paragraph() { }

        public Paragraph(string text) { Add(text); }

        public Paragraph Add(string text) => Add(new Text(text));

        public Paragraph Add(ILeafElement element)
        {
            if (element != null) childElements.Add(element);
            return this;
        }

        public Paragraph AddTabStops(IList<TabStop> tabStops)
        {
            TabStops.AddRange(tabStops);
            return this;
        }

        /// <summary>Line height as a multiple of the font size.</summary>
        public Paragraph SetMultipliedLeading(float leading)
        {
            P.MultipliedLeading = leading;
            return this;
        }
    }

    /// <summary>A picture, or a page of another PDF (form XObject).</summary>
    public class Image : BoxElement<Image>, ILeafElement
    {
        internal readonly ImageData Data;
        internal readonly PdfFormXObject Form;
        internal float? FitWidth, FitHeight;

        public Image(ImageData img) { Data = img ?? throw new ArgumentNullException(nameof(img)); }

        public Image(PdfFormXObject xObject) { Form = xObject ?? throw new ArgumentNullException(nameof(xObject)); }

        internal float GetImageWidth() => Form != null ? Form.GetWidth() : Data.GetWidth();

        internal float GetImageHeight() => Form != null ? Form.GetHeight() : Data.GetHeight();

        /// <summary>Scales to the largest size inside width x height that keeps the aspect ratio.</summary>
        public Image ScaleToFit(float fitWidth, float fitHeight)
        {
            FitWidth = fitWidth;
            FitHeight = fitHeight;
            return this;
        }

        /// <summary>Size after SetWidth/SetHeight/ScaleToFit, in points.</summary>
        internal (double w, double h) Size()
        {
            double nw = Math.Max(1e-3, GetImageWidth()), nh = Math.Max(1e-3, GetImageHeight());
            if (FitWidth.HasValue && FitHeight.HasValue)
            {
                double s = Math.Min(FitWidth.Value / nw, FitHeight.Value / nh);
                if (s <= 0 || double.IsNaN(s)) s = 1;
                return (nw * s, nh * s);
            }
            if (P.Width.HasValue && P.Height.HasValue) return (P.Width.Value, P.Height.Value);
            if (P.Width.HasValue) return (P.Width.Value, nh * P.Width.Value / nw);
            if (P.Height.HasValue) return (nw * P.Height.Value / nh, P.Height.Value);
            return (nw, nh);
        }
    }

    /// <summary>A table cell spanning rowspan rows and colspan columns.</summary>
    public class Cell : BlockElement<Cell>
    {
        internal readonly int RowSpan, ColSpan;

        public Cell(int rowspan, int colspan)
        {
            RowSpan = Math.Max(1, rowspan);
            ColSpan = Math.Max(1, colspan);
            // iText's cells start with a 0.5 pt black border and 2 pt padding.
            SetBorder(new SolidBorder(0.5f));
            SetPadding(2);
        }

        public Cell Add(IBlockElement element)
        {
            if (element != null) childElements.Add(element);
            return this;
        }

        public Cell Add(Image element)
        {
            if (element != null) childElements.Add(element);
            return this;
        }
    }

    /// <summary>A table with fixed column widths in points; cells fill rows left to right.</summary>
    public class Table : BlockElement<Table>
    {
        internal readonly float[] ColumnWidths;

        public Table(float[] pointColumnWidths)
        {
            ColumnWidths = pointColumnWidths?.ToArray() ?? throw new ArgumentNullException(nameof(pointColumnWidths));
            if (ColumnWidths.Length == 0) throw new ArgumentException("A table needs at least one column");
        }

        public Table AddCell(Cell cell)
        {
            if (cell != null) childElements.Add(cell);
            return this;
        }
    }

    /// <summary>Ends the current page; the next content starts on a new one.</summary>
    public class AreaBreak : AbstractElement<AreaBreak>
    {
        internal readonly AreaBreakType Type;

        public AreaBreak(AreaBreakType areaBreakType) { Type = areaBreakType; }
    }
}
