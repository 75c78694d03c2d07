// Stand-in for more of the VectorDraw CAD engine's API, as the heating part (050) calls it:
// a figure made of other figures (vdShape) and the point at a distance along a line.
// Geometry is computed for real; nothing is rendered.
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>
    /// A figure whose look is a set of other figures. Derived classes give those figures by
    /// overriding FillShapeEntities; points, box, transform and explode all go through them.
    /// </summary>
    [System.Serializable]
    public class vdShape : vdFigure
    {
        public vdShape() { }

        /// <summary>Adds the figures that make up this shape to entities (none here).</summary>
        public virtual void FillShapeEntities(ref vdEntities entities) { }

        /// <summary>The figures that make up this shape, freshly filled.</summary>
        public vdEntities ShapeEntities
        {
            get
            {
                var entities = new vdEntities();
                FillShapeEntities(ref entities);
                return entities ?? new vdEntities();
            }
        }

        public override gPoints GetDefinitionPoints() { return new gPoints(ShapeEntities.SelectMany(f => f.GetDefinitionPoints())); }
        public override void Transformby(Matrix m) { foreach (vdFigure f in ShapeEntities) f.Transformby(m); }
        public override vdEntities Explode() { return ShapeEntities; }
        public override void Draw(VectorDraw.Render.vdRender render) { foreach (vdFigure f in ShapeEntities) f.Draw(render); }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    public partial class vdLine
    {
        /// <summary>
        /// The point at distance dist from the start point towards the end point (beyond the
        /// ends for a distance below 0 or above the length); the start point for a zero-length line.
        /// </summary>
        public gPoint getPointAtDist(double dist)
        {
            double len = Length();
            if (len < 1e-12) return new gPoint(StartPoint);
            double t = dist / len;
            return new gPoint(StartPoint.x + t * (EndPoint.x - StartPoint.x),
                              StartPoint.y + t * (EndPoint.y - StartPoint.y),
                              StartPoint.z + t * (EndPoint.z - StartPoint.z));
        }
    }
}
