' A Distance dimension that also keeps the Line edge it measures, so callers can tell which edge
' the dimension belongs to.
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry

Namespace Tools
Friend Class EdgeDistance
    Inherits Distance

    Public Edge As Line
    ''' <summary>
    ''' All arguments except the edge go unchanged to the base constructor.
    ''' </summary>
    Public Sub New(edge As Line, pp1 As Point, pp2 As Point, nTextHeight As Double, sUnit As String, nDecimalPlaces As Integer, nOffset As Double, Optional lLeftVertical As Boolean = True, Optional lRightVertical As Boolean = True, Optional sExtraText As String = "", Optional nOverideLength As Double = -1)
        MyBase.New(pp1, pp2, nTextHeight, sUnit, nDecimalPlaces, nOffset, lLeftVertical, lRightVertical, sExtraText, nOverideLength)
        Me.Edge = edge
    End Sub

End Class

End Namespace
