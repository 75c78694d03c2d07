' Pairs plain geometry with the element it came from: ElementPoint wraps a point and ElementLine
' wraps a line, each keeping a reference to its source element, and GetElementPoints tags a whole
' point sequence with one element.
Namespace Snaps

	Public Class ElementPoint
		Inherits Geometry.Point

		Public Element As Elements.Element

		Public Sub New(p As Geometry.Point, e As Elements.Element)
			MyBase.New(p)
			Element = e
		End Sub

		Public Shared Function GetElementPoints(points As IEnumerable(Of Geometry.Point), element As Elements.Element) As IEnumerable(Of ElementPoint)
			' The Select runs lazily, so new ElementPoint objects are built each time the result
			' is enumerated.
			Return points.Select(Function(p) New ElementPoint(p, element))
		End Function
	End Class

	Public Class ElementLine
		Inherits Geometry.Line
		Public Element As Elements.Element
		Public Sub New(l As Geometry.Line, e As Elements.Element)
			MyBase.New(l)
			Element = e
		End Sub
	End Class
End Namespace
