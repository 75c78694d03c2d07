' Ignored MSTest cases for Polyline clean-up and combining; several of them only draw shapes for
' viewing instead of asserting. Polylines are given as text, with points separated by semicolons
' and x, y, z separated by commas. DeserializeList takes one polyline per CRLF-separated line.
Option Explicit On
Option Strict On
Imports System.Linq
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Professional.Constants

Namespace Tests
	<TestClass()> Public Class ConcaveHull
''' <summary>
''' These tests contain shapes in a weird (invalid) state, whilst allowing the concave hull method to produce a valid (or valid-ish) shape.
''' </summary>
		<TestMethod> <Ignore> Public Sub VisualChecks()
			' Opens a modal form, so the test blocks until the dialog is closed.
			Dim tc As New frmTestConcaveHull()
			tc.ShowDialog()
		End Sub

		<TestMethod> <Ignore> Public Sub RemoveExtendingSegmentsCase01()
			Dim serializedA As String = "13.7273705243435,5.40199899999993,17.45;13.7273705243435,5.55199799999997,17.45;20.0773705243435,5.55199999999996,17.45;8.027384207295,5.55199999999996,17.45;8.02737052434351,5.40199899999993,17.45"
			Dim taskA As Polyline = Polyline.Deserialize(serializedA, True)
			' The third point, at x ≈ 20.08, runs out past its neighbours along nearly the same y
			' and comes back. The expected result is the input with that point removed.
			taskA.RemoveExtendingSegments()
			Dim serializedC As String = "13.7273705243435,5.40199899999993,17.45;13.7273705243435,5.55199799999997,17.45;8.027384207295,5.55199999999996,17.45;8.02737052434351,5.40199899999993,17.45"
			' The check compares serialized text, so any change in number formatting fails it even
			' when the geometry matches.
			Assert.AreEqual(serializedC, taskA.Serialize())
		End Sub

		<TestMethod> <Ignore> Public Sub GroupAndCombineCase02()
			Dim serializedA As String = "1.1338917510206,3.42483532475308,3;1.18015130593658,3.92483532475308,3;4.80471582722384,3.92483532475308,3;4.80471582722384,3.42483532475308,3" + vbCrLf _
			+ "1.18015130593658,3.92483532475308,3;1.29471940255499,5.16315351465448,3;1.29580019322654,5.17483532475308,3;1.45308267995812,6.87483532493934,3;6.70409707084764,6.87483532493934,3;6.70344087451463,5.17483532475308,3;8.40471582720056,5.16315351465448,3;8.40471582720056,3.92483532475308,3" + vbCrLf _
			+ "1.45312561500013,6.8752993916828,3;1.5317239233601,7.72483532542363,3;8.60409703540405,7.72483532542363,3;8.60409703540405,6.8752993916828,3" + vbCrLf _
			+ "1.5317239233601,7.72483532542363,3;1.65199876608824,9.02483532484621,3;9.57651906437244,9.02483532484621,3;9.57651906437242,7.72483532542363,3" + vbCrLf _
			+ "1.65199876608824,9.02483532484621,3;1.75376978691202,10.1248353249393,3;7.83355557615869,10.1248353249393,3;7.83355557615869,9.02483532484621,3"
			Dim a = Polyline.DeserializeList(serializedA, True).ToList()
			For Each i In a
				i.DebugDraw(Drawing.Color.Yellow, VdConstLineWeight.LW_0)
			Next
			' Only the first two polylines are grouped. The inputs are drawn yellow and the
			' combined result magenta, and nothing is asserted.
			Dim s = Polyline.GroupAndGetConcaveHull(a.Take(2), 1.0, 1.0, 0.4)
			For Each i In s.CombinedPolylines
				i.DebugDraw(Drawing.Color.Magenta, VdConstLineWeight.LW_0)
			Next
		End Sub
		<TestMethod> <Ignore> Public Sub Test2DBoolean02()

			Dim l1 As Polyline = (New Box(New Point(0.0, 0.0, 0.0, -1, -1), 5.0, 5.0)).ToPolyline()
			Dim l2 As Polyline = (New Box(New Point(6.0, 1.0, 0.0, -1, -1), 5.0, 5.0)).ToPolyline()
			l1.DebugDraw(drawing.Color.Cyan, VdConstLineWeight.LW_0)
			l2.DebugDraw(Drawing.Color.Yellow, VdConstLineWeight.LW_0)
			' The result is not checked; the two boxes are only drawn, in cyan and yellow.
			Dim result = Polyline.CombineHorizontal({l1, l2})
		End Sub
	End Class
End Namespace
