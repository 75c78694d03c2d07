// Stand-in for the VectorDraw members that 042 (Applications.WindowsForms: ToolsHandler, print
// settings and preview) calls: object snap and drawing modes of the document, the interactive
// command actions and dialogs (which need a user at the drawing and so do nothing here), the
// layout's printer, and the point-in-region test of the print grips.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Geometry
{
    /// <summary>Object snap modes, combinable. onothing switches snapping off while keeping the chosen modes.</summary>
    [Flags]
    public enum OsnapMode
    {
        NONE = 0,
        OnEndPoint = 1,
        OnMidPoint = 2,
        OnCenter = 4,
        OnNode = 8,
        OnQuadrant = 16,
        OnIntersection = 32,
        OnInsertion = 64,
        OnPerpendicular = 128,
        OnTangent = 256,
        OnNearest = 512,
        OnApparentInt = 1024,
        onothing = 0x8000
    }

    /// <summary>A closed polygon in the XY plane.</summary>
    public class Region
    {
        private readonly gPoints _points;
        public Region(gPoints points) { _points = points ?? new gPoints(); }

        /// <summary>True when the point lies inside the polygon (even-odd rule), in XY.</summary>
        public bool IsPointInside(gPoint p)
        {
            if (p == null || _points.Count < 3) return false;
            bool inside = false;
            for (int i = 0, j = _points.Count - 1; i < _points.Count; j = i++)
            {
                gPoint a = _points[i], b = _points[j];
                if ((a.y > p.y) != (b.y > p.y) && p.x < (b.x - a.x) * (p.y - a.y) / (b.y - a.y) + a.x)
                    inside = !inside;
            }
            return inside;
        }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public delegate void ActionStartEventHandler(object sender, string actionName, ref bool cancel);

    public partial class vdDocument
    {
        public OsnapMode osnapMode { get; set; } = OsnapMode.OnEndPoint | OsnapMode.OnMidPoint | OsnapMode.OnIntersection;
        public bool OrthoMode { get; set; }
        public bool SnapMode { get; set; }
        public bool GridMode { get; set; }

        /// <summary>The control the user draws on; none until a drawing control shows the document.</summary>
        public System.Windows.Forms.Control ActionControl { get; set; }
        /// <summary>The view command waiting for the user's picks on the control: "Pan" or "ZoomW" (see Controls).</summary>
        internal string ViewCommand;
        /// <summary>The first corner picked for "ZoomW".</summary>
        internal gPoint WindowCorner;

        /// <summary>Starts a view command waiting for picks; the control takes the keyboard, so that Esc reaches it.</summary>
        internal void StartViewCommand(string name) { ViewCommand = name; WindowCorner = null; ActionControl?.Focus(); }

        /// <summary>Raised before a user action starts; a handler may cancel it.</summary>
        public event ActionStartEventHandler ActionStart;

        /// <summary>Raises ActionStart; false when a handler cancelled the action.</summary>
        public bool OnActionStart(string actionName)
        {
            bool cancel = false;
            ActionStart?.Invoke(this, actionName, ref cancel);
            return !cancel;
        }

        /// <summary>Removes the layers that no figure of any layout uses (layer "0" and the active layer stay).</summary>
        public void Purge()
        {
            var used = new HashSet<object>(LayOuts.Cast<vdLayout>().Append(Model).SelectMany(l => l.Entities).Select(f => (object)f.Layer).Where(l => l != null));
            foreach (var layer in Layers.ToList())
                if (layer.Name != "0" && layer != ActiveLayer && !used.Contains(layer))
                    Layers.RemoveItem(layer);
        }
    }

    public partial class vdCommandAction
    {
        /// <summary>Ends the view command waiting for picks (pan, zoom window); false when none waits.</summary>
        public bool Cancel() { bool waiting = _doc.ViewCommand != null; _doc.ViewCommand = null; return waiting; }
        /// <summary>The stand-in keeps no command history, so there is none to undo or redo.</summary>
        public bool Undo(string what = "") { return false; }
        public bool Redo(string what = "") { return false; }
    }

    public partial class vdActionUtility
    {
        /// <summary>Pan: a left drag on the drawing control moves the view until a right click or Esc ends it.</summary>
        public StatusCode getUserPan() { _doc.StartViewCommand("Pan"); return StatusCode.Success; }
    }

    public partial class vdPrint
    {
        /// <summary>The layout printed, set by vdLayout.Printer.</summary>
        [NonSerialized] internal vdLayout Layout;
        public bool ScaleToFit { get; set; }
        /// <summary>Prints the whole drawing: the print window becomes the layout's extents.</summary>
        public void PrintExtents() { if (Layout != null) PrintWindow = Layout.GetExtents(); }
        public void PrintScaleToFit() { ScaleToFit = true; }
    }

    public partial class vdLayout
    {
        private vdPrint _printer;
        public vdPrint Printer { get { return _printer ?? (_printer = new vdPrint { Layout = this }); } }

        /// <summary>The drawing units one screen pixel covers: the view height over the control's height (400 pixels when not shown).</summary>
        public double PixelSize
        {
            get
            {
                var c = Document?.ActionControl;
                int h = c != null && c.Visible && c.Height > 0 ? c.Height : 400;
                return ViewSize / h;
            }
        }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdPolyline
    {
        /// <summary>The points along the polyline (its vertices; arcs are taken as chords).</summary>
        public gPoints GetSamplePoints() { return VertexList.ToGPoints(); }
    }
}

namespace vdControls
{
    public partial class vdFramedControl
    {
        /// <summary>The panes of the framed control (command line, layout tabs, property grid...).</summary>
        public enum LayoutStyle
        {
            None = 0,
            CommandLine = 1,
            LayoutTab = 2,
            PropertyGrid = 3,
            StatusBar = 4,
            ToolBar = 5,
            Menu = 6,
            Scrollable = 7,
            Ruler = 8,
            Grid = 9,
            UcsIcon = 10,
            EnableViewFrame = 11,
            Full = 12,
            GroupLayout = 13,
            // Other names 044 (Architectural) uses for the panes above.
            Cmdline = CommandLine, ShowCommandPrompt = CommandLine,
            Layout = LayoutTab, ShowLayoutTabs = LayoutTab, LayoutDocumentTabs = LayoutTab, ShowLayoutsPanel = LayoutTab,
            LayoutOutLookButtons_Minimal = LayoutTab, MultiRowBalanced = LayoutTab, SingleRowSizeToFit = LayoutTab, ShowCustomLayoutText = LayoutTab,
            Properties = PropertyGrid, PropertiesExplorer = PropertyGrid, ShowPropertiesPalette = PropertyGrid,
            MenuBar = Menu, OpenSaveSQL = Menu,
            Scrollbar = Scrollable, ScrollBars = Scrollable, ShowHorizScrollbar = Scrollable, ShowHorizontalScrollBar = Scrollable,
            ShowVertScrollbar = Scrollable, ShowVerticalScrollBar = Scrollable,
            Rulers = Ruler, FullScreen = Full
        }

        private readonly HashSet<LayoutStyle> _shown = new HashSet<LayoutStyle>();

        public void SetLayoutStyle(LayoutStyle style, bool show)
        {
            if (show) _shown.Add(style); else _shown.Remove(style);
        }

        public bool GetLayoutStyle(LayoutStyle style) { return _shown.Contains(style); }
    }
}

namespace VectorDraw.Professional.ActionUtilities
{
    /// <summary>
    /// The interactive commands of VectorDraw (draw, modify, dimension, 3-D views). Each waits for
    /// the user to pick on the drawing; the stand-in has no user there, so each returns false and
    /// leaves the document unchanged. The zooms act on the active layout; zoom window takes the
    /// next two picks on the drawing control (see Controls).
    /// </summary>
    public static class vdCommandAction
    {
        private static bool Interactive(vdDocument doc, string name) { return false; }

        public static bool ZoomE_Ex(vdDocument doc) { doc?.ZoomExtents(); return doc != null; }
        public static bool ZoomIn_Ex(vdDocument doc) { doc?.ActiveLayOut.ZoomScale(0.5); return doc != null; }
        public static bool ZoomOut_Ex(vdDocument doc) { doc?.ActiveLayOut.ZoomScale(2); return doc != null; }
        /// <summary>Zoom window: the next two left clicks on the drawing control are the window's corners.</summary>
        public static bool ZoomW_Ex(vdDocument doc) { if (doc == null) return false; doc.StartViewCommand("ZoomW"); return true; }
        public static bool ZoomP_Ex(vdDocument doc) { return doc != null && doc.ActiveLayOut.ZoomPrevious(); }
        /// <summary>
        /// Prints the active layout as its printer is set: the print dialog chooses the printer;
        /// "print to file" asks for a PDF file name and writes the PDF there. False when cancelled
        /// or when nothing could be printed.
        /// </summary>
        public static bool PrintEx(vdDocument doc)
        {
            if (doc?.ActiveLayOut == null) return false;
            var printer = doc.ActiveLayOut.Printer;
            using (var dlg = new PrintDialog { AllowPrintToFile = true, UseEXDialog = true })
            {
                if (!string.IsNullOrEmpty(printer.PrinterName) && !printer.PrinterName.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase))
                    dlg.PrinterSettings.PrinterName = printer.PrinterName;
                if (dlg.ShowDialog() != DialogResult.OK) return false;
                if (dlg.PrinterSettings.PrintToFile)
                {
                    using (var sfd = new SaveFileDialog { Filter = "PDF Files (*.pdf)|*.pdf", DefaultExt = "pdf", AddExtension = true })
                    {
                        if (sfd.ShowDialog() != DialogResult.OK) return false;
                        printer.PrinterName = sfd.FileName;
                    }
                }
                else printer.PrinterName = dlg.PrinterSettings.PrinterName;
                return printer.PrintOut();
            }
        }
        public static bool GetDistanceEx(vdDocument doc) { return Interactive(doc, "Dist"); }
        public static bool EditAttribEx(vdDocument doc) { return Interactive(doc, "EditAttrib"); }
        public static bool AddAttributeEx(vdDocument doc) { return Interactive(doc, "AddAttribute"); }
        public static bool WriteBlockEx(vdDocument doc) { return Interactive(doc, "WriteBlock"); }
        public static bool MakeBlockEx(vdDocument doc) { return Interactive(doc, "MakeBlock"); }
        public static bool ImageEx(vdDocument doc) { return Interactive(doc, "Image"); }
        public static bool InsertEx(vdDocument doc) { return Interactive(doc, "Insert"); }
        public static bool TextEx(vdDocument doc) { return Interactive(doc, "Text"); }
        public static bool PointEx(vdDocument doc) { return Interactive(doc, "Point"); }
        public static bool LineEx(vdDocument doc) { return Interactive(doc, "Line"); }
        public static bool PolylineEx(vdDocument doc) { return Interactive(doc, "Polyline"); }
        public static bool RectEx(vdDocument doc) { return Interactive(doc, "Rect"); }
        public static bool CircleEx(vdDocument doc) { return Interactive(doc, "Circle"); }
        public static bool EllipseEx(vdDocument doc) { return Interactive(doc, "Ellipse"); }
        public static bool ArcEx(vdDocument doc) { return Interactive(doc, "Arc"); }
        public static bool DimRotatedVer(vdDocument doc) { return Interactive(doc, "DimVer"); }
        public static bool DimRotatedHor(vdDocument doc) { return Interactive(doc, "DimHor"); }
        public static bool DimAligned(vdDocument doc) { return Interactive(doc, "DimAligned"); }
        public static bool DimAngular(vdDocument doc) { return Interactive(doc, "DimAngular"); }
        public static bool DimDiameter(vdDocument doc) { return Interactive(doc, "DimDiameter"); }
        public static bool DimRadial(vdDocument doc) { return Interactive(doc, "DimRadial"); }
        public static bool MoveEx(vdDocument doc) { return Interactive(doc, "Move"); }
        public static bool EraseEx(vdDocument doc) { return Interactive(doc, "Erase"); }
        public static bool CopyEx(vdDocument doc) { return Interactive(doc, "Copy"); }
        public static bool RotateEx(vdDocument doc) { return Interactive(doc, "Rotate"); }
        public static bool OffsetEx(vdDocument doc) { return Interactive(doc, "Offset"); }
        public static bool StretchEx(vdDocument doc) { return Interactive(doc, "Stretch"); }
        public static bool ScaleEx(vdDocument doc) { return Interactive(doc, "Scale"); }
        public static bool ExplodeEx(vdDocument doc) { return Interactive(doc, "Explode"); }
        public static bool FilletEx(vdDocument doc) { return Interactive(doc, "Fillet"); }
        public static bool FilletRadiusEx(vdDocument doc) { return Interactive(doc, "FilletRadius"); }
        public static bool TrimEx(vdDocument doc) { return Interactive(doc, "Trim"); }
        public static bool ExtendEx(vdDocument doc) { return Interactive(doc, "Extend"); }
        public static bool MirrorEx(vdDocument doc) { return Interactive(doc, "Mirror"); }
        public static bool View3D_Vrot(vdDocument doc) { return Interactive(doc, "3DVrot"); }
        public static bool View3D_Wire(vdDocument doc) { return Interactive(doc, "3DWire"); }
        public static bool View3D_ShadeOn(vdDocument doc) { return Interactive(doc, "3DShadeOn"); }
        public static bool View3D_Shade(vdDocument doc) { return Interactive(doc, "3DShade"); }
        public static bool View3D_VTop(vdDocument doc) { return Interactive(doc, "3DVTop"); }
        public static bool View3D_VBottom(vdDocument doc) { return Interactive(doc, "3DVBottom"); }
        public static bool View3D_VFront(vdDocument doc) { return Interactive(doc, "3DVFront"); }
        public static bool View3D_VBack(vdDocument doc) { return Interactive(doc, "3DVBack"); }
        public static bool View3D_VLeft(vdDocument doc) { return Interactive(doc, "3DVLeft"); }
        public static bool View3D_VRight(vdDocument doc) { return Interactive(doc, "3DVRight"); }
        public static bool View3D_VISW(vdDocument doc) { return Interactive(doc, "3DVISW"); }
        public static bool View3D_VISE(vdDocument doc) { return Interactive(doc, "3DVISE"); }
        public static bool View3D_VINW(vdDocument doc) { return Interactive(doc, "3DVINW"); }
        public static bool View3D_VINE(vdDocument doc) { return Interactive(doc, "3DVINE"); }
        public static bool View3D_Render(vdDocument doc) { return Interactive(doc, "3DRender"); }
        public static bool View3D_Hide(vdDocument doc) { return Interactive(doc, "3DHide"); }
        public static bool View3D_Wire2d(vdDocument doc) { return Interactive(doc, "3DWire2d"); }
        public static bool PanEx(vdDocument doc) { return Interactive(doc, "Pan"); }
        /// <summary>Clipboard commands pick the figures on the drawing: nobody picks here.</summary>
        public static bool ClipCopyEx(vdDocument doc) { return Interactive(doc, "ClipCopy"); }
        public static bool ClipCutEx(vdDocument doc) { return Interactive(doc, "ClipCut"); }
        public static bool ClipPasteEx(vdDocument doc) { return Interactive(doc, "ClipPaste"); }
    }
}

namespace VectorDraw.Professional.Dialogs
{
    /// <summary>
    /// VectorDraw's own editing dialogs (layers, styles, images, print manager...). The stand-in
    /// has none of them: each tells the user so and changes nothing.
    /// </summary>
    internal static class StandInDialog
    {
        internal static bool NotAvailable(string name)
        {
            MessageBox.Show($"The {name} dialog of the drawing engine is not available in this build.", name, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }
    }

    public static class LayersDialog { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Layers"); } }
    public static class frmTextStyle { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Text styles"); } }
    public static class frmDimStyle { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Dimension styles"); } }
    public static class frmPointStyleDialog { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Point style"); } }
    public static class frmMultilineStyles { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Multiline styles"); } }
    public static class EditAttribDialog { public static bool Show(vdDocument doc, VectorDraw.Professional.vdFigures.vdInsert insert) { return StandInDialog.NotAvailable("Attributes"); } }
    public static class FrmImageDefs { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Images"); } }
    public static class frmLightManager { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("Lights"); } }
    public static class frmXrefManager { public static bool Show(vdDocument doc) { return StandInDialog.NotAvailable("External references"); } }
    public static class frmVPortsLayoutSplit { public static bool Show(vdDocument doc, object layout) { return StandInDialog.NotAvailable("Viewports"); } }
    public static class GetHatchPatternsDialog { public static bool Show(vdDocument doc, object owner, object pattern) { return StandInDialog.NotAvailable("Hatch patterns"); } }
    public static class frmLayoutPrintManager { public static bool Show(vdDocument doc, bool a, bool b, bool c, string d) { return StandInDialog.NotAvailable("Print manager"); } }
}

namespace VectorDraw.Generics
{
    /// <summary>VectorDraw's collection editor (line types...): not available in the stand-in.</summary>
    public class vdCollectionEditor
    {
        public vdCollectionEditor(object collection, bool allowEdit) { }
        public DialogResult ShowDialog()
        {
            VectorDraw.Professional.Dialogs.StandInDialog.NotAvailable("Collection editor");
            return DialogResult.Cancel;
        }
    }
}
