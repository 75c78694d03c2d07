''' <summary>
''' Estensioni del tipo IEnumerable(of Point)
''' </summary>
Public Module PointExtensions
#Region "Displace"

    ''' <summary>
    ''' specchia i punti in senso verticale. asse di simmetria in senso orizzontale
    ''' </summary>
    ''' <param name="points"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function MirrorOnXAxis(points As IEnumerable(Of Point)) As IEnumerable(Of Point)
        ' Only Y changes sign. ToList materializes the result so it is not re-evaluated.
        Return points.Select(Function(p) p.WithY(-p.Y)).ToList()
    End Function

    ''' <summary>
    ''' specchia i punti in senso orizzontale. asse di simmetria in senso verticale
    ''' </summary>
    ''' <param name="points"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function MirrorOnYAxis(points As IEnumerable(Of Point)) As IEnumerable(Of Point)
        Return points.Select(Function(p) p.WithX(-p.X)).ToList()
    End Function

#End Region 'Displace

    ''' <summary>
    ''' Evita chiamate a ToList() da parte della nostra applicazione
    ''' </summary>
    ''' <param name="points"></param>
    ''' <param name="extraPoints"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function WithExtraPoints(points As IEnumerable(Of Point), extraPoints As IEnumerable(Of Point)) As IEnumerable(Of Point)
        ' ToList returns a snapshot, so later changes to either source are not reflected.
        Return points.Concat(extraPoints).ToList
    End Function

    ''' <summary>
    ''' Evita ToList() da parte dela nostra applicazione
    ''' </summary>
    ''' <param name="points"></param>
    ''' <param name="extraPoint"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function WithExtraPoint(points As IEnumerable(Of Point), extraPoint As Point) As IEnumerable(Of Point)
        Return points.Concat(New List(Of Point) From {extraPoint}).ToList
    End Function

    ''' <summary>
    ''' Takes the last points of a collection of points
    ''' </summary>
    ''' <param name="points"></param>
    ''' <param name="count"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function TakeLast(points As IEnumerable(Of Point), count As Integer) As IEnumerable(Of Point)
        ' Example: 5 points with count 2 skip 3 and return the last 2. When count exceeds the
        ' total, the skip is negative and all points are returned.
        Return points.Skip(points.Count - count).Take(count).ToList
    End Function

    ''' <summary>
    ''' Ottiene il penultimo punto della sequenza
    ''' </summary>
    ''' <param name="points"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension()>
    Public Function NextToLast(points As IEnumerable(Of Point)) As Point
        ' With fewer than two points the index is negative.
        Return points(points.Count - 2)
    End Function

    ''' <summary>
    ''' Get the zero based index of the point having equivalent coordinates of the specified one
    ''' </summary>
    ''' <param name="points">The list of points to be checked</param>
    ''' <param name="other">The point to check</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function IndexOfSame(points As IEnumerable(Of Point), other As Point) As Integer
        ' Returns -1 when no point matches within 0.001.
        Return points.ToList.IndexOf(points.FirstOrDefault(Function(p As Point) p.SameCoords(other, 0.001, True)))
    End Function

    ''' <summary>
    ''' Get the point from the collection sharing the same coordinates from the specified one
    ''' </summary>
    ''' <param name="points">The list of points to be checked</param>
    ''' <param name="other">The point to check</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GetPointWithSameCoords(points As IEnumerable(Of Point), other As Point) As Point
        Return points.FirstOrDefault(Function(p As Point) p.SameCoords(other, 0.001, True))
    End Function

    ''' <summary>
    ''' Replace the point in the specified zero based index position with a new one.
    ''' The List(of Point) is a ref parameter
    ''' </summary>
    ''' <param name="points">The list of points</param>
    ''' <param name="index">The zero based collection index to be replaced</param>
    ''' <param name="other">The new point</param>
    <Runtime.CompilerServices.Extension>
    Public Sub ReplaceAt(ByRef points As List(Of Point), index As Integer, other As Point)
        ' RemoveAt followed by Insert keeps the new point at the same index. An index of -1
        ' throws ArgumentOutOfRangeException.
        points.RemoveAt(index)
        points.Insert(index, other)
    End Sub

    ''' <summary>
    ''' Replace the specified point with a new one.
    ''' The List(of Point) is a ref parameter
    ''' </summary>
    ''' <param name="points">The list of points</param>
    ''' <param name="original">The point to be replaced</param>
    ''' <param name="other">The new point</param>
    <Runtime.CompilerServices.Extension>
    Public Sub ReplacePoint(ByRef points As List(Of Point), original As Point, other As Point)
        ' If no point matches, the index is -1 and ReplaceAt throws.
        Dim index As Integer = points.IndexOfSame(original)
        points.ReplaceAt(index, other)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Function Clone(points As IEnumerable(Of Point)) As IEnumerable(Of Point)
        ' Adding to or removing from the returned list leaves the input collection unchanged.
        Dim l As New List(Of Point)
        l.AddRange(points)
        Return l
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetDisplaced(points As IEnumerable(Of Point), fromPoint As Point, toPoint As Point) As IEnumerable(Of Point)
        ' Deferred: the displacement is recomputed on every enumeration.
        Return points.Select(Function(p) p.GetDisplaced(fromPoint, toPoint))
    End Function


    <Runtime.CompilerServices.Extension>
    Public Function Displace(points As IEnumerable(Of Point), fromPoint As Point, toPoint As Point) As IEnumerable(Of Point)
        ' Acts on the elements themselves. A new Line is built for each point.
        points.ToList.ForEach(Sub(p) p.Displace(New Line(fromPoint, toPoint, "")))
        ' Returns the input reference, not a new collection.
        Return points
    End Function


    <Runtime.CompilerServices.Extension>
    Public Function GetClosestTo(points As IEnumerable(Of Point), refPoint As Point) As Point
        Return refPoint.GetClosest(points.ToArray)
    End Function


    ''' <summary>
    ''' Adds a new point after the last point of the collection, displaced upwards using a polar strategy
    ''' </summary>
    ''' <param name="points">Collection of points</param>
    ''' <param name="distance">The distance to displace</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GoUp(points As IEnumerable(Of Point), distance As Double) As IEnumerable(Of Point)
        ' Last throws InvalidOperationException on an empty collection. The Concat result is
        ' deferred, so calls can be chained.
        Return points.Concat({points.Last.PolarUp(distance)})
    End Function

    ''' <summary>
    ''' Adds a new point after the last point of the collection, displaced downwards using a polar strategy
    ''' </summary>
    ''' <param name="points">Collection of points</param>
    ''' <param name="distance">The distance to displace</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GoDown(points As IEnumerable(Of Point), distance As Double) As IEnumerable(Of Point)
        Return points.Concat({points.Last.PolarDown(distance)})
    End Function

    ''' <summary>
    ''' Adds a new point after the last point of the collection, displaced leftwards using a polar strategy
    ''' </summary>
    ''' <param name="points">Collection of points</param>
    ''' <param name="distance">The distance to displace</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GoLeft(points As IEnumerable(Of Point), distance As Double) As IEnumerable(Of Point)
        Return points.Concat({points.Last.PolarLeft(distance)})
    End Function

    ''' <summary>
    ''' Adds a new point after the last point of the collection, displaced rightwards using a polar strategy
    ''' </summary>
    ''' <param name="points">Collection of points</param>
    ''' <param name="distance">The distance to displace</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function GoRight(points As IEnumerable(Of Point), distance As Double) As IEnumerable(Of Point)
        Return points.Concat({points.Last.PolarRight(distance)})
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetOrderedByDistance(points As IEnumerable(Of Point), refLine As Line) As IEnumerable(Of Point)
        ' Points are ordered by their plan (2D) distance from refLine extended to infinity.
        ' OrderBy is stable, so ties keep their input order.
        Return points.OrderBy(Function(p) As Double
                                  Dim projection As Point = p.GetProjection(refLine, True)
                                  Return projection.Distance2D(p)
                              End Function)
    End Function
End Module
