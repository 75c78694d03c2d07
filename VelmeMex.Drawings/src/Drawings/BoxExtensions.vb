Imports System.Runtime.CompilerServices
Imports VectorDraw.Geometry

Namespace Drawings
Public Module BoxExtensions

    ''' <summary>
    ''' The four corners of the box at its lowest z, anticlockwise from the lower left: lower left,
    ''' lower right, upper right, upper left.
    ''' </summary>
    <Extension>
    Public Function TogPoints(box As Box) As gPoint()
        Return {box.LowerLeft, box.LowerRight, box.UpperRight, box.UpperLeft}
    End Function

End Module
End Namespace
