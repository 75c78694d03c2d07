Imports VelmeMex.Geometry

Namespace Sketches
Partial Public Class CommonSketches

    Const RIGHT = 0 'in radiants
    Const UP = System.Math.PI / 2 'in radiants
    Const LEFT = System.Math.PI '180°
    Const DOWN = -System.Math.PI / 2 '-90°

    Public Shared Function InsertThreadPointsAcrossSegment_NEW(pA As Point, pB As Point, P As Double) As List(Of Point)
        Dim Pts As New List(Of Point)
        Pts.Add(pA)
        ' Tooth height is P/2 times 0.866. Example: P = 2 gives H = 0.866.
        Dim H As Double = P / 2 * 0.866 'Height of the triangle
        ' With a zero pitch or a segment shorter than one pitch, only the two end points come
        ' back.
        If P = 0 Or pA.Distance2D(pB) < P Then Pts.Add(pB) : Return Pts 'We return the extreme points, the segment is not long for the picth (P)
        Dim pA1 As Point = pA.Polar(pA.GetAngle(pB), P / 4)
        Dim pB1 As Point = pA.Polar(pA.GetAngle(pB), P * 0.75)
        ' Stops once the next root point would reach pB. Example: length 5, P = 2 gives roots at
        ' 1.5 and 3.5, so six points.
        While pA.Distance2D(pB1) < pA.Distance2D(pB)
            ' Crests sit left of pA→pB, a quarter pitch in; roots sit right, three quarters in.
            Dim p1 As Point = pA1.Polar(pA.GetAngle(pB) + CommonSketches.UP, H)
            Dim p2 As Point = pB1.Polar(pA.GetAngle(pB) - CommonSketches.UP, H)
            Pts.Add(p1)
            Pts.Add(p2)
            pA1 = pA1.Polar(pA.GetAngle(pB), P)
            pB1 = pB1.Polar(pA.GetAngle(pB), P)
        End While
        Pts.Add(pB)
        Return Pts
    End Function
End Class
End Namespace
