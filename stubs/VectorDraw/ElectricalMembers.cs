// Stand-in for the VectorDraw members that 048 (Electrical: single-line, riser and short-circuit
// sketches, equipment symbols) calls: the angle constants the sketches write without a qualifier
// (PiD2, PIdiv2, HalfPI, PI3div2; pi itself comes from VelmeMex.Math) and vdMath.PI. In VectorDraw they sit in the VectorDraw.Geometry namespace
// as module members, so Visual Basic code that imports the namespace uses them bare; here they
// are a standard module for the same reason. Also: gPoints built from a list of points,
// gPoint.Translate, vdEllipse, vdLine.PointOnCurve, vdDocument.SetActiveLayer, the dimension
// colours and arrow size, and vdColor.ByColorIndex.
using System;
using Microsoft.VisualBasic.CompilerServices;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Geometry
{
    /// <summary>Angles in radians, usable unqualified from Visual Basic through Imports VectorDraw.Geometry.</summary>
    [StandardModule]
    public static class AngleConstants
    {
        /// <summary>π/2, a quarter turn.</summary>
        public const double PiD2 = System.Math.PI / 2;
        /// <summary>π/2, a quarter turn.</summary>
        public const double PIdiv2 = System.Math.PI / 2;
        /// <summary>π/2, a quarter turn.</summary>
        public const double HalfPI = System.Math.PI / 2;
        /// <summary>3π/2, three quarter turns.</summary>
        public const double PI3div2 = 3 * System.Math.PI / 2;
    }

    /// <summary>The mathematical constants the board-dimension sketches read as vdMath.PI.</summary>
    public static class vdMath
    {
        /// <summary>π.</summary>
        public const double PI = System.Math.PI;
    }
}

namespace VectorDraw.Geometry
{
    public partial class gPoints
    {
        /// <summary>A list of the given points, in order (the sketches write New gPoints(p1, p2, p3)).</summary>
        public gPoints(params gPoint[] pts) : base(pts) { }
    }

    public partial class gPoint
    {
        /// <summary>A new point moved from p by (dx, dy, dz); p itself is left as it was.</summary>
        public static gPoint Translate(gPoint p, double dx, double dy, double dz)
        {
            return new gPoint(p.x + dx, p.y + dy, p.z + dz);
        }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public partial class vdDocument
    {
        /// <summary>Makes the layer the one new figures go to; a missing layer leaves the active one as it is.</summary>
        public void SetActiveLayer(vdLayer layer)
        {
            if (layer != null) ActiveLayer = layer;
        }
    }

    public partial class vdColor
    {
        /// <summary>True when the colour is taken from ColorIndex (the palette) rather than from its RGB value.</summary>
        public bool ByColorIndex
        {
            get { return Type == ColorType.vdColorINDEX; }
            set { Type = value ? ColorType.vdColorINDEX : ColorType.vdColorRGB; }
        }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdLine
    {
        /// <summary>
        /// True when pt lies on the line (within the point tolerance); with withinSegment the point must
        /// also lie between StartPoint and EndPoint, otherwise anywhere on the infinite line.
        /// </summary>
        public bool PointOnCurve(gPoint pt, bool withinSegment)
        {
            const double tol = 1e-6;
            if (pt == null) return false;
            if (pt.DistanceFromLine(StartPoint, EndPoint) > tol) return false;
            if (!withinSegment) return true;
            double len = StartPoint.Distance3D(EndPoint);
            return pt.Distance3D(StartPoint) <= len + tol && pt.Distance3D(EndPoint) <= len + tol;
        }
    }

    public partial class vdDimension
    {
        /// <summary>Colour of the measurement text.</summary>
        public vdColor TextColor { get; set; } = new vdColor { ByBlock = true };
        /// <summary>Colour of the dimension line.</summary>
        public vdColor DimLineColor { get; set; } = new vdColor { ByBlock = true };
        /// <summary>Colour of the extension lines.</summary>
        public vdColor ExtLineColor { get; set; } = new vdColor { ByBlock = true };
        /// <summary>Length of the arrowheads, in drawing units.</summary>
        public double ArrowSize { get; set; } = 0.18;
    }

    /// <summary>
    /// An elliptical arc around Center: semi-axis MajorLength along MajorAngle, semi-axis MinorLength
    /// across it, from StartAngle to EndAngle (radians, counter-clockwise, measured from the major axis).
    /// </summary>
    [Serializable]
    public class vdEllipse : vdCurve
    {
        public vdEllipse() { }
        public vdEllipse(vdDocument doc) { SetUnRegisterDocument(doc); setDocumentDefaults(); }
        public vdEllipse(vdDocument doc, gPoint center, double majorLength, double minorLength, double majorAngle, double startAngle, double endAngle) : this(doc)
        {
            Center = new gPoint(center); MajorLength = majorLength; MinorLength = minorLength;
            MajorAngle = majorAngle; StartAngle = startAngle; EndAngle = endAngle;
        }

        public gPoint Center { get; set; } = new gPoint();
        public double MajorLength { get; set; }
        public double MinorLength { get; set; }
        public double MajorAngle { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; } = 2 * Math.PI;

        /// <summary>The sweep from StartAngle to EndAngle, in (0, 2π].</summary>
        private double Sweep
        {
            get
            {
                double s = (EndAngle - StartAngle) % (2 * Math.PI);
                if (s <= 1e-12) s += 2 * Math.PI;
                return s;
            }
        }

        /// <summary>The point at parameter t (radians from the major axis).</summary>
        public gPoint PointAt(double t)
        {
            double c = Math.Cos(MajorAngle), s = Math.Sin(MajorAngle);
            double u = MajorLength * Math.Cos(t), v = MinorLength * Math.Sin(t);
            return new gPoint(Center.x + u * c - v * s, Center.y + u * s + v * c, Center.z);
        }

        /// <summary>Points along the arc, segments+1 of them from start to end.</summary>
        public gPoints GetSamplePoints(int segments)
        {
            var pts = new gPoints();
            double sweep = Sweep;
            for (int i = 0; i <= segments; i++) pts.Add(PointAt(StartAngle + sweep * i / segments));
            return pts;
        }

        public override double Length()
        {
            var pts = GetSamplePoints(360);
            double l = 0;
            for (int i = 1; i < pts.Count; i++) l += pts[i - 1].Distance3D(pts[i]);
            return l;
        }
        /// <summary>Area of the elliptical sector from the centre: ab·sweep/2 (πab for the whole ellipse).</summary>
        public override double Area() { return MajorLength * MinorLength * Sweep / 2; }
        public override gPoint getStartPoint() { return PointAt(StartAngle); }
        public override gPoint getEndPoint() { return PointAt(StartAngle + Sweep); }
        public override gPoints GetDefinitionPoints() { return new gPoints { Center }; }
        public override Box BoundingBox
        {
            get { var b = new Box(); foreach (gPoint p in GetSamplePoints(72)) b.AddPoint(p); return b; }
        }
        public override void Transformby(Matrix m)
        {
            gPoint major = PointAt(0), minor = PointAt(Math.PI / 2);
            m.TransformRefPt(Center); m.TransformRefPt(major); m.TransformRefPt(minor);
            MajorLength = Center.Distance3D(major);
            MinorLength = Center.Distance3D(minor);
            MajorAngle = Math.Atan2(major.y - Center.y, major.x - Center.x);
        }
        public override vdFigure CloneFigure() { var e = (vdEllipse)base.CloneFigure(); e.Center = new gPoint(Center); return e; }
    }
}

namespace VectorDraw.Professional.Dialogs
{
    /// <summary>The engine's line type dialog: not available, it closes cancelled and keeps the line type it was given.</summary>
    public class GetLineTypeDialog
    {
        public System.Windows.Forms.DialogResult DialogResult { get; private set; } = System.Windows.Forms.DialogResult.Cancel;
        /// <summary>Name of the chosen line type (the current one, since nothing can be chosen).</summary>
        public string finalSelected { get; private set; }
        public static GetLineTypeDialog Show(vdDocument doc, object owner, string current)
        {
            StandInDialog.NotAvailable("Line types");
            return new GetLineTypeDialog { finalSelected = current };
        }
        /// <summary>The form with the engine's extra list switch; the stand-in shows no list, so it opens as the form above.</summary>
        public static GetLineTypeDialog Show(vdDocument doc, object owner, string current, bool listOption)
        {
            return Show(doc, owner, current);
        }
    }
}
