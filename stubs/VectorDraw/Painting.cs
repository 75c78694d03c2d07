// Stand-in for the VectorDraw CAD engine's renderer: one plain drawing routine for the screen,
// print, PDF and images. Each figure is drawn as lines and text through a world-to-pixel matrix:
// lines, polylines (bulges as arcs), circles, arcs and ellipses as curves, texts as text, block
// references through their block's figures and transform, hatches as their outline. No shading,
// line types, fills or 3-D rendering.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Render
{
    /// <summary>Where the drawing routine draws: GDI+ (screen, print, images) or a PDF page.</summary>
    internal interface IFigureCanvas
    {
        void Lines(PointF[] points, Color color);
        /// <summary>Text with its anchor at <paramref name="at"/>, <paramref name="height"/> pixels high, turned <paramref name="angle"/> degrees (clockwise on the page); hAlign 0 left, 0.5 centre, 1 right; vAlign: the anchor's height over the baseline, in text heights (0 baseline, 0.5 middle, 1 top).</summary>
        void Text(string text, PointF at, float height, float angle, float hAlign, float vAlign, Color color);
        void Image(Image image, PointF upperLeft, PointF upperRight, PointF lowerLeft);
    }

    internal class GdiCanvas : IFigureCanvas
    {
        private readonly Graphics _g;
        public GdiCanvas(Graphics g) { _g = g; }

        public void Lines(PointF[] points, Color color)
        {
            if (points.Length < 2) return;
            // The pen is always one pixel wide, whatever the figure's line weight; VectorDraw can
            // draw line weights.
            using (var pen = new Pen(color)) _g.DrawLines(pen, points);
        }

        public void Text(string text, PointF at, float height, float angle, float hAlign, float vAlign, Color color)
        {
            // The font is always the generic sans-serif family, whatever the text's style;
            // VectorDraw draws a text with the font of its text style.
            using (var font = new Font(FontFamily.GenericSansSerif, height * FigurePainter.EmPerHeight, GraphicsUnit.Pixel))
            using (var brush = new SolidBrush(color))
            {
                float ascent = font.Size * font.FontFamily.GetCellAscent(FontStyle.Regular) / font.FontFamily.GetEmHeight(FontStyle.Regular);
                var state = _g.Save();
                _g.TranslateTransform(at.X, at.Y);
                _g.RotateTransform(angle);
                var lines = FigurePainter.Lines(text);
                for (int i = 0; i < lines.Length; i++)
                {
                    float w = _g.MeasureString(lines[i], font, PointF.Empty, StringFormat.GenericTypographic).Width;
                    float baseline = vAlign * height + i * height * FigurePainter.LineSpacing;
                    _g.DrawString(lines[i], font, brush, -hAlign * w, baseline - ascent, StringFormat.GenericTypographic);
                }
                _g.Restore(state);
            }
        }

        public void Image(Image image, PointF upperLeft, PointF upperRight, PointF lowerLeft)
        {
            _g.DrawImage(image, new[] { upperLeft, upperRight, lowerLeft });
        }
    }

    /// <summary>The drawing routine: figures through a world-to-pixel matrix onto a canvas.</summary>
    internal static class FigurePainter
    {
        /// <summary>Font em size for a text height (the height of capitals).</summary>
        public const float EmPerHeight = 1.4f;
        public const float LineSpacing = 1.6f;
        private const int MaxDepth = 16;

        public static string[] Lines(string text)
        {
            return (text ?? "").Replace("\\P", "\n").Replace("\r\n", "\n").Split('\n');
        }

        /// <summary>Draws the visible figures; black draws every figure in black, background is what they are drawn on.</summary>
        public static void Paint(IFigureCanvas canvas, IEnumerable<vdFigure> figures, Matrix toPixel, bool black, Color background)
        {
            foreach (var f in figures.ToList()) Paint(canvas, f, toPixel, null, black, background, 0);
        }

        private static Color ColorOf(vdFigure f, Color? byBlock, bool black, Color background)
        {
            if (black) return Color.Black;
            var pc = f.PenColor;
            Color c;
            if (pc.ByBlock && byBlock.HasValue) c = byBlock.Value;
            else if (pc.ByLayer && f.Layer != null && !f.Layer.PenColor.IsForGround) c = f.Layer.PenColor.SystemColor;
            else if (pc.IsForGround || pc.ByLayer || pc.ByBlock) c = Foreground(background);
            else c = pc.SystemColor;
            // A colour that would not show on the background takes the foreground colour.
            if (Math.Abs(c.GetBrightness() - background.GetBrightness()) < 0.05 && c.GetSaturation() < 0.1) c = Foreground(background);
            return Color.FromArgb(255, c);
        }

        private static Color Foreground(Color background) { return background.GetBrightness() > 0.5 ? Color.Black : Color.White; }

        private static PointF P(Matrix m, gPoint p) { var q = m.Transform(p); return new PointF((float)q.x, (float)q.y); }

        private static PointF[] Ps(Matrix m, IEnumerable<gPoint> pts) { return pts.Where(p => p != null).Select(p => P(m, p)).ToArray(); }

        /// <summary>Points along the arc around c of radius r from angle a0 sweeping s (radians).</summary>
        private static IEnumerable<gPoint> Arc(gPoint c, double r, double a0, double s)
        {
            int n = Math.Max(4, (int)Math.Ceiling(Math.Abs(s) / (Math.PI / 36)));
            for (int i = 0; i <= n; i++) yield return c.Polar(a0 + s * i / n, r);
        }

        private static PointF[] PolylinePoints(vdPolyline p, Matrix m)
        {
            var v = p.VertexList;
            var pts = new List<gPoint>();
            int n = v.Count, segs = p.IsClosed ? n : n - 1;
            if (n == 0) return new PointF[0];
            pts.Add(v[0]);
            for (int i = 0; i < segs; i++)
            {
                Vertex a = v[i], b = v[(i + 1) % n];
                if (Math.Abs(a.Bulge) > 1e-9)
                {
                    // A bulge is tan(sweep / 4); the arc runs from a to b, its centre on the bulge's side.
                    double sweep = 4 * Math.Atan(a.Bulge);
                    var arc = VectorDraw.Professional.Internal.Intersections.BulgeArc(a, b, a.Bulge);
                    pts.AddRange(Arc(arc.C, arc.R, arc.C.GetAngle(a), sweep).Skip(1));
                }
                else pts.Add(b);
            }
            return Ps(m, pts);
        }

        private static void Paint(IFigureCanvas cv, vdFigure f, Matrix m, Color? byBlock, bool black, Color bk, int depth)
        {
            if (f == null || !f.Visible || f.Deleted || depth > MaxDepth) return;
            if (f.Layer != null && f.Layer.Frozen) return;
            Color c = ColorOf(f, byBlock, black, bk);
            switch (f)
            {
                case vdInsert ins:
                    if (ins.Block != null)
                    {
                        var bm = ins.EcsMatrix * m;
                        foreach (vdFigure g in ins.Block.Entities.ToList())
                            if (!(g is vdAttribDef)) Paint(cv, g, bm, c, black, bk, depth + 1);
                    }
                    foreach (var a in ins.Attributes.ToList()) Paint(cv, a, m, c, black, bk, depth + 1);
                    break;
                case VectorDraw.Professional.vdPrimaries.vdShape shape:
                    foreach (vdFigure g in shape.ShapeEntities) Paint(cv, g, m, c, black, bk, depth + 1);
                    break;
                case vdGroup grp:
                    foreach (vdFigure g in grp.Entities.ToList()) Paint(cv, g, m, c, black, bk, depth + 1);
                    break;
                case vdPolyhatch hatch:
                    foreach (var curves in hatch.PolyCurves.ToList())
                        foreach (vdCurve g in curves) Paint(cv, g, m, c, black, bk, depth + 1);
                    break;
                case vdText t:
                    PaintText(cv, t, m, c);
                    break;
                case vdArc arc:
                    double sw = Globals.NormalizeAngle(arc.EndAngle - arc.StartAngle);
                    cv.Lines(Ps(m, Arc(arc.Center, arc.Radius, arc.StartAngle, sw == 0 ? 2 * Math.PI : sw)), c);
                    break;
                case vdCircle circle:
                    cv.Lines(Ps(m, Arc(circle.Center, circle.Radius, 0, 2 * Math.PI)), c);
                    break;
                case vdEllipse el:
                    PaintEllipse(cv, el, m, c);
                    break;
                case vdPolyline pl:
                    cv.Lines(PolylinePoints(pl, m), c);
                    break;
                case vdDimension dim:
                    PaintDimension(cv, dim, m, c);
                    break;
                case vdImage img:
                    var corners = Ps(m, img.GetDefinitionPoints());
                    if (img.ImageDefinition?.Image != null && corners.Length == 4 && !black)
                        cv.Image(img.ImageDefinition.Image, corners[3], corners[2], corners[0]);
                    else if (corners.Length == 4) cv.Lines(corners.Concat(new[] { corners[0] }).ToArray(), c);
                    break;
                case vdImageDef _:
                    break;
                case vdPoint pt:
                    var q = P(m, pt.InsPoint);
                    cv.Lines(new[] { new PointF(q.X - 2, q.Y), new PointF(q.X + 2, q.Y) }, c);
                    cv.Lines(new[] { new PointF(q.X, q.Y - 2), new PointF(q.X, q.Y + 2) }, c);
                    break;
                default:
                    // Lines through the definition points; closed for rectangles and faces.
                    var pts = Ps(m, f.GetDefinitionPoints());
                    if (pts.Length > 2 && (f is vdRect || f is vd3DFace)) pts = pts.Concat(new[] { pts[0] }).ToArray();
                    cv.Lines(pts, c);
                    break;
            }
        }

        private static void PaintEllipse(IFigureCanvas cv, vdEllipse el, Matrix m, Color c)
        {
            double sweep = Globals.NormalizeAngle(el.EndAngle - el.StartAngle);
            if (sweep == 0) sweep = 2 * Math.PI;
            int n = 72;
            double ca = Math.Cos(el.MajorAngle), sa = Math.Sin(el.MajorAngle);
            var pts = new List<gPoint>();
            for (int i = 0; i <= n; i++)
            {
                double t = el.StartAngle + sweep * i / n;
                double x = el.MajorLength * Math.Cos(t), y = el.MinorLength * Math.Sin(t);
                pts.Add(new gPoint(el.Center.x + x * ca - y * sa, el.Center.y + x * sa + y * ca, el.Center.z));
            }
            cv.Lines(Ps(m, pts), c);
        }

        private static void PaintText(IFigureCanvas cv, vdText t, Matrix m, Color c)
        {
            if (string.IsNullOrEmpty(t.TextString) || t.InsertionPoint == null) return;
            var at = P(m, t.InsertionPoint);
            var dir = P(m, t.InsertionPoint.Polar(t.Rotation, t.Height));
            var up = P(m, t.InsertionPoint.Polar(t.Rotation + Math.PI / 2, t.Height));
            float h = (float)Math.Sqrt((up.X - at.X) * (up.X - at.X) + (up.Y - at.Y) * (up.Y - at.Y));
            if (h < 0.5f || float.IsNaN(h) || h > 5000) return;
            float angle = (float)(Math.Atan2(dir.Y - at.Y, dir.X - at.X) * 180 / Math.PI);
            float hAlign = t.HorJustify == VdConstHorJust.VdTextHorCenter || t.HorJustify == VdConstHorJust.VdTextHorMid ? 0.5f
                : t.HorJustify == VdConstHorJust.VdTextHorRight ? 1f : 0f;
            // Bottom puts the descenders' bottom (0.3 of the height below the baseline) on the point.
            float vAlign = t.VerJustify == VdConstVerJust.VdTextVerCen || t.HorJustify == VdConstHorJust.VdTextHorMid ? 0.5f
                : t.VerJustify == VdConstVerJust.VdTextVerTop ? 1f : t.VerJustify == VdConstVerJust.VdTextVerBottom ? -0.3f : 0f;
            cv.Text(t.TextString, at, h, angle, hAlign, vAlign, c);
        }

        private static void PaintDimension(IFigureCanvas cv, vdDimension d, Matrix m, Color c)
        {
            // The dimension line runs through LinePosition, along Rotation for a rotated
            // dimension and along the measured points otherwise; extension lines lead to it.
            double ang = d.DimType == VdConstDimType.dimRotatedHorizontal || d.DimType == VdConstDimType.dimRotatedVertical
                ? d.Rotation : d.DefPoint1.GetAngle(d.DefPoint2);
            double ux = Math.Cos(ang), uy = Math.Sin(ang);
            Func<gPoint, gPoint> onLine = p =>
            {
                double off = (d.LinePosition.x - p.x) * -uy + (d.LinePosition.y - p.y) * ux;
                return new gPoint(p.x - uy * off, p.y + ux * off, p.z);
            };
            gPoint a = onLine(d.DefPoint1), b = onLine(d.DefPoint2);
            cv.Lines(Ps(m, new[] { d.DefPoint1, a }), c);
            cv.Lines(Ps(m, new[] { d.DefPoint2, b }), c);
            // Only the extension lines and the dimension line are drawn, with no arrowheads or
            // ticks; VectorDraw draws these from the dimension style.
            cv.Lines(Ps(m, new[] { a, b }), c);
            // The measurement always shows two decimals, whatever precision the dimension style
            // sets in VectorDraw.
            string text = string.IsNullOrEmpty(d.dimText) || d.dimText == "<>" ? d.Measurement.ToString("0.00") : d.dimText.Replace("<>", d.Measurement.ToString("0.00"));
            var mid = gPoint.MidPoint(a, b);
            var t = new vdText { TextString = text, InsertionPoint = mid.Polar(ang + Math.PI / 2, d.TextHeight / 2), Height = d.TextHeight, Rotation = ang, HorJustify = VdConstHorJust.VdTextHorCenter };
            PaintText(cv, t, m, c);
        }
    }
}
