// Stand-in helper for the VectorDraw CAD engine's 2-D region operations (vdPolyline.Combine,
// vdPolyline.UnionEx). The regions are split into horizontal slabs at every vertex and crossing;
// inside a slab each region is a set of x-intervals, so union, intersection and subtraction are
// interval operations. Results are either the slab trapezoids (merged upward where their sides
// continue) or, for a union, the traced outline.
using System;
using System.Collections.Generic;
using System.Linq;
using VectorDraw.Geometry;

namespace VectorDraw.Professional.Internal
{
    internal static class Boolean2D
    {
        internal const double Eps = 1e-9;

        internal struct Seg
        {
            public double X1, Y1, X2, Y2; // Y1 < Y2
            public double XAt(double y)
            {
                if (Math.Abs(Y2 - Y1) < 1e-15) return X1;
                return X1 + (X2 - X1) * (y - Y1) / (Y2 - Y1);
            }
        }

        internal class Trap
        {
            public double YB, YT, XLB, XLT, XRB, XRT;
            public int Slab;
        }

        private static List<Seg> Edges(List<gPoint> poly)
        {
            var res = new List<Seg>();
            int n = poly.Count;
            for (int i = 0; i < n; i++)
            {
                gPoint a = poly[i], b = poly[(i + 1) % n];
                if (Math.Abs(a.y - b.y) < Eps) continue; // horizontal edges do not bound x-intervals
                if (a.y < b.y) res.Add(new Seg { X1 = a.x, Y1 = a.y, X2 = b.x, Y2 = b.y });
                else res.Add(new Seg { X1 = b.x, Y1 = b.y, X2 = a.x, Y2 = a.y });
            }
            return res;
        }

        /// <summary>x-intervals of the polygon's inside on the horizontal line y (even-odd).</summary>
        private static List<double[]> Intervals(List<Seg> edges, double y)
        {
            var xs = new List<double>();
            foreach (var e in edges) if (e.Y1 <= y && y < e.Y2) xs.Add(e.XAt(y));
            xs.Sort();
            var res = new List<double[]>();
            for (int i = 0; i + 1 < xs.Count; i += 2) res.Add(new[] { xs[i], xs[i + 1] });
            return res;
        }

        private static List<double[]> Op(List<double[]> a, List<double[]> b, int mode)
        {
            // events on x: count membership in a and b
            var pts = new SortedSet<double>();
            foreach (var i in a) { pts.Add(i[0]); pts.Add(i[1]); }
            foreach (var i in b) { pts.Add(i[0]); pts.Add(i[1]); }
            var xs = pts.ToList();
            var res = new List<double[]>();
            for (int k = 0; k + 1 < xs.Count; k++)
            {
                double m = (xs[k] + xs[k + 1]) / 2;
                bool ina = a.Any(i => i[0] <= m && m <= i[1]);
                bool inb = b.Any(i => i[0] <= m && m <= i[1]);
                bool keep = mode == 0 ? (ina && !inb) : mode == 1 ? (ina && inb) : mode == 2 ? (inb && !ina) : (ina || inb);
                if (!keep) continue;
                if (res.Count > 0 && Math.Abs(res[res.Count - 1][1] - xs[k]) < Eps) res[res.Count - 1][1] = xs[k + 1];
                else res.Add(new[] { xs[k], xs[k + 1] });
            }
            return res;
        }

        private static void AddCrossingYs(List<Seg> ea, List<Seg> eb, SortedSet<double> ys)
        {
            foreach (var s in ea)
                foreach (var t in eb)
                {
                    double lo = Math.Max(s.Y1, t.Y1), hi = Math.Min(s.Y2, t.Y2);
                    if (hi - lo < Eps) continue;
                    double d0 = s.XAt(lo) - t.XAt(lo), d1 = s.XAt(hi) - t.XAt(hi);
                    if ((d0 < -Eps && d1 > Eps) || (d0 > Eps && d1 < -Eps))
                    {
                        double y = lo + (hi - lo) * d0 / (d0 - d1);
                        ys.Add(y);
                    }
                }
        }

        private static List<double> SlabYs(List<gPoint> a, List<gPoint> b, List<Seg> ea, List<Seg> eb)
        {
            var set = new SortedSet<double>();
            foreach (var p in a) set.Add(p.y);
            foreach (var p in b) set.Add(p.y);
            AddCrossingYs(ea, eb, set);
            AddCrossingYs(ea, ea, set);
            AddCrossingYs(eb, eb, set);
            var ys = new List<double>();
            foreach (double y in set) if (ys.Count == 0 || y - ys[ys.Count - 1] > Eps) ys.Add(y);
            return ys;
        }

        /// <summary>
        /// Trapezoids of (a op b) for mode 0 = a − b, 1 = a ∩ b, 2 = b − a, 3 = a ∪ b, listed from
        /// the lowest slab up and, inside a slab, from left to right. Trapezoids whose sides run on
        /// into the slab above are merged with the trapezoid there.
        /// </summary>
        internal static List<Trap> Trapezoids(List<gPoint> a, List<gPoint> b, int mode, bool merge = true)
        {
            var ea = Edges(a); var eb = Edges(b);
            var ys = SlabYs(a, b, ea, eb);
            var all = new List<Trap>();
            var open = new List<Trap>(); // trapezoids touching the previous slab's top
            for (int s = 0; s + 1 < ys.Count; s++)
            {
                double yb = ys[s], yt = ys[s + 1], ym = (yb + yt) / 2;
                var ia = Intervals(ea, ym); var ib = Intervals(eb, ym);
                var res = Op(ia, ib, mode);
                var thisSlab = new List<Trap>();
                foreach (var iv in res)
                {
                    // find the edges that bound this interval at ym
                    Seg? left = FindEdge(ea, eb, iv[0], ym), right = FindEdge(ea, eb, iv[1], ym);
                    var t = new Trap { YB = yb, YT = yt, Slab = s };
                    t.XLB = left.HasValue ? left.Value.XAt(yb) : iv[0];
                    t.XLT = left.HasValue ? left.Value.XAt(yt) : iv[0];
                    t.XRB = right.HasValue ? right.Value.XAt(yb) : iv[1];
                    t.XRT = right.HasValue ? right.Value.XAt(yt) : iv[1];
                    if (t.XRB - t.XLB < Eps && t.XRT - t.XLT < Eps) continue;
                    // merge with a trapezoid ending where this one starts, when both sides continue straight
                    Trap below = !merge ? null : open.FirstOrDefault(o => Math.Abs(o.YT - yb) < Eps && Math.Abs(o.XLT - t.XLB) < Eps && Math.Abs(o.XRT - t.XRB) < Eps
                        && Collinear(o.XLB, o.YB, o.XLT, o.YT, t.XLT, t.YT) && Collinear(o.XRB, o.YB, o.XRT, o.YT, t.XRT, t.YT));
                    if (below != null)
                    {
                        below.YT = yt; below.XLT = t.XLT; below.XRT = t.XRT;
                        thisSlab.Add(below);
                    }
                    else
                    {
                        all.Add(t);
                        thisSlab.Add(t);
                    }
                }
                open = thisSlab;
            }
            return all.OrderBy(t => t.Slab).ThenBy(t => t.XLB + t.XRB).ToList();
        }

        private static bool Collinear(double x1, double y1, double x2, double y2, double x3, double y3)
        {
            double cross = (x2 - x1) * (y3 - y1) - (y2 - y1) * (x3 - x1);
            double len = Math.Sqrt((x3 - x1) * (x3 - x1) + (y3 - y1) * (y3 - y1)) + 1e-300;
            return Math.Abs(cross) / len < 1e-7;
        }

        private static Seg? FindEdge(List<Seg> ea, List<Seg> eb, double x, double y)
        {
            Seg? best = null; double bd = double.MaxValue;
            foreach (var e in ea.Concat(eb))
            {
                if (!(e.Y1 <= y && y < e.Y2)) continue;
                double d = Math.Abs(e.XAt(y) - x);
                if (d < bd) { bd = d; best = e; }
            }
            return bd < 1e-6 ? best : null;
        }

        /// <summary>
        /// The pieces of (a op b) as closed counter-clockwise rings (first point repeated). The
        /// result of a subtraction is cut by horizontal lines through the vertexes of b that lie
        /// strictly within a's height; an intersection, which is the same whichever outline comes
        /// first, is not cut (each connected part is one ring). The pieces are listed from the
        /// lowest band up and, in a band, from left to right. Each ring starts at its lowest,
        /// leftmost vertex.
        /// </summary>
        internal static List<List<gPoint>> Pieces(List<gPoint> a, List<gPoint> b, int mode, double z)
        {
            double minA = a.Min(p => p.y), maxA = a.Max(p => p.y);
            var cuts = mode == 1 ? new List<double>()
                : b.Select(p => p.y).Where(y => y > minA + Eps && y < maxA - Eps).Distinct().OrderBy(y => y).ToList();
            var bounds = new List<double> { double.MinValue };
            bounds.AddRange(cuts);
            bounds.Add(double.MaxValue);
            var traps = Trapezoids(a, b, mode, false);
            var res = new List<List<gPoint>>();
            for (int k = 0; k + 1 < bounds.Count; k++)
            {
                var band = traps.Where(t => t.YB >= bounds[k] - Eps && t.YT <= bounds[k + 1] + Eps).ToList();
                var comps = new List<List<Trap>>();
                foreach (var t in band)
                {
                    var touching = comps.Where(c => c.Any(o => Touch(o, t))).ToList();
                    var merged = new List<Trap> { t };
                    foreach (var c in touching) { merged.AddRange(c); comps.Remove(c); }
                    comps.Add(merged);
                }
                foreach (var comp in comps.OrderBy(c => c.Min(t => Math.Min(t.XLB, t.XLT))))
                {
                    foreach (var loop in Outlines(comp, z))
                    {
                        if (SignedArea(loop) <= 0) continue; // holes cannot be given as one ring
                        var ring = loop;
                        ring.Add(new gPoint(ring[0]));
                        res.Add(ring);
                    }
                }
            }
            return res;
        }

        private static bool Touch(Trap a, Trap b)
        {
            if (Math.Abs(a.YT - b.YB) < Eps) return Math.Min(a.XRT, b.XRB) - Math.Max(a.XLT, b.XLB) > Eps;
            if (Math.Abs(b.YT - a.YB) < Eps) return Math.Min(b.XRT, a.XRB) - Math.Max(b.XLT, a.XLB) > Eps;
            return false;
        }

        /// <summary>The trapezoid as a closed counter-clockwise ring: left-bottom, right-bottom, right-top, left-top, left-bottom.</summary>
        internal static List<gPoint> Ring(Trap t, double z)
        {
            var pts = new List<gPoint>
            {
                new gPoint(t.XLB, t.YB, z), new gPoint(t.XRB, t.YB, z), new gPoint(t.XRT, t.YT, z), new gPoint(t.XLT, t.YT, z)
            };
            for (int i = pts.Count - 1; i > 0; i--) if (pts[i].AreEqual(pts[i - 1], Eps)) pts.RemoveAt(i);
            pts.Add(new gPoint(pts[0]));
            return pts;
        }

        /// <summary>
        /// Outlines of the union of the trapezoids, counter-clockwise for outer rings and clockwise
        /// for holes, each starting at its lowest (then leftmost) vertex, collinear points removed.
        /// </summary>
        internal static List<List<gPoint>> Outlines(List<Trap> traps, double z)
        {
            // directed boundary edges: bottom left→right, right side up, top right→left, left side down
            var edges = new List<double[]>();
            // horizontal boundaries: compare tops ending at y with bottoms starting at y
            var levels = traps.SelectMany(t => new[] { t.YB, t.YT }).Distinct().OrderBy(v => v).ToList();
            var lv = new List<double>();
            foreach (var v in levels) if (lv.Count == 0 || v - lv[lv.Count - 1] > Eps) lv.Add(v);
            foreach (double y in lv)
            {
                var tops = traps.Where(t => Math.Abs(t.YT - y) < Eps).Select(t => new[] { t.XLT, t.XRT }).ToList();
                var bots = traps.Where(t => Math.Abs(t.YB - y) < Eps).Select(t => new[] { t.XLB, t.XRB }).ToList();
                foreach (var iv in Op(bots, tops, 0)) edges.Add(new[] { iv[0], y, iv[1], y });   // bottom edges, left→right
                foreach (var iv in Op(tops, bots, 0)) edges.Add(new[] { iv[1], y, iv[0], y });   // top edges, right→left
            }
            foreach (var t in traps)
            {
                edges.Add(new[] { t.XRB, t.YB, t.XRT, t.YT });
                edges.Add(new[] { t.XLT, t.YT, t.XLB, t.YB });
            }
            edges = edges.Where(e => Math.Abs(e[0] - e[2]) > Eps || Math.Abs(e[1] - e[3]) > Eps).ToList();

            var used = new bool[edges.Count];
            var loops = new List<List<gPoint>>();
            for (int i = 0; i < edges.Count; i++)
            {
                if (used[i]) continue;
                var loop = new List<gPoint>();
                int cur = i;
                int guard = 0;
                while (cur >= 0 && !used[cur] && guard++ < 100000)
                {
                    used[cur] = true;
                    var e = edges[cur];
                    loop.Add(new gPoint(e[0], e[1], z));
                    int next = -1;
                    for (int j = 0; j < edges.Count; j++)
                        if (!used[j] && Math.Abs(edges[j][0] - e[2]) < 1e-7 && Math.Abs(edges[j][1] - e[3]) < 1e-7) { next = j; break; }
                    cur = next;
                }
                Simplify(loop);
                if (loop.Count >= 3) loops.Add(StartAtLowest(loop));
            }
            return loops;
        }

        internal static void Simplify(List<gPoint> loop)
        {
            bool changed = true;
            while (changed && loop.Count >= 3)
            {
                changed = false;
                for (int i = 0; i < loop.Count; i++)
                {
                    gPoint a = loop[(i + loop.Count - 1) % loop.Count], b = loop[i], c = loop[(i + 1) % loop.Count];
                    if (b.AreEqual(a, 1e-9) || Collinear(a.x, a.y, b.x, b.y, c.x, c.y) && (b.x - a.x) * (c.x - b.x) + (b.y - a.y) * (c.y - b.y) >= 0)
                    {
                        loop.RemoveAt(i); changed = true; break;
                    }
                }
            }
        }

        /// <summary>The loop traversed the other way, starting at its lowest (then rightmost) vertex.</summary>
        internal static List<gPoint> ReversedFromLowestRight(List<gPoint> loop)
        {
            var r = new List<gPoint>(loop);
            r.Reverse();
            int k = 0;
            for (int i = 1; i < r.Count; i++)
                if (r[i].y < r[k].y - Eps || (Math.Abs(r[i].y - r[k].y) <= Eps && r[i].x > r[k].x)) k = i;
            return r.Skip(k).Concat(r.Take(k)).ToList();
        }

        private static List<gPoint> StartAtLowest(List<gPoint> loop)
        {
            int k = 0;
            for (int i = 1; i < loop.Count; i++)
                if (loop[i].y < loop[k].y - Eps || (Math.Abs(loop[i].y - loop[k].y) <= Eps && loop[i].x < loop[k].x)) k = i;
            return loop.Skip(k).Concat(loop.Take(k)).ToList();
        }

        internal static double SignedArea(List<gPoint> pts)
        {
            double a = 0;
            for (int i = 0; i < pts.Count; i++)
            {
                gPoint p = pts[i], q = pts[(i + 1) % pts.Count];
                a += p.x * q.y - q.x * p.y;
            }
            return a / 2;
        }
    }
}
