''' <summary>
''' Thrown by both point-based constructors when the library cannot compute a normal from the
''' three points.
''' </summary>
Public Class PlaneColinearPointsException
    Inherits Exception
    Sub New(a As Point, b As Point, c As Point)
        MyBase.New($"The specified points cannot define a plane. They are probably colinear ({a}, {b}, {c})")
    End Sub
End Class
Public Class Plane
    ''' <summary>
    ''' Crea un piano da cui sono estratti i punti rappresentativi e la normale
    ''' </summary>
    ''' <param name="points">Elenco di punti da usare. Fa fede sempre la prima terna non allineata</param>
    Sub New(points As IEnumerable(Of Point))
        ' Works on a copy of the input, so the caller's sequence is not changed by the cleanup
        ' below.
        Dim p As New Polyline(True, points.ToArray)
        ' After points along the same line (tolerance 0.001) are removed, the first three that
        ' remain define the plane. At least three points must survive this step.
        p.RemoveSameLinePoints(0.001, True)
        PointA = p.Points(0)
        PointB = p.Points(1)
        PointC = p.Points(2)
        ' Normal is filled ByRef here. Failure throws even though PointA..PointC are already
        ' set.
        Dim g = VectorDraw.Geometry.Vector.CalculateNormal3P(PointA.TogPoint, PointB.TogPoint, PointC.TogPoint, Normal)
        If Not g Then Throw New PlaneColinearPointsException(PointA, PointB, PointC)
    End Sub
    ''' <summary>
    ''' Crea un piano passante per i tre punti impostati. Gli estremi non possono essere coincidenti
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <param name="c"></param>
    Sub New(a As Point, b As Point, c As Point)
        ' The winding order a, b, c sets the direction of Normal, and so the sign of
        ' GetDistance and which side counts as Up.
        Dim g = VectorDraw.Geometry.Vector.CalculateNormal3P(a.TogPoint, b.TogPoint, c.TogPoint, Normal)
        If Not g Then Throw New PlaneColinearPointsException(a, b, c)
        PointA = a
        PointB = b
        PointC = c
    End Sub

    Sub New(line As Line, point As Point)
        Me.New(line.FromPoint, line.ToPoint, point)
    End Sub

    ''' <summary>
    ''' Calcola la distanza del punto dal piano. Il punto è sopra al piano se indicizzato nella direzione
    '''della normale
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Public Function GetDistance(p As Point) As Double
        ' The result is signed. It is measured along Normal from PointA, so swapping the
        ' construction order flips the sign.
        Return VectorDraw.Geometry.Globals.DistancePointToPlane(p.TogPoint, Normal, PointA.TogPoint)
    End Function

    ''' <summary>
    ''' Calcola se il punto è sopra, sotto o giace sul piano
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Public Function GetPointSide(p As Point) As PointSide
        Dim d = GetDistance(p)
        ' A point within 1e-7 of the plane counts as On. IsOnMe relies on the same tolerance.
        If Math.Abs(d) < 0.0000001 Then Return PointSide.On
        Return If(d > 0.0, PointSide.Up, PointSide.Down)
    End Function

    Public Function IsOnMe(p As Point) As Boolean
        Return GetPointSide(p) = PointSide.On
    End Function

    Public Enum PointSide
        Up
        Down
        [On]
    End Enum

    ''' <summary>
    ''' Ottiene l'angolo tra un piano e l'altro. ASSOLUTO
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function GetAngle(other As Plane) As Double
        ' Math.Acos returns radians.
        Dim d As Double = Normal.Dot(other.Normal)
        d = Math.Max(-1.0, Math.Min(1.0, d))
        Return Math.Acos(d)
    End Function

    ''' <summary>
    ''' Ottiene l'angolo tra il piano e la linea. Se la linea è parallela al piano, tra essi
    ''' c'è un angolo = 0. Se sono perpendicolari l'angolo è di 90 gradi. Il risultato pertanto è 
    ''' compreso tra 0 e 90 
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function GetAngle(other As Line) As Double
        Dim d As Double = GetDistance(other.FromPoint)
        Dim e As Double = GetDistance(other.ToPoint)
        ' delta is how far ToPoint rises along the normal compared with FromPoint.
        Dim delta As Double = e - d
        ' Example: a line of length 10 whose end is 5 further along the normal gives sin 0.5
        ' and Asin 30° (in radians). A zero-length line gives 0/0, which is NaN.
        Dim sin As Double = delta / other.Length
        ' The sign follows delta: the result is negative when ToPoint is nearer the Down side
        ' than FromPoint.
        Return Math.Asin(sin)
    End Function

    ''' <summary>
    ''' dati 2 piani. calcolala linea di intersezione
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function GetIntersection(other As Plane) As Line
        Dim pa As VectorDraw.Geometry.gPoint = Nothing
        Dim pb As VectorDraw.Geometry.gPoint = Nothing
        Dim pc As VectorDraw.Geometry.gPoint = Nothing
        ' Each triangle edge is treated as an infinite line (False), so it can meet the other
        ' plane outside the triangle. Any two crossing edges give two points on the
        ' intersection line.
        Dim ret1 = VectorDraw.Geometry.Globals.Intersection3DSegmentPlane(PointA.TogPoint, PointB.TogPoint, other.Normal, other.PointA.TogPoint, False, pa)
        Dim ret2 = VectorDraw.Geometry.Globals.Intersection3DSegmentPlane(PointA.TogPoint, PointC.TogPoint, other.Normal, other.PointA.TogPoint, False, pb)
        Dim ret3 = VectorDraw.Geometry.Globals.Intersection3DSegmentPlane(PointB.TogPoint, PointC.TogPoint, other.Normal, other.PointA.TogPoint, False, pc)
        ' If fewer than two edges cross the other plane, for example when the planes are
        ' parallel, x and/or y stay Nothing.
        Dim x As VectorDraw.Geometry.gPoint = Nothing
        Dim y As VectorDraw.Geometry.gPoint = Nothing
        If ret1 = PlaneLineIntersectionResult.IntersectionInUniquePoint Then
            If ret2 = PlaneLineIntersectionResult.IntersectionInUniquePoint AndAlso Not other.IsOnMe(PointA) Then
                x = pa
                y = pb
            ElseIf ret3 = PlaneLineIntersectionResult.IntersectionInUniquePoint Then
                x = pa
                y = pc
            End If
        Else
            If ret2 = PlaneLineIntersectionResult.IntersectionInUniquePoint AndAlso ret3 = PlaneLineIntersectionResult.IntersectionInUniquePoint Then
                x = pb
                y = pc
            End If
        End If
        If x Is Nothing OrElse y Is Nothing Then Return Nothing
        Return New Line(New Point(x, 1, -1), New Point(y, 1, -1), "")
    End Function

    ''' <summary>
    ''' Calcola il punto di intersezione tra una linea e un piano. Se la linea è parallela al piano il risultato è nothing
    ''' </summary>
    ''' <param name="line"></param>
    ''' <returns></returns>
    Public Function GetIntersection(line As Line, Optional extendLineToInfinity As Boolean = False) As Point
        Dim vdp As VectorDraw.Geometry.gPoint = Nothing
        ' The library flag limits the check to the segment, so it is the negation of
        ' extendLineToInfinity.
        Dim st = VectorDraw.Geometry.Globals.Intersection3DSegmentPlane(line.FromPoint.TogPoint, line.ToPoint.TogPoint,
                                                                        Normal, PointA.TogPoint, Not extendLineToInfinity, vdp)
        If st = PlaneLineIntersectionResult.IntersectionInUniquePoint Then Return New Point(vdp, 1, -1)
        ' Also reached when the line lies on the plane, not only when it is parallel.
        Return Nothing

    End Function

    ''' <summary>
    ''' These numbers are compared with the library's intersection results, so they must keep
    ''' these values.
    ''' </summary>
    Public Enum PlaneLineIntersectionResult As Integer
        Disjoint_NoIntersection = 0
        IntersectionInUniquePoint = 1
        LineLiesOnPlane = 2
    End Enum

    Public Shared Function Random() As Plane
        ' Three random points can be collinear, and then the constructor throws.
        Return New Plane(Point.GetRandom(10, 10, 10), Point.GetRandom(10, 10, 10), Point.GetRandom(10, 10, 10))
    End Function

    Public Function ToPolyline() As Polyline
        Return New Polyline(PointA, PointB, PointC)
    End Function

    ''' <summary>
    ''' Questa proprietà serve solo per interrogare il piano. I 4 punti, invece che 3, sono creati soltanto quando c'è la necessità 
    ''' di ottenere un oggetto grafico da visualizzare
    ''' </summary>
    ''' <returns></returns>
    ReadOnly Property Points As IEnumerable(Of Point)
        Get
            ' A new list is built on every call, so changing it does not affect the plane.
            Return New List(Of Point) From {PointA, PointB, PointC}
        End Get
    End Property

    ''' <summary>
    ''' Genera il vd3face. E' importante che il punto D sia impostato uguale al punto C, altrimenti
    ''' la rappresentazione finale di un render con bake texture non è corretta
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="color"></param>
    ''' <returns></returns>
    Public Function ToFace(document As VectorDraw.Professional.vdObjects.vdDocument, color As Drawing.Color) As VectorDraw.Professional.vdFigures.vd3DFace
        Dim face1 As New VectorDraw.Professional.vdFigures.vd3DFace(document)
        face1.VertexList.Item(0) = PointA.TogPoint
        face1.VertexList.Item(1) = PointB.TogPoint
        face1.VertexList.Item(2) = PointC.TogPoint
        ' The fourth vertex repeats C, which turns the quad face into a triangle (see
        ' summary).
        face1.VertexList.Item(3) = PointC.TogPoint
        face1.PenColor = New VectorDraw.Professional.vdObjects.vdColor(color, 100)
        Return face1
    End Function

    Public Function Visualize(document As VectorDraw.Professional.vdObjects.vdDocument, color As Drawing.Color, Optional sphereRadius As Double = 0.1) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim r As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        r.AddRange(Points.Select(
            Function(p)
                Dim s As New VectorDraw.Professional.vdFigures.vdPolyface(document)
                ' One sphere per defining point, with 10x10 segments, followed by the face.
                s.CreateSphere(p.TogPoint, sphereRadius, 10, 10)
                s.PenColor = New VectorDraw.Professional.vdObjects.vdColor(color, 150)
                s.Update()
                Return s
            End Function))
        r.Add(Me.ToFace(document, color))
        Return r
    End Function

    Public Shared ReadOnly Property XY() As Plane
        Get
            ' The winding (0,0), (1,0), (0,1) fixes the normal direction of this plane.
            Return New Plane(Point.Zero, New Point(1, 0, 0, -1, -1), New Point(0, 1, 0, -1, -1))
        End Get
    End Property

    Public Sub DebugDraw(Optional color As Drawing.Color = Nothing)
        Dim lP As New Polyline(True, PointA, PointB, PointC)
        lP.DebugDraw(color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
    End Sub

    Public ReadOnly PointA As Point
    Public ReadOnly PointB As Point
    Public ReadOnly PointC As Point
    ''' <summary>
    ''' Assigned only inside the constructors, ByRef through CalculateNormal3P.
    ''' </summary>
    Public ReadOnly Normal As VectorDraw.Geometry.Vector

    Public Function GetNormalVector(length As Double) As Line
        Dim pTo = PointA.TogPoint
        ' The end point is PointA moved by length along Normal, so a negative length points
        ' toward the Down side.
        pTo.SetOffsetFrom(pTo, Normal, length)
        Return New Line(PointA, New Point(pTo, 1, -1), "")
    End Function

    Public Shared Function GetHorizontalAtZ(z As Double) As Plane
        ' These three points have a winding order of their own. Compare with XY before relying
        ' on the sign of the normal.
        Return New Plane(New Point(0, 0, z, -1, -1), New Point(0, 1, z, -1, -1), New Point(1, 1, z, -1, -1))
    End Function

    Public Shared Function GetVerticalAt(point As Point, angle As Double) As Plane
        ' The first two points differ only in Z, so the plane contains the vertical through
        ' point.
        Dim orizzontale = New Point(point).WithExtraZ(1)
        ' The third point is offset from orizzontale at the given angle, which sets the
        ' plane's orientation.
        Dim verticale = orizzontale.Polar(angle, 1)
        Return New Plane(point, orizzontale, verticale)
    End Function
End Class
