Imports Microsoft.VisualStudio.TestTools.UnitTesting
Namespace Tests
<TestClass> Public Class ZZTMPDbg
    <TestMethod> Sub Dbg()
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 3, 3, 0)
		Dim p2 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
		p2.DisplaceRight(1.5)
        Dim a = p1.ToVdPolyline(, , , , , True)
        Dim b = p2.ToVdPolyline(, , , , , True)
        Dim s = String.Join(" ", a.VertexList.Select(Function(v) v.ToString())) & " | " & a.ExtrusionVector.ToString() & " || " & String.Join(" ", b.VertexList.Select(Function(v) v.ToString())) & " | " & b.ExtrusionVector.ToString()
        Dim c = a.Combine(b, 1)
        Assert.Fail(s & " => " & c.Count & " enc " & p1.Encloses(p2, 0.01) & p2.Encloses(p1, 0.01))
    End Sub
End Class
End Namespace
