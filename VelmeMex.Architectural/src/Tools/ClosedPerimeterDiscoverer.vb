' Finds closed outlines on a floor by chaining line segments end to end. GetExteriorLines gathers
' the exterior lines of the floor's walls, plus the bottom segments of the floor's columns that
' touch a wall line on the same axis. GetClosedPerimeters starts a walk from each of these lines.
' Each walk keeps taking the first remaining line that shares the current last point within 0.1,
' until it reaches the start line's FromPoint again. Every walk consumes its own copied list, so
' one start does not affect another.
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements

Namespace Tools
    Public Class ClosedPerimeterDiscoverer
        Public Shared Function GetClosedPerimeters(floor As Floor) As Geometry.Polyline()
            Dim exteriorLines = GetExteriorLines(floor)
            Dim perimeters As New List(Of Geometry.Polyline)
            For Each l In exteriorLines
                ' A line already lying on a found perimeter is skipped, so the same loop is not
                ' traced again from one of its other lines.
                If perimeters.Any(Function(p) l.LiesOn(p, 0.1)) Then Continue For
                ' The start line is left out so it cannot be chosen as its own neighbour; the walk
                ' removes lines from this fresh list as it uses them.
                Dim x = GetFirstPossibleZonePerimeter(l, exteriorLines.Except({l}).ToList)
                If x IsNot Nothing Then perimeters.Add(x)
            Next

            Return perimeters.ToArray
        End Function
        Public Shared Function GetExteriorLines(floor As Floor) As Line()
            Dim wallLines = (From w In floor.Building.Elements.OfType(Of Wall) Where w.Floor = floor Select w.ExteriorLine).ToList
            ' Column outlines are split into segments, and only segments that touch a wall line
            ' and share its axis are kept, so a column flush with a wall can bridge the wall
            ' outline.
            Dim columnLines = (From b In floor.Building.Elements.OfType(Of Column) Where b.Floor = floor Select b.Bottom.LineSegments).SelectMany(Function(x) x).Where(Function(s) TouchesWallLine(s, wallLines)).ToList

            Return wallLines.Concat(columnLines).ToArray
        End Function

        Private Shared Function GetFirstPossibleZonePerimeter(startingLine As Line, restLines As List(Of Line)) As Geometry.Polyline
            Dim perimeterPoints = startingLine.Points.ToList

            Dim line = startingLine
            Do
                ' The first match wins, so where three or more lines meet, the path taken depends
                ' on list order.
                line = restLines.FirstOrDefault(Function(l) l.HasSamePoint(perimeterPoints.Last, 0.1, False))
                ' A dead end: nothing continues from the last point, so this start yields no
                ' perimeter.
                If line Is Nothing Then Return Nothing

                ' Removing the used line stops the walk from stepping straight back along it.
                restLines.Remove(line)
                Dim p = line.GetOtherPoint(perimeterPoints.Last, 0.1)
                ' The closing test compares only X and Y, within 0.1.
                If p.Equals2D(startingLine.FromPoint, 0.1) Then
                    Dim perimeter As New Geometry.Polyline(True, perimeterPoints.ToArray)
                    ' Duplicate points and points on a straight run are dropped before the outline
                    ' is returned.
                    perimeter.RemoveSamePoints()
                    perimeter.RemoveSameLinePoints(0.1, False)

                    If Not (perimeter.Vertexes.Any) Then
                        Continue Do
                    End If

                    ' The outline's elevation is taken from its first vertex.
                    perimeter.Z = CType(perimeter.Vertexes.First, Point).Z
                    Return perimeter
                Else
                    perimeterPoints.Add(p)
                End If
            Loop
        End Function

        Private Shared Function TouchesWallLine(beamLine As Line, wallLines As List(Of Line)) As Boolean
            ' Only the first wall line that touches is tested for a shared axis.
            Dim touchingLine = wallLines.FirstOrDefault(Function(w) w.Touches(beamLine, False, 0.1))
            If touchingLine Is Nothing Then Return False
            Return touchingLine.IsOnSameAxisWith(beamLine, 0.1)
        End Function

#Region "Old"

        <Obsolete> Public Shared Function GetClosedPerimeters_Old(floor As Floor) As Geometry.Polyline()
            Dim possibleWalls As List(Of Wall) = (From w In floor.Building.Elements.OfType(Of Wall) Where w.Floor = floor).ToList
            Dim possibleZone As Wall() = GetFirstPossibleZonePerimeter(possibleWalls.ToArray)
            Dim ps As New List(Of Wall())
            ' Takes the first wall whose GetPerimeter returns walls and removes that group,
            ' repeating until no wall yields a group; each group becomes a closed polyline through
            ' its walls' exterior FromPoints.
            While possibleZone IsNot Nothing
                ps.Add(possibleZone)
                For Each w In possibleZone
                    possibleWalls.Remove(w)
                Next

                possibleZone = GetFirstPossibleZonePerimeter(possibleWalls.ToArray)
            End While

            Return (From w In ps Select GetFrom(w)).ToArray
        End Function

        Private Shared Function GetFrom(walls As Wall()) As Geometry.Polyline
            Dim p = (From w In walls Select w.ExteriorLine.FromPoint).ToArray
            Return New Geometry.Polyline(True, p)
        End Function

        Private Shared Function GetFirstPossibleZonePerimeter(walls As Wall()) As Wall()
            For Each w In walls
                Dim allWalls = w.GetPerimeter
                If allWalls IsNot Nothing Then Return allWalls
            Next

            Return Nothing
        End Function


#End Region
    End Class
End Namespace
