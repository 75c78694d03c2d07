// Stand-in for the VectorDraw CAD engine's PDF export: a layout written as a one-page PDF through
// the served PDFsharp 6.2.4, drawn by the stand-in's one drawing routine (FigurePainter), with
// texts as real PDF text. Fonts are the DejaVu faces of Debian's fonts-dejavu-core.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using VectorDraw.Geometry;

namespace VectorDraw.Render
{
    internal class PdfCanvas : IFigureCanvas
    {
        private readonly XGraphics _g;
        public PdfCanvas(XGraphics g) { _g = g; }

        private static XColor X(Color c) { return XColor.FromArgb(c.A, c.R, c.G, c.B); }

        public void Lines(PointF[] points, Color color)
        {
            if (points.Length < 2) return;
            _g.DrawLines(new XPen(X(color), 0.5), points.Select(p => new XPoint(p.X, p.Y)).ToArray());
        }

        public void Text(string text, PointF at, float height, float angle, float hAlign, float vAlign, Color color)
        {
            var font = new XFont(PdfFonts.Family, height * FigurePainter.EmPerHeight);
            var brush = new XSolidBrush(X(color));
            var state = _g.Save();
            _g.TranslateTransform(at.X, at.Y);
            _g.RotateTransform(angle);
            var lines = FigurePainter.Lines(text);
            for (int i = 0; i < lines.Length; i++)
            {
                if (lines[i].Length == 0) continue;
                double w = _g.MeasureString(lines[i], font).Width;
                _g.DrawString(lines[i], font, brush, -hAlign * w, vAlign * height + i * height * FigurePainter.LineSpacing);
            }
            _g.Restore(state);
        }

        public void Image(Image image, PointF upperLeft, PointF upperRight, PointF lowerLeft)
        {
            using (var ms = new MemoryStream())
            {
                image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                ms.Position = 0;
                var img = XImage.FromStream(ms);
                double w = Math.Sqrt(Math.Pow(upperRight.X - upperLeft.X, 2) + Math.Pow(upperRight.Y - upperLeft.Y, 2));
                double h = Math.Sqrt(Math.Pow(lowerLeft.X - upperLeft.X, 2) + Math.Pow(lowerLeft.Y - upperLeft.Y, 2));
                var state = _g.Save();
                _g.TranslateTransform(upperLeft.X, upperLeft.Y);
                _g.RotateTransform(Math.Atan2(upperRight.Y - upperLeft.Y, upperRight.X - upperLeft.X) * 180 / Math.PI);
                _g.DrawImage(img, 0, 0, w, h);
                _g.Restore(state);
            }
        }
    }

    /// <summary>
    /// PDFsharp's font resolver, set once per process when no other is: every family maps to a
    /// DejaVu face (serif and mono names to DejaVu Serif and DejaVu Sans Mono, all others to DejaVu
    /// Sans); a bold or italic face that is not installed is simulated.
    /// </summary>
    internal class PdfFonts : IFontResolver
    {
        public const string Family = "DejaVu Sans";
        private const string Folder = "/usr/share/fonts/truetype/dejavu";
        private static readonly object Gate = new object();

        public static void EnsureResolver()
        {
            lock (Gate) { if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new PdfFonts(); }
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
        {
            string f = (familyName ?? "").ToLowerInvariant();
            string face = f.Contains("mono") || f.Contains("courier") ? "DejaVuSansMono" : f.Contains("times") || (f.Contains("serif") && !f.Contains("sans")) ? "DejaVuSerif" : "DejaVuSans";
            string it = face == "DejaVuSerif" ? "Italic" : "Oblique";
            var tries = new List<(string face, bool simBold, bool simItalic)>();
            if (bold && italic) tries.Add((face + "-Bold" + it, false, false));
            if (bold) tries.Add((face + "-Bold", false, italic));
            if (italic) tries.Add((face + "-" + it, bold, false));
            tries.Add((face, bold, italic));
            foreach (var t in tries)
                if (File.Exists(Path.Combine(Folder, t.face + ".ttf"))) return new FontResolverInfo(t.face, t.simBold, t.simItalic);
            throw new FileNotFoundException($"No DejaVu font for '{familyName}' in {Folder} (install the package fonts-dejavu-core)");
        }

        public byte[] GetFont(string faceName) { return File.ReadAllBytes(Path.Combine(Folder, faceName + ".ttf")); }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public partial class vdLayout
    {
        /// <summary>Paper sizes in points (portrait), by the names SelectPaper takes.</summary>
        private static readonly Dictionary<string, SizeF> Papers = new Dictionary<string, SizeF>(StringComparer.OrdinalIgnoreCase)
        {
            { "A0", new SizeF(2384, 3370) }, { "A1", new SizeF(1684, 2384) }, { "A2", new SizeF(1191, 1684) },
            { "A3", new SizeF(842, 1191) }, { "A4", new SizeF(595, 842) }, { "A5", new SizeF(420, 595) },
            { "Letter", new SizeF(612, 792) }, { "Legal", new SizeF(612, 1008) },
        };

        /// <summary>
        /// Writes the figures inside the world box as a one-page PDF: on the paper named (A4 when
        /// none is known), turned landscape when asked, or, with no paper named, when the box is
        /// wider than high. A print window is the sheet: it fills the page (a PDF page has no
        /// unprintable edge), so a window of the paper's size in millimetres prints at 1:1; the
        /// drawing's extents (printWindow false) fit the page inside a 10 mm margin. Black draws
        /// every figure in black. Returns false when the file cannot be written.
        /// </summary>
        public bool ExportPdf(string fileName, Box worldBox, string paperName, bool landscape, bool black, bool printWindow)
        {
            SizeF paper;
            string key = Papers.Keys.FirstOrDefault(k => (paperName ?? "").StartsWith(k, StringComparison.OrdinalIgnoreCase));
            paper = key != null ? Papers[key] : Papers["A4"];
            if (string.IsNullOrEmpty(paperName) && worldBox != null && !worldBox.IsEmpty) landscape = worldBox.Width > worldBox.Height;
            double pw = landscape ? paper.Height : paper.Width, ph = landscape ? paper.Width : paper.Height;
            double margin = printWindow ? 0 : 28.35;
            try
            {
                VectorDraw.Render.PdfFonts.EnsureResolver();
                using (var pdf = new PdfSharp.Pdf.PdfDocument())
                {
                    var page = pdf.AddPage();
                    page.Width = XUnit.FromPoint(pw);
                    page.Height = XUnit.FromPoint(ph);
                    using (var g = XGraphics.FromPdfPage(page))
                    {
                        if (worldBox != null && !worldBox.IsEmpty)
                        {
                            g.TranslateTransform(margin, margin);
                            var m = FitMatrix(ToViewBox(worldBox), pw - 2 * margin, ph - 2 * margin);
                            VectorDraw.Render.FigurePainter.Paint(new VectorDraw.Render.PdfCanvas(g), Entities, m, black, Color.White);
                        }
                    }
                    pdf.Save(fileName);
                }
                return true;
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                return false;
            }
        }
    }

    public partial class vdDocument
    {
        /// <summary>
        /// The active layout as a PDF, as the export flags ask: FitPageOnExport fits the drawing's
        /// extents to the page, otherwise the layout printer's print window is written when one is
        /// set; SetColorToBlack draws in black. Paper and orientation are the layout printer's.
        /// </summary>
        private bool SavePdf(string fileName)
        {
            var layout = ActiveLayOut ?? Model;
            var flags = FileProperties.PDFExportProperties;
            var printer = layout.Printer;
            bool fit = (flags & vdFileProperties.PDFExportPropertiesFlags.FitPageOnExport) != 0;
            bool window = !fit && printer.PrintWindow != null && !printer.PrintWindow.IsEmpty;
            return layout.ExportPdf(fileName, window ? printer.PrintWindow : layout.GetExtents(), printer.PaperName, printer.LandScape,
                                    (flags & vdFileProperties.PDFExportPropertiesFlags.SetColorToBlack) != 0, window);
        }
    }
}
