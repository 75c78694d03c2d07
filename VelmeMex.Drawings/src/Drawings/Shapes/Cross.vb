' Returns a cross as two lines of the given diameter through one centre, at angles 0 and 90
' degrees.
Imports VelmeMex.Geometry

Namespace Drawings.Shapes
Public Class Cross
    Public Shared Function FromCenter(point As Point, diameter As Double) As Line()
        Dim cross As Line() = {Line.FromCenter(point, diameter, 0),
                               Line.FromCenter(point, diameter, System.Math.PI / 2)
        }
        Return cross
    End Function
End Class
End Namespace
