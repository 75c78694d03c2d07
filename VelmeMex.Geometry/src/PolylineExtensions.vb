Public Module PolylineExtensions
  ''' <summary>
  ''' Finds the closest polyline
  ''' </summary>
  ''' <param name="polylines">The polylines to search</param>
  ''' <param name="refPoint">The reference point from which the distance is measured</param>
  ''' <param name="proximityThreshold"></param>
  ''' <returns></returns>
  <System.Runtime.CompilerServices.Extension()>
  Function GetClosestTo(polylines As IEnumerable(Of Polyline), refPoint As Point, Optional proximityThreshold As Double = 1) As Polyline
    ' Returns Nothing for an empty sequence; equal distances keep input order because OrderBy is
    ' stable.
    Return polylines.GetOrderedByDistance(refPoint).FirstOrDefault
  End Function

  ''' <summary>
  ''' Orders polylines by distance from their center to the reference point
  ''' </summary>
  ''' <param name="polylines"></param>
  ''' <param name="refPoint"></param>
  ''' <returns></returns>
  <System.Runtime.CompilerServices.Extension()>
  Function GetOrderedByDistance(polylines As IEnumerable(Of Polyline), refPoint As Point) As IEnumerable(Of Polyline)
    ' Distance runs from each polyline's Center, not its nearest edge, so a large outline passing
    ' near refPoint can rank behind a smaller one farther off.
    Return polylines.Select(Function(pol) Tuple.Create(pol, pol.Center.Distance2D(refPoint))).OrderBy(Function(t) t.Item2).Select(Function(t) t.Item1)
  End Function
End Module
