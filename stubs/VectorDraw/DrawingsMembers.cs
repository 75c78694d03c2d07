// Stand-in for parts of the VectorDraw CAD engine that 047_VelmeMex (Drawings) calls:
// vdObjects.vdPrint (a layout's print settings: it keeps the paper, orientation and window the
// code sets; nothing is printed) and vdxFcnv.ConversionUtilities (the DWG reader/writer: a
// "DWG" here is a drawing in the stand-in's own plain format, see DrawingFile).
using System;
using System.IO;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Professional.vdObjects
{
    [Serializable]
    public class vdPrint
    {
        /// <summary>The paper chosen by SelectPaper, by name (e.g. "A4").</summary>
        public string PaperName { get; private set; } = "";
        public bool LandScape { get; set; }
        /// <summary>The part of the drawing that is printed, in drawing units.</summary>
        public Box PrintWindow { get; set; }

        /// <summary>Chooses the paper by its name; false for an empty name.</summary>
        public bool SelectPaper(string paperName)
        {
            if (string.IsNullOrEmpty(paperName)) return false;
            PaperName = paperName;
            return true;
        }
    }
}

namespace vdxFcnv
{
    public static class ConversionUtilities
    {
        /// <summary>Reads the drawing file into the document; false when it cannot be read.</summary>
        public static bool OpenDwg(vdDocument doc, string fileName)
        {
            if (doc == null || string.IsNullOrEmpty(fileName) || !File.Exists(fileName)) return false;
            return doc.Open(fileName);
        }

        /// <summary>Writes the document to the file; false when it cannot be written.</summary>
        public static bool SaveDwg(vdDocument doc, string fileName)
        {
            if (doc == null || string.IsNullOrEmpty(fileName)) return false;
            return doc.SaveAs(fileName);
        }

        /// <summary>
        /// Reads a drawing held in a stream (from its current position) into the document; the
        /// extension names the format, which is the stand-in's own for every extension.
        /// </summary>
        public static bool LoadFromStream(vdDocument doc, Stream stream, string extension)
        {
            if (doc == null || stream == null) return false;
            string temp = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + (extension ?? ""));
            try
            {
                using (var f = File.Create(temp)) stream.CopyTo(f);
                return doc.Open(temp);
            }
            catch (IOException) { return false; }
            finally { try { File.Delete(temp); } catch (IOException) { } }
        }
    }
}
