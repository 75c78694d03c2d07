// Stand-in for the VectorDraw members that 044 (Architectural: the 2-D editor, the 3-D viewer,
// sketches and the IFC export) calls: the document's tooltip, grid and render settings, the
// render modes and the wrapper render of a layout, the 3-D view commands (no user and no screen
// here: they record the view or do nothing), figure members (polyface volume and cut, polyline
// vertexes and fillets, dimension text), image and block loading, the engine's dialogs (not
// available: each changes nothing) and the IFC component (vdIFC: an IFC document kept as plain
// data and written as a plain text file listing its storeys, products and properties).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Render
{
    /// <summary>Background and render settings the code sets.</summary>
    [Serializable]
    public class vdRenderGlobalProperties
    {
        /// <summary>How the figure under the cursor is previewed before it is picked.</summary>
        public enum SelectionPreviewFlags
        {
            Default = 0,
            None = 1,
            NoPreview = 1,
            NotRender = 2,
        }

        public bool ShowUCSAxis { get; set; }
        public Color SelectingCrossColor { get; set; } = Color.Green;
        public Color SelectingWindowColor { get; set; } = Color.Blue;
        public bool AxisSize { get; set; }
        public string CustomRenderTypeName { get; set; } = "";
        public SelectionPreviewFlags SelectionPreview { get; set; } = SelectionPreviewFlags.Default;
        /// <summary>Size of the grips, in pixels.</summary>
        public int GripSize { get; set; } = 7;
        /// <summary>Size of the pick box, in pixels.</summary>
        public int PickSize { get; set; } = 5;
        /// <summary>The stand-in draws with no OpenGL context, so there is none to reset.</summary>
        public void ResetOpenGLContext() { }
    }

    public partial class vdRender
    {
        /// <summary>How 3-D figures are drawn.</summary>
        public enum Mode { Wire2d = 0, Wire3d = 1, Hide = 2, Shade = 3, ShadeEdge = 4, Render = 5 }
        public enum VdConstPerspectiveMod { PerspectOFF = 0, PerspectON = 1 }
        public enum RenderingQualityMode { Default = 0, HighQuality = 1, Shadows = 2 }
        /// <summary>How the grid is drawn: as dots or as lines.</summary>
        public enum GridDrawingStyle { Points = 0, Lines = 1 }

        /// <summary>World to screen pixels (identity until a layout sets it).</summary>
        public Matrix World2Pixelmatrix { get; set; } = new Matrix();
    }

    /// <summary>The render a layout's actions draw to, with its global properties.</summary>
    public class WrapperRender : vdRender
    {
        public vdRenderGlobalProperties GlobalProperties { get; set; } = new vdRenderGlobalProperties();
    }
}

namespace VectorDraw.Actions
{
    public partial class BaseAction
    {
        /// <summary>Where the cursor is, in drawing units.</summary>
        public gPoint MouseLocation { get { return CurrentPoint; } set { CurrentPoint = value; } }
    }
}

namespace VectorDraw.Professional.Actions
{
    public partial class ActionManager
    {
        /// <summary>Draws the figure for the running action only (it is not added to the document).</summary>
        public void AddTempFigure(vdFigure figure) { if (figure != null) Render.Drawn.Add(figure); }
    }
}

namespace VectorDraw.Professional.Control
{
    public partial class VectorDrawBaseControl
    {
        /// <summary>ActionEnd of the control's document; the sender is the document.</summary>
        public event VectorDraw.Professional.vdObjects.ActionEndEventHandler ActionEnd
        {
            add { if (ActiveDocument != null) ActiveDocument.ActionEnd += value; }
            remove { if (ActiveDocument != null) ActiveDocument.ActionEnd -= value; }
        }
        public bool EnableAutoGripOn { get; set; } = true;
        public bool DisableVdrawDxf { get; set; }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public delegate void DrawAfterEventHandler(object sender, VectorDraw.Render.vdRender render);
    public delegate void ActionEndEventHandler(object sender, string actionName);
    public delegate void AfterModifyObjectEventHandler(object sender, string propertyName);
    public delegate void LoadUnknownFileNameEventHandler(object sender, string fileName, ref bool success);

    /// <summary>The look of the tooltip shown beside the cursor.</summary>
    [Serializable]
    public class vdToolTipDispProps
    {
        public Color BkColor { get; set; } = SystemColors.Info;
        public Color FrameColor { get; set; } = Color.Black;
        public Color TextColor { get; set; } = SystemColors.InfoText;
        public Font FontStyle { get; set; } = SystemFonts.DefaultFont;
        public Point ToolTipOffset { get; set; } = new Point(16, 16);
        public StringAlignment ToolTipAligment { get; set; } = StringAlignment.Near;
    }

    /// <summary>The measuring grid shown over the drawing.</summary>
    [Serializable]
    public class vdGridMeasure
    {
        public bool Visible { get; set; }
        public VectorDraw.Professional.vdObjects.vdColor GridColor { get; set; } = new VectorDraw.Professional.vdObjects.vdColor(Color.LightGray);
        public VectorDraw.Professional.vdObjects.vdColor TextColor { get; set; } = new VectorDraw.Professional.vdObjects.vdColor(Color.Gray);
        public double TextSize { get; set; } = 8;
        /// <summary>The closest two grid lines are drawn, in pixels.</summary>
        public double MinGridLineDistance { get; set; } = 10;
    }

    /// <summary>File settings of a document (PDF export options).</summary>
    [Serializable]
    public class vdFileProperties
    {
        [Flags]
        public enum PDFExportPropertiesFlags
        {
            None = 0, UseLineWeight = 1, UseTrueTypeFonts = 2, UseImageCompression = 4,
            FitPageOnExport = 8, SetColorToBlack = 16, ForceScreenFontsEmbedding = 32, ExportEntityData = 64,
            ExportLayers = 128, ExportSolidFill = 256, PrintArea = 512, ObjectsWithWideLine = 1024,
            modelSpace = 2048, paperSpace = 4096, ActiveLayout = 8192,
            // The 3-D model embedded in the PDF: as PRC or U3D data, readable from Acrobat 6 on.
            PDF_3Dprc = 16384, PDF_Acrobat6 = 32768, PDF_U3D = 65536
        }
        public PDFExportPropertiesFlags PDFExportProperties { get; set; }
        /// <summary>The drawing's subject line, kept with the file (symbols keep "Name=Value" pairs here).</summary>
        public string Subject { get; set; } = "";
    }

    public partial class vdDocument
    {
        /// <summary>Which objects GetEntityFromPoint may return from locked layers.</summary>
        public enum LockLayerMethodEnum { DisableAll = 0, EnableGetObjects = 1, EnableAll = 2 }

        public vdToolTipDispProps ToolTipDispProps { get; } = new vdToolTipDispProps();
        public vdGridMeasure GridMeasure { get; } = new vdGridMeasure();
        public VectorDraw.Render.vdRender.GridDrawingStyle GridStyle { get; set; } = VectorDraw.Render.vdRender.GridDrawingStyle.Points;
        public vdFileProperties FileProperties { get; } = new vdFileProperties();
        /// <summary>The text of the tooltip beside the cursor ("" for none).</summary>
        public string ToolTipText { get; set; } = "";
        public VectorDraw.Render.vdRender.Mode RenderMode { get; set; } = VectorDraw.Render.vdRender.Mode.Wire2d;
        public VectorDraw.Render.vdRender.VdConstPerspectiveMod PerspectiveMod { get; set; }
        public VectorDraw.Render.vdRender.RenderingQualityMode RenderingQuality { get; set; }
        /// <summary>The camera's lens angle in degrees (perspective view).</summary>
        public double LensAngle { get; set; } = 60;
        /// <summary>Faces meeting at less than this angle (degrees) are drawn smooth.</summary>
        public double SmoothAngle { get; set; } = 30;
        public bool OsnapModePreserve { get; set; }

        /// <summary>The layout user actions run in: the active one.</summary>
        public vdLayout ActionLayout { get { return ActiveLayOut; } }

        private vdDimstyle _activeDimStyle;
        /// <summary>The dimension style new dimensions take: the one set, else Standard.</summary>
        public vdDimstyle ActiveDimStyle
        {
            get { return _activeDimStyle ?? DimStyles.FindName("Standard") ?? DimStyles.FirstOrDefault() ?? DimStyles.Add("Standard"); }
            set { _activeDimStyle = value; }
        }

        private vdTextStyle _activeTextStyle;
        /// <summary>The text style new texts take: the one set, else Standard.</summary>
        public vdTextStyle ActiveTextStyle { get { return _activeTextStyle ?? TextStyles.Standard; } set { _activeTextStyle = value; } }

        public event DrawAfterEventHandler OnDrawAfter;
        public event ActionEndEventHandler ActionEnd;
        public event AfterModifyObjectEventHandler OnAfterModifyObject;
        public event LoadUnknownFileNameEventHandler OnLoadUnknownFileName;

        /// <summary>Raises OnDrawAfter as a finished redraw would.</summary>
        public void RaiseDrawAfter(VectorDraw.Render.vdRender render) { OnDrawAfter?.Invoke(this, render); }
        /// <summary>Raises ActionEnd as a finished user action would.</summary>
        public void RaiseActionEnd(string actionName) { ActionEnd?.Invoke(this, actionName); }
        /// <summary>Raises OnAfterModifyObject for a changed property.</summary>
        public void RaiseAfterModifyObject(object obj, string propertyName) { OnAfterModifyObject?.Invoke(obj, propertyName); }
        /// <summary>Asks the handlers to load a file the engine does not read itself; true when one did.</summary>
        public bool LoadUnknownFileName(string fileName)
        {
            bool success = false;
            OnLoadUnknownFileName?.Invoke(this, fileName, ref success);
            return success;
        }

        /// <summary>Draws the figure for the running action only (it is not added to the document).</summary>
        public void ActionDrawFigure(vdFigure figure)
        {
            if (figure != null && ActiveLayOut?.ActiveAction != null) ActiveLayOut.ActiveAction.Render.Drawn.Add(figure);
        }

        /// <summary>Removes the erased figures from every layout and block.</summary>
        public void ClearEraseItems()
        {
            foreach (var l in LayOuts.Cast<vdLayout>().Append(Model).Distinct())
                l.Entities.RemoveAll(f => f.Deleted);
            foreach (vdBlock b in Blocks) b.Entities.RemoveAll(f => f.Deleted);
        }

        /// <summary>Frees what the document no longer uses: its erased figures.</summary>
        public void GarbageCollector() { ClearEraseItems(); }

        /// <summary>The box around the model's figures.</summary>
        public Box GetDocumentBoundingBox() { return Model.Entities.GetBoundingBox(); }
    }

    public partial class vdLayout
    {
        private readonly VectorDraw.Render.WrapperRender _actionRender = new VectorDraw.Render.WrapperRender();

        public bool ShowUCSAxis { get; set; }
        public bool GridMode { get; set; }
        public VectorDraw.Render.vdRender.GridDrawingStyle GridStyle { get; set; } = VectorDraw.Render.vdRender.GridDrawingStyle.Points;
        /// <summary>Section planes cutting the 3-D view.</summary>
        public vdArray<vdFigure> Sections { get; } = new vdArray<vdFigure>();

        /// <summary>The render the running action draws to; World2Pixelmatrix maps to its pixels.</summary>
        public object ActiveActionRender
        {
            get
            {
                var m = World2ViewMatrix;
                double s = PixelSize > 0 ? 1 / PixelSize : 1;
                m.ScaleMatrix(s, -s, s);
                var c = Document?.ActionControl;
                m.TranslateMatrix(c != null ? c.Width / 2.0 : 200, c != null ? c.Height / 2.0 : 200, 0);
                _actionRender.World2Pixelmatrix = m;
                return _actionRender;
            }
        }

        /// <summary>The action that runs over all others: the active one.</summary>
        public VectorDraw.Actions.BaseAction OverAllActiveAction { get { return ActiveAction; } }

        /// <summary>
        /// The top visible figure whose box holds the pixel within pickSize pixels; Nothing when
        /// none does. Figures on locked layers are returned only with EnableGetObjects or EnableAll.
        /// </summary>
        public vdFigure GetEntityFromPoint(Point pixel, int pickSize, bool ignoreSelected, vdDocument.LockLayerMethodEnum lockLayerMethod)
        {
            var toPixel = ((VectorDraw.Render.vdRender)ActiveActionRender).World2Pixelmatrix;
            for (int i = Entities.Count - 1; i >= 0; i--)
            {
                var f = Entities[i];
                if (!f.Visible || f.Deleted) continue;
                if (lockLayerMethod == vdDocument.LockLayerMethodEnum.DisableAll && f.Layer != null && f.Layer.Lock) continue;
                var b = f.BoundingBox;
                if (b == null || b.IsEmpty) continue;
                var p1 = toPixel.Transform(b.Min);
                var p2 = toPixel.Transform(b.Max);
                if (pixel.X >= Math.Min(p1.x, p2.x) - pickSize && pixel.X <= Math.Max(p1.x, p2.x) + pickSize &&
                    pixel.Y >= Math.Min(p1.y, p2.y) - pickSize && pixel.Y <= Math.Max(p1.y, p2.y) + pickSize)
                    return f;
            }
            return null;
        }
    }

    public partial class vdCommandAction
    {
        /// <summary>Turns the view to look from eye towards target: the view centre becomes target.</summary>
        public void LookAt(gPoint eye, gPoint target) { if (eye != null && target != null) _doc.ActiveLayOut.LookAt(eye, target); }
        /// <summary>A 3-D view command (VTOP, VISE, RENDER...): the stand-in keeps the render mode it names.</summary>
        public void View3D(string command)
        {
            switch ((command ?? "").ToUpperInvariant())
            {
                case "RENDER": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.Render; break;
                case "SHADE": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.Shade; break;
                case "SHADEON": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.ShadeEdge; break;
                case "HIDE": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.Hide; break;
                case "WIRE": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.Wire3d; break;
                case "WIRE2D": _doc.RenderMode = VectorDraw.Render.vdRender.Mode.Wire2d; break;
            }
        }
        /// <summary>Regenerates every figure: nothing is cached here.</summary>
        public void RegenAll() { }
        /// <summary>Pan: a left drag on the drawing control moves the view until a right click, Esc or Cancel ends it.</summary>
        public bool Pan() { _doc.StartViewCommand("Pan"); return true; }
    }

    public partial class vdActionUtility
    {
        /// <summary>Asks the user for a point: nobody picks here, so point stays Nothing.</summary>
        public StatusCode getUserPoint(ref gPoint point) { return StatusCode.Cancel; }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public partial class vdColor
    {
        public enum ColorType { vdColorRGB = 0, vdColorINDEX = 1, vdColorMATERIAL = 2 }
        public vdColor(ColorType type) { Type = type; }
        public ColorType Type { get; set; } = ColorType.vdColorRGB;
        /// <summary>How the material image is laid on the faces.</summary>
        public Matrix MaterialMatrix { get; set; } = new Matrix();
        /// <summary>True for the colour of the background.</summary>
        public bool IsBackGround { get; set; }
        public void FromRGB(int r, int g, int b) { SystemColor = Color.FromArgb(r, g, b); }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public partial class vdPrint
    {
        /// <summary>The printer the layout is printed on ("" for the default printer).</summary>
        public string PrinterName { get; set; } = "";

        /// <summary>
        /// Prints the print window (the layout's extents when none) on the printer, fitted to the
        /// page's margins, on the chosen paper. A PrinterName that is a .pdf file name writes that
        /// PDF instead, the print window filling the page (see vdLayout.ExportPdf). False when no
        /// printer could print it.
        /// </summary>
        public bool PrintOut()
        {
            var layout = Layout;
            if (layout == null) return false;
            bool window = PrintWindow != null && !PrintWindow.IsEmpty;
            var box = window ? PrintWindow : layout.GetExtents();
            if (string.Equals(System.IO.Path.GetExtension(PrinterName ?? ""), ".pdf", StringComparison.OrdinalIgnoreCase))
            {
                var flags = layout.Document?.FileProperties.PDFExportProperties ?? vdFileProperties.PDFExportPropertiesFlags.None;
                return layout.ExportPdf(PrinterName, box, PaperName, LandScape, (flags & vdFileProperties.PDFExportPropertiesFlags.SetColorToBlack) != 0, window);
            }
            try
            {
                using (var pd = new System.Drawing.Printing.PrintDocument())
                {
                    if (!string.IsNullOrEmpty(PrinterName)) pd.PrinterSettings.PrinterName = PrinterName;
                    if (!pd.PrinterSettings.IsValid) return false;
                    pd.DefaultPageSettings.Landscape = LandScape;
                    // The chosen paper ("A3", or "A3 (297 x 420 mm)" as the PDF sizes are named), when the printer has it.
                    var paper = pd.PrinterSettings.PaperSizes.Cast<System.Drawing.Printing.PaperSize>().FirstOrDefault(p => PaperName == p.PaperName || PaperName.StartsWith(p.PaperName + " (", StringComparison.Ordinal));
                    if (paper != null) pd.DefaultPageSettings.PaperSize = paper;
                    pd.PrintPage += (s, e) =>
                    {
                        if (box != null && !box.IsEmpty)
                        {
                            e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top);
                            layout.RenderToGraphics(e.Graphics, layout.ToViewBox(box), e.MarginBounds.Width, e.MarginBounds.Height);
                        }
                        e.HasMorePages = false;
                    };
                    pd.Print();
                }
                return true;
            }
            catch (System.Drawing.Printing.InvalidPrinterException) { return false; }
            catch (InvalidOperationException) { return false; }
        }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdText
    {
        public vdText(vdDocument doc, string text, gPoint insertion, double height, VdConstHorJust hor = VdConstHorJust.VdTextHorLeft, VdConstVerJust ver = VdConstVerJust.VdTextVerBaseLine, vdTextStyle style = null)
            : this(doc, text, insertion, height)
        {
            HorJustify = hor;
            VerJustify = ver;
            if (style != null) { Style = style; }
        }
    }

    public partial class vdMText
    {
        public vdMText(vdDocument doc, string text, gPoint insertion, double height) : this(doc) { TextString = text; InsertionPoint = new gPoint(insertion); Height = height; }
    }

    public partial class vdImage
    {
        /// <summary>The image at insertion, scale (its ImageScale) wide, turned by rotation (radians).</summary>
        public vdImage(vdDocument doc, vdImageDef imageDef, gPoint insertion, double scale, double rotation) : this(doc)
        {
            ImageDefinition = imageDef;
            InsertionPoint = new gPoint(insertion);
            Rotation = rotation;
            ImageScale = scale;
        }
    }
}

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>Bytes handed to an image definition.</summary>
    public class ByteArray
    {
        public ByteArray(byte[] bytes) { Bytes = bytes ?? new byte[0]; }
        public byte[] Bytes { get; }
    }

    public partial class vdLayer
    {
        /// <summary>Whether the layer's figures are shown.</summary>
        public bool On { get { return Visible; } set { Visible = value; } }
    }

    public partial class vdFigure
    {
        /// <summary>The figure's handle, which identifies it in its document.</summary>
        public long HandleId { get { return Handle; } }
    }

    public partial class vdImageDef
    {
        public vdImageDef(vdDocument doc, string name) : this(doc) { Name = name; }

        /// <summary>Reads the image from the bytes of an image file.</summary>
        public void InternalSetBytes(ByteArray bytes)
        {
            if (bytes == null || bytes.Bytes.Length == 0) { Image = null; return; }
            try { Image = Image.FromStream(new MemoryStream(bytes.Bytes)); }
            catch (ArgumentException) { Image = null; }
        }
    }
}

namespace VectorDraw.Professional.vdCollections
{
    public partial class vdImageDefs
    {
        /// <summary>The image definition of the file (added when missing); Nothing for no file name.</summary>
        public vdImageDef Add(string fileName) { return Add(Path.GetFileNameWithoutExtension(fileName ?? ""), fileName); }

        public vdImageDef FindFullPathName(string fileName)
        {
            if (string.IsNullOrEmpty(fileName)) return null;
            var d = this.FirstOrDefault(i => string.Equals(i.FileName, fileName, StringComparison.OrdinalIgnoreCase));
            return d ?? Add(Path.GetFileNameWithoutExtension(fileName), fileName);
        }
    }

    public partial class vdBlocks
    {
        /// <summary>
        /// A block holding the model of the drawing file, named after the file; with keepExisting
        /// a block of that name already there is returned as it is. Nothing when the file cannot be read.
        /// </summary>
        public vdBlock AddFromFile(string fileName, bool keepExisting)
        {
            var doc = new vdDocument();
            if (!doc.Open(fileName)) return null;
            return AddFromDocument(Path.GetFileNameWithoutExtension(fileName), doc, keepExisting);
        }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdPolyhatch
    {
        /// <summary>Extrusion thickness along ExtrusionVector.</summary>
        public double Thickness { get; set; }
    }

    public partial class vdDimension
    {
        /// <summary>Gap between the dimension line and its text.</summary>
        public double TextDist { get; set; } = 0.09;
        /// <summary>Decimal places of angular dimensions.</summary>
        public int DimAdec { get; set; }
        /// <summary>Decimal places of the measurement.</summary>
        public int DecimalPrecision { get; set; } = 2;
    }

    public partial class vdPolyline
    {
        public void AppendVertex(Vertex v) { if (v != null) VertexList.Add(v); }

        /// <summary>
        /// Rounds the corner at vertex index with an arc of radius: the corner is replaced by the
        /// arc's two tangent points, the first with the bulge of the arc. False at an end of an
        /// open polyline, at a straight or too short corner.
        /// </summary>
        public bool FilletRadiusAtIndex(double radius, int index)
        {
            int n = VertexList.Count;
            bool closed = IsClosed;
            if (radius <= 0 || n < 3 || index < 0 || index >= n) return false;
            if (!closed && (index == 0 || index == n - 1)) return false;
            var prev = VertexList[(index - 1 + n) % n];
            var cur = VertexList[index];
            var next = VertexList[(index + 1) % n];
            double ax = prev.x - cur.x, ay = prev.y - cur.y, bx = next.x - cur.x, by = next.y - cur.y;
            double la = Math.Sqrt(ax * ax + ay * ay), lb = Math.Sqrt(bx * bx + by * by);
            if (la < 1e-12 || lb < 1e-12) return false;
            double cos = (ax * bx + ay * by) / (la * lb);
            double angle = Math.Acos(Math.Max(-1, Math.Min(1, cos)));
            if (angle < 1e-9 || Math.PI - angle < 1e-9) return false;
            double t = radius / Math.Tan(angle / 2);
            if (t > la || t > lb) return false;
            var p1 = new Vertex(cur.x + ax / la * t, cur.y + ay / la * t, cur.z);
            var p2 = new Vertex(cur.x + bx / lb * t, cur.y + by / lb * t, cur.z);
            double sweep = Math.PI - angle;
            double cross = ax * by - ay * bx;
            p1.Bulge = Math.Tan(sweep / 4) * (cross > 0 ? -1 : 1);
            VertexList.RemoveAt(index);
            VertexList.Insert(index, p2);
            VertexList.Insert(index, p1);
            return true;
        }
    }

    public partial class vdPolyface
    {
        /// <summary>Faces meeting at less than this angle (degrees) are drawn smooth.</summary>
        public double SmoothAngle { get; set; } = 30;

        private IEnumerable<gPoint[]> FaceTriangles()
        {
            for (int i = 0; i + 4 < FaceList.Count; i += 5)
            {
                var idx = new[] { FaceList[i], FaceList[i + 1], FaceList[i + 2], FaceList[i + 3] }.Select(Math.Abs).ToArray();
                if (idx.Take(3).Any(k => k < 1 || k > VertexList.Count)) continue;
                var a = VertexList[idx[0] - 1]; var b = VertexList[idx[1] - 1]; var c = VertexList[idx[2] - 1];
                yield return new[] { a, b, c };
                if (idx[3] >= 1 && idx[3] <= VertexList.Count && idx[3] != idx[2])
                    yield return new[] { a, c, VertexList[idx[3] - 1] };
            }
        }

        /// <summary>
        /// The volume the closed mesh encloses (the signed volumes of its faces' tetrahedra about
        /// the origin, summed); false when the mesh has no faces.
        /// </summary>
        public bool Volume(double tolerance, ref double volume)
        {
            double v = 0; bool any = false;
            foreach (var t in FaceTriangles())
            {
                any = true;
                v += (t[0].x * (t[1].y * t[2].z - t[1].z * t[2].y)
                    - t[0].y * (t[1].x * t[2].z - t[1].z * t[2].x)
                    + t[0].z * (t[1].x * t[2].y - t[1].y * t[2].x)) / 6.0;
            }
            volume = Math.Abs(v);
            return any;
        }

        /// <summary>
        /// Cuts the outline out of the mesh: the faces whose centre lies inside the outline (in
        /// plan) are removed. False when no face was removed.
        /// </summary>
        public bool Cut(vdPolyline outline, gPoint pointOnFace, bool removeInside, bool keepVertexes)
        {
            if (outline == null || outline.VertexList.Count < 3) return false;
            var region = new VectorDraw.Geometry.Region(new gPoints(outline.VertexList.Cast<gPoint>()));
            var kept = new List<int>();
            bool removed = false;
            for (int i = 0; i + 4 < FaceList.Count; i += 5)
            {
                var idx = new[] { FaceList[i], FaceList[i + 1], FaceList[i + 2], FaceList[i + 3] }.Select(Math.Abs).Where(k => k >= 1 && k <= VertexList.Count).Distinct().ToArray();
                if (idx.Length > 0)
                {
                    var c = new gPoint(idx.Average(k => VertexList[k - 1].x), idx.Average(k => VertexList[k - 1].y), idx.Average(k => VertexList[k - 1].z));
                    if (region.IsPointInside(c) == removeInside) { removed = true; continue; }
                }
                kept.AddRange(FaceList.Skip(i).Take(5));
            }
            FaceList = kept;
            return removed;
        }
    }

    /// <summary>A line through a point, endless both ways.</summary>
    [Serializable]
    public class vdInfinityLine : vdFigure
    {
        public vdInfinityLine() { }
        public vdInfinityLine(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public gPoint BasePoint { get; set; } = new gPoint();
        public Vector Direction { get; set; } = new Vector(1, 0, 0);
        /// <summary>Whether the line runs endless both ways from BasePoint, or one way along Direction (a ray).</summary>
        public enum InfinityTypes { TwoWay = 0, Ray = 1 }
        public InfinityTypes InfinityType { get; set; } = InfinityTypes.TwoWay;
        public override gPoints GetDefinitionPoints() { return new gPoints { new gPoint(BasePoint) }; }
    }
}

namespace VectorDraw.Geometry
{
    public partial class Vector
    {
        /// <summary>The unit vector in the XY plane at the angle (radians) from the X axis.</summary>
        public Vector(double angle) { x = Math.Cos(angle); y = Math.Sin(angle); z = 0; }
    }

    public static class ArchitecturalGeometryExtensions
    {
        /// <summary>The point in plan: z set to 0.</summary>
        public static gPoint Point2d(this gPoint p) { return new gPoint(p.x, p.y, 0); }

        /// <summary>Reads the matrix written by Matrix.ToString (rows split by ';', cells by ','); a malformed text leaves it as it is.</summary>
        public static void FromString(this Matrix m, string text)
        {
            if (m == null || string.IsNullOrWhiteSpace(text)) return;
            var rows = text.Split(';');
            if (rows.Length != 4) return;
            var cells = rows.Select(r => r.Split(',')).ToArray();
            if (cells.Any(r => r.Length != 4)) return;
            var values = new double[4, 4];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                    if (!double.TryParse(cells[i][j], NumberStyles.Float, CultureInfo.InvariantCulture, out values[i, j])) return;
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                    m[i, j] = values[i, j];
        }
    }
}

namespace VectorDraw.Professional.Dialogs
{
    /// <summary>The engine's line type and line weight pickers: not available, each keeps the value it is given.</summary>
    public class VdrawDialogs
    {
        public VdrawDialogs(vdDocument doc, object owner) { }
        public vdLineType GetLineTypeDlg(vdLineType current, bool showByLayer = true) { StandInDialog.NotAvailable("Line types"); return current; }
        public VectorDraw.Professional.Constants.VdConstLineWeight GetLineWeightDlg(VectorDraw.Professional.Constants.VdConstLineWeight current) { StandInDialog.NotAvailable("Line weights"); return current; }
    }

    /// <summary>The engine's line weight dialog: not available, it closes cancelled with nothing chosen.</summary>
    public class GetLineWeightDialog
    {
        public DialogResult DialogResult { get; private set; } = DialogResult.Cancel;
        public int finalSelected { get; private set; } = -1;
        public static GetLineWeightDialog Show(vdDocument doc, object owner, VectorDraw.Professional.Constants.VdConstLineWeight current, bool showByLayer = true)
        {
            StandInDialog.NotAvailable("Line weight");
            return new GetLineWeightDialog();
        }
    }
}

namespace vdPropertyGrid
{
    /// <summary>The engine's property grid: a plain PropertyGrid.</summary>
    public class vdPropertyGrid : PropertyGrid { }
}

namespace vdIFC
{
    public enum LengthUnits { LUNIT_MILLIMETER = 0, LUNIT_CENTIMETER = 1, LUNIT_METER = 2, LUNIT_INCH = 3, LUNIT_FOOT = 4 }
    public enum UnitTypeEnum { UTEN_LENGTHUNIT, UTEN_AREAUNIT, UTEN_VOLUMEUNIT, UTEN_PLANEANGLEUNIT, UTEN_THERMALTRANSMITTANCEUNIT, UTEN_USERDEFINED }
    public enum IFCVersionEnum { VDIFC_VERSION_2X3 = 0, VDIFC_VERSION_4 = 1 }

    /// <summary>A quantity property: a value with its IFC unit type.</summary>
    public class vdXPropertyIFCQuantity : vdXProperty
    {
        public vdXPropertyIFCQuantity(string name, double value, UnitTypeEnum unitType) : base(name, value) { UnitType = unitType; }
        public UnitTypeEnum UnitType { get; }
    }

    /// <summary>The properties of a set.</summary>
    public class vdIFCXProperties : vdXProperties
    {
        public void AddItem(string name, object value) { Add(new vdXProperty(name, value)); }
    }

    /// <summary>A named property set.</summary>
    public class vdIFCProperties
    {
        public vdIFCProperties() { }
        public vdIFCProperties(string name) { Name = name; }
        public string Name { get; set; } = "";
        public vdIFCXProperties Properties { get; } = new vdIFCXProperties();
    }

    public class vdIFCPropertiesGroup : List<vdIFCProperties>
    {
        /// <summary>The property set with exactly this name, or null.</summary>
        public vdIFCProperties FindName(string name) { return this.FirstOrDefault(x => x.Name == name); }

        /// <summary>Adds a property set with this name, or returns the one already there.</summary>
        public vdIFCProperties Add(string name)
        {
            var p = this.FirstOrDefault(x => x.Name == name);
            if (p != null) return p;
            p = new vdIFCProperties(name);
            Add(p);
            return p;
        }
    }

    /// <summary>A building element of the IFC file: its type, figures and property sets.</summary>
    public class vdIFCProduct : vdFigure
    {
        public enum IfcElementTypeName { None = 0, NonE = 0, IfcCenterLineProfileDef = 1 }

        public vdIFCProduct() { }
        public vdIFCProduct(vdDocument doc, string name, string description, IfcElementTypeName type, vdEntities entities)
        {
            SetUnRegisterDocument(doc);
            Name = name;
            Description = description;
            IFCType = type.ToString();
            if (entities != null) Entities.AddRange(entities);
        }
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string IFCType { get; set; } = IfcElementTypeName.NonE.ToString();
        public vdEntities Entities { get; } = new vdEntities();
        public vdIFCPropertiesGroup PropertiesGroup { get; } = new vdIFCPropertiesGroup();
        public override gPoints GetDefinitionPoints() { return new gPoints(Entities.SelectMany(f => f.GetDefinitionPoints())); }
    }

    public class vdIFCProducts : List<vdIFCProduct> { }

    public class vdIFCBuildingStorey
    {
        public string Name { get; set; } = "";
        public vdIFCProducts Products { get; } = new vdIFCProducts();
    }

    public class vdIFCBuildingStoreys : List<vdIFCBuildingStorey>
    {
        public vdIFCBuildingStorey Add(string name) { var s = new vdIFCBuildingStorey { Name = name }; Add(s); return s; }
    }

    public class vdIFCBuilding
    {
        public string Name { get; set; } = "";
        public vdIFCBuildingStoreys BuildingStoreys { get; } = new vdIFCBuildingStoreys();
    }

    public class vdIFCBuildings : List<vdIFCBuilding>
    {
        public vdIFCBuilding Add(string name) { var b = new vdIFCBuilding { Name = name }; Add(b); return b; }
    }

    public class vdIFCSite
    {
        public vdIFCBuildings Buildings { get; } = new vdIFCBuildings();
        public vdIFCProducts Products { get; } = new vdIFCProducts();
    }

    public class vdIFCProject
    {
        public vdIFCSite Site { get; } = new vdIFCSite();
        public vdIFCPropertiesGroup PropertiesGroup { get; } = new vdIFCPropertiesGroup();
    }

    /// <summary>An IFC file's content.</summary>
    public class vdIFCDocument : vdFigure
    {
        public LengthUnits LengthUnit { get; set; } = LengthUnits.LUNIT_METER;
        public vdIFCProject Project { get; } = new vdIFCProject();
        public override gPoints GetDefinitionPoints()
        {
            var products = Project.Site.Products.Concat(Project.Site.Buildings.SelectMany(b => b.BuildingStoreys).SelectMany(s => s.Products));
            return new gPoints(products.SelectMany(p => p.GetDefinitionPoints()));
        }
    }

    public class vdIFCExportProperties
    {
        public IFCVersionEnum IFCVersion { get; set; } = IFCVersionEnum.VDIFC_VERSION_2X3;
    }

    /// <summary>
    /// Creates, opens and saves IFC documents. The stand-in writes a plain text file listing the
    /// project's property sets, storeys and products with their properties; it reads back only
    /// such a file's storeys and products (no geometry).
    /// </summary>
    public class vdIFCComponent
    {
        public static bool IsIFCExtension(string fileName)
        {
            var ext = Path.GetExtension(fileName ?? "").ToLowerInvariant();
            return ext == ".ifc" || ext == ".ifczip" || ext == ".ifcxml";
        }

        public vdIFCDocument New(LengthUnits unit) { return new vdIFCDocument { LengthUnit = unit }; }

        public vdIFCDocument Open(string fileName)
        {
            if (!File.Exists(fileName)) return null;
            var lines = File.ReadAllLines(fileName);
            if (lines.Length == 0 || !lines[0].StartsWith("IFC-STANDIN")) return null;
            var doc = new vdIFCDocument();
            vdIFCBuilding building = null;
            vdIFCBuildingStorey storey = null;
            foreach (var line in lines.Skip(1))
            {
                var f = line.Split('\t');
                if (f[0] == "BUILDING" && f.Length > 1) { building = doc.Project.Site.Buildings.Add(f[1]); storey = null; }
                else if (f[0] == "STOREY" && f.Length > 1 && building != null) storey = building.BuildingStoreys.Add(f[1]);
                else if (f[0] == "PRODUCT" && f.Length > 2 && storey != null) storey.Products.Add(new vdIFCProduct { Name = f[1], IFCType = f[2] });
            }
            return doc;
        }

        public bool Save(vdIFCDocument document, string fileName, vdIFCExportProperties properties)
        {
            if (document == null || string.IsNullOrEmpty(fileName)) return false;
            try
            {
                using (var w = new StreamWriter(fileName))
                {
                    w.WriteLine("IFC-STANDIN\t" + (properties ?? new vdIFCExportProperties()).IFCVersion + "\t" + document.LengthUnit);
                    WriteSets(w, document.Project.PropertiesGroup);
                    foreach (var p in document.Project.Site.Products) WriteProduct(w, p);
                    foreach (var b in document.Project.Site.Buildings)
                    {
                        w.WriteLine("BUILDING\t" + b.Name);
                        foreach (var s in b.BuildingStoreys)
                        {
                            w.WriteLine("STOREY\t" + s.Name);
                            foreach (var p in s.Products) WriteProduct(w, p);
                        }
                    }
                }
                return true;
            }
            catch (IOException) { return false; }
            catch (UnauthorizedAccessException) { return false; }
        }

        private static void WriteProduct(StreamWriter w, vdIFCProduct p)
        {
            w.WriteLine("PRODUCT\t" + p.Name + "\t" + p.IFCType + "\t" + p.Entities.Count);
            WriteSets(w, p.PropertiesGroup);
        }

        private static void WriteSets(StreamWriter w, vdIFCPropertiesGroup sets)
        {
            foreach (var s in sets)
                foreach (var x in s.Properties)
                    w.WriteLine("PROPERTY\t" + s.Name + "\t" + x.Name + "\t" + Convert.ToString(x.PropValue, CultureInfo.InvariantCulture) +
                                (x is vdXPropertyIFCQuantity q ? "\t" + q.UnitType : ""));
        }
    }
}
