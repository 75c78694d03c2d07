// Stand-in for iText 7's iText.Layout.Document and iText.Layout.Canvas as VelmeMex calls them.
// Document flows blocks down the pages of a PdfDocument between its margins, starting a new page
// (and raising START_PAGE) when one is full; Canvas draws blocks in a fixed rectangle of one page.
// Drawing is done by PDFsharp 6.2.4 (see Layout/Renderer.cs).
using System;
using System.Linq;
using iText.Kernel.Geom;
using iText.Kernel.Pdf;
using iText.Kernel.Pdf.Canvas;
using iText.Layout.Element;
using iText.Layout.Properties;
using iText.Layout.Rendering;
using PdfSharp.Drawing;

namespace iText.Layout
{
    /// <summary>Root of a layout: holds the document-wide font settings.</summary>
    public abstract class RootElement<T> : ElementPropertyContainer<T> where T : RootElement<T>
    {
        internal TextStyle RootStyle => TextStyle.Default.With(P);
    }

    public class Document : RootElement<Document>
    {
        readonly PdfDocument pdfDocument;
        float marginTop = 36, marginRight = 36, marginBottom = 36, marginLeft = 36;
        PdfPage page;
        double y;
        bool pageHasContent;

        public Document(PdfDocument pdfDoc)
        {
            pdfDocument = pdfDoc ?? throw new ArgumentNullException(nameof(pdfDoc));
        }

        public PdfDocument GetPdfDocument() => pdfDocument;

        /// <summary>Page margins in points, for the area being filled and pages after it.</summary>
        public void SetMargins(float topMargin, float rightMargin, float bottomMargin, float leftMargin)
        {
            marginTop = topMargin; marginRight = rightMargin; marginBottom = bottomMargin; marginLeft = leftMargin;
        }

        double PageWidth => page.Page.Width.Point;
        double PageHeight => page.Page.Height.Point;
        double Bottom => PageHeight - marginBottom;
        double ContentWidth => Math.Max(1, PageWidth - marginLeft - marginRight);
        XGraphics G => page.Graphics;

        /// <summary>
        /// Continues on the layout's page, or starts one when there is none or pages were appended after it.
        /// A page nothing is laid out on yet whose size is not the default page size in force (a section of
        /// another orientation follows one that added nothing) gives way to a page of that size.
        /// </summary>
        void EnsurePage()
        {
            if (page != null && !pageHasContent && pdfDocument.GetLastPage() == page && !HasDefaultSize(page)) DropPage();
            if (page == null || pdfDocument.GetLastPage() != page) NewPage();
        }

        bool HasDefaultSize(PdfPage p)
        {
            var size = pdfDocument.GetDefaultPageSize();
            return Math.Abs(p.Page.Width.Point - size.GetWidth()) < 0.5 && Math.Abs(p.Page.Height.Point - size.GetHeight()) < 0.5;
        }

        /// <summary>Adds a page; START_PAGE handlers may change the margins before it is filled.</summary>
        void NewPage()
        {
            page = pdfDocument.AddNewPage();
            y = marginTop;
            pageHasContent = false;
        }

        /// <summary>Takes the layout's page, the last one and empty, out of the document.</summary>
        void DropPage()
        {
            pdfDocument.RemovePage(pdfDocument.GetNumberOfPages());
            page = null;
        }

        bool Fits(double height) => y + height <= Bottom + 0.01 || !pageHasContent;

        public Document Add(IBlockElement element)
        {
            if (element == null) return this;
            EnsurePage();
            switch (element)
            {
                case Paragraph p: FlowParagraph(p); break;
                case Table t: FlowTable(t); break;
                default: FlowBox(Box.Create(element, RootStyle, ContentWidth), 0); break;
            }
            return this;
        }

        public Document Add(Image image)
        {
            if (image == null) return this;
            EnsurePage();
            var box = new ImageBox(image, ContentWidth);
            // An image that does not fit goes on a new page, sized to that page's width.
            if (!Fits(box.Height))
            {
                NewPage();
                box = new ImageBox(image, ContentWidth);
            }
            FlowBox(box, Box.AlignOffset(box.Alignment, ContentWidth - box.Width));
            return this;
        }

        public Document Add(AreaBreak areaBreak)
        {
            if (areaBreak == null) return this;
            // The page after the break is a new last page: one follows pages appended after the
            // layout's page (copied pages) at once, and one that nothing is laid out on yet gives
            // way to it, so a break leaves no blank page.
            if (page != null && !pageHasContent && pdfDocument.GetLastPage() == page) DropPage();
            NewPage();
            return this;
        }

        void FlowBox(Box box, double xOffset)
        {
            if (box == null) return;
            if (!Fits(box.Height)) NewPage();
            box.Draw(G, marginLeft + xOffset, y);
            y += box.Height;
            pageHasContent = true;
        }

        void FlowParagraph(Paragraph p)
        {
            var box = new ParagraphBox(p, RootStyle, ContentWidth);
            if (box.Angle != 0) { FlowBox(box, Box.AlignOffset(p.P.HorizontalAlignment, ContentWidth - box.Width)); return; }
            double x = marginLeft + box.MarginLeft;
            if (p.P.Width.HasValue) x += Box.AlignOffset(p.P.HorizontalAlignment, ContentWidth - box.MarginLeft - box.MarginRight - p.P.Width.Value);
            y += box.MarginTop;
            for (int i = 0; i < box.Lines.Count; i++)
            {
                var line = box.Lines[i];
                if (!Fits(line.Height))
                {
                    NewPage();
                    x = marginLeft + box.MarginLeft;
                }
                box.DrawLine(G, line, x, y, i == box.Lines.Count - 1);
                y += line.Height;
                pageHasContent = true;
            }
            y += box.MarginBottom;
        }

        void FlowTable(Table t)
        {
            var box = new TableBox(t, RootStyle, ContentWidth);
            double tableHeight = box.Height;
            if (box.KeepTogether && pageHasContent && y + tableHeight > Bottom && tableHeight <= Bottom - marginTop) NewPage();
            y += box.MarginTop;
            foreach (var (from, to) in box.Groups)
            {
                double h = box.RowsHeight(from, to);
                if (!Fits(h)) NewPage();
                double x = marginLeft + Box.AlignOffset(box.Alignment, ContentWidth - box.Width);
                box.DrawRows(G, x, y, from, to);
                y += h;
                pageHasContent = true;
            }
            y += box.MarginBottom;
        }

        /// <summary>Finishes the layout and closes the PdfDocument (which writes the file).</summary>
        public void Close() => pdfDocument.Close();
    }

    /// <summary>Lays out blocks inside a fixed rectangle of one page, over its existing content.</summary>
    public class Canvas : RootElement<Canvas>
    {
        readonly PdfPage page;
        readonly Rectangle rootArea;
        double used;

        public Canvas(PdfPage page, Rectangle rootArea)
        {
            this.page = page;
            this.rootArea = rootArea;
        }

        public Canvas(PdfCanvas pdfCanvas, Rectangle rootArea) : this(pdfCanvas.Page, rootArea) { }

        double PageHeight => page.Page.Height.Point;

        /// <summary>Adds a block below those already added; what does not fit runs over the rectangle's bottom.</summary>
        public Canvas Add(IBlockElement element)
        {
            var box = Box.Create(element, RootStyle, rootArea.GetWidth());
            if (box == null) return this;
            double top = PageHeight - rootArea.GetTop() + used;
            double x = rootArea.GetX();
            if (box is TableBox tb) x += Box.AlignOffset(tb.Alignment, rootArea.GetWidth() - tb.Width);
            box.Draw(page.Graphics, x, top);
            used += box.Height;
            return this;
        }

        /// <summary>
        /// Shows the paragraph's text at (x, y) (points from the page's bottom-left), placed by the
        /// alignments and turned about that point by the paragraph's rotation angle.
        /// </summary>
        public Canvas ShowTextAligned(Paragraph p, float x, float y, TextAlignment textAlign, VerticalAlignment vertAlign)
        {
            var box = new ParagraphBox(p, RootStyle, double.MaxValue / 4);
            box.DrawAt(page.Graphics, x, PageHeight - y, textAlign, vertAlign);
            return this;
        }

        public void Close() { }
    }
}
