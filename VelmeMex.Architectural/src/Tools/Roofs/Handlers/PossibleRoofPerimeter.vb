' Turns each closed perimeter found on a floor into a candidate roof outline, paired with its
' inside offset of 0.5, and drops any perimeter whose offset yields nothing.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Namespace Tools.Roofs.Handlers
    Public Class PossibleRoofPerimeter
        Public Outer As Geometry.Polyline
        Public Inner As Geometry.Polyline

        Public Shared Function GetFor(floor As Floor) As PossibleRoofPerimeter()
            Return ClosedPerimeterDiscoverer.GetClosedPerimeters(floor).
                Select(Function(p) New PossibleRoofPerimeter With {.Outer = p, .Inner = p.GetOffsetInside(0.5).FirstOrDefault()}).
                Where(Function(p) Not p.Inner Is Nothing AndAlso Not p.Outer Is Nothing).ToArray()
        End Function

    End Class
End Namespace
