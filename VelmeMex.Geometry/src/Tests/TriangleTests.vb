' Tests for Triangle. One triangulates an upright polyline read from a debug string and only draws
' it, and the other checks that GetPerimeterLines keeps only a square's outer sides.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()>
Public Class TriangleTests

	<TestMethodAttribute()>
	Public Sub TriangulateVerticalPolyline()
		Dim v As String = "4.9351054375452,7.1500386418297,3" & vbCrLf &
"4.9351054375452,7.1500386418297,3.1298923003649" & vbCrLf &
"4.60392385032993,3.16581690753514,4.98966691427688" & vbCrLf &
"4.60392385032993,3.16581690753514,3.1298923003649" & vbCrLf &
"4.60392385032993,3.16581690753514,3"


		Dim b As Polyline = Polyline.FromDetailedDebugString(v)
		b.DebugDraw(System.Drawing.Color.Gray, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
		' No assertion follows, so the test fails only if parsing or TriangulateVertical throws.
		Dim ts As List(Of Polyline) = Triangle.TriangulateVertical(b)


	End Sub

	<TestMethodAttribute()>
	Public Sub PerimeterLinesOfHorizontalSquare()
		' Two triangles at z 3 make a 2 by 2 square; its perimeter is its four sides.
		Dim a As New Point(0, 0, 3), b As New Point(2, 0, 3), c As New Point(2, 2, 3), d As New Point(0, 2, 3)
		Dim lines = Triangle.GetPerimeterLines({New Triangle(a, b, c), New Triangle(a, c, d)}, 0)
		Assert.AreEqual(4, lines.Count)
		' Four sides of 2 give 8, and keeping the shared diagonal a-c (about 2.83) would push the
		' sum past 8.
		Assert.AreEqual(8.0, lines.Sum(Function(l) l.Length3D), 0.000001)
	End Sub
End Class
End Namespace
