// Stand-in for iText 7's iText.IO.Font and iText.Kernel.Font (PdfEncodings, PdfFont, PdfFontFactory),
// as VelmeMex calls them. A PdfFont here names a font family; PDFsharp 6.2.4 draws it through the
// DejaVu font resolver below, which maps every family name the code asks for to the DejaVu fonts.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using PdfSharp.Fonts;

namespace iText.IO.Font
{
    /// <summary>Encoding names the code passes to PdfFontFactory.</summary>
    public static class PdfEncodings
    {
        public const string IDENTITY_H = "Identity-H";
    }
}

namespace iText.Kernel.Font
{
    /// <summary>A font: its family name, read from the font program's name table.</summary>
    public class PdfFont
    {
        internal PdfFont(string familyName) { FamilyName = familyName; }

        /// <summary>Family name as the font program states it (e.g. "DejaVu Sans").</summary>
        internal string FamilyName { get; }
    }

    /// <summary>Makes PdfFont objects from font programs.</summary>
    public static class PdfFontFactory
    {
        public enum EmbeddingStrategy
        {
            PREFER_EMBEDDED
        }

        /// <summary>
        /// Reads the family name from a TrueType/OpenType program. PDFsharp always embeds
        /// the subset it uses, with Unicode (Identity-H) encoding.
        /// </summary>
        public static PdfFont CreateFont(byte[] fontProgram, string encoding, EmbeddingStrategy embeddingStrategy)
        {
            if (fontProgram == null || fontProgram.Length == 0) throw new ArgumentException("Empty font program", nameof(fontProgram));
            string family = TrueTypeNames.ReadFamilyName(fontProgram) ?? DejaVuFontResolver.SansFamily;
            return new PdfFont(family);
        }
    }

    /// <summary>Reads name ID 1 (family) from a font program's 'name' table.</summary>
    internal static class TrueTypeNames
    {
        static int U16(byte[] b, int o) => (b[o] << 8) | b[o + 1];
        static long U32(byte[] b, int o) => ((long)b[o] << 24) | ((long)b[o + 1] << 16) | ((long)b[o + 2] << 8) | b[o + 3];

        public static string ReadFamilyName(byte[] b)
        {
            try
            {
                int numTables = U16(b, 4);
                for (int i = 0; i < numTables; i++)
                {
                    int rec = 12 + 16 * i;
                    string tag = Encoding.ASCII.GetString(b, rec, 4);
                    if (tag != "name") continue;
                    int table = (int)U32(b, rec + 8);
                    int count = U16(b, table + 2);
                    int strings = table + U16(b, table + 4);
                    string fallback = null;
                    for (int n = 0; n < count; n++)
                    {
                        int r = table + 6 + 12 * n;
                        int platform = U16(b, r), nameId = U16(b, r + 6), len = U16(b, r + 8), off = U16(b, r + 10);
                        if (nameId != 1) continue;
                        if (platform == 3 || platform == 0) return Encoding.BigEndianUnicode.GetString(b, strings + off, len);
                        if (platform == 1) fallback = Encoding.ASCII.GetString(b, strings + off, len);
                    }
                    return fallback;
                }
            }
            catch (IndexOutOfRangeException) { }
            return null;
        }
    }

    /// <summary>
    /// PDFsharp's font resolver for Linux: every family maps to a DejaVu face in
    /// /usr/share/fonts/truetype/dejavu (Debian's fonts-dejavu-core): serif/Times names to
    /// DejaVu Serif, mono/Courier names to DejaVu Sans Mono, all others (Arial, Segoe UI,
    /// Calibri, ...) to DejaVu Sans. A bold or italic face that is not installed is simulated.
    /// </summary>
    internal class DejaVuFontResolver : IFontResolver
    {
        public const string SansFamily = "DejaVu Sans";
        public static string FontFolder = "/usr/share/fonts/truetype/dejavu";
        static readonly object gate = new object();
        static bool installed;

        /// <summary>Sets this resolver as PDFsharp's once per process.</summary>
        public static void EnsureInstalled()
        {
            lock (gate)
            {
                if (installed) return;
                if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new DejaVuFontResolver();
                installed = true;
            }
        }

        static string BaseName(string familyName)
        {
            string f = (familyName ?? "").ToLowerInvariant();
            if (f.Contains("mono") || f.Contains("courier") || f.Contains("consol")) return "DejaVuSansMono";
            if (f.Contains("times") || f.Contains("georgia") || f.Contains("garamond") || (f.Contains("serif") && !f.Contains("sans"))) return "DejaVuSerif";
            return "DejaVuSans";
        }

        static string FaceFile(string face) => Path.Combine(FontFolder, face + ".ttf");

        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
        {
            string baseName = BaseName(familyName);
            string italicSuffix = baseName == "DejaVuSerif" ? "Italic" : "Oblique";
            var candidates = new List<(string face, bool simBold, bool simItalic)>();
            if (bold && italic) candidates.Add((baseName + "-Bold" + italicSuffix, false, false));
            if (bold) candidates.Add((baseName + "-Bold", false, italic));
            if (italic) candidates.Add((baseName + "-" + italicSuffix, bold, false));
            candidates.Add((baseName, bold, italic));
            foreach (var c in candidates)
                if (File.Exists(FaceFile(c.face))) return new FontResolverInfo(c.face, c.simBold, c.simItalic);
            throw new FileNotFoundException($"No DejaVu font for '{familyName}' in {FontFolder} (install the package fonts-dejavu-core)");
        }

        public byte[] GetFont(string faceName) => File.ReadAllBytes(FaceFile(faceName));
    }
}
