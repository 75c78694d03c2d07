// Stand-in for VectorDraw.Actions, VectorDraw.Professional.Actions and VectorDraw.Render (the
// VectorDraw CAD engine's interactive actions and renderer). An action records the points the
// user picks; the render is a plain object figures are drawn to (nothing reaches the screen).
using System;
using System.Collections.Generic;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Render
{
    /// <summary>A render target: it keeps the figures drawn to it since the last Clear.</summary>
    public partial class vdRender
    {
        public List<vdFigure> Drawn { get; } = new List<vdFigure>();
        public void Clear() { Drawn.Clear(); }
    }
}

namespace VectorDraw.Actions
{
    /// <summary>A running user action on a layout: the cursor point, the reference point and the render.</summary>
    public partial class BaseAction
    {
        public BaseAction() { }
        public BaseAction(vdLayout layout) { Layout = layout; }
        public vdLayout Layout { get; set; }
        /// <summary>The cursor point, snapped to the ortho direction when ortho is on.</summary>
        public gPoint OrthoPoint { get; set; } = new gPoint();
        public gPoint CurrentPoint { get { return OrthoPoint; } set { OrthoPoint = value; } }
        public gPoint ReferencePoint { get; set; }
        public VectorDraw.Render.vdRender Render { get; set; } = new VectorDraw.Render.vdRender();
        public object Value { get; set; }
    }
}

namespace VectorDraw.Professional.Actions
{
    /// <summary>The idle action that follows the cursor when no command runs.</summary>
    public partial class ActionManager : VectorDraw.Actions.BaseAction
    {
        public ActionManager() { }
        public ActionManager(vdLayout layout) : base(layout) { }
    }
}
