// Stand-in for VectorDraw.Professional.vdObjects.vdDocument and vdLayout (the VectorDraw CAD
// engine's drawing document). The document keeps its layouts, layers, blocks and tables; the
// zooms set the active layout's view and a redraw repaints the drawing control that shows it.
// Open/SaveAs read and write the stand-in's own plain text format (see DrawingFile), SaveAs a
// .pdf file writes a PDF of the active layout (see PdfExport).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.Internal;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>A model or paper space: its figures and view.</summary>
    [Serializable]
    public partial class vdLayout : vdPrimary
    {
        public vdLayout() { }
        public vdLayout(vdDocument doc, string name) { SetUnRegisterDocument(doc); Name = name; Entities.Owner = doc; ActiveAction = new VectorDraw.Professional.Actions.ActionManager(this); }
        public string Name { get; set; } = "Model";
        public vdEntities Entities { get; set; } = new vdEntities();
        public Box BoundingBox { get { return Entities.GetBoundingBox(); } }
        public Box GetExtents() { return Entities.GetBoundingBox(); }
        public gPoint ViewCenter { get; set; } = new gPoint();
        public Color BkColorEx { get; set; } = Color.White;
        /// <summary>The running action; the idle ActionManager when no command runs.</summary>
        public VectorDraw.Actions.BaseAction ActiveAction { get; set; }
        public double ViewSize { get; set; } = 10;
        public void ZoomExtents()
        {
            var b = Entities.GetBoundingBox();
            if (b.IsEmpty) return;
            KeepView();
            // The box as the view sees it, through the view's turn.
            var r = ViewRotation;
            b.TransformBy(r);
            ViewCenter = r.GetInvertion().Transform(b.MidPoint);
            // The view size is the view's height: a wide drawing takes the height its width
            // needs in the control's shape.
            var c = Document?.ActionControl;
            double aspect = c != null && c.Width > 0 && c.Height > 0 ? (double)c.Height / c.Width : 1;
            // A twentieth is left free around the drawing.
            ViewSize = Math.Max(b.Height, b.Width * aspect) * 1.05;
            if (ViewSize <= 0) ViewSize = 10;
            Document?.ActionControl?.Invalidate();
        }
        public void ZoomScale(double scale) { KeepView(); if (scale != 0) ViewSize *= scale; Document?.ActionControl?.Invalidate(); }
        private readonly Stack<Tuple<gPoint, double>> _views = new Stack<Tuple<gPoint, double>>();
        /// <summary>Keeps the view a zoom or pan is about to replace, for ZoomPrevious.</summary>
        internal void KeepView() { _views.Push(Tuple.Create(ViewCenter, ViewSize)); }
        /// <summary>Goes back to the view the last zoom or pan replaced; false when there is none.</summary>
        public bool ZoomPrevious()
        {
            if (_views.Count == 0) return false;
            var v = _views.Pop();
            ViewCenter = v.Item1; ViewSize = v.Item2;
            Document?.ActionControl?.Invalidate();
            return true;
        }
    }

    [Serializable]
    public class vdLayouts : vdCollections.vdNamedCollection<vdLayout>
    {
        public vdLayouts() : base(l => l.Name) { }
    }

    /// <summary>The drawing document.</summary>
    [Serializable]
    public partial class vdDocument : vdPrimary
    {
        public vdDocument()
        {
            SetUnRegisterDocument(this);
            New();
        }

        public event EventHandler AfterOpenDocument;
        public event EventHandler AfterNewDocument;

        public string FileName { get; set; } = "";
        public vdLayout Model { get; private set; }
        public vdLayouts LayOuts { get; private set; }
        public vdLayout ActiveLayOut { get; set; }
        public vdLayers Layers { get; private set; }
        public vdLayer ActiveLayer { get; set; }
        public vdBlocks Blocks { get; private set; }
        public vdHatchPatterns HatchPatterns { get; private set; }
        public vdLineTypes LineTypes { get; private set; }
        public vdImageDefs Images { get; private set; }
        public vdSelections Selections { get; private set; }
        public vdArray<vdGroup> Groups { get; private set; } = new vdArray<vdGroup>();
        public vdTextStyles TextStyles { get; } = new vdTextStyles();
        public vdDimstyles DimStyles { get; } = new vdDimstyles();
        public vdPalette Palette { get; } = new vdPalette { Color.Black, Color.Red, Color.Yellow, Color.Green, Color.Cyan, Color.Blue, Color.Magenta, Color.White };
        public VectorDraw.Render.vdRenderGlobalProperties GlobalRenderProperties { get; } = new VectorDraw.Render.vdRenderGlobalProperties();
        public Color Background { get; set; } = Color.White;
        public bool ShowUCSAxis { get; set; }
        public bool EnableAutoGripOn { get; set; } = true;
        public bool PenCapsSquare { get; set; }
        public bool UndoHistoryEnabled { get; set; } = true;
        public bool IsModified { get; set; }
        public object Tag2 { get; set; }
        public int ImageSaveSize { get; set; } = 800;

        /// <summary>Starts an empty drawing: one model layout, layer "0", the line types the code names.</summary>
        public void New()
        {
            Model = new vdLayout(this, "Model");
            LayOuts = new vdLayouts { Owner = this };
            ActiveLayOut = Model;
            Layers = new vdLayers { Owner = this };
            ActiveLayer = Layers.Add("0");
            Blocks = new vdBlocks { Owner = this };
            HatchPatterns = new vdHatchPatterns { Owner = this };
            LineTypes = new vdLineTypes { Owner = this };
            foreach (var name in StandardLineTypes) LineTypes.Add(name);
            Images = new vdImageDefs { Owner = this };
            Selections = new vdSelections();
            Groups = new vdArray<vdGroup>();
            FileName = "";
            IsModified = false;
            AfterNewDocument?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The line types a new drawing holds: those the code names (SOLID first).</summary>
        static readonly string[] StandardLineTypes = { "SOLID", "CONTINUOUS", "DASHED", "HIDDEN", "HIDDEN2", "DOT", "CENTER", "CENTER2", "DASHDOT2", "PHANTOM", "PHANTOM2", "PHANTOMX2", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0" };

        public vdEntities ActiveLayOutEntities { get { return ActiveLayOut.Entities; } }

        public void ClearLayoutEntities() { Model.Entities.RemoveAll(); }
        public void ZoomExtents() { ActiveLayOut.ZoomExtents(); }
        public void ZoomScale(double scale) { ActiveLayOut.ZoomScale(scale); }
        public void ZoomWindow(gPoint p1, gPoint p2)
        {
            var r = ActiveLayOut.ViewRotation;
            var b = new Box(p1, p2);
            b.TransformBy(r);
            var c = ActionControl;
            double aspect = c != null && c.Width > 0 && c.Height > 0 ? (double)c.Height / c.Width : 1;
            // A window of no size (both picks on one point) leaves the view as it is.
            double size = Math.Max(b.Height, b.Width * aspect);
            if (size <= 0) return;
            ActiveLayOut.KeepView();
            ActiveLayOut.ViewCenter = r.GetInvertion().Transform(b.MidPoint);
            ActiveLayOut.ViewSize = size;
            Redraw(true);
        }
        /// <summary>Repaints the drawing control that shows the document.</summary>
        public void Redraw(bool refresh) { ActionControl?.Invalidate(); }
        public new void Update() { ActionControl?.Invalidate(); }
        public new void Invalidate() { ActionControl?.Invalidate(); }

        /// <summary>Finds an object by handle among the layouts' figures, layers and blocks.</summary>
        public vdPrimary FindFromHandle(long handle)
        {
            return (vdPrimary)Model.Entities.FindFromHandle(handle)
                ?? LayOuts.SelectMany(l => l.Entities).FirstOrDefault(f => f.Handle == handle)
                ?? (vdPrimary)Layers.FirstOrDefault(l => l.Handle == handle)
                ?? Blocks.FirstOrDefault(b => b.Handle == handle);
        }

        /// <summary>Reads a drawing written by SaveAs; False when the file is missing or not in that format.</summary>
        public bool Open(string fileName)
        {
            try
            {
                New();
                DrawingFile.Read(this, fileName);
                FileName = fileName;
                AfterOpenDocument?.Invoke(this, EventArgs.Empty);
                return true;
            }
            catch (Exception ex) when (ex is System.IO.IOException || ex is FormatException || ex is UnauthorizedAccessException)
            {
                return false;
            }
        }

        /// <summary>Writes the model's figures, layers and blocks in the stand-in's text format; a .pdf file as a PDF of the active layout.</summary>
        public bool SaveAs(string fileName)
        {
            if (string.Equals(System.IO.Path.GetExtension(fileName ?? ""), ".pdf", StringComparison.OrdinalIgnoreCase)) return SavePdf(fileName);
            try
            {
                DrawingFile.Write(this, fileName);
                FileName = fileName;
                IsModified = false;
                return true;
            }
            catch (Exception ex) when (ex is System.IO.IOException || ex is UnauthorizedAccessException)
            {
                return false;
            }
        }

        public bool Save() { return !string.IsNullOrEmpty(FileName) && SaveAs(FileName); }
        public void Close() { New(); }
    }
}
