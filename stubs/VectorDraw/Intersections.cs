// Stand-in helper for the VectorDraw CAD engine's vdFigure.IntersectWith: every curve is broken
// into straight segments and circular arcs, which are intersected pairwise in the XY plane
// (z is taken along the first figure).
using System;
using System.Collections.Generic;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.Internal
{
    internal abstract class Prim
    {
        public bool Infinite;
    }

    internal class SegPrim : Prim
    {
        public gPoint A, B;
    }

    internal class ArcPrim : Prim
    {
        public gPoint C; public double R, A0, A1; // counter-clockwise from A0 to A1; full circle when Infinite
        public bool Contains(double ang)
        {
            if (Infinite) return true;
            double s = Globals.NormalizeAngle(A0), e = Globals.NormalizeAngle(A1), a = Globals.NormalizeAngle(ang);
            const double tol = 1e-9;
            if (e < s) return a >= s - tol || a <= e + tol;
            return a >= s - tol && a <= e + tol;
        }
    }

    internal static class Intersections
    {
        internal static List<Prim> Prims(vdFigure f, bool extend)
        {
            var res = new List<Prim>();
            if (f is vdLine l)
                res.Add(new SegPrim { A = l.StartPoint, B = l.EndPoint, Infinite = extend });
            else if (f is vdArc a)
                res.Add(new ArcPrim { C = a.Center, R = a.Radius, A0 = a.StartAngle, A1 = a.EndAngle, Infinite = extend });
            else if (f is vdCircle c)
                res.Add(new ArcPrim { C = c.Center, R = c.Radius, A0 = 0, A1 = Math.PI * 2, Infinite = true });
            else if (f is vdPolyline p)
            {
                var v = p.VertexList;
                int n = v.Count;
                int segs = p.IsClosed ? n : n - 1;
                for (int i = 0; i < segs; i++)
                {
                    Vertex s = v[i]; gPoint e = v[(i + 1) % n];
                    if (Math.Abs(s.Bulge) < 1e-12) res.Add(new SegPrim { A = s, B = e });
                    else res.Add(BulgeArc(s, e, s.Bulge));
                }
            }
            else if (f is vdRect r)
            {
                var pts = r.GetDefinitionPoints();
                for (int i = 0; i < pts.Count; i++) res.Add(new SegPrim { A = pts[i], B = pts[(i + 1) % pts.Count] });
            }
            else if (f is vd3DFace face)
            {
                var pts = face.VertexList;
                for (int i = 0; i < pts.Count; i++) res.Add(new SegPrim { A = pts[i], B = pts[(i + 1) % pts.Count] });
            }
            // Any other figure, such as an ellipse or a spline, adds no primitives here, so it
            // meets nothing and IntersectWith gives false for it; VectorDraw intersects such
            // curves too.
            return res;
        }

        internal static ArcPrim BulgeArc(gPoint s, gPoint e, double bulge)
        {
            double theta = 4 * Math.Atan(bulge);
            double chord = s.Distance2D(e);
            double r = chord / (2 * Math.Sin(Math.Abs(theta) / 2));
            double mid = s.GetAngle(e);
            double h = r * Math.Cos(Math.Abs(theta) / 2);
            double side = bulge > 0 ? Math.PI / 2 : -Math.PI / 2;
            gPoint m = gPoint.MidPoint(s, e);
            gPoint c = m.Polar(mid + side, h);
            double a0 = c.GetAngle(s), a1 = c.GetAngle(e);
            return bulge > 0 ? new ArcPrim { C = c, R = Math.Abs(r), A0 = a0, A1 = a1 } : new ArcPrim { C = c, R = Math.Abs(r), A0 = a1, A1 = a0 };
        }

        internal static bool Intersect(vdFigure a, vdFigure b, VdConstInters mode, gPoints pts)
        {
            bool extThis = mode == VdConstInters.VdIntExtendThis || mode == VdConstInters.VdIntExtendBoth;
            bool extArg = mode == VdConstInters.VdIntExtendArg || mode == VdConstInters.VdIntExtendBoth;
            var pa = Prims(a, extThis);
            var pb = Prims(b, extArg);
            int before = pts.Count;
            foreach (var x in pa)
                foreach (var y in pb)
                    foreach (var p in Intersect(x, y))
                        if (!pts.Skip(before).Any(q => q.AreEqual(p, 1e-9))) pts.Add(p);
            return pts.Count > before;
        }

        private static IEnumerable<gPoint> Intersect(Prim x, Prim y)
        {
            if (x is SegPrim s1 && y is SegPrim s2) return SegSeg(s1, s2);
            if (x is SegPrim s && y is ArcPrim a) return SegArc(s, a, true);
            if (x is ArcPrim a2 && y is SegPrim s3) return SegArc(s3, a2, false);
            return ArcArc((ArcPrim)x, (ArcPrim)y);
        }

        private const double T = 1e-9;

        private static IEnumerable<gPoint> SegSeg(SegPrim p, SegPrim q)
        {
            double dx1 = p.B.x - p.A.x, dy1 = p.B.y - p.A.y, dx2 = q.B.x - q.A.x, dy2 = q.B.y - q.A.y;
            double den = dx1 * dy2 - dy1 * dx2;
            double l1 = Math.Sqrt(dx1 * dx1 + dy1 * dy1), l2 = Math.Sqrt(dx2 * dx2 + dy2 * dy2);
            if (l1 < 1e-15 || l2 < 1e-15) yield break;
            if (Math.Abs(den) < 1e-12 * l1 * l2) yield break; // parallel
            double t = ((q.A.x - p.A.x) * dy2 - (q.A.y - p.A.y) * dx2) / den;
            double u = ((q.A.x - p.A.x) * dy1 - (q.A.y - p.A.y) * dx1) / den;
            double tt = T / l1, tu = T / l2;
            if (!p.Infinite && (t < -tt || t > 1 + tt)) yield break;
            if (!q.Infinite && (u < -tu || u > 1 + tu)) yield break;
            yield return new gPoint(p.A.x + dx1 * t, p.A.y + dy1 * t, p.A.z + (p.B.z - p.A.z) * t);
        }

        private static IEnumerable<gPoint> SegArc(SegPrim s, ArcPrim a, bool zFromSeg)
        {
            double dx = s.B.x - s.A.x, dy = s.B.y - s.A.y;
            double fx = s.A.x - a.C.x, fy = s.A.y - a.C.y;
            double A = dx * dx + dy * dy, B = 2 * (fx * dx + fy * dy), C = fx * fx + fy * fy - a.R * a.R;
            if (A < 1e-30) yield break;
            double disc = B * B - 4 * A * C;
            if (disc < -1e-12 * A * a.R * a.R) yield break;
            disc = Math.Max(0, disc);
            double sq = Math.Sqrt(disc);
            var ts = disc == 0 ? new[] { -B / (2 * A) } : new[] { (-B - sq) / (2 * A), (-B + sq) / (2 * A) };
            double tt = T / Math.Sqrt(A);
            foreach (double t in ts)
            {
                if (!s.Infinite && (t < -tt || t > 1 + tt)) continue;
                gPoint p = new gPoint(s.A.x + dx * t, s.A.y + dy * t, zFromSeg ? s.A.z + (s.B.z - s.A.z) * t : a.C.z);
                if (a.Contains(a.C.GetAngle(p))) yield return p;
            }
        }

        private static IEnumerable<gPoint> ArcArc(ArcPrim p, ArcPrim q)
        {
            double d = p.C.Distance2D(q.C);
            if (d < 1e-12) yield break;
            if (d > p.R + q.R + T || d < Math.Abs(p.R - q.R) - T) yield break;
            double a = (p.R * p.R - q.R * q.R + d * d) / (2 * d);
            double h = Math.Sqrt(Math.Max(0, p.R * p.R - a * a));
            double ang = p.C.GetAngle(q.C);
            gPoint m = p.C.Polar(ang, a);
            var cands = h < 1e-12 ? new[] { m } : new[] { m.Polar(ang + Math.PI / 2, h), m.Polar(ang - Math.PI / 2, h) };
            foreach (var c in cands)
                if (p.Contains(p.C.GetAngle(c)) && q.Contains(q.C.GetAngle(c))) yield return new gPoint(c.x, c.y, p.C.z);
        }
    }
}
