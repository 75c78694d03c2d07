// Stand-in for the parts of the VectorDraw CAD engine that VelmeMex.Drawings (Drawings) calls, beside
// the rest of the stand-in: vdObjects.vdPrint (a layout's print settings: it keeps the paper,
// orientation and window the code sets; nothing is printed), vdxFcnv.ConversionUtilities (the DWG
// reader/writer: a "DWG" here is a drawing in the stand-in's own plain format, see DrawingFile),
// text and dimension styles, the palette, and the members of figures, blocks, layouts and the
// document that the drawings code uses. Geometry (fillets, sweeps, point-in-triangle, reversal)
// is computed for real; rendering to a Graphics draws each figure as lines through its points.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdObjects
{
    [Serializable]
    public partial class vdPrint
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
        private static readonly System.Text.RegularExpressions.Regex PdfPage = new System.Text.RegularExpressions.Regex(@"/Type\s*/Page(?![a-zA-Z])");
        private static readonly System.Text.RegularExpressions.Regex PdfMediaBox = new System.Text.RegularExpressions.Regex(@"/MediaBox\s*\[\s*([-0-9.]+)\s+([-0-9.]+)\s+([-0-9.]+)\s+([-0-9.]+)\s*\]");

        private static string ReadPdfText(string fileName)
        {
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName)) return null;
            try { return System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(File.ReadAllBytes(fileName)); }
            catch (IOException) { return null; }
            catch (UnauthorizedAccessException) { return null; }
        }

        /// <summary>The number of pages of the PDF file (its /Type /Page objects); 0 when it cannot be read.</summary>
        public static int PDFGetPageCount(vdDocument doc, string fileName)
        {
            string text = ReadPdfText(fileName);
            return text == null ? 0 : PdfPage.Matches(text).Count;
        }

        /// <summary>
        /// Imports a page (0-based) of the PDF file into the document's model. The stand-in engine
        /// does not convert a page's contents into figures: it draws the page's frame (its MediaBox,
        /// in PDF points) as a closed polyline. 0 on success, 1 when the file cannot be read, 2 for
        /// a page it does not have.
        /// </summary>
        public static int openpdf(vdDocument doc, string fileName, int pageIndex)
        {
            string text = ReadPdfText(fileName);
            if (doc == null || text == null) return 1;
            int pages = PdfPage.Matches(text).Count;
            if (pageIndex < 0 || pageIndex >= Math.Max(1, pages)) return 2;
            var boxes = PdfMediaBox.Matches(text);
            double x0 = 0, y0 = 0, x1 = 595, y1 = 842;
            if (boxes.Count > 0)
            {
                var m = boxes[boxes.Count == pages ? pageIndex : 0];
                var inv = System.Globalization.CultureInfo.InvariantCulture;
                double.TryParse(m.Groups[1].Value, System.Globalization.NumberStyles.Float, inv, out x0);
                double.TryParse(m.Groups[2].Value, System.Globalization.NumberStyles.Float, inv, out y0);
                double.TryParse(m.Groups[3].Value, System.Globalization.NumberStyles.Float, inv, out x1);
                double.TryParse(m.Groups[4].Value, System.Globalization.NumberStyles.Float, inv, out y1);
            }
            var frame = new VectorDraw.Professional.vdFigures.vdPolyline(doc);
            frame.VertexList.Add(new gPoint(x0, y0));
            frame.VertexList.Add(new gPoint(x1, y0));
            frame.VertexList.Add(new gPoint(x1, y1));
            frame.VertexList.Add(new gPoint(x0, y1));
            frame.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE;
            doc.Model.Entities.AddItem(frame);
            return 0;
        }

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

namespace VectorDraw.Geometry
{
    /// <summary>Angular units of dimensions.</summary>
    public class AUnits
    {
        public enum AUnitType { DU_Degrees = 0, DU_DegreesMinutesSeconds = 1, DU_Gradians = 2, DU_Radians = 3 }
    }

    public partial class Box
    {
        public double ZMin { get { return _min.z; } set { _min.z = value; } }
        public double ZMax { get { return _max.z; } set { _max.z = value; } }

        /// <summary>Grows the box by d on every side (x and y); an empty box stays empty.</summary>
        public void ExpandBy(double d)
        {
            if (IsEmpty) return;
            _min.x -= d; _min.y -= d; _max.x += d; _max.y += d;
        }
    }

    public partial class gTriangle
    {
        /// <summary>True when the point lies inside the triangle or on its edges, seen in plan (x, y).</summary>
        public bool IsPointInThis(gPoint p)
        {
            double d1 = Side(p, P1, P2), d2 = Side(p, P2, P3), d3 = Side(p, P3, P1);
            bool hasNeg = d1 < -1e-12 || d2 < -1e-12 || d3 < -1e-12;
            bool hasPos = d1 > 1e-12 || d2 > 1e-12 || d3 > 1e-12;
            return !(hasNeg && hasPos);
        }
        private static double Side(gPoint p, gPoint a, gPoint b) { return (p.x - b.x) * (a.y - b.y) - (a.x - b.x) * (p.y - b.y); }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>A handle number as the engine passes it to FindFromHandle.</summary>
    [Serializable]
    public class vdHandle
    {
        public vdHandle(long value) { Value = value; }
        public long Value { get; }
    }

    /// <summary>The document's palette: its colours, and the background and foreground colours.</summary>
    [Serializable]
    public class vdPalette : List<Color>
    {
        public Color Background { get; set; } = Color.White;
        public Color Forground { get; set; } = Color.Black;
    }

}

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>A named text style (font and height); the engine keeps it among the primaries.</summary>
    [Serializable]
    public class vdTextStyle : vdPrimary
    {
        public vdTextStyle() { }
        public vdTextStyle(string name) { Name = name; }
        public string Name { get; set; } = "";
        public string FontFile { get; set; } = "Arial";
        public double Height { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public double WidthFactor { get; set; } = 1;
        public override string ToString() { return Name; }
    }

}

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>Text styles by name; a new set holds "Standard".</summary>
    [Serializable]
    public class vdTextStyles : vdNamedCollection<vdTextStyle>
    {
        public vdTextStyles() : base(t => t.Name) { Add("Standard"); }
        public vdTextStyle Standard { get { return FindName("Standard") ?? Add("Standard"); } }
        /// <summary>Adds a style with this name, or returns the one already there.</summary>
        public vdTextStyle Add(string name)
        {
            var t = FindName(name);
            if (t != null) return t;
            t = new vdTextStyle(name);
            AddItem(t);
            return t;
        }
    }

    [Serializable]
    public class vdDimstyle : vdPrimary
    {
        public vdDimstyle() { }
        public vdDimstyle(string name) { Name = name; }
        public string Name { get; set; } = "";
        public double TextHeight { get; set; } = 1;
        public double ArrowSize { get; set; } = 1;
        public int DecimalPrecision { get; set; } = 4;
        public double ExtLineDist1 { get; set; }
        public double ExtLineDist2 { get; set; }
        public bool ExtLineVisible { get; set; } = true;
        public double ScaleFactor { get; set; } = 1;
        public VectorDraw.Professional.Constants.VdConstDimTextVerJust TextVerJust { get; set; } = VectorDraw.Professional.Constants.VdConstDimTextVerJust.VdTextVerCenter;
        public double TextDist { get; set; }
        public int DimAdec { get; set; }
        public VectorDraw.Geometry.AUnits.AUnitType DimAunit { get; set; } = VectorDraw.Geometry.AUnits.AUnitType.DU_Degrees;
        public override string ToString() { return Name; }
    }

    /// <summary>Dimension styles by name; a new set holds "Standard".</summary>
    [Serializable]
    public class vdDimstyles : vdNamedCollection<vdDimstyle>
    {
        public vdDimstyles() : base(d => d.Name) { Add("Standard"); }
        public vdDimstyle Standard { get { return FindName("Standard") ?? Add("Standard"); } }
        public vdDimstyle Add(string name)
        {
            var d = FindName(name);
            if (d != null) return d;
            d = new vdDimstyle(name);
            AddItem(d);
            return d;
        }
    }

    /// <summary>Commands run on the document as a user would type them.</summary>
    public partial class vdCommandAction
    {
        private readonly vdDocument _doc;
        internal vdCommandAction(vdDocument doc) { _doc = doc; }

        /// <summary>"ALL" selects every figure of the active layout into the selection VDRAW_PREVIOUS_SELSET.</summary>
        public void CmdSelect(string what)
        {
            var sel = _doc.Selections.Add("VDRAW_PREVIOUS_SELSET");
            sel.Clear();
            if (string.Equals(what, "ALL", StringComparison.OrdinalIgnoreCase))
                foreach (var f in _doc.ActiveLayOut.Entities) sel.AddItem(f, true, vdSelection.AddItemCheck.Nochecking);
        }
    }

    public partial class vdCommandAction
    {
        /// <summary>
        /// Adds to the model a copy of the polyline moved sideways by dist towards the side
        /// point: each straight segment is offset and consecutive offsets are joined where their
        /// lines meet. False for a polyline of fewer than two points or a side point on it.
        /// </summary>
        public bool CmdOffset(vdPolyline pline, double dist, gPoint side)
        {
            if (pline == null || side == null) return false;
            var pts = pline.VertexList.Select(v => new gPoint(v)).ToList();
            for (int i = pts.Count - 1; i > 0; i--) if (pts[i].Distance2D(pts[i - 1]) < 1e-12) pts.RemoveAt(i);
            bool closed = pline.IsClosed && pts.Count > 2;
            if (closed && pts[0].Distance2D(pts[pts.Count - 1]) < 1e-12) pts.RemoveAt(pts.Count - 1);
            if (pts.Count < 2) return false;
            // Side of the first segment the point lies on: +1 left, -1 right.
            double cr = (pts[1].x - pts[0].x) * (side.y - pts[0].y) - (pts[1].y - pts[0].y) * (side.x - pts[0].x);
            if (Math.Abs(cr) < 1e-12) return false;
            double sgn = cr > 0 ? 1 : -1;
            int nseg = closed ? pts.Count : pts.Count - 1;
            var segs = new List<gPoint[]>();
            for (int i = 0; i < nseg; i++)
            {
                gPoint a = pts[i], b = pts[(i + 1) % pts.Count];
                double len = a.Distance2D(b), nx = -(b.y - a.y) / len * sgn * dist, ny = (b.x - a.x) / len * sgn * dist;
                segs.Add(new[] { new gPoint(a.x + nx, a.y + ny, a.z), new gPoint(b.x + nx, b.y + ny, b.z) });
            }
            var res = new Vertexes();
            for (int i = 0; i < segs.Count; i++)
            {
                if (i == 0 && !closed) { res.Add(new Vertex(segs[0][0])); continue; }
                var prev = segs[(i - 1 + segs.Count) % segs.Count]; var cur = segs[i];
                res.Add(new Vertex(Meet(prev[0], prev[1], cur[0], cur[1]) ?? cur[0]));
            }
            if (!closed) res.Add(new Vertex(segs[segs.Count - 1][1]));
            var off = new vdPolyline(_doc, res) { Flag = pline.Flag };
            _doc.Model.Entities.AddItem(off);
            return true;
        }

        private static gPoint Meet(gPoint a1, gPoint a2, gPoint b1, gPoint b2)
        {
            double d = (a2.x - a1.x) * (b2.y - b1.y) - (a2.y - a1.y) * (b2.x - b1.x);
            if (Math.Abs(d) < 1e-12) return null;
            double t = ((b1.x - a1.x) * (b2.y - b1.y) - (b1.y - a1.y) * (b2.x - b1.x)) / d;
            return new gPoint(a1.x + t * (a2.x - a1.x), a1.y + t * (a2.y - a1.y), a1.z);
        }
    }

    /// <summary>Asks the user to pick on screen; the stand-in has no one to pick, so nothing is picked.</summary>
    public partial class vdActionUtility
    {
        private readonly vdDocument _doc;
        internal vdActionUtility(vdDocument doc) { _doc = doc; }

        public StatusCode getUserEntity(ref vdFigure figure, ref gPoint pickPoint)
        {
            figure = null;
            pickPoint = null;
            return StatusCode.Cancel;
        }
    }

    public enum StatusCode { Success = 0, Cancel = 1 }

    public partial class vdDocument
    {
        public vdCommandAction CommandAction { get { return new vdCommandAction(this); } }
        public vdActionUtility ActionUtility { get { return new vdActionUtility(this); } }

        /// <summary>Empties the document, as New.</summary>
        public void ClearAll() { New(); }

        /// <summary>Makes sure layer "0", the SOLID line type and the Standard styles exist.</summary>
        public void EnsureDefaults()
        {
            if (Layers.FindName("0") == null) Layers.Add("0");
            LineTypes.Add("SOLID");
            TextStyles.Add("Standard");
            DimStyles.Add("Standard");
        }

        public void ClearLayoutEntities(vdLayout layout) { (layout ?? Model).Entities.RemoveAll(); }

        /// <summary>The object with the handle, when it is of the given type (or any type for null).</summary>
        public vdPrimary FindFromHandle(vdHandle handle, Type type)
        {
            if (handle == null) return null;
            var o = FindFromHandle(handle.Value);
            return o != null && (type == null || type.IsInstanceOfType(o)) ? o : null;
        }

        /// <summary>Writes the document as SaveAs does; the format name is not used, the stand-in has one format.</summary>
        public bool SaveAs(string fileName, object options, string format) { return SaveAs(fileName); }

        /// <summary>The document written to a stream, positioned at its start.</summary>
        public MemoryStream ToStream(bool compressed = false)
        {
            string temp = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".vdml");
            string keep = FileName;
            try
            {
                VectorDraw.Professional.Internal.DrawingFile.Write(this, temp);
                return new MemoryStream(File.ReadAllBytes(temp));
            }
            finally { FileName = keep; try { File.Delete(temp); } catch (IOException) { } }
        }

        /// <summary>Reads a document written by ToStream; false when the stream is not a drawing.</summary>
        public bool LoadFromMemory(MemoryStream stream, bool compressed = false)
        {
            if (stream == null) return false;
            string temp = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".vdml");
            try
            {
                File.WriteAllBytes(temp, stream.ToArray());
                bool ok = Open(temp);
                FileName = "";
                return ok;
            }
            finally { try { File.Delete(temp); } catch (IOException) { } }
        }
    }

    public partial class vdLayout
    {
        [NonSerialized] private Matrix _viewRotation;

        /// <summary>The view's turn, world directions to view directions (identity: looking down on the XY plane).</summary>
        internal Matrix ViewRotation { get { return _viewRotation ?? new Matrix(); } set { _viewRotation = value; } }

        /// <summary>World to view: the view centre moved to the origin, then the view's turn.</summary>
        public Matrix World2ViewMatrix
        {
            get { var m = new Matrix(); m.TranslateMatrix(-ViewCenter.x, -ViewCenter.y, -ViewCenter.z); m.Multiply(ViewRotation); return m; }
            // A view given by its matrix keeps the point that the matrix takes to the view origin
            // as the new view centre, and the rest of the matrix as its turn.
            set
            {
                if (value == null) return;
                var inv = value.GetInvertion();
                ViewCenter = new gPoint(inv.A03, inv.A13, inv.A23);
                var r = new Matrix(); r.TranslateMatrix(ViewCenter); r.Multiply(value);
                _viewRotation = r;
            }
        }

        /// <summary>Turns the view to look from eye towards target, world Z up, target at the view centre.</summary>
        internal void LookAt(gPoint eye, gPoint target)
        {
            var z = new Vector(target, eye);
            if (z.Length < 1e-12) return;
            z.Normalize();
            var x = new Vector(0, 0, 1).Cross(z);
            // Looking straight down or up keeps the plan's X to the right.
            if (x.Length < 1e-9) x = new Vector(1, 0, 0); else x.Normalize();
            var y = z.Cross(x);
            var r = new Matrix();
            r.A00 = x.x; r.A01 = x.y; r.A02 = x.z;
            r.A10 = y.x; r.A11 = y.y; r.A12 = y.z;
            r.A20 = z.x; r.A21 = z.y; r.A22 = z.z;
            _viewRotation = r;
            ViewCenter = new gPoint(target);
        }

        /// <summary>
        /// Draws the figures inside the box (view coordinates) into a width x height area of g,
        /// the box centred and scaled to fit, through the stand-in's one drawing routine.
        /// </summary>
        public void RenderToGraphics(Graphics g, Box box, int width, int height)
        {
            if (g == null || box == null || box.IsEmpty) return;
            VectorDraw.Render.FigurePainter.Paint(new VectorDraw.Render.GdiCanvas(g), Entities, FitMatrix(box, width, height), false, Color.White);
        }

        /// <summary>World to the pixels of a width x height area that the view box (view coordinates) fits, centred.</summary>
        internal Matrix FitMatrix(Box viewBox, double width, double height)
        {
            double w = Math.Max(viewBox.Width, 1e-9), h = Math.Max(viewBox.Height, 1e-9);
            double s = Math.Min(width / w, height / h);
            var m = World2ViewMatrix;
            m.TranslateMatrix(-viewBox.MidPoint.x, -viewBox.MidPoint.y, 0);
            m.ScaleMatrix(s, -s, s);
            m.TranslateMatrix(width / 2, height / 2, 0);
            return m;
        }

        /// <summary>The box of drawing units (world) in view coordinates.</summary>
        internal Box ToViewBox(Box worldBox)
        {
            var b = new Box(worldBox);
            b.TransformBy(World2ViewMatrix);
            return b;
        }
    }

    public partial class vdPrimary
    {
        /// <summary>True when the object belongs to a document.</summary>
        public bool IsDocumentRegister { get { return Document != null; } }
    }

    public partial class vdColor
    {
        /// <summary>An image the colour shows as a material (3-D faces).</summary>
        public vdImageDef MaterialImage { get; set; }
    }
}

namespace VectorDraw.Professional.vdPrimaries
{
    public partial class vdFigure
    {
        public enum VisibilityEnum { Visible = 0, Invisible = 1 }

        public VisibilityEnum visibility
        {
            get { return Visible ? VisibilityEnum.Visible : VisibilityEnum.Invisible; }
            set { Visible = value == VisibilityEnum.Visible; }
        }

        /// <summary>The class name of the figure, e.g. "vdAttribDef".</summary>
        public string _TypeName { get { return GetType().Name; } }
    }

    [Serializable]
    public class vdXProperty
    {
        public vdXProperty() { }
        public vdXProperty(string name, object value) { Name = name; PropValue = value; }
        public string Name { get; set; } = "";
        public object PropValue { get; set; }
    }

    [Serializable]
    public class vdXProperties : vdArray<vdXProperty>
    {
        public vdXProperty FindName(string name) { return this.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase)); }
        /// <summary>Adds a property with this name, or returns the one already there.</summary>
        public vdXProperty Add(string name)
        {
            var x = FindName(name);
            if (x != null) return x;
            x = new vdXProperty(name, null);
            Add(x);
            return x;
        }
    }

    public partial class vdBlock
    {
        public vdXProperties XProperties { get; } = new vdXProperties();
    }

    public partial class vdImageDef
    {
        /// <summary>The image's size in pixels (0 without an image).</summary>
        public double Width { get { return Image == null ? 0 : Image.Width; } }
        public double Height { get { return Image == null ? 0 : Image.Height; } }
    }
}

namespace VectorDraw.Professional.vdCollections
{
    public partial class vdEntities
    {
        public bool FindItem(vdFigure fig) { return fig != null && Contains(fig); }
        public void InsertAt(int index, vdFigure fig) { Insert(Math.Max(0, Math.Min(index, Count)), fig); }
    }

    public partial class vdSelection
    {
        public bool AddItem(vdFigure fig, bool checkExisting) { return AddItem(fig, checkExisting, AddItemCheck.Nochecking); }
    }

    public partial class vdBlocks
    {
        public bool FindItem(vdBlock block) { return block != null && Contains(block); }

        /// <summary>
        /// A block holding copies of the document's model figures. An existing block of that name
        /// is returned as it is when keepExisting, and otherwise filled again.
        /// </summary>
        public vdBlock AddFromDocument(string name, vdDocument doc, bool keepExisting)
        {
            if (doc == null) return null;
            var b = FindName(name);
            if (b != null && keepExisting) return b;
            if (b == null) b = Add(name); else b.Entities.RemoveAll();
            foreach (var f in doc.Model.Entities.ToList()) b.Entities.AddItem((vdFigure)f.Clone(Owner ?? doc));
            return b;
        }
    }

    public partial class vdImageDefs
    {
        /// <summary>An image definition for the file, added under the name (the one there when the name is taken).</summary>
        public vdImageDef Add(string name, string fileName)
        {
            var d = FindName(name);
            if (d != null) return d;
            d = new vdImageDef(Owner) { Name = name, FileName = fileName };
            AddItem(d);
            return d;
        }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public static class vdAttribListExtensions
    {
        /// <summary>The attribute with the tag (case ignored), or null.</summary>
        public static vdAttrib FindTagName(this List<vdAttrib> list, string tag)
        {
            return list.FirstOrDefault(a => string.Equals(a.TagString, tag, StringComparison.OrdinalIgnoreCase));
        }
    }

    public partial class vdInsert
    {
        /// <summary>One attribute per attribute definition of the block, with the definition's tag, value and place.</summary>
        public void CreateDefaultAttributes()
        {
            Attributes.Clear();
            if (Block == null) return;
            foreach (var def in Block.Entities.OfType<vdAttribDef>())
            {
                var a = new vdAttrib { TagString = def.TagString, ValueString = def.ValueString, InsertionPoint = new gPoint(def.InsertionPoint), Height = def.Height };
                a.SetUnRegisterDocument(Document);
                Attributes.Add(a);
            }
        }

        /// <summary>Sets the value of the attribute with the tag; false when there is none.</summary>
        public bool SetAttribValue(string tag, string value)
        {
            var a = Attributes.FindTagName(tag);
            if (a == null) return false;
            a.ValueString = value;
            return true;
        }
    }

    public partial class vdText
    {
        public bool Bold { get; set; }
    }

    public partial class vdImage
    {
        /// <summary>The image's width in drawing units; the height follows the image's proportions.</summary>
        public double ImageScale
        {
            get { return Width; }
            set
            {
                Width = value;
                if (ImageDefinition != null && ImageDefinition.Width > 0) Height = value * ImageDefinition.Height / ImageDefinition.Width;
            }
        }
    }

    public partial class vdDimension
    {
        public object Style { get; set; }
        public gPoint DefPoint3 { get; set; } = new gPoint();
        public gPoint DefPoint4 { get; set; } = new gPoint();
    }

    public partial class vdPolyhatch
    {
        public Vector ExtrusionVector { get; set; } = new Vector(0, 0, 1);
    }

    public partial class vd3DFace
    {
        public vd3DFace(vdDocument doc, gPoint p1, gPoint p2, gPoint p3, gPoint p4) : this(doc)
        {
            VertexList = new gPoints { new gPoint(p1), new gPoint(p2), new gPoint(p3), new gPoint(p4) };
        }

        /// <summary>Which edges are hidden, as a bit per edge (the same flag as InvisibilityFlag).</summary>
        public int EdgeVisibility { get { return InvisibilityFlag; } set { InvisibilityFlag = value; } }
    }

    public partial class vdPolyface
    {
        /// <summary>Adds the face; with mergeVertexes, corners equal to vertexes already there reuse them.</summary>
        public void Add3dFace(vd3DFace face, bool mergeVertexes)
        {
            if (!mergeVertexes) { Add3dFace(face); return; }
            if (face == null) return;
            var idx = new List<int>();
            foreach (var p in face.VertexList)
            {
                int i = VertexList.FindIndex(v => v.Distance3D(p) < 1e-9);
                if (i < 0) { VertexList.Add(new gPoint(p)); i = VertexList.Count - 1; }
                idx.Add(i + 1);
            }
            while (idx.Count < 4) idx.Add(idx[idx.Count - 1]);
            AddFaceItem(idx[0], idx[1], idx[2], idx[3], -1);
        }

        /// <summary>
        /// Replaces the mesh with the section swept along the path. The section's basePoint is
        /// carried along the path: for a circle the section turns with it (its x running outwards
        /// from the centre, its y along +z), for other curves it is moved without turning. The
        /// path is divided into segments steps; faces join consecutive copies of the section.
        /// </summary>
        public void Generate3dPathSection(vdCurve path, vdPolyline section, gPoint basePoint, int segments, double scale)
        {
            VertexList = new gPoints(); FaceList = new List<int>();
            if (path == null || section == null) return;
            var sec = section.VertexList.Select(v => new gPoint((v.x - basePoint.x) * (scale == 0 ? 1 : scale), (v.y - basePoint.y) * (scale == 0 ? 1 : scale), 0)).ToList();
            if (sec.Count < 2) return;
            var rings = new List<List<gPoint>>();
            if (path is vdCircle c)
            {
                int n = Math.Max(3, segments);
                for (int i = 0; i <= n; i++)
                {
                    double a = 2 * Math.PI * i / n;
                    rings.Add(sec.Select(p => new gPoint(c.Center.x + (c.Radius + p.x) * Math.Cos(a), c.Center.y + (c.Radius + p.x) * Math.Sin(a), c.Center.z + p.y)).ToList());
                }
            }
            else
            {
                foreach (var q in path.GetDefinitionPoints())
                    rings.Add(sec.Select(p => new gPoint(q.x + p.x, q.y + p.y, q.z)).ToList());
            }
            int m = sec.Count;
            foreach (var r in rings) foreach (var p in r) VertexList.Add(p);
            for (int i = 0; i + 1 < rings.Count; i++)
                for (int j = 0; j + 1 < m; j++)
                {
                    int a = i * m + j + 1, b = i * m + j + 2;
                    AddFaceItem(a, b, b + m, a + m, -1);
                }
        }
    }

    public partial class vdPolyline
    {
        /// <summary>Reverses the direction: the vertexes in reverse order, each arc keeping its shape.</summary>
        public void Reverse()
        {
            var v = VertexList.ToList();
            int n = v.Count;
            if (n < 2) return;
            var r = new Vertexes();
            for (int j = 0; j < n; j++)
            {
                var src = v[n - 1 - j];
                double bulge = j < n - 1 ? -v[n - 2 - j].Bulge : (IsClosed ? -v[n - 1].Bulge : 0);
                r.Add(new Vertex(src, bulge));
            }
            VertexList = r;
        }

        /// <summary>
        /// Rounds every corner between two straight segments with an arc of the radius (closed
        /// polylines at every vertex, open ones at the inner vertexes). A corner too tight for the
        /// radius (its segments too short) is left sharp.
        /// </summary>
        public void FilletRadius(double radius = 0)
        {
            var v = VertexList.ToList();
            if (radius <= 0 && v.Count > 1)
            {
                // No radius: a tenth of the shortest segment.
                double shortest = double.MaxValue;
                for (int i = 0; i + 1 < v.Count; i++) { double d = v[i].Distance2D(v[i + 1]); if (d > 1e-12) shortest = Math.Min(shortest, d); }
                if (shortest < double.MaxValue) radius = shortest / 10;
            }
            int n = v.Count;
            if (n < 3 || radius <= 0) return;
            var r = new Vertexes();
            for (int i = 0; i < n; i++)
            {
                bool inner = IsClosed || (i > 0 && i < n - 1);
                Vertex prev = v[(i - 1 + n) % n], cur = v[i], next = v[(i + 1) % n];
                if (!inner || prev.Bulge != 0 || cur.Bulge != 0)
                {
                    r.Add(new Vertex(cur, cur.Bulge));
                    continue;
                }
                double ax = prev.x - cur.x, ay = prev.y - cur.y, bx = next.x - cur.x, by = next.y - cur.y;
                double la = Math.Sqrt(ax * ax + ay * ay), lb = Math.Sqrt(bx * bx + by * by);
                if (la < 1e-12 || lb < 1e-12) { r.Add(new Vertex(cur, 0)); continue; }
                double cosT = Math.Max(-1, Math.Min(1, (ax * bx + ay * by) / (la * lb)));
                double theta = Math.Acos(cosT);
                if (theta < 1e-9 || Math.PI - theta < 1e-9) { r.Add(new Vertex(cur, 0)); continue; }
                double t = radius / Math.Tan(theta / 2);
                if (t > la / 2 + 1e-12 || t > lb / 2 + 1e-12) { r.Add(new Vertex(cur, 0)); continue; }
                var p1 = new gPoint(cur.x + ax / la * t, cur.y + ay / la * t, cur.z);
                var p2 = new gPoint(cur.x + bx / lb * t, cur.y + by / lb * t, cur.z);
                double turn = (-ax) * by - (-ay) * bx; // cross of incoming direction and outgoing
                double bulge = Math.Tan((Math.PI - theta) / 4) * (turn > 0 ? 1 : -1);
                r.Add(new Vertex(p1, bulge));
                r.Add(new Vertex(p2, 0));
            }
            VertexList = r;
        }
    }
}
