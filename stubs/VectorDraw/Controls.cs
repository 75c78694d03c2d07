// Stand-in for the VectorDraw CAD engine's controls: vdControls.vdFramedControl (the framed
// drawing control), VectorDraw.Professional.Control.VectorDrawBaseControl (the drawing surface)
// and VectorDraw.Professional.Components.vdDocumentComponent (a document without a control).
// Plain WinForms controls holding a document. The drawing control paints the active layout's
// figures through its view (FigurePainter), turns the mouse pixel into the drawing point of the
// running action before it raises a mouse event, zooms on the wheel, pans on a middle drag (and a
// left drag while Pan runs), takes the two picks of a zoom window, ends Pan and zoom window on Esc
// and shows the document's ToolTipText in a tooltip beside the cursor.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Professional.Control
{
    public delegate void ActionDrawEventHandler(object sender, object action, bool isHideMode, ref bool cancel);
    public delegate void InitializeDocumentEventHandler(vdDocument document);
    public delegate void vdMouseEventHandler(MouseEventArgs e, ref bool cancel);
    public delegate void vdMouseLeaveEventHandler(EventArgs e, ref bool cancel);

    /// <summary>The drawing surface: a plain control holding the active document.</summary>
    [ToolboxItem(false)]
    public partial class VectorDrawBaseControl : UserControl
    {
        private vdDocument _document;

        public event ActionDrawEventHandler ActionDraw;
        public event InitializeDocumentEventHandler InitializeDocument;
        public event vdMouseEventHandler vdMouseDown;
        public event vdMouseEventHandler vdMouseUp;
        public event vdMouseEventHandler vdMouseMove;
        public event vdMouseEventHandler vdMouseWheel;
        public event vdMouseLeaveEventHandler vdMouseLeave;
        /// <summary>Raised when the control gets a new document, and when its document starts anew.</summary>
        public event EventHandler AfterNewDocument;

        /// <summary>The document shown; created on first use (raising InitializeDocument).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public vdDocument ActiveDocument
        {
            get
            {
                if (_document == null)
                {
                    _document = new vdDocument();
                    _document.ActionControl = this;
                    _document.AfterNewDocument += OnDocumentNew;
                    InitializeDocument?.Invoke(_document);
                    AfterNewDocument?.Invoke(this, EventArgs.Empty);
                }
                return _document;
            }
        }

        public void SetActiveDocument(vdDocument document)
        {
            if (_document != null) _document.AfterNewDocument -= OnDocumentNew;
            _document = document;
            Invalidate();
            if (document != null)
            {
                document.ActionControl = this;
                document.AfterNewDocument += OnDocumentNew;
                InitializeDocument?.Invoke(document);
                AfterNewDocument?.Invoke(this, EventArgs.Empty);
            }
        }

        private void OnDocumentNew(object sender, EventArgs e) { AfterNewDocument?.Invoke(this, e); }

        [Browsable(false)]
        public vdLayout LayOut { get { return ActiveDocument.ActiveLayOut; } }

        public void SetCustomMousePointer(Cursor cursor) { Cursor = cursor ?? Cursors.Default; }
        public void SetCursor(Cursor cursor) { Cursor = cursor ?? Cursors.Default; }

        /// <summary>Raises ActionDraw as a running action would; returns whether a handler cancelled.</summary>
        public bool RaiseActionDraw(object action, bool isHideMode)
        {
            bool cancel = false;
            ActionDraw?.Invoke(this, action, isHideMode, ref cancel);
            return cancel;
        }

        public VectorDrawBaseControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
        }

        /// <summary>World to pixels of the active layout's view in this control.</summary>
        private Matrix ToPixel(vdLayout layout)
        {
            return ((VectorDraw.Render.vdRender)layout.ActiveActionRender).World2Pixelmatrix;
        }

        /// <summary>Sets the running action's cursor point to the drawing point under the pixel.</summary>
        private void SetCursorPoint(Point pixel)
        {
            var layout = _document?.ActiveLayOut;
            var action = layout?.ActiveAction;
            if (action == null) return;
            var toPixel = ToPixel(layout);
            var p = toPixel.GetInvertion().Transform(new gPoint(pixel.X, pixel.Y, 0));
            action.Render.World2Pixelmatrix = toPixel;
            action.OrthoPoint = new gPoint(p.x, p.y, 0);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var doc = _document;
            var layout = doc?.ActiveLayOut;
            Color bk = doc?.Background ?? BackColor;
            e.Graphics.Clear(bk);
            if (layout == null) return;
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            var canvas = new VectorDraw.Render.GdiCanvas(e.Graphics);
            var toPixel = ToPixel(layout);
            VectorDraw.Render.FigurePainter.Paint(canvas, layout.Entities, toPixel, false, bk);
            if (layout.ActiveAction != null) VectorDraw.Render.FigurePainter.Paint(canvas, layout.ActiveAction.Render.Drawn, toPixel, false, bk);
            doc.RaiseDrawAfter(layout.ActiveAction?.Render);
            base.OnPaint(e);
        }

        private Point? _panFrom;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            SetCursorPoint(e.Location);
            bool c = false; vdMouseDown?.Invoke(e, ref c);
            if (!c && (e.Button == MouseButtons.Middle || e.Button == MouseButtons.Left && _document?.ViewCommand == "Pan") && _document != null && _document.OnActionStart("BaseAction_ActionPan"))
            {
                _document.ActiveLayOut.KeepView();
                _panFrom = e.Location;
            }
            if (!c) base.OnMouseDown(e);
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            SetCursorPoint(e.Location);
            _panFrom = null;
            bool c = false; vdMouseUp?.Invoke(e, ref c);
            // A right click ends the view command waiting for picks; a left click picks a zoom window corner.
            if (!c && e.Button == MouseButtons.Right && _document != null) _document.ViewCommand = null;
            if (!c && e.Button == MouseButtons.Left && _document?.ViewCommand == "ZoomW") PickWindowCorner();
            if (!c) base.OnMouseUp(e);
            Invalidate();
        }

        /// <summary>Keeps the first corner of a zoom window; the second zooms to the window the two span.</summary>
        private void PickWindowCorner()
        {
            var p = _document.ActiveLayOut.ActiveAction.OrthoPoint;
            if (_document.WindowCorner == null) { _document.WindowCorner = p; return; }
            _document.ViewCommand = null;
            _document.ZoomWindow(_document.WindowCorner, p);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            var layout = _document?.ActiveLayOut;
            if (_panFrom.HasValue && layout != null)
            {
                double px = layout.PixelSize;
                layout.ViewCenter = new gPoint(layout.ViewCenter.x - (e.X - _panFrom.Value.X) * px, layout.ViewCenter.y + (e.Y - _panFrom.Value.Y) * px, layout.ViewCenter.z);
                _panFrom = e.Location;
            }
            SetCursorPoint(e.Location);
            bool c = false; vdMouseMove?.Invoke(e, ref c);
            if (!c) base.OnMouseMove(e);
            var action = layout?.ActiveAction;
            if (action != null)
            {
                action.Render.Clear();
                RaiseActionDraw(action, false);
            }
            UpdateToolTip(e.Location);
            Invalidate();
        }

        private ToolTip _toolTip;

        /// <summary>
        /// Shows the document's ToolTipText (set by the handlers of the move) in a tooltip beside the
        /// cursor, at the document's ToolTipDispProps offset; hides it when the text is cleared.
        /// </summary>
        private void UpdateToolTip(Point pixel)
        {
            string text = _document?.ToolTipText ?? "";
            if (_toolTip == null)
            {
                if (text == "") return;
                _toolTip = new ToolTip();
                Disposed += (s, e) => _toolTip.Dispose();
            }
            if (text == "")
            {
                if (_toolTip.GetToolTip(this) == "") return;
                _toolTip.SetToolTip(this, null);
                _toolTip.Hide(this);
                return;
            }
            _toolTip.SetToolTip(this, text);
            var offset = _document.ToolTipDispProps.ToolTipOffset;
            _toolTip.Show(text, this, pixel.X + offset.X, pixel.Y + offset.Y);
        }

        /// <summary>The wheel zooms about the point under the mouse (0.8 of the view a notch in, 1.25 out).</summary>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            SetCursorPoint(e.Location);
            bool c = false; vdMouseWheel?.Invoke(e, ref c);
            var layout = _document?.ActiveLayOut;
            if (!c && layout != null && e.Delta != 0)
            {
                var at = layout.ActiveAction?.OrthoPoint ?? layout.ViewCenter;
                double f = e.Delta > 0 ? 0.8 : 1.25;
                layout.KeepView();
                layout.ViewCenter = new gPoint(at.x + (layout.ViewCenter.x - at.x) * f, at.y + (layout.ViewCenter.y - at.y) * f, layout.ViewCenter.z);
                layout.ViewSize *= f;
                Invalidate();
            }
            if (!c) base.OnMouseWheel(e);
        }

        /// <summary>Esc ends the view command waiting for picks (pan, zoom window), as the engine's running command ends.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape && _document != null) { _panFrom = null; _document.CommandAction.Cancel(); }
            base.OnKeyDown(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            bool c = false; vdMouseLeave?.Invoke(e, ref c);
            if (!c) base.OnMouseLeave(e);
            _toolTip?.Hide(this);
        }
    }
}

namespace vdControls
{
    /// <summary>The framed drawing control: a plain UserControl holding a VectorDrawBaseControl.</summary>
    public delegate void ChangeCoordEventHandler(short stype, double x, double y, double z, ref string NewString);

    public partial class vdFramedControl : UserControl
    {
        private readonly VectorDraw.Professional.Control.VectorDrawBaseControl _base;

        public vdFramedControl()
        {
            _base = new VectorDraw.Professional.Control.VectorDrawBaseControl { Dock = DockStyle.Fill, Name = "BaseControl" };
            Controls.Add(_base);
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public VectorDraw.Professional.Control.VectorDrawBaseControl BaseControl { get { return _base; } }

        /// <summary>Raised when the cursor's drawing coordinates change; NewString is the text shown for them, which a handler may change.</summary>
        public event ChangeCoordEventHandler ChangeCoord;

        /// <summary>Raises ChangeCoord for the point, with its text as "x, y, z" (3 decimals); returns the text a handler left.</summary>
        public string RaiseChangeCoord(short stype, double x, double y, double z)
        {
            string text = string.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:N3}, {1:N3}, {2:N3}", x, y, z);
            ChangeCoord?.Invoke(stype, x, y, z, ref text);
            return text;
        }

        [Browsable(false)]
        public vdDocument ActiveDocument { get { return _base.ActiveDocument; } }

        public bool DisplayPolarCoord { get; set; }
        public uint HistoryLines { get; set; } = 3;
        public uint PropertyGridWidth { get; set; } = 300;
        public bool EnableAutoGripOn { get; set; } = true;
        public bool DisableVdrawDxf { get; set; }
        public string LoadMenutxt { get; set; } = "";
        public string LoadCommandstxt { get; set; } = "";
        public System.Drawing.Size ImageScalingSize { get; set; } = new System.Drawing.Size(16, 16);
        public bool ShowCommandLine { get; set; }
        public bool ShowLayoutTab { get; set; }
        public bool ShowPropertyGrid { get; set; }
        public bool ShowStatusBar { get; set; }
        public bool ShowMenu { get; set; }

        public void SetStatusBarText(string text) { Text = text; }
    }
}

namespace VectorDraw.Professional.Components
{
    /// <summary>A document without a control, for building drawings in code.</summary>
    public class vdDocumentComponent : Component
    {
        public vdDocumentComponent() { }
        public vdDocumentComponent(IContainer container) { container?.Add(this); }
        public vdDocument Document { get; } = new vdDocument();
    }
}
