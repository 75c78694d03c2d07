' Unit tests for Polyline.GetIntersections and Overlaps on rectangles, either upright ones from
' GetVertical or flat ones from Box corners. Each test builds shapes and calls GetIntersections
' with tolerance 0.01. It then either compares the single result's Serialize text, where vertex
' order and any repeated closing point matter, or expects an empty list. Shapes that only share an
' edge or a corner, or that lie in crossing planes, give no intersection.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Geometry.Tests
Imports VectorDraw.Geometry

Namespace Tests
<TestClass()>
Public Class PolylineIntersections
	<TestMethodAttribute()>
    <IgnoreAttribute("for now")>
    Sub TryToMergeIntersections()
		' Ignored and without assertion, this test only draws A in cyan, B in yellow and the
		' intersections in red. A lies at z 3.0 and B at z 2.7, and most of B's XY vertices repeat
		' A's. B's (-15.758, 28.436) sits under 0.004 from A's (-15.756, 28.433), well inside the
		' 0.01 tolerance.
		Dim polylineA As String = "(-6.615, 37.730, 3.000), (-6.790, 37.634, 3.000), (-4.970, 34.311, 3.000), (-6.990, 33.206, 3.000), (-6.894, 33.031, 3.000), (-9.060, 31.850, 3.000), (-7.147, 28.368, 3.000), (-9.329, 27.089, 3.000), (-3.472, 16.629, 3.000), (-12.262, 11.754, 3.000), (-18.225, 22.517, 3.000), (-16.056, 23.748, 3.000), (-17.589, 26.577, 3.000), (-15.405, 27.781, 3.000), (-15.756, 28.433, 3.000), (-13.533, 29.670, 3.000), (-15.525, 33.184, 3.000), (-13.374, 34.372, 3.000), (-15.277, 37.874, 3.000), (-8.702, 41.510, 3.000)"
		Dim polylineB As String = "(-16.056, 23.748, 2.700), (-9.329, 27.089, 2.700), (-7.147, 28.368, 2.700), (-9.060, 31.850, 2.700), (-13.533, 29.670, 2.700), (-15.758, 28.436, 2.700), (-15.405, 27.781, 2.700), (-17.589, 26.577, 2.700)"

		Dim pA As Polyline = Polyline.FromDebugStringN3(polylineA, True)
		pA.DebugDraw(System.Drawing.Color.Cyan, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)

		Dim pB As Polyline = Polyline.FromDebugStringN3(polylineB, True)
		pB.DebugDraw(System.Drawing.Color.Yellow, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
		Dim is12 As List(Of Polyline) = pA.GetIntersections(pB, True, 0.01)

        Dim vv = is12.ToList()

        vv.ForEach(Sub(ii) ii.DebugDraw(System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0))

	End Sub

	<TestMethodAttribute()>
    Sub OverlapsDefaultBehaviorIsToIgnoreZ()
        ' The boxes sit at Z 1 and 2 but their corners are one unit apart in X and Y, so they
        ' overlap only in plan, and Overlaps without extra arguments must still return true.
        Dim p1 = (New Box(New Point(0, 0, 0, -1, -1), 5)).ToPolyline.WithZ(1)
        Dim p2 = (New Box(New Point(1, 1, 0, -1, -1), 5)).ToPolyline.WithZ(2)

        Assert.IsTrue(p1.Overlaps(p2))

    End Sub

#Region "Vertical.PLine"
	<TestMethodAttribute()>
	Sub IntersectWithSelf_Vertical()
		' As the expected text shows, width 1 spans x -0.5 to 0.5 and height 2 spans z -1 to 1,
		' centred on the origin in the XZ plane.
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
        Dim is12 As List(Of Polyline) = p1.GetIntersections(p1, False, 0.01)

		Assert.AreEqual("-0.5,0,-1;0.5,0,-1;0.5,0,1;-0.5,0,1;-0.5,0,-1", is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther_Vertical()
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 3, 0)
		Dim p2 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		Assert.AreEqual("-0.5,0,-1;0.5,0,-1;0.5,0,1;-0.5,0,1;-0.5,0,-1", is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther2_Vertical()
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 3, 3, 0)
		Dim p2 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		' Here the expected text lists p2's four corners without repeating the first, unlike the
		' other vertical cases, so this open form is pinned.
		Assert.AreEqual("-0.5,0,-1;0.5,0,-1;0.5,0,1;-0.5,0,1", is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther3_Vertical()
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 3, 3, 0)
		Dim p2 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
		' Shifted by 2, p2 spans x 1.5 to 2.5 and only touches p1's edge at x 1.5, so nothing is
		' returned.
		p2.DisplaceRight(2)
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)
		Assert.IsFalse(is12.Any)
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther4_Vertical()
		Dim p1 As Polyline = Polyline.GetVertical(Point.Zero(), 3, 3, 0)
		Dim p2 As Polyline = Polyline.GetVertical(Point.Zero(), 1, 2, 0)
		' Shifted by 1.5, p2 spans x 1 to 2 against p1's -1.5 to 1.5, leaving x 1 to 1.5 over p2's
		' z range -1 to 1.
		p2.DisplaceRight(1.5)
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)
		Assert.AreEqual("1,0,-1;1.5,0,-1;1.5,0,1;1,0,1;1,0,-1", is12.Single.Serialize())
	End Sub
#End Region

#Region "Horizontal.DPline"
	<TestMethodAttribute()>
	Sub IntersectWithSelf_Horizontal()
		' Box takes two opposite corners, and the self-intersection must serialize exactly like
		' the input.
		Dim p1 As Polyline = (New Box(Point.Zero(), New Point(5, 5, 0, -1, -1))).ToPolyline()
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p1, False, 0.01)

        Assert.AreEqual(p1.Serialize(), is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithEnclosing_Horizontal()
		Dim p1 As Polyline = (New Box(Point.Zero(), New Point(5, 5, 0, -1, -1))).ToPolyline()
		Dim p2 As Polyline = (New Box(New Point(1, 1, 0, -1, -1), New Point(4, 4, 0, -1, -1))).ToPolyline()
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		Assert.AreEqual(p2.Serialize(), is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithTouching1_Horizontal()
		Dim p1 As Polyline = (New Box(Point.Zero(), New Point(5, 5, 0, -1, -1))).ToPolyline()
		' The squares share only the edge x 5, which must yield no polyline.
		Dim p2 As Polyline = (New Box(New Point(5, 0, 0, -1, -1), New Point(10, 5, 0, -1, -1))).ToPolyline()
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		Assert.IsFalse(is12.Any)
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithTouching2_Horizontal()
		Dim p1 As Polyline = (New Box(Point.Zero(), New Point(5, 5, 0, -1, -1))).ToPolyline()
		' A shared corner at (5, 5) alone must also yield nothing.
		Dim p2 As Polyline = (New Box(New Point(5, 5, 0, -1, -1), New Point(10, 10, 0, -1, -1))).ToPolyline()
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		Assert.IsFalse(is12.Any)
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther_Horizontal()
		Dim p1 As Polyline = (New Box(Point.Zero(), New Point(5, 5, 0, -1, -1))).ToPolyline()
		Dim p2 As Polyline = (New Box(New Point(1, 1, 0, -1, -1), New Point(6, 6, 0, -1, -1))).ToPolyline()
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		' The overlap of squares 0..5 and 1..6 is square 1..5, and the expected text starts at (5,
		' 1), so the same region with another start or direction fails.
		Assert.AreEqual("5,1,0;1,1,0;1,5,0;5,5,0;5,1,0", is12.Single.Serialize())
	End Sub

	<TestMethodAttribute()>
	Sub IntersectWithOther_Diagonal()
		' Both share the 5 by 5 footprint, but p1 rises in z with x while p2 falls, so they cross
		' only along x 2.5, z 2.5, and no region is expected.
		Dim p1 As Polyline = (New Polyline({Point.Zero(), New Point(5, 0, 5, -1, -1), New Point(5, 5, 5, -1, -1), New Point(0, 5, 0, -1, -1)})).Close
		Dim p2 As Polyline = (New Polyline({New Point(0, 0, 5, -1, -1), New Point(5, 0, 0, -1, -1), New Point(5, 5, 0, -1, -1), New Point(0, 5, 5, -1, -1)})).Close
		Dim is12 As List(Of Polyline) = p1.GetIntersections(p2, False, 0.01)

		Assert.IsFalse(is12.Any)
	End Sub

	#End Region

End Class
End Namespace
