// Stand-in for iText 7's iText.Kernel.Pdf.Action, .Canvas, .Canvas.Draw, .Layer, .Xobject and
// iText.Kernel.Utils (PdfMerger) as VelmeMex calls them, handing on to PDFsharp 6.2.4.
using System;
using System.IO;
using PdfSharp.Drawing;

namespace iText.Kernel.Pdf.Action
{
    /// <summary>A link action; GoTo jumps to a named destination.</summary>
    public class PdfAction
    {
        internal readonly string Destination;

        PdfAction(string destination) { Destination = destination; }

        public static PdfAction CreateGoTo(string destination) => new PdfAction(destination);
    }
}

namespace iText.Kernel.Pdf.Canvas
{
    /// <summary>Drawing on top of an existing page's content.</summary>
    public class PdfCanvas
    {
        internal readonly PdfPage Page;

        public PdfCanvas(PdfDocument doc, int pageNum) { Page = doc.GetPage(pageNum); }
    }
}

namespace iText.Kernel.Pdf.Canvas.Draw
{
    /// <summary>Draws a line, e.g. a tab leader.</summary>
    public interface ILineDrawer
    {
    }

    /// <summary>A dotted line (tab leader of table-of-contents rows).</summary>
    public class DottedLine : ILineDrawer
    {
        internal readonly float LineWidth, Gap;

        public DottedLine()
        {
            LineWidth = 1;
            Gap = 4;
        }
    }
}

namespace iText.Kernel.Pdf.Layer
{
    /// <summary>Optional content properties of the catalog.</summary>
    public class PdfOCProperties
    {
    }
}

namespace iText.Kernel.Pdf.Xobject
{
    /// <summary>A page of another PDF, drawn as a form XObject.</summary>
    public class PdfFormXObject
    {
        internal readonly byte[] SourcePdf;
        internal readonly int PageNumber;
        readonly iText.Kernel.Geom.Rectangle bBox;

        internal PdfFormXObject(byte[] sourcePdf, int pageNumber, iText.Kernel.Geom.Rectangle bBox)
        {
            SourcePdf = sourcePdf;
            PageNumber = pageNumber;
            this.bBox = bBox;
        }

        internal float GetWidth() => bBox.GetWidth();
        internal float GetHeight() => bBox.GetHeight();

        internal XPdfForm ToXPdfForm()
        {
            var form = XPdfForm.FromStream(new MemoryStream(SourcePdf));
            form.PageNumber = PageNumber;
            return form;
        }
    }
}

namespace iText.Kernel.Utils
{
    using iText.Kernel.Pdf;

    /// <summary>Appends pages of other documents to one document.</summary>
    public class PdfMerger
    {
        readonly PdfDocument destination;

        public PdfMerger(PdfDocument pdfDocument) { destination = pdfDocument; }

        /// <summary>Appends pages fromPage..toPage of from.</summary>
        public PdfMerger Merge(PdfDocument from, int fromPage, int toPage)
        {
            if (toPage >= fromPage) from.CopyPagesTo(fromPage, toPage, destination);
            return this;
        }
    }
}
