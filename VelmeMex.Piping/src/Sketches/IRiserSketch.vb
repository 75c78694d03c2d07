' Declares a riser diagram sketch: its element, figures, bounding box, settable primary supply,
' return and solar return points, and a matrix transform; DirectionToRiser names two sides.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry

Namespace Sketches
Public Interface IRiserSketch

    ReadOnly Property Element() As Element
    ReadOnly Property Sketch() As FiguresGroup

    ReadOnly Property BoundingBox() As Box
    Shadows Property PrimarySupplyPoint() As gPoint
    Shadows Property PrimaryReturnPoint() As gPoint
    Shadows Property PrimarySolarReturnPoint() As gPoint

    Overloads Sub TransformBy(ByVal Matrix As Matrix)

End Interface

Public Enum DirectionToRiser
    Rightwards
    Leftwards
End Enum
End Namespace
