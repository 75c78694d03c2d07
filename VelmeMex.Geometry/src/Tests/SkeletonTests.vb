Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
''' <summary>
''' A hip roof over an L-shaped (Γ) outline at 45°: six faces, one per edge, meeting at ridge
''' points 2.5 in from the eaves and 2.5 high.
''' </summary>
<TestClass()> Public Class SkeletonTests
    <TestMethod()> Public Sub GammaShapeRoof()
        Dim outline As New Polyline(True, New Point(0, 5), New Point(5, 5), New Point(5, 0),
                                    New Point(10, 0), New Point(10, 10), New Point(0, 10))
        outline.EnsureAntiClockwise()
        Dim sk As New StraightSkeleton.Skeleton(Edge.FromPolyline(outline, 45))
        Assert.IsTrue(sk.skeleton(), sk.FailureReason)
        Dim faces = sk.GetOutputFaces.ToList
        Assert.AreEqual(6, faces.Count)
        Dim ridge = faces.SelectMany(Function(f) f.Points).Where(Function(p) p.Z > 0.001).
            Select(Function(p) $"({p.X:0.000}, {p.Y:0.000}, {p.Z:0.000})").Distinct.OrderBy(Function(s) s).ToList
        Assert.AreEqual("(2.500, 7.500, 2.500) (7.500, 2.500, 2.500) (7.500, 7.500, 2.500)", String.Join(" ", ridge))
        ' Each face rises from its own edge: its last two points are the edge's ends, at height 0.
        Assert.IsTrue(faces.All(Function(f) f.Points(f.Points.Count - 1).Z = 0 AndAlso f.Points(f.Points.Count - 2).Z = 0), String.Join(" | ", faces.Select(Function(f) String.Join(";", f.Points.Select(Function(p) $"{p.X:0.0},{p.Y:0.0},{p.Z:0.0}")))))
    End Sub
End Class
End Namespace
