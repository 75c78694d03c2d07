// Stand-in for more of the VectorDraw CAD engine's API, as the heating part (050) calls it.
// Geometry is computed for real; nothing is rendered.
using System;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdFigures;

namespace VectorDraw.Professional.vdPrimaries
{
    public partial class vdFigure
    {
        /// <summary>
        /// The point on the figure's outline nearest to pt (lines, polylines with their bulges,
        /// circles and arcs), or null for a figure without an outline or when pt is null.
        /// </summary>
        public gPoint getClosestPointTo(gPoint pt)
        {
            if (pt == null) return null;
            if (this is vdArc arc)
            {
                double sweep = Globals.NormalizeAngle(arc.EndAngle - arc.StartAngle);
                if (sweep == 0) sweep = 2 * Math.PI;
                double a = arc.Center.GetAngle(pt);
                if (Globals.NormalizeAngle(a - arc.StartAngle) <= sweep) return PointOnCircle(arc.Center, arc.Radius, a);
                gPoint s = arc.getStartPoint(), e = arc.getEndPoint();
                return s.Distance3D(pt) <= e.Distance3D(pt) ? s : e;
            }
            if (this is vdCircle circle)
            {
                if (circle.Center.Distance2D(pt) < 1e-12) return PointOnCircle(circle.Center, circle.Radius, 0);
                return PointOnCircle(circle.Center, circle.Radius, circle.Center.GetAngle(pt));
            }
            if (this is vdLine line) return ClosestOnSegment(line.StartPoint, line.EndPoint, pt);
            if (this is vdPolyline pl)
            {
                int n = pl.VertexList.Count;
                if (n == 0) return null;
                if (n == 1) return new gPoint(pl.VertexList[0]);
                gPoint best = null; double bestD = double.MaxValue;
                int segs = pl.IsClosed ? n : n - 1;
                for (int i = 0; i < segs; i++)
                {
                    Vertex v1 = pl.VertexList[i], v2 = pl.VertexList[(i + 1) % n];
                    foreach (gPoint c in ClosestOnBulgedSegment(v1, v2, v1.Bulge, pt))
                    {
                        double d = c.Distance3D(pt);
                        if (d < bestD) { bestD = d; best = c; }
                    }
                }
                return best;
            }
            return null;
        }

        private static gPoint PointOnCircle(gPoint center, double radius, double angle)
        {
            return new gPoint(center.x + radius * Math.Cos(angle), center.y + radius * Math.Sin(angle), center.z);
        }

        private static gPoint ClosestOnSegment(gPoint a, gPoint b, gPoint p)
        {
            double dx = b.x - a.x, dy = b.y - a.y, dz = b.z - a.z;
            double len2 = dx * dx + dy * dy + dz * dz;
            if (len2 < 1e-24) return new gPoint(a);
            double t = ((p.x - a.x) * dx + (p.y - a.y) * dy + (p.z - a.z) * dz) / len2;
            t = Math.Max(0, Math.Min(1, t));
            return new gPoint(a.x + t * dx, a.y + t * dy, a.z + t * dz);
        }

        /// <summary>The nearest point on a straight segment, or on the arc its bulge makes (one candidate).</summary>
        private static gPoint[] ClosestOnBulgedSegment(gPoint a, gPoint b, double bulge, gPoint p)
        {
            if (Math.Abs(bulge) < 1e-12) return new[] { ClosestOnSegment(a, b, p) };
            // The arc from a to b turns by 4·atan(bulge), counter-clockwise when the bulge is positive.
            double theta = 4 * Math.Atan(bulge);
            double chord = a.Distance2D(b);
            if (chord < 1e-12) return new[] { new gPoint(a) };
            double radius = chord / (2 * Math.Sin(Math.Abs(theta) / 2));
            gPoint mid = gPoint.MidPoint(a, b);
            double h = radius * Math.Cos(Math.Abs(theta) / 2);
            double chordAngle = Math.Atan2(b.y - a.y, b.x - a.x);
            double side = bulge > 0 ? 1 : -1; // h turns negative past a half turn, which puts the centre across the chord
            double normal = chordAngle + side * Math.PI / 2;
            gPoint center = new gPoint(mid.x + h * Math.Cos(normal), mid.y + h * Math.Sin(normal), a.z);
            double start = center.GetAngle(a);
            double pa = center.GetAngle(p);
            bool onArc = bulge > 0
                ? Globals.NormalizeAngle(pa - start) <= Math.Abs(theta)
                : Globals.NormalizeAngle(start - pa) <= Math.Abs(theta);
            if (onArc && center.Distance2D(p) > 1e-12) return new[] { PointOnCircle(center, radius, pa) };
            return new[] { new gPoint(a), new gPoint(b) };
        }
    }
}
