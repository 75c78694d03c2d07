' Tests for MatrixUtil.GetTransformationMatrixFromRotation, which builds a matrix from two lines.
' Most tests apply that matrix with TransformBy to a Line or Polyline and check the moved points;
' the expected values show it carries the second line onto the first. Two tests push the unit axis
' lines through a random matrix and realign them. Aligning X alone restores only X, while aligning
' X, then Y, then Z restores all three.
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Tools

Namespace Tests
<TestClass()>
Public Class TransformationMatrixes

    Private randomizer As New Random
    <TestMethod()> Public Sub TransformLine()
        Dim L1 = New Line(New Point(0, 0), New Point(1, 0))
        Dim lineToAlign = New Line(New Point(0, 0), New Point(1, 0))
        Dim lineOnXY = New Line(New Point(0, 0), New Point(Math.Sqrt(2) / 2, Math.Sqrt(2) / 2))
        ' Applied to L1, which equals lineToAlign, the matrix must give lineOnXY: (1,0) turns 45°
        ' to (√2/2, √2/2).
        Dim matrix = MatrixUtil.GetTransformationMatrixFromRotation(lineOnXY, lineToAlign)

        L1.TransformBy(matrix)

        Assert.IsTrue(L1.FromPoint.Equals3D(New Point(0, 0), 0.001))
        Assert.IsTrue(L1.ToPoint.Equals3D(New Point(Math.Sqrt(2) / 2, Math.Sqrt(2) / 2), 0.001))
    End Sub

    <TestMethod()> Public Sub TransformPolyline()
        Dim L1 = New Polyline({New Point(0, 0), New Point(1, 0), New Point(1, 0, 1)})
        Dim lineToAlign = New Line(New Point(0, 0), New Point(1, 0))
        Dim lineOnXY = New Line(New Point(0, 0), New Point(Math.Sqrt(2) / 2, Math.Sqrt(2) / 2))
        Dim matrix = MatrixUtil.GetTransformationMatrixFromRotation(lineOnXY, lineToAlign)

        L1.TransformBy(matrix)

        Assert.IsTrue(L1.Vertexes(0).Equals3D(New Point(0, 0), 0.001))
        Assert.IsTrue(L1.Vertexes(1).Equals3D(New Point(Math.Sqrt(2) / 2, Math.Sqrt(2) / 2), 0.001))
        ' The vertex (1,0,1) keeps Z = 1 while X and Y turn like the others, so the turn is about
        ' the Z axis.
        Assert.IsTrue(L1.Vertexes(2).Equals3D(New Point(Math.Sqrt(2) / 2, Math.Sqrt(2) / 2, 1), 0.001))
    End Sub
    <TestMethod()> Public Sub TestTransforms_Demonstrate_SideEffect_AxisRotation()

        Dim transformMatrix As Matrix
        Dim lines() = {Line.UnitVectorX, Line.UnitVectorY, Line.UnitVectorZ}
        Dim randomMatrix = MatrixUtil.GetRandomMatrix()

        ' All three axes get the same random matrix, so they move as one rigid set.
        lines.ToList().ForEach(Sub(l) l.TransformBy(randomMatrix))

        transformMatrix = MatrixUtil.GetTransformationMatrixFromRotation(Line.UnitVectorX, lines(0))

        ' The matrix is built from X alone, so X returns while Y and Z stay off: matching one axis
        ' leaves the turn around it free.
        lines.ToList().ForEach(Sub(l) l.TransformBy(transformMatrix))

        Assert.IsTrue(Line.UnitVectorX.Equals3d(lines(0)))
        Assert.IsFalse(Line.UnitVectorY.Equals3d(lines(1)))
        Assert.IsFalse(Line.UnitVectorZ.Equals3d(lines(2)))
    End Sub

    <TestMethod()> Public Sub TestTransforms()

        Dim transformMatrix, alignInXY, alignInXZ As Matrix
        Dim lines() = {Line.UnitVectorX, Line.UnitVectorY, Line.UnitVectorZ}
        Dim randomMatrix = MatrixUtil.GetRandomMatrix()

        lines.ToList().ForEach(Sub(l) l.TransformBy(randomMatrix))

        transformMatrix = MatrixUtil.GetTransformationMatrixFromRotation(Line.UnitVectorX, lines(0))
        ' Each matrix is built from the current state and applied to all three lines. The final
        ' asserts need each later alignment to keep the axes already aligned in place.
        lines.ToList().ForEach(Sub(l) l.TransformBy(transformMatrix))
        alignInXY = MatrixUtil.GetTransformationMatrixFromRotation(Line.UnitVectorY, lines(1))
        lines.ToList().ForEach(Sub(l) l.TransformBy(alignInXY))
        alignInXZ = MatrixUtil.GetTransformationMatrixFromRotation(Line.UnitVectorZ, lines(2))
        lines.ToList().ForEach(Sub(l) l.TransformBy(alignInXZ))

        Assert.IsTrue(Line.UnitVectorX.Equals3d(lines(0)))
        Assert.IsTrue(Line.UnitVectorY.Equals3d(lines(1)))
        Assert.IsTrue(Line.UnitVectorZ.Equals3d(lines(2)))
    End Sub

    <TestMethod> Public Sub Angles()
        Dim l1 As New Line(Point.Zero, New Point(1, 1, 1))
        Dim l2 As New Line(Point.Zero, New Point(1, 0, 0))
        Dim angle As Double = l1.GetAngle(l2)
    End Sub

End Class
End Namespace
