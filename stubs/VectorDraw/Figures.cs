// Stand-in for VectorDraw.Professional.vdFigures and VectorDraw.Geometry.Vertex/Vertexes (the
// VectorDraw CAD engine's drawing entities). Each figure keeps its defining data, reports its
// bounding box and transforms for real; nothing is rendered.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.Internal;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Geometry
{
    /// <summary>A polyline vertex: a point with the bulge of the segment that starts at it.</summary>
    [Serializable]
    public class Vertex : gPoint
    {
        public double Bulge;
        public Vertex() { }
        public Vertex(double x, double y, double z) : base(x, y, z) { }
        public Vertex(double x, double y, double z, double bulge) : base(x, y, z) { Bulge = bulge; }
        public Vertex(gPoint p) : base(p) { if (p is Vertex v) Bulge = v.Bulge; }
        public Vertex(gPoint p, double bulge) : base(p) { Bulge = bulge; }
    }

    /// <summary>The vertex list of a polyline. Plain points added to it become vertices with no bulge.</summary>
    [Serializable]
    public class Vertexes : List<Vertex>
    {
        public Vertexes() { }
        public Vertexes(IEnumerable<Vertex> v) : base(v) { }
        public Vertexes(gPoints pts) { foreach (gPoint p in pts) Add(new Vertex(p)); }
        public void Add(gPoint p) { base.Add(p as Vertex ?? new Vertex(p)); }
        public void Add(double x, double y, double z, double bulge) { base.Add(new Vertex(x, y, z, bulge)); }
        public void Add(double x, double y, double z) { base.Add(new Vertex(x, y, z)); }
        public void Add(double x, double y) { base.Add(new Vertex(x, y, 0)); }
        public void AddItem(gPoint p) { Add(p); }
        public void RemoveAll() { Clear(); }
        public void InsertAt(int i, gPoint p) { Insert(i, p as Vertex ?? new Vertex(p)); }
        public gPoints ToGPoints() { return new gPoints(this.Select(v => new gPoint(v))); }
        public gPoint First() { return Count > 0 ? this[0] : null; }
        public gPoint Last() { return Count > 0 ? this[Count - 1] : null; }
        public void makeClosed() { if (Count > 0 && !this[0].AreEqual(this[Count - 1])) base.Add(new Vertex(this[0])); }
        public Box GetBox() { Box b = new Box(); foreach (var v in this) b.AddPoint(v); return b; }
        public object Clone() { return new Vertexes(this.Select(v => new Vertex(v))); }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    /// <summary>A figure with a length, and an area when closed.</summary>
    [Serializable]
    public abstract class vdCurve : vdFigure
    {
        public vdHatchProperties HatchProperties { get; set; }
        public Vector ExtrusionVector { get; set; } = new Vector(0, 0, 1);
        public double Thickness { get; set; }
        public virtual double Length() { return 0; }
        public virtual double Area() { return 0; }
        public virtual gPoint getStartPoint() { var p = GetDefinitionPoints(); return p.Count > 0 ? p[0] : null; }
        public virtual gPoint getEndPoint() { var p = GetDefinitionPoints(); return p.Count > 0 ? p[p.Count - 1] : null; }
    }

    [Serializable]
    public partial class vdLine : vdCurve
    {
        public vdLine() { }
        public vdLine(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdLine(gPoint start, gPoint end) { StartPoint = new gPoint(start); EndPoint = new gPoint(end); }
        public vdLine(vdDocument doc, gPoint start, gPoint end) : this(doc) { StartPoint = new gPoint(start); EndPoint = new gPoint(end); }

        public gPoint StartPoint { get; set; } = new gPoint();
        public gPoint EndPoint { get; set; } = new gPoint();
        public gPoint MidPoint { get { return gPoint.MidPoint(StartPoint, EndPoint); } }
        public double Angle { get { return StartPoint.GetAngle(EndPoint); } }

        public override double Length() { return StartPoint.Distance3D(EndPoint); }
        public override gPoints GetDefinitionPoints() { return new gPoints { StartPoint, EndPoint }; }
        public override void Transformby(Matrix m) { m.TransformRefPt(StartPoint); m.TransformRefPt(EndPoint); }
        public override vdFigure CloneFigure() { var l = (vdLine)base.CloneFigure(); l.StartPoint = new gPoint(StartPoint); l.EndPoint = new gPoint(EndPoint); return l; }
    }

    [Serializable]
    public partial class vdPolyline : vdCurve
    {
        /// <summary>The region operations of Combine.</summary>
        public enum CombineMode
        {
            Subtract = 0,
            Intersection = 1,
            ReverseSubtract = 2,
            Union = 3,
        }

        public vdPolyline() { }
        public vdPolyline(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdPolyline(vdDocument doc, Vertexes vertexes) : this(doc) { VertexList = vertexes; }
        public vdPolyline(vdDocument doc, gPoints points) : this(doc) { VertexList = new Vertexes(points); }

        private Vertexes _vertexes = new Vertexes();
        public Vertexes VertexList { get { return _vertexes; } set { _vertexes = value ?? new Vertexes(); } }
        public VdConstPlineFlag Flag { get; set; } = VdConstPlineFlag.PlFlagOPEN;
        public bool IsClosed { get { return Flag == VdConstPlineFlag.PlFlagCLOSE; } }
        public int SPlineFlag { get; set; }

        public override gPoints GetDefinitionPoints() { return VertexList.ToGPoints(); }
        public override void Transformby(Matrix m) { foreach (var v in VertexList) m.TransformRefPt(v); }
        public override vdFigure CloneFigure() { var p = (vdPolyline)base.CloneFigure(); p.VertexList = (Vertexes)VertexList.Clone(); p.ExtrusionVector = new Vector(ExtrusionVector); return p; }

        public override double Length()
        {
            double l = 0;
            int n = VertexList.Count;
            int segs = IsClosed ? n : n - 1;
            for (int i = 0; i < segs; i++)
            {
                Vertex a = VertexList[i]; Vertex b = VertexList[(i + 1) % n];
                double chord = a.Distance3D(b);
                if (Math.Abs(a.Bulge) < 1e-12) l += chord;
                else { double th = 4 * Math.Atan(Math.Abs(a.Bulge)); l += chord / (2 * Math.Sin(th / 2)) * th; }
            }
            return l;
        }

        /// <summary>Signed area in the plane of ExtrusionVector (positive when counter-clockwise about it).</summary>
        public override double Area()
        {
            var pts = Flatten(VertexList, 16);
            Vector n = new Vector();
            for (int i = 0; i < pts.Count; i++)
            {
                gPoint a = pts[i], b = pts[(i + 1) % pts.Count];
                n.x += (a.y - b.y) * (a.z + b.z);
                n.y += (a.z - b.z) * (a.x + b.x);
                n.z += (a.x - b.x) * (a.y + b.y);
            }
            return n.Dot(ExtrusionVector.Normalized()) / 2;
        }

        public bool IsClockwise() { return Area() < 0; }

        /// <summary>The outline as points, with each bulged segment replaced by <paramref name="arcSegments"/> chords.</summary>
        internal static List<gPoint> Flatten(Vertexes v, int arcSegments)
        {
            var res = new List<gPoint>();
            int n = v.Count;
            for (int i = 0; i < n; i++)
            {
                Vertex a = v[i];
                res.Add(new gPoint(a));
                if (Math.Abs(a.Bulge) < 1e-12 || i == n - 1) continue;
                gPoint b = v[i + 1];
                var arc = Intersections.BulgeArc(a, b, a.Bulge);
                double a0 = arc.C.GetAngle(a), sweep = 4 * Math.Atan(a.Bulge);
                for (int k = 1; k < arcSegments; k++)
                {
                    gPoint p = arc.C.Polar(a0 + sweep * k / arcSegments, arc.R);
                    p.z = a.z + (b.z - a.z) * k / arcSegments;
                    res.Add(p);
                }
            }
            if (res.Count > 1 && res[0].AreEqual(res[res.Count - 1], 1e-9)) res.RemoveAt(res.Count - 1);
            return res;
        }

        private Matrix EcsMatrix()
        {
            Matrix m = new Matrix();
            m.ApplyWCS2ECS(ExtrusionVector == null || ExtrusionVector.Length < 1e-12 ? new Vector(0, 0, 1) : ExtrusionVector);
            return m;
        }

        /// <summary>
        /// Region operation between this closed outline and <paramref name="other"/>, worked in this
        /// polyline's plane. Subtraction gives the result's pieces, cut by horizontal lines (in
        /// that plane) through the other outline's vertexes, intersection its connected parts (see
        /// Boolean2D.Pieces), each closed with its first point repeated; union gives its
        /// outlines. Outlines that are not in one plane give no curves.
        /// </summary>
        public vdCurves Combine(vdPolyline other, CombineMode mode)
        {
            var res = new vdCurves();
            if (other == null || VertexList.Count < 3 || other.VertexList.Count < 3) return res;
            Matrix toEcs = EcsMatrix();
            Matrix toWcs = toEcs.GetInvertion();
            var a = Flatten(VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            var b = Flatten(other.VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            double z = a[0].z;
            double tol = 1e-6 * Math.Max(1, a.Concat(b).Max(p => Math.Max(Math.Abs(p.x), Math.Abs(p.y))));
            if (a.Any(p => Math.Abs(p.z - z) > tol) || b.Any(p => Math.Abs(p.z - z) > tol)) return res;

            var rings = mode == CombineMode.Union
                ? Boolean2D.Outlines(Boolean2D.Trapezoids(a, b, 3), z).Select(l => { var r = new List<gPoint>(l); r.Add(new gPoint(l[0])); return r; }).ToList()
                : Boolean2D.Pieces(a, b, (int)mode, z);
            foreach (var ring in rings)
            {
                var pl = new vdPolyline();
                pl.SetUnRegisterDocument(Document);
                pl.PenColor = new vdColor(PenColor);
                pl.Layer = Layer;
                pl.ExtrusionVector = new Vector(ExtrusionVector);
                pl.Flag = VdConstPlineFlag.PlFlagCLOSE;
                foreach (var p in ring) pl.VertexList.Add(new Vertex(toWcs.Transform(p)));
                res.AddItem(pl);
            }
            return res;
        }

        public vdCurves Combine(vdPolyline other, int mode) { return Combine(other, (CombineMode)mode); }

        /// <summary>
        /// Replaces this outline with the union of this and <paramref name="other"/> when that union
        /// is one outline without holes, and returns True; otherwise leaves it and returns False.
        /// The outline runs clockwise about ExtrusionVector from its lowest, rightmost corner.
        /// </summary>
        public bool UnionEx(vdPolyline other, bool keepOriginal)
        {
            if (other == null || VertexList.Count < 3 || other.VertexList.Count < 3) return false;
            Matrix toEcs = EcsMatrix();
            Matrix toWcs = toEcs.GetInvertion();
            var a = Flatten(VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            var b = Flatten(other.VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            double z = a[0].z;
            double tol = 1e-6 * Math.Max(1, a.Concat(b).Max(p => Math.Max(Math.Abs(p.x), Math.Abs(p.y))));
            if (a.Any(p => Math.Abs(p.z - z) > tol) || b.Any(p => Math.Abs(p.z - z) > tol)) return false;
            var outlines = Boolean2D.Outlines(Boolean2D.Trapezoids(a, b, 3), z);
            if (outlines.Count != 1 || Boolean2D.SignedArea(outlines[0]) <= 0) return false;
            var nv = new Vertexes();
            foreach (var p in Boolean2D.ReversedFromLowestRight(outlines[0])) nv.Add(new Vertex(toWcs.Transform(p)));
            VertexList = nv;
            Flag = VdConstPlineFlag.PlFlagCLOSE;
            return true;
        }

        /// <summary>
        /// The outline moved sideways by <paramref name="distance"/>: positive to the left of its
        /// direction (inside for a counter-clockwise outline), negative to the right; corners are
        /// mitred. Arcs are followed as chords.
        /// </summary>
        public vdCurves getOffsetCurve(double distance)
        {
            var res = new vdCurves();
            Matrix toEcs = EcsMatrix(); Matrix toWcs = toEcs.GetInvertion();
            var pts = Flatten(VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            for (int i = pts.Count - 1; i > 0; i--) if (pts[i].AreEqual(pts[i - 1], 1e-9)) pts.RemoveAt(i);
            bool closed = IsClosed || (pts.Count > 2 && pts[0].AreEqual(pts[pts.Count - 1], 1e-9));
            if (closed && pts.Count > 1 && pts[0].AreEqual(pts[pts.Count - 1], 1e-9)) pts.RemoveAt(pts.Count - 1);
            int n = pts.Count;
            if (n < 2) return res;
            int segs = closed ? n : n - 1;
            var offA = new gPoint[segs]; var offB = new gPoint[segs];
            for (int i = 0; i < segs; i++)
            {
                gPoint a = pts[i], b = pts[(i + 1) % n];
                Vector d = new Vector(a, b); d.Normalize();
                double nx = -d.y * distance, ny = d.x * distance;
                offA[i] = new gPoint(a.x + nx, a.y + ny, a.z); offB[i] = new gPoint(b.x + nx, b.y + ny, b.z);
            }
            var outPts = new List<gPoint>();
            for (int j = 0; j < n; j++)
            {
                int prev = closed ? (j - 1 + segs) % segs : j - 1, next = j < segs ? j : -1;
                if (prev < 0) { outPts.Add(offA[0]); continue; }
                if (next < 0) { outPts.Add(offB[segs - 1]); continue; }
                gPoint p1 = offA[prev], p2 = offB[prev], q1 = offA[next], q2 = offB[next];
                double dx1 = p2.x - p1.x, dy1 = p2.y - p1.y, dx2 = q2.x - q1.x, dy2 = q2.y - q1.y;
                double den = dx1 * dy2 - dy1 * dx2;
                if (Math.Abs(den) < 1e-12) { outPts.Add(q1); continue; }
                double t = ((q1.x - p1.x) * dy2 - (q1.y - p1.y) * dx2) / den;
                outPts.Add(new gPoint(p1.x + dx1 * t, p1.y + dy1 * t, pts[j].z));
            }
            var pl = new vdPolyline();
            pl.SetUnRegisterDocument(Document);
            pl.PenColor = new vdColor(PenColor); pl.Layer = Layer; pl.LineWeight = LineWeight;
            pl.ExtrusionVector = new Vector(ExtrusionVector);
            pl.Flag = closed ? VdConstPlineFlag.PlFlagCLOSE : VdConstPlineFlag.PlFlagOPEN;
            foreach (var p in outPts) pl.VertexList.Add(new Vertex(toWcs.Transform(p)));
            res.AddItem(pl);
            return res;
        }

        /// <summary>1 when <paramref name="point"/> lies left of the nearest segment (where a positive offset goes), otherwise −1.</summary>
        public double TestOffsetSide(gPoint point)
        {
            Matrix toEcs = EcsMatrix();
            var pts = Flatten(VertexList, 16).Select(p => toEcs.Transform(p)).ToList();
            gPoint q = toEcs.Transform(point);
            int n = pts.Count;
            int segs = IsClosed ? n : n - 1;
            double best = double.MaxValue, side = 1;
            for (int i = 0; i < segs; i++)
            {
                gPoint a = pts[i], b = pts[(i + 1) % n];
                gPoint foot = new gPoint(q.x, q.y, a.z).ProjectOnLine(a, b);
                double t = new Vector(a, b).Dot(new Vector(a, foot)) / Math.Max(new Vector(a, b).SquaredLength, 1e-300);
                gPoint c = t < 0 ? a : t > 1 ? b : foot;
                double dist = Math.Sqrt((q.x - c.x) * (q.x - c.x) + (q.y - c.y) * (q.y - c.y));
                if (dist < best)
                {
                    best = dist;
                    double cross = (b.x - a.x) * (q.y - a.y) - (b.y - a.y) * (q.x - a.x);
                    side = cross >= 0 ? 1 : -1;
                }
            }
            return side;
        }

        /// <summary>One line or arc per segment.</summary>
        public override vdEntities Explode()
        {
            var res = new vdEntities();
            int n = VertexList.Count;
            int segs = IsClosed ? n : n - 1;
            for (int i = 0; i < segs; i++)
            {
                Vertex a = VertexList[i]; gPoint b = VertexList[(i + 1) % n];
                if (Math.Abs(a.Bulge) < 1e-12) res.AddItem(new vdLine(Document, a, b) { PenColor = new vdColor(PenColor), Layer = Layer, LineWeight = LineWeight });
                else
                {
                    var arc = Intersections.BulgeArc(a, b, a.Bulge);
                    res.AddItem(new vdArc(Document, arc.C, arc.R, arc.A0, arc.A1) { PenColor = new vdColor(PenColor), Layer = Layer, LineWeight = LineWeight });
                }
            }
            return res;
        }
    }

    [Serializable]
    public class vdCircle : vdCurve
    {
        public vdCircle() { }
        public vdCircle(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdCircle(vdDocument doc, gPoint center, double radius) : this(doc) { Center = new gPoint(center); Radius = radius; }

        public gPoint Center { get; set; } = new gPoint();
        public double Radius { get; set; }
        public override double Length() { return 2 * Math.PI * Radius; }
        public override double Area() { return Math.PI * Radius * Radius; }
        public override gPoints GetDefinitionPoints() { return new gPoints { Center }; }
        public override Box BoundingBox
        {
            get { var b = new Box(); b.AddPoint(new gPoint(Center.x - Radius, Center.y - Radius, Center.z)); b.AddPoint(new gPoint(Center.x + Radius, Center.y + Radius, Center.z)); return b; }
        }
        public override void Transformby(Matrix m)
        {
            gPoint edge = new gPoint(Center.x + Radius, Center.y, Center.z);
            m.TransformRefPt(Center); m.TransformRefPt(edge);
            Radius = Center.Distance3D(edge);
        }
        public override vdFigure CloneFigure() { var c = (vdCircle)base.CloneFigure(); c.Center = new gPoint(Center); return c; }
    }

    /// <summary>An arc counter-clockwise from StartAngle to EndAngle (radians).</summary>
    [Serializable]
    public class vdArc : vdCircle
    {
        public vdArc() { }
        public vdArc(vdDocument doc) : base(doc) { }
        public vdArc(vdDocument doc, gPoint center, double radius, double startAngle, double endAngle) : base(doc, center, radius) { StartAngle = startAngle; EndAngle = endAngle; }

        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        private double Sweep { get { double s = Globals.NormalizeAngle(EndAngle - StartAngle); return s == 0 ? Math.PI * 2 : s; } }
        public override double Length() { return Radius * Sweep; }
        public override double Area() { return Radius * Radius * (Sweep - Math.Sin(Sweep)) / 2; }
        public override gPoint getStartPoint() { return Center.Polar(StartAngle, Radius); }
        public override gPoint getEndPoint() { return Center.Polar(EndAngle, Radius); }
        public override gPoints GetDefinitionPoints() { return new gPoints { getStartPoint(), getEndPoint() }; }
        public override Box BoundingBox
        {
            get
            {
                var b = new Box(); b.AddPoint(getStartPoint()); b.AddPoint(getEndPoint());
                for (int k = 0; k < 4; k++)
                {
                    double a = k * Math.PI / 2;
                    if (Globals.NormalizeAngle(a - StartAngle) <= Sweep) b.AddPoint(Center.Polar(a, Radius));
                }
                return b;
            }
        }
        public override void Transformby(Matrix m)
        {
            gPoint s = getStartPoint(), e = getEndPoint();
            base.Transformby(m);
            m.TransformRefPt(s); m.TransformRefPt(e);
            StartAngle = Center.GetAngle(s); EndAngle = Center.GetAngle(e);
        }
    }

    [Serializable]
    public partial class vdText : vdFigure
    {
        public vdText() { }
        public vdText(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdText(vdDocument doc, string text, gPoint insertion, double height) : this(doc) { TextString = text; InsertionPoint = new gPoint(insertion); Height = height; }
        public vdText(vdDocument doc, string text, gPoint insertion, double height, VdConstHorJust hor, double rotation) : this(doc, text, insertion, height) { HorJustify = hor; Rotation = rotation; }

        public string TextString { get; set; } = "";
        public gPoint InsertionPoint { get; set; } = new gPoint();
        public gPoint AlignmentPoint { get; set; }
        public double Height { get; set; } = 1;
        public double Rotation { get; set; }
        public double WidthFactor { get; set; } = 1;
        public double Thickness { get; set; }
        public VdConstHorJust HorJustify { get; set; } = VdConstHorJust.VdTextHorLeft;
        public VdConstVerJust VerJustify { get; set; } = VdConstVerJust.VdTextVerBaseLine;
        public object Style { get; set; }
        public Vector ExtrusionVector { get; set; } = new Vector(0, 0, 1);

        /// <summary>Plain estimate of the text's width: 0.6 of the height per character.</summary>
        public double TextWidth { get { return (TextString ?? "").Length * Height * 0.6 * WidthFactor; } }

        /// <summary>
        /// The corners are built from TextWidth, which allows 0.6 of Height per character (times
        /// WidthFactor), so "ABC" at Height 2 spans 3.6 units whatever the font. VectorDraw itself
        /// measures the text with its style's font, so boxes, justification offsets and hit areas
        /// built from these points differ from it wherever the real glyphs are narrower or wider.
        /// </summary>
        public override gPoints GetDefinitionPoints()
        {
            double w = TextWidth;
            double dx = HorJustify == VdConstHorJust.VdTextHorCenter || HorJustify == VdConstHorJust.VdTextHorMid ? -w / 2 : HorJustify == VdConstHorJust.VdTextHorRight ? -w : 0;
            double dy = VerJustify == VdConstVerJust.VdTextVerCen ? -Height / 2 : VerJustify == VdConstVerJust.VdTextVerTop ? -Height : 0;
            var pts = new gPoints();
            foreach (var c in new[] { new[] { dx, dy }, new[] { dx + w, dy }, new[] { dx + w, dy + Height }, new[] { dx, dy + Height } })
            {
                double cs = Math.Cos(Rotation), sn = Math.Sin(Rotation);
                pts.Add(new gPoint(InsertionPoint.x + c[0] * cs - c[1] * sn, InsertionPoint.y + c[0] * sn + c[1] * cs, InsertionPoint.z));
            }
            return pts;
        }
        public override void Transformby(Matrix m)
        {
            gPoint dir = InsertionPoint.Polar(Rotation, 1);
            gPoint up = new gPoint(InsertionPoint.x, InsertionPoint.y + Height, InsertionPoint.z);
            m.TransformRefPt(InsertionPoint); m.TransformRefPt(dir); m.TransformRefPt(up);
            if (AlignmentPoint != null) m.TransformRefPt(AlignmentPoint);
            Rotation = InsertionPoint.GetAngle(dir);
            Height = new Vector(InsertionPoint, up).Length;
        }
        public override vdFigure CloneFigure() { var t = (vdText)base.CloneFigure(); t.InsertionPoint = new gPoint(InsertionPoint); return t; }
    }

    [Serializable]
    public partial class vdMText : vdText
    {
        public vdMText() { }
        public vdMText(vdDocument doc) : base(doc) { }
        public double BoxWidth { get; set; }
    }

    [Serializable]
    public class vdPoint : vdFigure
    {
        public vdPoint() { }
        public vdPoint(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdPoint(vdDocument doc, gPoint p) : this(doc) { InsPoint = new gPoint(p); }
        public gPoint InsPoint { get; set; } = new gPoint();
        public gPoint InsertionPoint { get { return InsPoint; } set { InsPoint = value; } }
        public override gPoints GetDefinitionPoints() { return new gPoints { InsPoint }; }
        public override void Transformby(Matrix m) { m.TransformRefPt(InsPoint); }
        public override vdFigure CloneFigure() { var p = (vdPoint)base.CloneFigure(); p.InsPoint = new gPoint(InsPoint); return p; }
    }

    /// <summary>A face of three or four corners (a triangle repeats its third corner).</summary>
    [Serializable]
    public partial class vd3DFace : vdFigure
    {
        public vd3DFace() { VertexList = new gPoints { new gPoint(), new gPoint(), new gPoint(), new gPoint() }; }
        public vd3DFace(vdDocument doc) : this() { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vd3DFace(vdDocument doc, gPoints points) : this(doc) { VertexList = new gPoints(points.Select(p => new gPoint(p))); }
        public gPoints VertexList { get; set; }
        public int InvisibilityFlag { get; set; }
        public override gPoints GetDefinitionPoints() { return VertexList; }
        public override void Transformby(Matrix m) { foreach (var p in VertexList) m.TransformRefPt(p); }
        public override vdFigure CloneFigure() { var f = (vd3DFace)base.CloneFigure(); f.VertexList = (gPoints)VertexList.Clone(); return f; }
    }

    /// <summary>
    /// A mesh: a vertex list and a face list of five integers per face (four 1-based vertex
    /// indexes, a negative or zero fourth index repeating the third, then a colour index).
    /// </summary>
    [Serializable]
    public partial class vdPolyface : vdFigure
    {
        public vdPolyface() { }
        public vdPolyface(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public gPoints VertexList { get; set; } = new gPoints();
        public List<int> FaceList { get; set; } = new List<int>();
        public int FaceCount { get { return FaceList.Count / 5; } }

        public void AddFaceItem(int i1, int i2, int i3, int i4, int color) { FaceList.AddRange(new[] { i1, i2, i3, i4, color }); }

        /// <summary>Adds the face's corners as new vertexes and a face over them.</summary>
        public void Add3dFace(vd3DFace face)
        {
            if (face == null) return;
            int start = VertexList.Count;
            foreach (var p in face.VertexList) VertexList.Add(new gPoint(p));
            int n = face.VertexList.Count;
            AddFaceItem(start + 1, start + 2, start + Math.Min(3, n), n >= 4 ? start + 4 : start + Math.Min(3, n), -1);
        }

        public override gPoints GetDefinitionPoints() { return VertexList; }
        public override void Transformby(Matrix m) { foreach (var p in VertexList) m.TransformRefPt(p); }

        /// <summary>Replaces the mesh with a UV sphere of nLat bands and nLong segments around the centre; false for a radius that is not positive.</summary>
        public bool CreateSphere(gPoint center, double radius, int nLat, int nLong)
        {
            if (center == null || !(radius > 0)) return false;
            nLat = Math.Max(2, nLat); nLong = Math.Max(3, nLong);
            VertexList = new gPoints(); FaceList = new List<int>();
            for (int i = 0; i <= nLat; i++)
            {
                double phi = Math.PI * i / nLat - Math.PI / 2;
                for (int j = 0; j < nLong; j++)
                {
                    double th = 2 * Math.PI * j / nLong;
                    VertexList.Add(new gPoint(center.x + radius * Math.Cos(phi) * Math.Cos(th), center.y + radius * Math.Cos(phi) * Math.Sin(th), center.z + radius * Math.Sin(phi)));
                }
            }
            for (int i = 0; i < nLat; i++)
                for (int j = 0; j < nLong; j++)
                {
                    int a = i * nLong + j + 1, b = i * nLong + (j + 1) % nLong + 1;
                    AddFaceItem(a, b, b + nLong, a + nLong, -1);
                }
            return true;
        }

        /// <summary>One vd3DFace per face, with four corners each.</summary>
        public override vdEntities Explode()
        {
            var res = new vdEntities();
            for (int f = 0; f + 4 < FaceList.Count; f += 5)
            {
                int i1 = Math.Abs(FaceList[f]), i2 = Math.Abs(FaceList[f + 1]), i3 = Math.Abs(FaceList[f + 2]), i4 = Math.Abs(FaceList[f + 3]);
                if (i4 == 0) i4 = i3;
                if (new[] { i1, i2, i3, i4 }.Any(i => i < 1 || i > VertexList.Count)) continue;
                var face = new vd3DFace();
                face.SetUnRegisterDocument(Document);
                face.PenColor = new vdColor(PenColor);
                face.Layer = Layer;
                face.VertexList = new gPoints { new gPoint(VertexList[i1 - 1]), new gPoint(VertexList[i2 - 1]), new gPoint(VertexList[i3 - 1]), new gPoint(VertexList[i4 - 1]) };
                res.AddItem(face);
            }
            return res;
        }
        public override vdFigure CloneFigure() { var p = (vdPolyface)base.CloneFigure(); p.VertexList = (gPoints)VertexList.Clone(); p.FaceList = new List<int>(FaceList); return p; }
    }

    /// <summary>A rectangle from InsertionPoint with Width, Height and Rotation.</summary>
    [Serializable]
    public class vdRect : vdCurve
    {
        public vdRect() { }
        public vdRect(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdRect(vdDocument doc, gPoint insertionPoint, double width, double height, double rotation = 0) : this(doc)
        { InsertionPoint = new gPoint(insertionPoint); Width = width; Height = height; Rotation = rotation; }
        public gPoint InsertionPoint { get; set; } = new gPoint();
        public double Width { get; set; }
        public double Height { get; set; }
        public double Rotation { get; set; }
        public override gPoints GetDefinitionPoints()
        {
            gPoint a = InsertionPoint, b = a.Polar(Rotation, Width), d = a.Polar(Rotation + Math.PI / 2, Height), c = b.Polar(Rotation + Math.PI / 2, Height);
            return new gPoints { a, b, c, d };
        }
        public override double Area() { return Math.Abs(Width * Height); }
        /// <summary>The rectangle as a closed polyline through its four corners, from InsertionPoint on.</summary>
        public vdPolyline AsPolyline()
        {
            var p = new vdPolyline(Document, GetDefinitionPoints());
            p.Flag = VdConstPlineFlag.PlFlagCLOSE;
            return p;
        }
        public override double Length() { return 2 * (Math.Abs(Width) + Math.Abs(Height)); }
        public override void Transformby(Matrix m)
        {
            gPoint b = InsertionPoint.Polar(Rotation, Width), d = InsertionPoint.Polar(Rotation + Math.PI / 2, Height);
            m.TransformRefPt(InsertionPoint); m.TransformRefPt(b); m.TransformRefPt(d);
            Rotation = InsertionPoint.GetAngle(b); Width = InsertionPoint.Distance3D(b); Height = InsertionPoint.Distance3D(d);
        }
        public override vdFigure CloneFigure() { var r = (vdRect)base.CloneFigure(); r.InsertionPoint = new gPoint(InsertionPoint); return r; }
    }

    /// <summary>An instance of a block at InsertionPoint, scaled and rotated.</summary>
    [Serializable]
    public partial class vdInsert : vdFigure
    {
        public vdInsert() { }
        public vdInsert(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdBlock Block { get; set; }
        public gPoint InsertionPoint { get; set; } = new gPoint();
        public double Xscale { get; set; } = 1;
        public double Yscale { get; set; } = 1;
        public double Zscale { get; set; } = 1;
        public double Rotation { get; set; }
        public List<vdAttrib> Attributes { get; } = new List<vdAttrib>();

        /// <summary>Block coordinates to world coordinates.</summary>
        public Matrix EcsMatrix
        {
            get
            {
                var m = new Matrix();
                if (Block != null) m.TranslateMatrix(-Block.Origin.x, -Block.Origin.y, -Block.Origin.z);
                m.ScaleMatrix(Xscale, Yscale, Zscale);
                m.RotateZMatrix(Rotation);
                m.TranslateMatrix(InsertionPoint);
                return m;
            }
        }

        public override Box BoundingBox
        {
            get { var b = Block == null ? new Box() : new Box(Block.Entities.GetBoundingBox()); b.TransformBy(EcsMatrix); if (b.IsEmpty) b.AddPoint(InsertionPoint); return b; }
        }
        public override gPoints GetDefinitionPoints() { return new gPoints { InsertionPoint }; }
        public override void Transformby(Matrix m)
        {
            gPoint dir = InsertionPoint.Polar(Rotation, 1);
            m.TransformRefPt(InsertionPoint); m.TransformRefPt(dir);
            double s = InsertionPoint.Distance3D(dir);
            Rotation = InsertionPoint.GetAngle(dir);
            Xscale *= s; Yscale *= s; Zscale *= s;
        }

        /// <summary>Copies of the block's figures placed in world coordinates.</summary>
        public override vdEntities Explode()
        {
            var res = new vdEntities();
            if (Block == null) return res;
            var m = EcsMatrix;
            foreach (vdFigure f in Block.Entities) { var c = f.CloneFigure(); c.Transformby(m); res.AddItem(c); }
            return res;
        }
        public override vdFigure CloneFigure() { var i = (vdInsert)base.CloneFigure(); i.InsertionPoint = new gPoint(InsertionPoint); return i; }
    }

    [Serializable]
    public class vdAttrib : vdText
    {
        public string TagString { get; set; } = "";
        public string ValueString { get { return TextString; } set { TextString = value; } }
    }

    [Serializable]
    public class vdAttribDef : vdText
    {
        public vdAttribDef() { }
        public vdAttribDef(vdDocument doc) : base(doc) { }
        public string TagString { get; set; } = "";
        public string PromptString { get; set; } = "";
        public string ValueString { get { return TextString; } set { TextString = value; } }
    }

    /// <summary>A filled region bounded by curves.</summary>
    [Serializable]
    public partial class vdPolyhatch : vdFigure
    {
        public vdPolyhatch() { }
        public vdPolyhatch(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdHatchProperties HatchProperties { get; set; } = new vdHatchProperties();
        public vdArray<vdCurves> PolyCurves { get; } = new vdArray<vdCurves>();
        public override gPoints GetDefinitionPoints() { return new gPoints(PolyCurves.SelectMany(c => c.Cast<vdFigure>()).SelectMany(f => f.GetDefinitionPoints())); }
        public override void Transformby(Matrix m) { foreach (var c in PolyCurves) foreach (vdFigure f in c) f.Transformby(m); }
    }

    /// <summary>A dimension between two points, with its text.</summary>
    [Serializable]
    public partial class vdDimension : vdFigure
    {
        public vdDimension() { }
        public vdDimension(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public VdConstDimType DimType { get; set; }
        public gPoint DefPoint1 { get; set; } = new gPoint();
        public gPoint DefPoint2 { get; set; } = new gPoint();
        public gPoint LinePosition { get; set; } = new gPoint();
        public double Rotation { get; set; }
        public double TextHeight { get; set; } = 1;
        public string dimText { get; set; } = "";
        public double Measurement
        {
            get { return DimType == VdConstDimType.dimRotatedHorizontal ? Math.Abs((DefPoint2.x - DefPoint1.x) * Math.Cos(Rotation) + (DefPoint2.y - DefPoint1.y) * Math.Sin(Rotation)) : DefPoint1.Distance2D(DefPoint2); }
        }
        public override gPoints GetDefinitionPoints() { return new gPoints { DefPoint1, DefPoint2, LinePosition }; }
        public override void Transformby(Matrix m) { m.TransformRefPt(DefPoint1); m.TransformRefPt(DefPoint2); m.TransformRefPt(LinePosition); }
        public override vdFigure CloneFigure() { var d = (vdDimension)base.CloneFigure(); d.DefPoint1 = new gPoint(DefPoint1); d.DefPoint2 = new gPoint(DefPoint2); d.LinePosition = new gPoint(LinePosition); return d; }
    }

    /// <summary>A raster image placed at InsertionPoint.</summary>
    [Serializable]
    public partial class vdImage : vdFigure
    {
        public vdImage() { }
        public vdImage(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdImageDef ImageDefinition { get; set; }
        public gPoint InsertionPoint { get; set; } = new gPoint();
        public double Width { get; set; }
        public double Height { get; set; }
        public double Rotation { get; set; }
        public VdConstImg Display { get; set; } = VdConstImg.ShowImage;
        public override gPoints GetDefinitionPoints()
        {
            gPoint a = InsertionPoint;
            return new gPoints { a, a.Polar(Rotation, Width), a.Polar(Rotation, Width).Polar(Rotation + Math.PI / 2, Height), a.Polar(Rotation + Math.PI / 2, Height) };
        }
        public override void Transformby(Matrix m)
        {
            gPoint b = InsertionPoint.Polar(Rotation, Width), d = InsertionPoint.Polar(Rotation + Math.PI / 2, Height);
            m.TransformRefPt(InsertionPoint); m.TransformRefPt(b); m.TransformRefPt(d);
            Rotation = InsertionPoint.GetAngle(b); Width = InsertionPoint.Distance3D(b); Height = InsertionPoint.Distance3D(d);
        }
        public override vdFigure CloneFigure() { var i = (vdImage)base.CloneFigure(); i.InsertionPoint = new gPoint(InsertionPoint); return i; }
    }

}

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>A named group of figures of a document (vdDocument.Groups).</summary>
    [Serializable]
    public class vdGroup : vdFigure
    {
        public vdGroup() { }
        public vdGroup(vdDocument doc) { SetUnRegisterDocument(doc); }
        public vdGroup(vdDocument doc, string name) { SetUnRegisterDocument(doc); Name = name; }
        public bool AddItem(vdFigure fig) { return Entities.AddItem(fig); }
        public void Add(vdFigure fig) { Entities.AddItem(fig); }
        public bool RemoveItem(vdFigure fig) { return Entities.RemoveItem(fig); }
        public string Name { get; set; } = "";
        public vdEntities Entities { get; } = new vdEntities();
        public override gPoints GetDefinitionPoints() { return new gPoints(Entities.Cast<vdFigure>().SelectMany(f => f.GetDefinitionPoints())); }
        public override void Transformby(Matrix m) { foreach (vdFigure f in Entities) f.Transformby(m); }
        public override vdEntities Explode() { var r = new vdEntities(); foreach (vdFigure f in Entities) r.AddItem(f); return r; }
    }
}

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>The image file behind vdImage figures. It may be kept among a layout's figures, where it draws nothing itself.</summary>
    [Serializable]
    public partial class vdImageDef : vdFigure
    {
        public vdImageDef() { }
        public vdImageDef(vdDocument doc) { SetUnRegisterDocument(doc); }
        public string Name { get; set; } = "";
        string _fileName = "";
        /// <summary>The image file; setting it loads the image the file holds (none when it cannot be read).</summary>
        public string FileName
        {
            get { return _fileName; }
            set { _fileName = value ?? ""; Image = null; if (File.Exists(_fileName)) { try { Image = Image.FromFile(_fileName); } catch (OutOfMemoryException) { } } }
        }
        public Image Image { get; set; }
    }
}
