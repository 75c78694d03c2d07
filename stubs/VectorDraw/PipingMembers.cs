// Stand-in for more of the VectorDraw CAD engine's API (figures, layers, renders, actions and the
// drawing control), as the piping part (055) calls it. Geometry is computed for real; nothing is
// rendered.
using System;
using System.Drawing;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Geometry
{
    public partial class Vector
    {
        /// <summary>The direction of the vector's plan (XY) projection: radians from +X, counter-clockwise, in [0, 2π).</summary>
        public double Angle2DDirection
        {
            get { double a = Math.Atan2(y, x); return a < 0 ? a + 2 * Math.PI : a; }
        }
    }

    public partial class gPoints
    {
        /// <summary>
        /// The unit normal of the plane through the points (Newell's method), oriented by their
        /// order (counter-clockwise seen from the normal's tip); (0, 0, 1) for fewer than three
        /// points or points on one line.
        /// </summary>
        public Vector GetNormal()
        {
            double nx = 0, ny = 0, nz = 0;
            for (int i = 0; i < Count; i++)
            {
                gPoint a = this[i], b = this[(i + 1) % Count];
                nx += (a.y - b.y) * (a.z + b.z);
                ny += (a.z - b.z) * (a.x + b.x);
                nz += (a.x - b.x) * (a.y + b.y);
            }
            double len = Math.Sqrt(nx * nx + ny * ny + nz * nz);
            if (Count < 3 || len < 1e-12) return new Vector(0, 0, 1);
            return new Vector(nx / len, ny / len, nz / len);
        }
    }
}

namespace VectorDraw.Professional.vdPrimaries
{
    public partial class vdFigure
    {
        /// <summary>Other name of Transformby.</summary>
        public void Transform(Matrix m) { if (m != null) Transformby(m); }

        /// <summary>Other name of Transformby.</summary>
        public void ApplyTransform(Matrix m) { if (m != null) Transformby(m); }
    }

    public partial class vdLayer
    {
        /// <summary>The line type the layer's figures are drawn with when they take it by layer.</summary>
        public vdLineType LineType { get; set; }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    public partial class vdDocument
    {
        /// <summary>World to view of the active layout (setting it moves that layout's view).</summary>
        public Matrix World2ViewMatrix
        {
            get { return ActiveLayOut?.World2ViewMatrix ?? new Matrix(); }
            set { if (ActiveLayOut != null) ActiveLayOut.World2ViewMatrix = value; }
        }
    }
}

namespace VectorDraw.Professional.vdCollections
{
    public partial class vdEntities
    {
        /// <summary>Removes every figure.</summary>
        public void EraseAll() { RemoveAll(); }
    }
}

namespace VectorDraw.Render
{
    public partial class vdRender
    {
        /// <summary>
        /// The world point shown at the pixel: the pixel taken back through World2Pixelmatrix on
        /// the view plane. The depth argument is not used (the stand-in keeps no depth buffer).
        /// </summary>
        public gPoint GetPixel3dProjection(Point pixel, double z)
        {
            return World2Pixelmatrix.GetInvertion().Transform(new gPoint(pixel.X, pixel.Y, 0));
        }
    }
}

namespace VectorDraw.Professional.Actions
{
    public partial class ActionManager
    {
        /// <summary>The cursor point in the render's pixels.</summary>
        public Point GdiMousePos
        {
            get
            {
                gPoint p = Render.World2Pixelmatrix.Transform(CurrentPoint ?? new gPoint());
                return new Point((int)Math.Round(p.x), (int)Math.Round(p.y));
            }
        }
    }
}

namespace VectorDraw.Professional.Control
{
    public partial class VectorDrawBaseControl
    {
        /// <summary>Draws the control again.</summary>
        public void Redraw() { Invalidate(); }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdPolyface
    {
        /// <summary>
        /// As Generate3dPathSection with a polyline section; a circle section is first divided
        /// into segments points. The directions of the neighbouring path segments (given to mitre
        /// the ends at joints) are not used: the stand-in leaves the ends square.
        /// </summary>
        public void Generate3dPathSection(vdCurve path, vdCurve section, gPoint basePoint, int segments, double scale,
                                          Vector startDirection = null, Vector endDirection = null)
        {
            vdPolyline polySection = section as vdPolyline;
            if (polySection == null && section is vdCircle circle)
            {
                int n = Math.Max(3, segments);
                var pts = new gPoints();
                for (int i = 0; i <= n; i++)
                {
                    double a = 2 * Math.PI * i / n;
                    pts.Add(new gPoint(circle.Center.x + circle.Radius * Math.Cos(a), circle.Center.y + circle.Radius * Math.Sin(a), circle.Center.z));
                }
                polySection = new vdPolyline(Document, pts);
            }
            Generate3dPathSection(path, polySection, basePoint, segments, scale);
        }
    }
}
