Imports VelmeMex.DataTypes

''' <summary>
''' Extensions of the IEnumerable(of Line) class
''' </summary>
Public Module LineExtensions
    ''' <summary>
    ''' Get the line which is closest to the reference point
    ''' </summary>
    ''' <param name="lines">collection of lines to check</param>
    ''' <param name="refPoint">reference point</param>
    ''' <param name="proximityThreshold">proximity threshold</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GetClosestTo(lines As IEnumerable(Of Line), refPoint As Point, Optional proximityThreshold As Double = 1.0) As Line
        ' Returns Nothing when no line passes the threshold filters.
        Return lines.GetOrderedByDistance(refPoint, proximityThreshold).FirstOrDefault
    End Function

    ''' <summary>
    ''' Get a collection of lines ordered by proximity to the reference point
    ''' </summary>
    ''' <param name="lines">collection of lines to check</param>
    ''' <param name="refPoint">reference point</param>
    ''' <param name="proximityThreshold">proximity threshold</param>
    ''' <param name="extendLinesToInfinity">if set to true, lines are extended to infinity</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GetOrderedByDistance(lines As IEnumerable(Of Line), refPoint As Point, Optional proximityThreshold As Double = 1.0, Optional extendLinesToInfinity As Boolean = False) As IEnumerable(Of Line)
        ' Cheap bounding-box prefilter that skips the projection for lines clearly out of
        ' range (finite lines only).
        Return lines.Where(Function(l) extendLinesToInfinity OrElse l.BoundingBox.IsPointInside(refPoint, proximityThreshold * 2)). _
            Select(Function(l) New With {.Line = l, .Projection = refPoint.GetProjection(l, extendLinesToInfinity)}). _
            Where(Function(t) Not t.Projection Is Nothing). _
            Select(Function(t) New With {.Line = t.Line, .Projection = t.Projection, .Distance = refPoint.Distance2D(.Projection)}). _
            Where(Function(t) t.Distance < proximityThreshold). _
            OrderBy(Function(t) t.Distance). _
            Select(Function(t)
                       Return t.Line
                   End Function)
    End Function

End Module
