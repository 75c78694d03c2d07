// Stand-in for iText 7's iText.Pdfa.PdfADocument as VelmeMex calls it: a PdfDocument that, on
// Close, also writes the PDF/A identification (XMP metadata with pdfaid part/conformance) and
// the sRGB output intent into the file through PDFsharp 6.2.4.
using System;
using System.Text;
using iText.Kernel.Pdf;

namespace iText.Pdfa
{
    public class PdfADocument : PdfDocument
    {
        readonly PdfAConformanceLevel conformanceLevel;
        readonly PdfOutputIntent outputIntent;

        public PdfADocument(PdfWriter writer, PdfAConformanceLevel conformanceLevel, PdfOutputIntent outputIntent) : base(writer)
        {
            this.conformanceLevel = conformanceLevel;
            this.outputIntent = outputIntent;
        }

        /// <summary>
        /// Only the output intent and the pdfaid part and conformance are written here, with no
        /// check of the content. iText's PdfADocument checks the document against the chosen PDF/A
        /// level and throws when something breaks it, such as a font that is not embedded.
        /// </summary>
        internal override void BeforeSave()
        {
            string name = conformanceLevel.ToString();          // e.g. PDF_A_2B
            string part = name.Substring(6, 1), conformance = name.Substring(7, 1);

            var profile = new PdfSharp.Pdf.PdfDictionary(Doc);
            profile.Elements.SetInteger("/N", 3);
            profile.CreateStream(outputIntent.IccProfile);
            Doc.Internals.AddObject(profile);

            var intent = new PdfSharp.Pdf.PdfDictionary(Doc);
            intent.Elements.SetName("/Type", "/OutputIntent");
            intent.Elements.SetName("/S", "/GTS_PDFA1");
            intent.Elements.SetString("/OutputConditionIdentifier", outputIntent.OutputConditionIdentifier);
            intent.Elements.SetString("/OutputCondition", outputIntent.OutputCondition);
            intent.Elements.SetString("/RegistryName", outputIntent.RegistryName);
            intent.Elements.SetString("/Info", outputIntent.Info);
            intent.Elements.SetReference("/DestOutputProfile", profile);
            var intents = new PdfSharp.Pdf.PdfArray(Doc);
            intents.Elements.Add(intent);
            Doc.Internals.Catalog.Elements["/OutputIntents"] = intents;

            string xmp = "<?xpacket begin=\"\uFEFF\" id=\"W5M0MpCehiHzreSzNTczkc9d\"?>" +
                         "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\"><rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">" +
                         "<rdf:Description rdf:about=\"\" xmlns:pdfaid=\"http://www.aiim.org/pdfa/ns/id/\">" +
                         $"<pdfaid:part>{part}</pdfaid:part><pdfaid:conformance>{conformance}</pdfaid:conformance>" +
                         "</rdf:Description></rdf:RDF></x:xmpmeta><?xpacket end=\"w\"?>";
            var metadata = new PdfSharp.Pdf.PdfDictionary(Doc);
            metadata.Elements.SetName("/Type", "/Metadata");
            metadata.Elements.SetName("/Subtype", "/XML");
            metadata.CreateStream(Encoding.UTF8.GetBytes(xmp));
            Doc.Internals.AddObject(metadata);
            Doc.Internals.Catalog.Elements.SetReference("/Metadata", metadata);
        }
    }
}
