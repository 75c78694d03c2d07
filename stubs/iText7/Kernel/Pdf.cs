// Stand-in for iText 7's iText.Kernel.Pdf (PdfWriter, WriterProperties, PdfReader, PdfDocument,
// PdfPage, PdfCatalog, PdfOutputIntent, PdfAConformanceLevel) and iText.Kernel.Events, as VelmeMex
// calls them. A PdfDocument wraps a PDFsharp 6.2.4 document: new pages, pages copied from other
// files, or an existing file opened for stamping; Close saves it into the writer's stream.
using System;
using System.Collections.Generic;
using System.IO;
using iText.Kernel.Events;
using iText.Kernel.Geom;
using PdfSharp.Drawing;
using PdfSharp.Pdf.IO;
using SharpDocument = PdfSharp.Pdf.PdfDocument;
using SharpPage = PdfSharp.Pdf.PdfPage;

namespace iText.Kernel.Pdf
{
    /// <summary>Options of the written file.</summary>
    public class WriterProperties
    {
        internal bool FullCompression;

        public WriterProperties SetFullCompressionMode(bool fullCompressionMode)
        {
            FullCompression = fullCompressionMode;
            return this;
        }
    }

    /// <summary>Where a PdfDocument is written on Close.</summary>
    public class PdfWriter
    {
        internal readonly Stream Stream;

        public PdfWriter(Stream os)
        {
            Stream = os ?? throw new ArgumentNullException(nameof(os));
        }
    }

    /// <summary>An existing PDF to read: the whole file is held in memory.</summary>
    public class PdfReader
    {
        internal readonly byte[] Bytes;

        public PdfReader(Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                Bytes = ms.ToArray();
            }
        }

        public PdfReader(string filename) : this(File.ReadAllBytes(filename)) { }

        PdfReader(byte[] bytes) { Bytes = bytes; }
    }

    /// <summary>A page of a PdfDocument.</summary>
    public class PdfPage
    {
        internal readonly PdfDocument Owner;
        internal readonly SharpPage Page;
        XGraphics graphics;

        internal PdfPage(PdfDocument owner, SharpPage page)
        {
            Owner = owner;
            Page = page;
        }

        /// <summary>The page's media box in points.</summary>
        public Rectangle GetPageSize() => new Rectangle(0, 0, (float)Page.Width.Point, (float)Page.Height.Point);

        /// <summary>
        /// The page as a form XObject that a layout Image in another document can draw (vector
        /// content kept).
        /// </summary>
        public Xobject.PdfFormXObject CopyAsFormXObject(PdfDocument toDocument)
        {
            if (Owner.Reader == null) throw new InvalidOperationException("Only a page of a document opened for reading can be copied");
            return new Xobject.PdfFormXObject(Owner.Reader.Bytes, Owner.GetPageNumber(this), GetPageSize());
        }

        /// <summary>One drawing surface per page, kept until the document closes.</summary>
        internal XGraphics Graphics
        {
            get
            {
                if (graphics == null)
                {
                    graphics = XGraphics.FromPdfPage(Page, XGraphicsPdfPageOptions.Append);
                    // A content stream with no operator at all is written as a broken deflate
                    // stream; a save/restore pair keeps it valid when nothing else is drawn.
                    graphics.Restore(graphics.Save());
                }
                return graphics;
            }
        }

        internal void ReleaseGraphics()
        {
            graphics?.Dispose();
            graphics = null;
        }
    }

    public enum PdfAConformanceLevel
    {
        PDF_A_1B, PDF_A_2A, PDF_A_2B, PDF_A_2U, PDF_A_3A, PDF_A_3B, PDF_A_3U
    }

    /// <summary>Output intent of a PDF/A file: an ICC profile and its identifiers.</summary>
    public class PdfOutputIntent
    {
        internal readonly string OutputConditionIdentifier, OutputCondition, RegistryName, Info;
        internal readonly byte[] IccProfile;

        public PdfOutputIntent(string outputConditionIdentifier, string outputCondition, string registryName, string info, Stream iccStream)
        {
            OutputConditionIdentifier = outputConditionIdentifier;
            OutputCondition = outputCondition;
            RegistryName = registryName;
            Info = info;
            using (var ms = new MemoryStream())
            {
                iccStream.CopyTo(ms);
                IccProfile = ms.ToArray();
            }
            iccStream.Dispose();
        }
    }

    /// <summary>The document catalog.</summary>
    public class PdfCatalog
    {
        readonly PdfDocument document;
        Layer.PdfOCProperties ocProperties;

        internal PdfCatalog(PdfDocument document) { this.document = document; }

        /// <summary>The optional content properties; created on request when there are none.</summary>
        public Layer.PdfOCProperties GetOCProperties(bool createIfNotExists)
        {
            if (ocProperties == null && createIfNotExists)
            {
                ocProperties = new Layer.PdfOCProperties();
                var ocgs = new PdfSharp.Pdf.PdfArray(document.Doc);
                var d = new PdfSharp.Pdf.PdfDictionary(document.Doc);
                d.Elements.SetName("/BaseState", "/ON");
                d.Elements["/Order"] = new PdfSharp.Pdf.PdfArray(document.Doc);
                var oc = new PdfSharp.Pdf.PdfDictionary(document.Doc);
                oc.Elements["/OCGs"] = ocgs;
                oc.Elements["/D"] = d;
                document.Doc.Internals.Catalog.Elements["/OCProperties"] = oc;
            }
            return ocProperties;
        }
    }

    /// <summary>
    /// A PDF document: written (new PdfWriter), read (new PdfReader) or stamped (both).
    /// Pages are numbered from 1.
    /// </summary>
    public class PdfDocument
    {
        internal readonly SharpDocument Doc;
        internal readonly PdfReader Reader;
        internal readonly PdfWriter Writer;
        readonly List<PdfPage> pages = new List<PdfPage>();
        readonly Dictionary<string, List<IEventHandler>> handlers = new Dictionary<string, List<IEventHandler>>();
        PageSize defaultPageSize = PageSize.A4;
        PdfCatalog catalog;
        bool closed;
        readonly bool openedForImport;

        static PdfDocument() { iText.Kernel.Font.DejaVuFontResolver.EnsureInstalled(); }

        public PdfDocument(PdfWriter writer)
        {
            Writer = writer;
            Doc = new SharpDocument();
            Doc.Options.CompressContentStreams = true;
            Doc.Info.Creator = "VelmeMex";
        }

        public PdfDocument(PdfReader reader)
        {
            Reader = reader;
            Doc = PdfSharp.Pdf.IO.PdfReader.Open(new MemoryStream(reader.Bytes), PdfDocumentOpenMode.Import);
            openedForImport = true;
            foreach (SharpPage p in Doc.Pages) pages.Add(new PdfPage(this, p));
        }

        /// <summary>Opens the reader's file for changes, written to the writer on Close.</summary>
        public PdfDocument(PdfReader reader, PdfWriter writer)
        {
            Reader = reader;
            Writer = writer;
            Doc = PdfSharp.Pdf.IO.PdfReader.Open(new MemoryStream(reader.Bytes), PdfDocumentOpenMode.Modify);
            foreach (SharpPage p in Doc.Pages) pages.Add(new PdfPage(this, p));
        }

        public int GetNumberOfPages() => pages.Count;

        public PdfPage GetPage(int pageNum)
        {
            if (pageNum < 1 || pageNum > pages.Count) throw new ArgumentOutOfRangeException(nameof(pageNum), $"Page {pageNum} of {pages.Count}");
            return pages[pageNum - 1];
        }

        internal PdfPage GetLastPage() => pages.Count == 0 ? null : pages[pages.Count - 1];

        /// <summary>1-based number of the page, or 0 if it is not in this document.</summary>
        public int GetPageNumber(PdfPage page) => pages.IndexOf(page) + 1;

        /// <summary>Size of pages added from now on.</summary>
        public void SetDefaultPageSize(PageSize pageSize) { defaultPageSize = pageSize; }

        public PageSize GetDefaultPageSize() => defaultPageSize;

        /// <summary>Takes the page (1-based number) out of the document.</summary>
        public void RemovePage(int pageNum)
        {
            var page = GetPage(pageNum);
            page.ReleaseGraphics();
            Doc.Pages.Remove(page.Page);
            pages.Remove(page);
        }

        public PdfCatalog GetCatalog() => catalog ?? (catalog = new PdfCatalog(this));

        /// <summary>Marks the file as tagged (MarkInfo /Marked true).</summary>
        public PdfDocument SetTagged()
        {
            var markInfo = new PdfSharp.Pdf.PdfDictionary(Doc);
            markInfo.Elements.SetBoolean("/Marked", true);
            Doc.Internals.Catalog.Elements["/MarkInfo"] = markInfo;
            return this;
        }

        public void AddEventHandler(string type, IEventHandler handler)
        {
            if (!handlers.TryGetValue(type, out var list)) handlers[type] = list = new List<IEventHandler>();
            list.Add(handler);
        }

        internal void Dispatch(string type, PdfPage page)
        {
            if (!handlers.TryGetValue(type, out var list)) return;
            foreach (var h in list.ToArray()) h.HandleEvent(new PdfDocumentEvent(type, page));
        }

        /// <summary>Adds a blank page of the default size and raises START_PAGE.</summary>
        internal PdfPage AddNewPage()
        {
            var sp = Doc.AddPage();
            sp.Width = XUnit.FromPoint(defaultPageSize.GetWidth());
            sp.Height = XUnit.FromPoint(defaultPageSize.GetHeight());
            var page = new PdfPage(this, sp);
            pages.Add(page);
            Dispatch(PdfDocumentEvent.START_PAGE, page);
            return page;
        }

        /// <summary>Copies pages pageFrom..pageTo to the end of toDocument.</summary>
        public IList<PdfPage> CopyPagesTo(int pageFrom, int pageTo, PdfDocument toDocument)
        {
            var result = new List<PdfPage>();
            SharpDocument source = openedForImport ? Doc : PdfSharp.Pdf.IO.PdfReader.Open(new MemoryStream(SaveToBytes()), PdfDocumentOpenMode.Import);
            for (int n = pageFrom; n <= pageTo; n++)
            {
                var sp = toDocument.Doc.AddPage(source.Pages[n - 1]);
                var page = new PdfPage(toDocument, sp);
                toDocument.pages.Add(page);
                result.Add(page);
            }
            return result;
        }

        byte[] SaveToBytes()
        {
            foreach (var p in pages) p.ReleaseGraphics();
            using (var ms = new MemoryStream())
            {
                Doc.Save(ms, false);
                return ms.ToArray();
            }
        }

        /// <summary>
        /// Raises END_PAGE for every page, then writes the file to the writer's stream (if any)
        /// and closes that stream.
        /// </summary>
        public virtual void Close()
        {
            if (closed) return;
            closed = true;
            if (Writer == null) return;
            foreach (var p in pages) Dispatch(PdfDocumentEvent.END_PAGE, p);
            foreach (var p in pages) p.ReleaseGraphics();
            if (Doc.PageCount == 0) AddNewPage();
            foreach (var p in pages) p.ReleaseGraphics();
            BeforeSave();
            Doc.Save(Writer.Stream, false);
            Writer.Stream.Flush();
            Writer.Stream.Close();
        }

        internal virtual void BeforeSave() { }
    }

}

namespace iText.Kernel.Events
{
    /// <summary>Something that happened in a document.</summary>
    public class Event
    {
        protected readonly string type;

        protected Event(string type) { this.type = type; }
    }

    /// <summary>Receives the events a PdfDocument raises.</summary>
    public interface IEventHandler
    {
        void HandleEvent(Event currentEvent);
    }

    /// <summary>A page event: START_PAGE when a page is added, END_PAGE when it is finished.</summary>
    public class PdfDocumentEvent : Event
    {
        public const string START_PAGE = "StartPdfPage";
        public const string END_PAGE = "EndPdfPage";

        readonly iText.Kernel.Pdf.PdfPage page;

        internal PdfDocumentEvent(string type, iText.Kernel.Pdf.PdfPage page) : base(type) { this.page = page; }

        public iText.Kernel.Pdf.PdfPage GetPage() => page;
    }
}
