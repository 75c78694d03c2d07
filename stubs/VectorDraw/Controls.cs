// Stand-in for the VectorDraw CAD engine's controls: vdControls.vdFramedControl (the framed
// drawing control), VectorDraw.Professional.Control.VectorDrawBaseControl (the drawing surface)
// and VectorDraw.Professional.Components.vdDocumentComponent (a document without a control).
// Plain WinForms controls holding a document; nothing is drawn on screen.
using System;
using System.ComponentModel;
using System.Windows.Forms;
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
            if (document != null)
            {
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

        protected override void OnMouseDown(MouseEventArgs e) { bool c = false; vdMouseDown?.Invoke(e, ref c); if (!c) base.OnMouseDown(e); }
        protected override void OnMouseUp(MouseEventArgs e) { bool c = false; vdMouseUp?.Invoke(e, ref c); if (!c) base.OnMouseUp(e); }
        protected override void OnMouseMove(MouseEventArgs e) { bool c = false; vdMouseMove?.Invoke(e, ref c); if (!c) base.OnMouseMove(e); }
        protected override void OnMouseWheel(MouseEventArgs e) { bool c = false; vdMouseWheel?.Invoke(e, ref c); if (!c) base.OnMouseWheel(e); }
        protected override void OnMouseLeave(EventArgs e) { bool c = false; vdMouseLeave?.Invoke(e, ref c); if (!c) base.OnMouseLeave(e); }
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
