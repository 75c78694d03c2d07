' Moves a point being picked while a pipe is drawn so that it snaps to walls, to axis lines of
' nearby connection points, or to fixed angles from the previous segment. Each test changes only
' the point's X and Y in place; the axis and wall tests also report whether a snap happened. The
' list-based axis test gathers candidate connection points near the current point that the first
' picked point can connect to, plus that point's reference point. It then passes them to the
' geometric overload, which crosses the line from the previous point to the current point with
' each candidate's snap axes. That overload keeps the closest crossing within the mouse tolerance.
Imports VelmeMex.Geometry
Namespace Tools
Public Class PipeSnapTests


    ''' <summary>
    ''' Tests whether current point is snapped to given points respecting the point angle.
    ''' </summary>
    ''' <param name="points"></param>
    ''' <param name="anchorPoints"></param>
    ''' <param name="lengthUnit"></param>
    ''' <param name="ret">Current point in the process of picking points.</param>
    ''' <returns>True if point has been snapped, ret</returns>
    Friend Shared Function TestForAnchorPointAxisSnap(ByVal points As List(Of Architectural.Elements.aPoint), ByVal anchorPoints As List(Of Architectural.Elements.aPoint), ByVal lengthUnit As Integer, ByRef ret As Elements.ConnectionPoint, ByVal mouseOff As Double, Optional ByVal searchPoints As List(Of Elements.ConnectionPoint) = Nothing) As Boolean
        ' With no picked points there is no previous point, so the point is left unsnapped.
        If points.Count = 0 Then Return False
        ' The search box around the current point is sized from 20 base units converted into the
        ' drawing's length unit.
        Dim DistFromMouseTolerance As Double = Units.ConvertFromBaseUnit(20, lengthUnit)
        Dim bbox As New Geometry.Box(ret, DistFromMouseTolerance)
        ' The first picked point and every anchor point are converted to ConnectionPoint, so they
        ' must really be connection points.
        Dim backSearchPoint As Elements.ConnectionPoint = points(0)
        'find objects to be snapped to
        If searchPoints Is Nothing Then
            searchPoints = New List(Of Elements.ConnectionPoint)
            For Each ap As Elements.ConnectionPoint In anchorPoints
                If bbox.IsPointInside(ap) Then
                    If backSearchPoint.CanConnectTo(ap) = False Then
                        Continue For
                    End If
                    searchPoints.Add(ap)
                End If
            Next
            If backSearchPoint.RefPoint IsNot Nothing Then searchPoints.Add(backSearchPoint.RefPoint)
        End If

        ' Axis crossings are measured along the line from the last picked point.
        Dim prevPoint As Architectural.Elements.aPoint = points(points.Count - 1)
        Return TestForAnchorPointAxisSnap(ret, prevPoint, mouseOff, searchPoints)
    End Function
    ''' <summary>
    ''' Test if point will be snap to given walls using defined audiator
    ''' </summary>
    ''' <param name="currentPoint">current array point</param>
    ''' <param name="mouseOff">geometry tolerance</param>
    ''' <param name="wallDistance">distance from surface </param>
    ''' <param name="walls">array of walls</param>
    ''' <returns>true when snap to any item</returns>
    ''' <remarks> pipe is placed to central line of wall.  Snap point forget nodes. Use snap with audiator to placed point to central line </remarks>
    Public Shared Function TestWallSnap(ByVal currentPoint As Architectural.Elements.aPoint, ByVal mouseOff As Double, ByVal wallDistance As Double, walls As IList(Of Architectural.Elements.Wall)) As Boolean
        ' Walls are tried in list order, and the first wall within reach decides the snap.
        Dim len As Double
        For Each aobject As Architectural.Elements.Wall In walls
            Dim pr As Geometry.Point = currentPoint.GetProjection(aobject.MiddleLine)

            ' A point that does not project onto the wall's middle line is skipped for that wall.
            If pr IsNot Nothing Then
                len = currentPoint.Distance2D(pr)
                ' The reach is half the wall thickness plus the tolerance: with thickness 0.3 and
                ' mouseOff 0.1 the point must lie within 0.25 of the middle line.
                If len < mouseOff + aobject.Thickness / 2 Then
                    Dim ang As Double = pr.GetAngle(currentPoint)

                    ' The point is placed on its own side of the middle line, half a thickness
                    ' plus wallDistance away: 0.15 + 0.05 puts it 0.2 away.
                    Dim npoint As Geometry.Point = pr.Polar(ang, wallDistance + aobject.Thickness / 2)

                    currentPoint.X = npoint.X
                    currentPoint.Y = npoint.Y
                    currentPoint.OnWallLine = "left"
                    currentPoint.WallLine = aobject.LeftLine
                    ' The side defaults to left and switches to right when the right face is
                    ' nearer.
                    If currentPoint.DistanceFromLine(aobject.RightLine) < currentPoint.DistanceFromLine(aobject.LeftLine) Then
                        currentPoint.OnWallLine = "right"
                        currentPoint.WallLine = aobject.RightLine
                    End If
                    Return True
                End If
            End If

        Next
        Return False
    End Function
    Public Shared Function TestForAnchorPointAxisSnap(ByVal ret As Elements.ConnectionPoint, ByVal prevPoint As Geometry.Point, ByVal mouseOff As Double, ByVal searchPoints As List(Of Elements.ConnectionPoint)) As Boolean
        ' Candidate snaps are crossings of this segment with the snap axes, limited by the
        ' CrossingBoth option.
        Dim preLine As Geometry.Line = New Geometry.Line(prevPoint, ret)
        Dim points As New List(Of Geometry.Point)
        Dim lines As New List(Of Geometry.Line)
        'find snaps to axes
        For Each spoint As Elements.ConnectionPoint In searchPoints
            For Each snapLine As Geometry.Line In spoint.GetSnapAxis
                Dim inters As Geometry.Point = Nothing
                If preLine.Intersects(snapLine, inters, True, Geometry.Line.IntersectionType.CrossingBoth) Then
                    ' Crossings farther than mouseOff from the current point are ignored.
                    If inters.Distance2D(ret) <= mouseOff Then
                        points.Add(inters)
                        lines.Add(snapLine)
                    End If
                End If
            Next
        Next
        ' points and lines are filled in step, so the index of the chosen crossing also finds the
        ' axis it lies on.
        Dim npoint As Geometry.Point = ret.GetClosest(points, mouseOff)
        If npoint IsNot Nothing Then
            Dim index As Integer = points.IndexOf(npoint)
            Dim ppoint As Geometry.Point = prevPoint.GetProjection(lines(index))
            ret.X = npoint.X
            ret.Y = npoint.Y
            ' Records the axis so the snap can be shown as a guideline.
            ret.SnappedToGuideline = True
            ret.SnappedGuidelines.Add(lines(index))
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' points must not be empty, because the last picked point is read in all cases.
    ''' </summary>
    Public Shared Sub TestSnapPointAngle(ByVal ret As Elements.ConnectionPoint, ByVal points As List(Of Architectural.Elements.aPoint))
        Dim angleStep As Double = DToR(10)

        Dim cnt As Integer = points.Count
        Dim prevAng As Double = 0
        Dim prevAngD As Integer = 0
        ' With two or more points, angles are measured from the last segment's direction; with one
        ' point the reference is 0, so angles are absolute.
        If cnt >= 2 Then
            prevAng = NormalizeAngle(points(cnt - 2).GetAngle(points(cnt - 1)))
            prevAngD = CType(RToD(prevAng), Integer)
        End If
        '                                    0   45  90    135  180   225   270   315  360
        Dim angles() As Integer = New Integer() {0, 45, 90, 135, 180, 225, 270, 315, 360}
        If cnt > 1 Then
            ' After the first segment the back-turning angles 135, 180 and 225 are removed, so the
            ' pipe cannot fold back on itself.
            angles = New Integer() {0, 45, 90, 270, 315, 360}
        End If
        ' When the first point lies on a non-vertical connection pipe, the new branch may only
        ' leave at 90 or 270 degrees to that pipe's last segment.
        If cnt = 1 AndAlso TypeOf points(0) Is Elements.ConnectionPoint AndAlso CType(points(0), Elements.ConnectionPoint).ElementType = Products.ConnectionPort.ConnectionTypes.OnConnectionPipe Then
            Dim seg As Geometry.Line
            seg = CType(points(0).TopMostElement, Elements.ConnectionPipe).Polyline.LastSegment
            If seg.IsVertical3D = False Then
                'for the first snap of pipe from not vertical pipe
                prevAng = seg.Angle
                prevAngD = CType(RToD(prevAng), Integer)
                angles = New Integer() {90, 270}
            End If
        End If
        ' The mouse direction is taken relative to the reference direction and converted to whole
        ' degrees.
        Dim angle As Double = RToD(NormalizeAngle(points(cnt - 1).GetAngle(ret) - prevAng))
        Dim intAng As Integer = CType(angle, Integer)
        Dim dif As Double = intAng
        Dim index As Integer = 0
        ' The nearest allowed angle wins, and on a tie the earlier one in the list is kept: a
        ' relative 50 degrees becomes 45.
        For i As Integer = 0 To angles.Length - 1
            If Math.Abs(angles(i) - intAng) < dif Then
                dif = Math.Abs(angles(i) - intAng)
                index = i
            End If
        Next
        angle = DToR(angles(index))
        If cnt > 1 Then
            If prevAng = angles(index) Then 'the angle is the same as the last angle -> snap ContinueLast
                angle = points(cnt - 2).GetAngle(points(cnt - 1))
            End If
        End If
        ' The distance from the last point is kept and only the direction is snapped: a reference
        ' of 0 with the mouse 2 away at 50 degrees places the point 2 away at 45 degrees.
        Dim np As Geometry.Point = points(cnt - 1).Polar(angle + prevAng, points(cnt - 1).Distance2D(ret))

        ret.X = np.X
        ret.Y = np.Y

    End Sub

End Class
End Namespace
