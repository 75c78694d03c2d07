// Stand-in for VectorDraw.Professional.vdPrimaries and vdObjects' colour/hatch types (the
// VectorDraw CAD engine's base objects): vdPrimary, vdFigure, vdLayer, vdBlock, vdHatchPattern,
// vdColor, vdHatchProperties. Objects keep what the code puts in them; nothing is rendered.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>A pen or fill colour: a system colour, or "foreground", or by layer/block.</summary>
    [Serializable]
    public partial class vdColor
    {
        private Color _color = Color.White;
        public vdColor() { }
        public vdColor(Color c) { SystemColor = c; }
        public vdColor(Color c, int alpha) { SystemColor = c; AlphaBlending = (byte)Math.Max(0, Math.Min(255, alpha)); }
        public vdColor(vdColor c) { if (c != null) { _color = c._color; IsForGround = c.IsForGround; ByLayer = c.ByLayer; ByBlock = c.ByBlock; AlphaBlending = c.AlphaBlending; ColorIndex = c.ColorIndex; } }

        /// <summary>Setting a colour clears the foreground/by-layer/by-block flags.</summary>
        public Color SystemColor
        {
            get { return IsForGround ? Color.Black : _color; }
            set { _color = value; IsForGround = false; ByLayer = false; ByBlock = false; if (value.A != 255) AlphaBlending = value.A; }
        }
        public bool IsForGround { get; set; }
        public bool ByLayer { get; set; }
        public bool ByBlock { get; set; }
        public byte AlphaBlending { get; set; } = 255;
        public short ColorIndex { get; set; } = -1;

        public void SetColorIndex(short i) { ColorIndex = i; }
        /// <summary>A new colour with the same colour and flags.</summary>
        public object Clone() { return new vdColor(this); }
        public void CopyFrom(vdColor c) { if (c != null) { _color = c._color; IsForGround = c.IsForGround; ByLayer = c.ByLayer; ByBlock = c.ByBlock; AlphaBlending = c.AlphaBlending; ColorIndex = c.ColorIndex; } }
        public override string ToString() { return IsForGround ? "Foreground" : ByLayer ? "ByLayer" : ByBlock ? "ByBlock" : _color.Name; }
    }

    /// <summary>How a closed curve is filled.</summary>
    [Serializable]
    public class vdHatchProperties
    {
        public vdHatchProperties() { }
        public vdHatchProperties(VdConstFill mode) { FillMode = mode; }
        public vdColor FillColor { get; set; } = new vdColor();
        public vdColor FillBkColor { get; set; } = new vdColor();
        public VdConstFill FillMode { get; set; } = VdConstFill.VdFillModeOutlines;
        public vdPrimaries.vdHatchPattern HatchPattern { get; set; }
        public double HatchScale { get; set; } = 1;
        public double HatchAngle { get; set; }
        public bool DrawBoundary { get; set; } = true;
    }
}

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>Anything that lives in a document.</summary>
    [Serializable]
    public partial class vdPrimary
    {
        private vdDocument _document;
        private static long _nextHandle = 1;

        public vdPrimary() { Handle = _nextHandle++; }

        public vdDocument Document { get { return _document; } set { _document = value; } }
        public long Handle { get; private set; }
        public bool Deleted { get; set; }
        public object Tag { get; set; }
        public string Label { get; set; } = "";

        /// <summary>Sets the owning document without adding this object to any collection.</summary>
        public void SetUnRegisterDocument(vdDocument document) { _document = document; }
        public virtual void Update() { }
        public virtual void Invalidate() { }
        public virtual void MatchProperties(vdPrimary other, vdDocument doc) { }

        /// <summary>Layer, pen and other defaults from the owning document (nothing for plain objects).</summary>
        public virtual void setDocumentDefaults() { }

        /// <summary>A copy of this object belonging to <paramref name="document"/>.</summary>
        public virtual vdPrimary Clone(vdDocument document)
        {
            var c = (vdPrimary)MemberwiseClone();
            c.Handle = _nextHandle++;
            c._document = document;
            return c;
        }
    }

}

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>A drawable entity with pen properties, a layer and a bounding box.</summary>
    [Serializable]
    public partial class vdFigure : vdPrimary
    {
        private vdColor _penColor = new vdColor { IsForGround = true };
        public vdColor PenColor { get { return _penColor; } set { _penColor = value ?? new vdColor(); } }
        public VdConstLineWeight LineWeight { get; set; } = VdConstLineWeight.vdLnWtByLwDefault;
        public vdLineType LineType { get; set; }
        public double LineTypeScale { get; set; } = 1;
        public double PenWidth { get; set; }
        public vdLayer Layer { get; set; }
        public string ToolTip { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool Selectable { get; set; } = true;
        public bool Highlight { get; set; }
        public Dictionary<string, object> XProperties { get; } = new Dictionary<string, object>();

        /// <summary>Takes layer and pen defaults from the owning document.</summary>
        public override void setDocumentDefaults()
        {
            if (Document == null) return;
            Layer = Document.ActiveLayer;
            LineWeight = VdConstLineWeight.vdLnWtByLwDefault;
            PenColor = new vdColor { ByLayer = true, IsForGround = true };
        }

        /// <summary>The points that define the figure, in world coordinates.</summary>
        public virtual gPoints GetDefinitionPoints() { return new gPoints(); }

        public virtual Box BoundingBox
        {
            get { Box b = new Box(); foreach (gPoint p in GetDefinitionPoints()) b.AddPoint(p); return b; }
        }

        public virtual void Transformby(Matrix m) { }

        /// <summary>Simpler figures making up this one (empty for figures that are already simple).</summary>
        public virtual vdEntities Explode() { return new vdEntities(); }

        public virtual vdFigure CloneFigure() { var f = (vdFigure)MemberwiseClone(); f._penColor = new vdColor(_penColor); return f; }
        public object Clone() { return CloneFigure(); }
        public override vdPrimary Clone(vdDocument document) { var f = CloneFigure(); f.SetUnRegisterDocument(document); return f; }

        public virtual bool IntersectWith(vdFigure other, VdConstInters mode, gPoints points)
        {
            return Internal.Intersections.Intersect(this, other, mode, points);
        }

        /// <summary>Draws the figure to the render (the stand-in's render just keeps it).</summary>
        public virtual void Draw(VectorDraw.Render.vdRender render) { render?.Drawn.Add(this); }
    }

    /// <summary>A named line pattern.</summary>
    [Serializable]
    public class vdLineType : vdPrimary
    {
        public vdLineType() { }
        public vdLineType(string name) { Name = name; }
        public string Name { get; set; } = "";
        public override string ToString() { return Name; }
    }

    /// <summary>A drawing layer.</summary>
    [Serializable]
    public partial class vdLayer : vdPrimary
    {
        public vdLayer() { }
        public vdLayer(vdDocument doc, string name) { SetUnRegisterDocument(doc); Name = name; }
        public string Name { get; set; } = "";
        public vdColor PenColor { get; set; } = new vdColor { IsForGround = true };
        public VdConstLineWeight LineWeight { get; set; } = VdConstLineWeight.vdLnWtByLwDefault;
        public bool Frozen { get; set; }
        public bool Lock { get; set; }
        public bool Visible { get => !Frozen; set => Frozen = !value; }
        public override string ToString() { return Name; }
    }

    /// <summary>A named group of entities inserted by vdInsert.</summary>
    [Serializable]
    public partial class vdBlock : vdPrimary
    {
        public vdBlock() { }
        public vdBlock(vdDocument doc) { SetUnRegisterDocument(doc); }
        public vdBlock(vdDocument doc, string name) { SetUnRegisterDocument(doc); Name = name; }
        public string Name { get; set; } = "";
        public gPoint Origin { get; set; } = new gPoint();
        public vdEntities Entities { get; set; } = new vdEntities();
        public string Description { get; set; } = "";
        public Box BoundingBox { get { return Entities.GetBoundingBox(); } }
        public override string ToString() { return Name; }
    }

    /// <summary>A named hatch pattern made of pattern lines.</summary>
    [Serializable]
    public class vdHatchPattern : vdPrimary
    {
        public vdHatchPattern() { }
        public vdHatchPattern(vdDocument doc, string name) { SetUnRegisterDocument(doc); Name = name; }
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public VectorDraw.DrawElements.grPatternLines PatternLines { get; } = new VectorDraw.DrawElements.grPatternLines();
        public override string ToString() { return Name; }
    }

}

namespace VectorDraw.DrawElements
{
    /// <summary>
    /// One family of parallel lines in a hatch pattern: the angle (radians), an origin, the offset
    /// between lines and the dash lengths (positive drawn, negative gap).
    /// </summary>
    [Serializable]
    public class grPatternLine
    {
        public grPatternLine() { }
        public grPatternLine(double angle, double originX, double originY, double offsetX, double offsetY, IEnumerable<double> dashes, bool isRelative)
        {
            Angle = angle;
            Origin = new gPoint(originX, originY);
            Offset = new gPoint(offsetX, offsetY);
            if (dashes != null) Dashes.AddRange(dashes);
        }
        public double Angle { get; set; }
        public gPoint Origin { get; set; } = new gPoint();
        public gPoint Offset { get; set; } = new gPoint();
        public List<double> Dashes { get; } = new List<double>();
    }

    [Serializable]
    public class grPatternLines : VectorDraw.Professional.vdCollections.vdArray<grPatternLine> { }
}
