' Computes undoable edits that fit walls under a roof. For walls on the roof's floor inside its
' offset outline, it lowers each wall's height to where the overlapping roof face planes meet its
' exterior line. It also rebuilds the wall's extra parts as filler pieces between that lowered top
' and each face. Every helper reads the roof field, which a constructor, GetNewWallExtraParts or
' GetDeleteRoofChanges sets, so the last two change which roof later calls use.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes

Namespace Tools
Public Class WallUpdater

    ''' <summary>
    ''' Roof all helpers work against; reassigned by GetNewWallExtraParts and GetDeleteRoofChanges.
    ''' </summary>
    Private roof As Roof
    ''' <summary>
    ''' Read only by GetNewWallExtraParts, to search for a roof covering a new wall.
    ''' </summary>
    Private building As Building

    Sub New(building As Building)
        Me.building = building
    End Sub

    Sub New(roof As Roof)
        Me.roof = roof
    End Sub

    Function GetUpdateWallsChanges() As UndoableChange()

        ' A roof with a base yields an empty array; otherwise each qualifying wall's changes are
        ' flattened into one array.
        If roof.HasBase Then Return (New List(Of UndoableChange)).ToArray

        Return GetWallsToUpdate() _
            .SelectMany(Function(oldWall) GetUpdateWallChanges(oldWall)).ToArray

    End Function

    Private Function GetWallsToUpdate() As Wall()

        ' A wall qualifies when its floor is the same object as the roof's floor and its gross
        ' outline lies within the roof's offset outline.
        Dim result = roof.Building.Elements.OfType(Of Wall) _
            .Where(Function(w) w.Floor Is roof.Floor) _
            .Where(Function(w) roof.OffsetPolyline.Includes(w.GrossPolyline)) _
            .ToArray

        Return result


    End Function

    Private Function GetUpdateWallChanges(wall As Wall) As IEnumerable(Of UndoableChange)

        Dim roofFacesAbove = GetRoofFacesAbove(wall)
        Dim wallExtraParts = GetWallExtraParts(wall, roofFacesAbove)
        ' Clears the wall's extra parts, adds the rebuilt ones, then records a Name change
        ' carrying the wall's current name.
        Dim wallExtraPartsChanges = UndoableChange.ClearList(wall.ExtraParts).Concat(UndoableChange.AddToList(wall.ExtraParts, wallExtraParts) _
            .Concat({New UndoableChange(wall, NameOf(wall.Name), wall.Name)}))
        Dim modifyWallChanges = GetModifyWallChanges(wall, roofFacesAbove)

        ' The height change comes before the extra-part changes in the returned list.
        Return modifyWallChanges.Concat(wallExtraPartsChanges).ToList

    End Function

    Private Function GetModifyWallChanges(wall As Wall, roofFacesAbove As IEnumerable(Of RoofFace)) As IEnumerable(Of UndoableChange)

        Dim newHeights As List(Of Double) = roofFacesAbove.Select(Function(f) GetNewWallHeight(wall, f)).ToList
        ' With no faces above there is no height change; otherwise the lowest candidate height
        ' across faces wins.
        If Not newHeights.Any Then Return Enumerable.Empty(Of UndoableChange)
        Dim newHeight = newHeights.Min
        Return {New UndoableChange(wall, NameOf(wall.Height), newHeight)}

    End Function

    Private Function GetNewWallHeight(wall As Wall, roofFaceAbove As RoofFace) As Double

        Dim points As New List(Of Double)
        ' Each exterior vertex is given a vertical segment from Z -10 to 10, and the face plane's
        ' crossing height is collected.
        For Each wallExteriorPoint In wall.ExteriorLine.Points
            If roofFaceAbove Is Nothing Then Continue For
            Dim line = New Line(wallExteriorPoint.WithZ(-10), wallExteriorPoint.WithZ(10))
            Dim intersection = roofFaceAbove.GetPlane.GetIntersection(line)
            If intersection Is Nothing Then Continue For
            points.Add(intersection.Z)
        Next
        If Not points.Any Then Return wall.Height

        Dim newAbsoluteTop = points.Min
        ' A roof entirely above the wall leaves its height unchanged.
        If wall.AbsoluteTop < newAbsoluteTop Then Return wall.Height

        ' Example: Height 3, AbsoluteTop 5, lowest crossing 4.2 gives delta 0.8 and height 2.2; a
        ' crossing at 1 would give -1, so the height stays 3.
        Dim newDeltaTop = wall.AbsoluteTop - newAbsoluteTop
        Dim newHeight = wall.Height - newDeltaTop
        If newHeight < 0 Then Return wall.Height
        Return newHeight

    End Function

    Private Function GetWallExtraParts(wall As Wall, roofFacesAbove As IEnumerable(Of RoofFace)) As IEnumerable(Of WallExtraPart)

        Return _
            roofFacesAbove.SelectMany(Function(roofFaceAbove) GetWallExtraParts(wall, roofFaceAbove)) _
            .Where(Function(wp) wp IsNot Nothing)


    End Function

    Private Function GetWallExtraParts(wall As Wall, roofFaceAbove As RoofFace) As IEnumerable(Of WallExtraPart)

        Dim p As Geometry.Polyline = New Geometry.Polyline(True, roofFaceAbove.Points.ToArray).WithZ(0) 'determinar con p de la cara cuales partes del muro estan estrc. por arriba
        ' Each overlap of the wall footprint with the face outline flattened to Z 0 becomes one
        ' extra part.
        Dim poligonos As List(Of Geometry.Polyline) = wall.GrossPolyline.GetIntersections(p).ToList
        Return poligonos.Select(Function(i) GetWallExtraPart(wall, roofFaceAbove, i))

    End Function

    Private Function GetWallExtraPart(wall As Wall, roofFaceAbove As RoofFace, intersectionPolyline As Geometry.Polyline) As WallExtraPart
        ' Projects the overlap onto the face plane, then offsets Z by -0.01 and the floor
        ' elevation to give the part's top; near-duplicate and collinear points within 0.001 are
        ' removed.
        Dim extraTop = GetProjectedOn(intersectionPolyline, roofFaceAbove).WithExtraZ(-0.01 - wall.Floor.Elevation)
        extraTop.RemoveSameVertexes(0.001)
        extraTop.RemoveSameLinePoints(0.001)

        Dim extraBase = intersectionPolyline.WithZ(wall.AbsoluteTop - wall.Floor.Elevation)
        extraBase.RemoveSameVertexes(0.001)
        extraBase.RemoveSameLinePoints(0.001)

        Dim newHeight = GetRoofFacesAbove(wall).Select(Function(f) GetNewWallHeight(wall, f)).DefaultIfEmpty(wall.Height).Min
        ' The base sits on the wall top as lowered for all faces above.
        extraBase.Z = wall.Elevation + newHeight
        Dim extraExterior = WallExtraPart.GetExteriorPolyline(extraBase, extraTop, wall)
        Dim extraInterior = WallExtraPart.GetInteriorPolyline(extraBase, extraTop, wall)
        Dim extraPolylines = {extraTop, extraBase, extraExterior, extraInterior}
        ' A missing side outline drops this part; the caller filters out the Nothing.
        If extraPolylines.Any(Function(ep) ep Is Nothing) Then Return Nothing
        Dim extraPart = New WallExtraPart(extraBase, extraTop, extraExterior, extraInterior)

        Return extraPart

    End Function

    Private Function GetRoofFacesAbove(wall As Wall) As RoofFace()
        ' A face counts as above the wall only when its outline overlaps the wall's gross outline
        ' by more than 0.1 in area.
        Return _
            roof.Faces.Where(Function(f) _
                                 f.ToPolyline.GetIntersections(wall.GrossPolyline, True).Any(Function(i) i.Area > 0.1)) _
                                 .ToArray

    End Function

    Private Function GetProjectedOn(polyline As Geometry.Polyline, roofFace As RoofFace) As Geometry.Polyline
        Dim roofFacePlane = New Plane(roofFace.Points)
        Return polyline.ProjectOn(roofFacePlane)
    End Function

    Function GetNewWallExtraParts(newWall As Wall) As IEnumerable(Of WallExtraPart)

        ' Picks the first roof on the wall's floor without a base whose offset outline encloses
        ' the wall within 0.0001, and stores it in the roof field.
        roof = building.Elements.OfType(Of Roof).Where(Function(r) r.Floor Is newWall.Floor AndAlso Not r.HasBase _
                                                                   AndAlso r.OffsetPolyline.Encloses(newWall.GrossPolyline, 0.0001)).FirstOrDefault
        If roof Is Nothing Then Return Enumerable.Empty(Of WallExtraPart)

        Dim roofFacesAbove = GetRoofFacesAbove(newWall)
        Dim wallExtraParts = GetWallExtraParts(newWall, roofFacesAbove)

        Return wallExtraParts

    End Function

    Function GetDeleteRoofChanges(roofToDelete As Roof) As IEnumerable(Of UndoableChange)

        If roofToDelete.HasBase Then Return Enumerable.Empty(Of UndoableChange)

        roof = roofToDelete
        Dim result As New List(Of UndoableChange)

        Dim updateWalls = GetWallsToUpdate()
        ' Deleting the roof clears each affected wall's extra parts and records a Name change.
        Return _
            updateWalls.SelectMany(Function(w) UndoableChange.ClearList(w.ExtraParts)) _
            .Concat(updateWalls.Select(Function(w) New UndoableChange(w, NameOf(w.Name), w.Name)))

    End Function

End Class
End Namespace
