' Finds the heat-exchange surfaces of every room of a building and places thermal bridges on them,
' in two passes over shared fields. The first pass walks each room that has an outline and builds
' its floor and ceiling surfaces from slabs, its vertical surfaces from walls, columns, beams and
' openings along each outline segment, plus roof and skylight surfaces, and stores them in
' firstPassSurfaces. The second pass takes each first-pass surface and looks for what lies behind
' it: other rooms' first-pass surfaces, walls butting in, and wall bases and tops. It splits the
' surface into facing parts and leftover parts, each with a contact type, and puts them in
' finalSurfaces. The final list is optionally merged and then labelled and given ground, heating,
' cooling and colour data; only after that are bridges clipped to it, so DiscoverThermalBridges
' must follow DiscoverSurfaces.
Option Infer On
Option Explicit On

Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem

Namespace SurfaceDiscovery
    ''' <summary>
    ''' Keeps every intermediate result in fields, so the methods below only work inside one
    ''' Discover call: second-pass helpers read firstPassSurfaces and cavityPoints, and bridge
    ''' helpers read finalSurfaces. The cancel flag is never cleared, so an instance that was
    ''' cancelled returns the cancelled result from every later Discover.
    ''' </summary>
    Public Class RoomSurfaceDiscoverer : Implements ProgressReporter, Cancellable
        ''' <summary>
        ''' Source of all rooms and elements; most lookups below filter building.Elements by type,
        ''' usually also by floor and bounding-box overlap, rather than keeping an index of their
        ''' own.
        ''' </summary>
        Private building As Building

        ''' <summary>
        ''' firstPassSurfaces is assigned after labelling and is then searched by the second pass
        ''' for other-side and contact surfaces. finalSurfaces is read by both thermal-bridge
        ''' helpers, and it keeps a previous run's value when a cancel stops DiscoverSurfaces before
        ''' it is reassigned.
        ''' </summary>
        Public firstPassSurfaces, finalSurfaces As List(Of Surface)
        ''' <summary>
        ''' A deferred LINQ query over the room outlines, not a list, so GetCavityPoints runs again
        ''' each time GetWallEdgeSurfaces enumerates it; rooms without an outline or vertices are
        ''' left out, as they are everywhere else.
        ''' </summary>
        Private cavityPoints As IEnumerable(Of Point)
        ''' <summary>
        ''' Count of room groups reached in the second pass, used only for the progress percentage;
        ''' reset at the start of every DiscoverSurfaces.
        ''' </summary>
        Private processedRooms As Integer = 0
        ''' <summary>
        ''' Result of DiscoverThermalBridges: user-defined bridges split per final surface, followed
        ''' by the opening bridges that found a surface.
        ''' </summary>
        Private thermalBridges As List(Of ThermalBridge)

        ''' <summary>
        ''' Element and room names compared by MustDebug; a surface matches only when both names
        ''' equal these values.
        ''' </summary>
        Private debugSurfaceElementName As String = ""
        Private debugSurfaceRoomName As String = ""

        ''' <summary>
        ''' Tolerances, the minimum area and the merge switch come from here; loaded from disk when
        ''' the instance is created, and public so a caller can change them before Discover.
        ''' </summary>
        Public Settings As DiscoverySettings = DiscoverySettings.LoadFromDisk()
        ''' <summary>
        ''' Raised once per room group of the second pass, with a percentage and the group's room
        ''' name.
        ''' </summary>
        Public Event ProgressChanged As ProgressChangedEventHandler Implements ProgressReporter.ProgressChanged
        ''' <summary>
        ''' Receives any exception from Discover, such as the tilt mismatch thrown in
        ''' GetFinalSurfaces or a Single failure in FromRoofBase; Discover then returns Nothing.
        ''' </summary>
        Public Event ExceptionThrown As EventHandler(Of Exception) Implements ProgressReporter.ExceptionThrown

        ''' <summary>
        ''' Set only by Cancel and polled between steps; each polling point returns an empty or
        ''' partial result, and Discover replaces the whole outcome with the cancelled result.
        ''' </summary>
        Private cancelPending As Boolean = False

        Public Sub New(building As Building)
            Me.building = building

            debugSurfaceElementName = "WALL_68"
            debugSurfaceRoomName = "Δωμάτιο 17"
        End Sub

        ''' <summary>
        ''' Runs the surface stage and then the bridge stage, in that order, because bridges are
        ''' placed on finalSurfaces and take their contact type from the HeatingType set at the end
        ''' of the surface stage. Callers must handle three outcomes: a full result, the cancelled
        ''' result, or Nothing after ExceptionThrown.
        ''' </summary>
        Public Function Discover() As RoomSurfaceDiscoveryResult
            Try
                DiscoverSurfaces()
                DiscoverThermalBridges()

                ' Both stages return early when cancelled and leave the fields partly filled;
                ' checking here keeps such partial lists out of the result.
                If cancelPending Then Return RoomSurfaceDiscoveryResult.CancelledResult
                Return New RoomSurfaceDiscoveryResult(firstPassSurfaces, finalSurfaces, thermalBridges)

            Catch ex As Exception
                RaiseEvent ExceptionThrown(Me, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds firstPassSurfaces for all rooms, groups them by room name, turns each group into
        ''' final surfaces and then post-processes the final list. The optional merge runs before
        ''' the other post-processing steps, so ground settings, labels and types go only to
        ''' surfaces that survive it, and heating types are set before DiscoverThermalBridges reads
        ''' them.
        ''' </summary>
        Private Sub DiscoverSurfaces()
            processedRooms = 0
            cavityPoints = (From r In building.Rooms
                           Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any
                            Select r.Polyline.GetCavityPoints).SelectMany(Function(q) q)

            ' ToList runs the first pass once, so the labels set next and the later searches of
            ' firstPassSurfaces all see the same Surface objects; a deferred query would build new
            ' surfaces on every enumeration.
            Dim firstPassList = (From r In building.Rooms
                                 Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any
                                Select GetFirstPassSurfaces(r)).SelectMany(Function(p) p).ToList
            ' Labels follow list order, that is by room and then, inside GetFirstPassSurfaces,
            ' horizontal, vertical, roof and skylight surfaces.
            LabelFirstPassSurfaces(firstPassList)
            firstPassSurfaces = firstPassList

            ' Groups by RoomName, so rooms that share a name are processed and reported as one
            ' group.
            Dim groupedSurfaces = firstPassList.GroupBy(Function(s) s.RoomName).ToList()

            If cancelPending Then Return
            ' The outer lambda raises progress when its group is reached; the group's own surfaces
            ' come from a lazy inner SelectMany that ToList evaluates right after. Example: 3 of 8
            ' groups gives 37.5, which CInt rounds to 38; Math.Min keeps the value at 100 or
            ' below.
            finalSurfaces = groupedSurfaces.SelectMany(Function(g)
                                                           processedRooms += 1
                                                           Dim progress As Double = processedRooms / groupedSurfaces.Count * 100
                                                           progress = Math.Min(progress, 100)
                                                           RaiseEvent ProgressChanged(CInt(progress), g.Key)
                                                           Return g.SelectMany(Function(j) GetFinalSurfaces(j))
                                                       End Function).ToList
            ' A cancel seen inside GetFinalSurfaces only empties the remaining surfaces, so this
            ' second check is what stops the post-processing.
            If cancelPending Then Return

            ' This merge runs across all rooms' final surfaces; GetFinalSurfaces also merges
            ' within the pieces of one surface under the same setting.
            If Settings.TryMergeOtherElementSurfaces Then
                finalSurfaces = MergeOtherElementSurfaces(finalSurfaces).ToList
            End If
            SetGroundSurfacesSettings(finalSurfaces)
            LabelFinalSurfaces(finalSurfaces)
            ' Fills HeatingType and CoolingType; GetOpeningThermalBridges copies HeatingType into
            ' each opening bridge, so this has to run before DiscoverThermalBridges.
            SetContactTypes(finalSurfaces)
            SetWallColor(finalSurfaces)
        End Sub

        ''' <summary>
        ''' Collects user-defined bridges clipped to final surfaces first and opening bridges
        ''' second; the combined list replaces thermalBridges.
        ''' </summary>
        Private Sub DiscoverThermalBridges()
            If cancelPending Then Return
            thermalBridges = GetUserDefinedThermalBridges.Concat(GetOpeningThermalBridges).ToList
            ' The bridges placed here are the discoverer's, as its surfaces: a new discovery replaces them.
            thermalBridges.ForEach(Sub(b) b.SetAddedBy(AddedBy.SurfaceDiscoverer))
        End Sub

        ''' <summary>
        ''' Each ThermalBridge element of the building is split into one copy per final surface of
        ''' the element it is attached to, keeping only the copies GetPartOnSurface could place. A
        ''' cancel returns an empty list.
        ''' </summary>
        Private Function GetUserDefinedThermalBridges() As IEnumerable(Of ThermalBridge)
            If cancelPending Then Return New List(Of ThermalBridge)
            Dim thermalBridges = (From bridge In building.Elements.OfType(Of ThermalBridge) Select bridge).ToList
            Return thermalBridges.SelectMany(Function(b) DiscoverThermalBridges(b)).ToList
        End Function

        ''' <summary>
        ''' ThermalBridge.CreateFor returns a collection of bridges per opening, and any Nothing
        ''' entries are filtered out. A bridge is kept only when its host element has a final
        ''' surface, and it then takes that surface's room, heating type and adjacent space. A
        ''' cancel during the loop discards the bridges gathered so far.
        ''' </summary>
        Private Function GetOpeningThermalBridges() As IEnumerable(Of ThermalBridge)
            Dim openings = (From opening In building.Elements.OfType(Of Opening) Select opening).ToList
            Dim openingBridges = (From opening In openings Select ThermalBridge.CreateFor(opening)). _
                SelectMany(Function(ol) ol).Where(Function(t) t IsNot Nothing).ToList
            Dim openingBridgesFinal As New List(Of ThermalBridge)
            For Each bridge In openingBridges
                If cancelPending Then Return New List(Of ThermalBridge)

                ' Nothing here means the host element has no final surface, and the bridge is
                ' dropped.
                Dim surfaceFromOuterSurface As Surface = GetOpeningBridgeSurface(bridge)
                If surfaceFromOuterSurface Is Nothing Then
                    'Not on an outer surface
                Else
                    bridge.Surface = surfaceFromOuterSurface
                    bridge.Room = surfaceFromOuterSurface.Room
                    bridge.ContactType = surfaceFromOuterSurface.HeatingType
                    bridge.AdjacentSpace = surfaceFromOuterSurface.AdjacentSpace
                    openingBridgesFinal.Add(bridge)
                End If
            Next
            Return openingBridgesFinal
        End Function

        ''' <summary>
        ''' Among the final surfaces of the bridge's host element, picks the one with the lowest
        ''' ContactType value; OrderBy is stable, so ties keep their finalSurfaces order.
        ''' </summary>
        Private Function GetOpeningBridgeSurface(openingBridge As ThermalBridge) As Surface
            Dim matchingSurfaces = (From s In Me.finalSurfaces Where s.Element Is openingBridge.AttachedToElement).OrderBy(Function(s) s.ContactType).ToList
            Return matchingSurfaces.FirstOrDefault
        End Function

        Private Sub LabelFirstPassSurfaces(ByVal surfaces As List(Of Surface))
            For i = 0 To surfaces.Count - 1
                ' Example: a list of three surfaces gets X1, X2 and X3.
                surfaces(i).Label = "X" & (i + 1).ToString
            Next
        End Sub

        ''' <summary>
        ''' Every final surface first takes its element's name, which replaces labels given while
        ''' the surfaces were built, such as roof indexes and the ground and concrete suffixes.
        ''' Names used more than once then get a running suffix in list order: three surfaces of an
        ''' element named W1 become W1-1, W1-2 and W1-3, while a surface with a unique name keeps it
        ''' bare.
        ''' </summary>
        Private Sub LabelFinalSurfaces(surfaces As IEnumerable(Of Surface))
            For i = 0 To surfaces.Count - 1
                surfaces(i).Label = surfaces(i).Element.Name
            Next

            Dim groupedSurfaces = surfaces.GroupBy(Function(s) s.Label)
            ' ToList fixes the groups before any label changes, so appending the suffixes cannot
            ' regroup surfaces.
            Dim surfacesWithSameLabel = (From g In groupedSurfaces Where g.Count > 1).ToList
            surfacesWithSameLabel.ForEach(Sub(g)
                                              For i = 0 To g.Count - 1
                                                  g(i).Label &= String.Format("-{0}", i + 1)
                                              Next
                                          End Sub)
        End Sub

        ''' <summary>
        ''' Vertical surfaces come first because SetRoomHeightSpan stores the room's absolute bottom
        ''' and top, which GetRoomBoundingSlabs then uses to pick floor and ceiling slabs. All four
        ''' kinds get their room and angle before surfaces at or below the minimum area are dropped;
        ''' the returned Where is deferred until the ToList in DiscoverSurfaces.
        ''' </summary>
        Private Function GetFirstPassSurfaces(room As Room) As IEnumerable(Of Surface)
            If cancelPending Then Return New List(Of Surface)
            Dim verticalSurfaces = GetVerticalSurfaces(room).ToList
            ' A room with no vertical surfaces keeps the bottom and top it already had, and its
            ' slab search uses those values.
            If verticalSurfaces.Any Then SetRoomHeightSpan(room, verticalSurfaces)

            Dim horizontalSurfaces = GetHorizontalSurfaces(room).ToList
            Dim roofSurfaces = GetRoofSurfaces(room).ToList
            Dim skylightSurfaces = GetSkylightSurfaces(room).ToList
            Dim allSurfaces = horizontalSurfaces.Concat(verticalSurfaces).Concat(roofSurfaces).Concat(skylightSurfaces).ToList
            allSurfaces.ForEach(Sub(s) s.SetRoomAndAngle(room))

            Return allSurfaces.Where(Function(s) s.Area > Settings.MinimumAreaThreshold)
        End Function

        ''' <summary>
        ''' Vertically triangular surfaces are left out; the room's bottom and top come from the
        ''' span rebuilt over the absolute height spans of the remaining verticals.
        ''' </summary>
        Private Sub SetRoomHeightSpan(room As Room, verticalSurfaces As IEnumerable(Of Surface))
            Dim topAndBottom As New HeightSpan(0, 0, True)
            Dim verticals = (From s In verticalSurfaces Where Not s.IsVerticallyTriangular).ToList
            topAndBottom.ResetFrom(From vs In verticals Select vs.AbsoluteHeightSpan)

            room.AbsoluteBottom = topAndBottom.Bottom
            room.AbsoluteTop = topAndBottom.Top
        End Sub

        Private Function GetHorizontalSurfaces(room As Room) As IEnumerable(Of Surface)
            ' Floor surfaces first, then ceilings.
            Return {RoomPart.Bottom, RoomPart.Top}.SelectMany(Function(part) GetHorizontalSurfaces(room, part))
        End Function

        Private Function GetHorizontalSurfaces(room As Room, part As RoomPart) As IEnumerable(Of Surface)
            Dim boundingSlabs = GetRoomBoundingSlabs(room, part)
            Dim slabSurfaces = (From slab In boundingSlabs Select GetSlabSurfaces(room, slab, part)).SelectMany(Function(s) s).ToList
            Return slabSurfaces
        End Function

        ''' <summary>
        ''' Cuts the slab outline to the room outline, places the pieces on the slab face the room
        ''' touches, subtracts slab holes and skylight outlines, and wraps each remaining piece as a
        ''' horizontal surface. Interior slabs give ToArchElement, which the second pass keeps
        ''' unchanged; other slabs give ToExterior, which it splits against the other side.
        ''' </summary>
        Private Function GetSlabSurfaces(room As Room, slab As Slab, part As RoomPart) As IEnumerable(Of Surface)
            Dim intersections = GetSlabRoomPolylineIntersections(room, slab).ToList
            If intersections.Count = 0 Then Return New List(Of Surface)

            intersections.ForEach(Sub(i)
                                      ' Ceilings sit on the slab's underside and floors on its
                                      ' top. Example: a slab spanning 3.00 to 3.20 gives a ceiling
                                      ' at 3.00 for the room below and a floor at 3.20 for the
                                      ' room above.
                                      i.Z = If(part = RoomPart.Top, slab.AbsoluteBottom, slab.AbsoluteTop)
                                  End Sub)

            ' Cavities are moved to the height of the first piece so the subtraction works in one
            ' plane; the list cannot be empty because an empty intersection already returned
            ' above.
            Dim cavities = slab.Holes.Concat(slab.GetSkylights.Select(Function(s) s.ExteriorPolyline)).Select(Function(h) h.Copy.WithZ(intersections.FirstOrDefault.Z)).ToList
            If cavities.Any Then intersections = Geometry.Polyline.Subtract(intersections, cavities.ToList).ToList

            Dim surfaces = (From v In intersections Select New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = slab.ConstructionType,
                            .Element = slab, .ContactType = If(slab.IsInterior, SurfaceContactType.ToArchElement, SurfaceContactType.ToExterior),
                            .TiltType = SurfaceTiltType.Horizontal, .OuterPolyline = v}).ToList
            ' The flag is True for ceilings; GetHorizontalOtherSideSurfaces later reads whether
            ' the out vector faces up to choose which face of the slab to search.
            surfaces.ForEach(Sub(s) s.SetOutVector(part = RoomPart.Top))
            If part = RoomPart.Top Then
                surfaces.ToList.ForEach(Sub(s) s.OuterPolyline.Z = slab.AbsoluteBottom)
            End If

            Return surfaces
        End Function

        ''' <summary>
        ''' A slab that covers the whole room yields the room outline itself. Otherwise the two
        ''' outlines are intersected with a 0.01 tolerance, and each piece is cleaned of vertices
        ''' closer than 0.001, closed and put at the room outline's height before GetSlabSurfaces
        ''' moves it to the slab face.
        ''' </summary>
        Private Function GetSlabRoomPolylineIntersections(room As Room, slab As Slab) As IEnumerable(Of Geometry.Polyline)
            If slab.OuterPolyline.Includes(room.Polyline) Then Return {room.Polyline.Copy}
            Dim intersections = room.Polyline.GetIntersections(slab.OuterPolyline, True, 0.01)
            intersections.ToList.ForEach(Sub(i)
                                             i.RemoveSameVertexes(0.001)
                                             i.IsClosed = True
                                             i.Z = room.Polyline.Z
                                         End Sub)
            Return intersections
        End Function

        ''' <summary>
        ''' A slab bounds the floor when its top matches the room bottom, and the ceiling when its
        ''' bottom matches the room top, each within a 0.5 tolerance; slabs on every floor are
        ''' considered, not only the room's.
        ''' </summary>
        Private Function GetRoomBoundingSlabs(room As Room, part As RoomPart) As IEnumerable(Of Slab)
            Return (From s In building.Elements.OfType(Of Slab)
                    Where If(part = RoomPart.Bottom, AreEqual(s.AbsoluteTop, room.AbsoluteBottom, 0.5), AreEqual(s.AbsoluteBottom, room.AbsoluteTop, 0.5))).ToList
        End Function

        ''' <summary>
        ''' Each outline segment adds its surfaces; Distinct with SurfaceFootprintComparer drops
        ''' those the comparer treats as equal, as can happen when one wall or column meets two
        ''' segments of the outline.
        ''' </summary>
        Private Function GetVerticalSurfaces(room As Room) As IEnumerable(Of Surface)
            Dim surfaces = (From segment In room.Polyline.LineSegments Select GetVerticalSurfaceFrom(segment, room)).SelectMany(Function(s) s)
            Return surfaces.Distinct(New SurfaceFootprintComparer)
        End Function

        ''' <summary>
        ''' Collects, for one outline segment, the faces of walls along it with their opening faces,
        ''' then column faces, then beam faces.
        ''' </summary>
        Private Function GetVerticalSurfaceFrom(roomPolylineSegment As Line, room As Room) As IEnumerable(Of Surface)
            Dim result As New List(Of Surface)

            Dim wallSurfaces = (From w In GetAdjacentWalls(roomPolylineSegment, room) Select GetWallSurfaces(w, roomPolylineSegment)).SelectMany(Function(s) s)
            result.AddRange(wallSurfaces)

            Dim columnSurfaces = (From c In GetAdjacentColumns(roomPolylineSegment, room) Select GetColumnSurface(c, roomPolylineSegment))
            result.AddRange(columnSurfaces)

            Dim beamSurfaces = GetBeamSurfaces(roomPolylineSegment, room)
            result.AddRange(beamSurfaces)

            Return result
        End Function

        ''' <summary>
        ''' A wall qualifies when it is on the room's floor, its bounding box is within 1 of the
        ''' segment's, and any of its left, right, from-side or to-side lines overlaps the segment
        ''' within WallDistanceTolerance by more than 0.05. Example: a wall end that touches the
        ''' segment for only 0.03 is not adjacent.
        ''' </summary>
        Private Function GetAdjacentWalls(roomPolylineSegment As Line, room As Room) As IEnumerable(Of Wall)
            Dim walls = (From wall In building.Elements.OfType(Of Wall)
                          Where wall.Floor Is room.Floor AndAlso wall.BoundingBox.Overlaps(roomPolylineSegment.BoundingBox, 1)).ToList

            Return (From w In walls
                Where {w.LeftLine, w.RightLine, w.FromSideLine, w.ToSideLine}.Select(Function(l) l.LineIntersection(roomPolylineSegment, Settings.WallDistanceTolerance)).
                    Where(Function(l) l IsNot Nothing AndAlso l.Length > 0.05).ToList.Any)
        End Function

        ''' <summary>
        ''' Segments shorter than 0.3 get no beam surfaces at all. For each beam in the room whose
        ''' line overlaps the segment, a vertical face runs along the overlap from the beam's bottom
        ''' up by its height, followed by any underside strip from GetBeamExtraSurfaces; these faces
        ''' get no contact type here.
        ''' </summary>
        Private Function GetBeamSurfaces(roomPolylineSegment As Line, room As Room) As IEnumerable(Of Surface)
            Dim result As New List(Of Surface)
            If roomPolylineSegment.Length < 0.3 Then
                'Must find better solution
                Return result
            End If

            Dim beamsInRoom = GetBeamsInRoom(room)
            For Each b In beamsInRoom
                Dim intersection = b.Line.LineIntersection(roomPolylineSegment, Settings.BeamDistanceTolerance)
                If intersection IsNot Nothing Then
                    Dim beamSurface As New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = b.Beam.ConstructionType, .TiltType = SurfaceTiltType.Vertical}
                    ' The overlap is flattened to Z 0 so GetFaceFromBaseLine can take absolute
                    ' bottom and top heights.
                    beamSurface.OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(intersection.WithZ(0), b.Beam.AbsoluteBottom, b.Beam.AbsoluteBottom + b.Beam.Height)
                    beamSurface.Element = b.Beam
                    result.Add(beamSurface)
                    result.AddRange(GetBeamExtraSurfaces(b.Beam))
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Finds the first wall overlapping the beam for which the beam's bottom outline encloses
        ''' the wall's gross outline within 0.0001, then takes the beam-bottom points lying outside
        ''' that wall. Only when exactly two such points exist does it build a horizontal strip at
        ''' the beam bottom, between the line through them and that line projected onto the wall's
        ''' interior line. The strip is marked ToArchElement and non-participating for cooling; any
        ''' other count, or a failed projection, gives no strip.
        ''' </summary>
        Private Function GetBeamExtraSurfaces(beam As Beam) As IEnumerable(Of Surface)
            Dim beamWall = (From w In building.Elements.OfType(Of Wall)
                            Where w.BoundingBox.Overlaps(beam.BoundingBox, 0.001)).FirstOrDefault(Function(w) beam.Bottom.Encloses(w.GrossPolyline, 0.0001))
            If beamWall Is Nothing Then Return New List(Of Surface)

            Dim pointsOutsideWall = (From p In beam.Bottom.Points Where beamWall.GrossPolyline.Encloses(p, 0.0001) = False).ToList 'outside
            If pointsOutsideWall.Count <> 2 Then Return New List(Of Surface)

            Dim line As New Line(pointsOutsideWall)
            Dim beyondWall = line.ProjectOn(beamWall.InteriorLine)
            If beyondWall Is Nothing Then Return Enumerable.Empty(Of Surface)()
            Dim polyline = (New Geometry.Polyline(True, {line.FromPoint, line.ToPoint, beyondWall.ToPoint, beyondWall.FromPoint})).WithZ(beam.AbsoluteBottom)
            Dim newSurface = New Surface(AddedBy.SurfaceDiscoverer) With {.Element = beam, .ElementType = beam.ConstructionType, .TiltType = SurfaceTiltType.Horizontal,
                                    .ContactType = SurfaceContactType.ToArchElement, .CoolingType = SurfaceCoolingType.NonParticipating, .OuterPolyline = polyline}
            Return {newSurface}
        End Function

        ''' <summary>
        ''' Beams on the room's floor whose bounding box is within 1 of the room's are matched in
        ''' one of two ways. The first is the first segment their bottom shares with the room
        ''' outline in plan; the second is the first bottom segment with one of its
        ''' GetDotPoints(0.5) points inside the room. Beams matching neither are left out, and the
        ''' list is rebuilt for every outline segment GetBeamSurfaces handles.
        ''' </summary>
        Private Function GetBeamsInRoom(room As Room) As IEnumerable(Of BeamInRoom)
            Dim bottomBeams = (From beam In building.Elements.OfType(Of Beam)
                    Where beam.Floor Is room.Floor AndAlso beam.BoundingBox.Overlaps(room.BoundingBox, 1)).ToList

            Dim result As New List(Of BeamInRoom)

            For Each beam In bottomBeams
                Dim intersections = beam.Bottom.GetFirstCommonSegmentOnXYPlane(room.Polyline)
                If intersections IsNot Nothing Then 'LineIntersections
                    result.Add(New BeamInRoom With {.Beam = beam, .Line = intersections})
                Else 'Internal line
                    Dim internalSegment = beam.Bottom.LineSegments.FirstOrDefault(Function(s) s.GetDotPoints(0.5).Any(Function(p) room.Polyline.Includes(p)))
                    If internalSegment IsNot Nothing Then _
                        result.Add(New BeamInRoom With {.Beam = beam, .Line = internalSegment})
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Pairs a beam with the line by which it was found in the room; GetBeamSurfaces intersects
        ''' that line with each outline segment.
        ''' </summary>
        Public Class BeamInRoom
            Public Beam As Beam
            Public Line As Line
        End Class

        ''' <summary>
        ''' Same test as GetAdjacentWalls, applied to the segments of the column's bottom outline.
        ''' </summary>
        Private Function GetAdjacentColumns(roomPolylineSegment As Line, room As Room) As IEnumerable(Of Column)
            Dim columns = (From column In building.Elements.OfType(Of Column)
                           Where column.Floor Is room.Floor AndAlso column.BoundingBox.Overlaps(roomPolylineSegment.BoundingBox, 1)).ToList

            Return (From c In columns
                Where c.Bottom.LineSegments.Select(Function(l) l.LineIntersection(roomPolylineSegment, Settings.WallDistanceTolerance)).
                    Where(Function(l) l IsNot Nothing AndAlso l.Length > 0.05).ToList.Any)
        End Function

        ''' <summary>
        ''' The face runs along the first bottom segment overlapping the outline segment, from the
        ''' column's bottom to its top, unless a beam sits on that line; then it stops at the beam's
        ''' bottom. Example: a column from 0 to 3.0 under a beam whose bottom is at 2.6 gets a face
        ''' from 0 to 2.6.
        ''' </summary>
        Private Function GetColumnSurface(column As Column, roomPolylineSegment As Line) As Surface
            Dim surfaceBaseLine As Line = GetSurfaceBaseline(column, roomPolylineSegment)

            Dim result As New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = column.ConstructionType, .TiltType = SurfaceTiltType.Vertical}
            Dim topPoint As Double = column.AbsoluteBottom + column.Height

            Dim touchingBeam As Beam = GetTouchingBeam(surfaceBaseLine, column.Floor)
            If touchingBeam IsNot Nothing Then
                topPoint = touchingBeam.AbsoluteBottom
            End If
            result.OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(surfaceBaseLine.WithZ(0), column.AbsoluteBottom, topPoint)
            result.Element = column
            Return result
        End Function

        ''' <summary>
        ''' A beam touches when it is on the given floor, its box is within 0.001 of the baseline's,
        ''' and one of its bottom segments, flattened to Z 0, overlaps the baseline within 0.0001 by
        ''' more than 0.01 in plan; the first such beam is returned.
        ''' </summary>
        Private Function GetTouchingBeam(surfaceBaseLine As Line, floor As Floor) As Beam
            Return (From beam In building.Elements.OfType(Of Beam) Where beam.Floor = floor AndAlso beam.BoundingBox.Overlaps(surfaceBaseLine.BoundingBox, 0.001)).FirstOrDefault(
                Function(beam) (From line In beam.Bottom.LineSegments.Select(Function(l) l.WithZ(0)) Let lineIntersection = line.LineIntersection(surfaceBaseLine, 0.0001) Where lineIntersection IsNot Nothing AndAlso lineIntersection.Length2D > 0.01).Any)
        End Function

        ''' <summary>
        ''' Checks the left, right, from-side and to-side lines in that order and returns the first
        ''' overlap with the outline segment, or Nothing when none overlaps.
        ''' </summary>
        Private Function GetSurfaceBaseline(wall As Wall, roomPolylineSegment As Line) As Line
            For Each wallSegment As Line In {wall.LeftLine, wall.RightLine, wall.FromSideLine, wall.ToSideLine}
                Dim intersection = wallSegment.LineIntersection(roomPolylineSegment, Settings.WallDistanceTolerance)
                If intersection IsNot Nothing Then Return intersection
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Column version: the first bottom-outline segment that overlaps the outline segment
        ''' within WallDistanceTolerance.
        ''' </summary>
        Private Function GetSurfaceBaseline(column As Column, roomPolylineSegment As Line) As Line
            For Each wallSegment In column.Bottom.LineSegments
                Dim intersection = wallSegment.LineIntersection(roomPolylineSegment, Settings.WallDistanceTolerance)
                If intersection IsNot Nothing Then Return intersection
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The result lists the wall's solid strips followed by its opening faces, so both the
        ''' holed strips and the openings become first-pass surfaces.
        ''' </summary>
        Private Function GetWallSurfaces(wall As Wall, polylineSegment As Line) As IEnumerable(Of Surface)
            Dim baseline = GetSurfaceBaseline(wall, polylineSegment)

            Dim rigidSurfaces As IEnumerable(Of Surface) = GetWallRigidSurfaces(wall, polylineSegment, baseline)
            Dim openingSurfaces As IEnumerable(Of Surface) = GetWallOpeningSurfaces(wall, baseline)
            ' Ground strips never get openings as holes. An opening becomes a hole only in a strip
            ' whose height span contains the opening's; an opening face starts 0.001 below its sill
            ' (GetLeftFace), so a door standing on the wall's bottom still counts.
            rigidSurfaces.Where(Function(s) s.ContactType <> SurfaceContactType.ToGround).ToList.ForEach(Sub(s)
                                                                                                             ' Example: a strip from 0 to 2.2 is tested against
                                                                                                             ' the span -0.002 to 2.2, so a door face from -0.001
                                                                                                             ' to 2.1 becomes a hole in it, while an opening from
                                                                                                             ' 2.3 to 2.9 does not.
                                                                                                             s.InnerPolylines = openingSurfaces.Select(Function(o) o.OuterPolyline).Where(Function(o) New HeightSpan(s.AbsoluteHeightSpan.Bottom - 0.002, s.AbsoluteHeightSpan.Top).Contains(o.HeightSpan)).ToArray
                                                                                                         End Sub)

            Return rigidSurfaces.Concat(openingSurfaces)
        End Function

        ''' <summary>
        ''' Builds the strip between the ground and concrete shares, plus any extra-part pieces,
        ''' marking strips that run along a neighbouring building as ToAdjacentSpace and leaving the
        ''' others at their default contact type. It then adds a concrete strip at the top and a
        ''' ground strip at the bottom when the wall has those shares. Every strip takes its angle
        ''' and out vector from the wall's left line turned by a quarter turn.
        ''' </summary>
        Private Function GetWallRigidSurfaces(wall As Wall, polylineSegment As Line, surfaceBaseLine As Line) As IEnumerable(Of Surface)
            Dim result As New List(Of Surface)

            Dim rigidPolylines = GetWallInteriorPolylines(wall, surfaceBaseLine).ToList
            For Each polyline In rigidPolylines
                Dim surface As New Surface(AddedBy.SurfaceDiscoverer) With {.Element = wall, .Label = wall.Name, .Tilt = 90, .OuterPolyline = polyline,
                    .ElementType = wall.ConstructionType, .TiltType = SurfaceTiltType.Vertical}

                If TouchesNeighboringBuilding(surface) Then surface.ContactType = SurfaceContactType.ToAdjacentSpace
                result.Add(surface)
            Next

            ' The concrete strip needs both a percentage and a concrete construction type; the
            ' ground strip needs only a percentage.
            If wall.ConcretePercentage > 0 AndAlso wall.ConcreteConstructionType IsNot Nothing Then _
                result.Add(GetWallConcreteSurface(wall, polylineSegment, surfaceBaseLine))
            If wall.GroundPercentage > 0 Then result.Add(GetWallGroundSurface(wall, polylineSegment, surfaceBaseLine))
            result.ForEach(Sub(s) s.SetAngleAndOutVector(wall.LeftLine.Angle + HalfPi))
            Return result
        End Function

        ''' <summary>
        ''' Yields the base strip first. For each extra part, whichever of its exterior or interior
        ''' polylines has a footprint overlapping the baseline is cut by a vertical face through the
        ''' baseline from -1000 to 1000, and each non-Nothing piece is raised by the floor
        ''' elevation. The extra parts' polylines are cleaned in place on every run, and as an
        ''' iterator nothing runs until the caller's ToList.
        ''' </summary>
        Private Iterator Function GetWallInteriorPolylines(wall As Wall, surfaceBaseLine As Line) As IEnumerable(Of Geometry.Polyline)
            Dim basePolyline = GetBasePolyline(wall, surfaceBaseLine)
            Yield basePolyline

            If Not wall.ExtraParts.Any Then Exit Function
            For Each extraPart In wall.ExtraParts
                extraPart.Interior.RemoveSameVertexes(0.05)
                extraPart.Exterior.RemoveSameVertexes(0.05)
                Dim matchingPolyline = {extraPart.Exterior, extraPart.Interior}.FirstOrDefault(Function(p) p.GetFootprint?.LineIntersection(surfaceBaseLine, Settings.WallDistanceTolerance) IsNot Nothing)
                If matchingPolyline Is Nothing Then Continue For

                Dim face As Geometry.Polyline = Geometry.Polyline.GetFaceFromBaseLine(surfaceBaseLine, -1000, 1000)
                Dim verticalIntersections = matchingPolyline.VerticalIntersections(face)
                If verticalIntersections IsNot Nothing Then
                    For Each intersection In verticalIntersections.Where(Function(i) i IsNot Nothing).ToList
                        Yield intersection.WithExtraZ(wall.Floor.Elevation)
                    Next
                End If
            Next
        End Function

        ''' <summary>
        ''' Considers neighbouring buildings whose height span intersects the surface's, and returns
        ''' True when one of their base segments overlaps the surface footprint within 0.0001 by
        ''' more than half the footprint's length. Example: for a 4.0 footprint, an overlap of 2.5
        ''' counts and one of 1.5 does not.
        ''' </summary>
        Private Function TouchesNeighboringBuilding(surface As Surface) As Boolean
            Dim adjacentBuildingBases As IEnumerable(Of Line) = (From b In building.Elements.OfType(Of NeighboringBuilding)
                                                Where b.HeightSpan.Intersects(surface.AbsoluteHeightSpan)).SelectMany(Function(h) h.Base.LineSegments)
            Dim connectedLines As List(Of Line) = adjacentBuildingBases.Where(Function(l)
                                                                                  Dim intersection = l.LineIntersection(surface.FootPrint, 0.0001)
                                                                                  Return intersection IsNot Nothing AndAlso intersection.Length > surface.FootPrint.Length / 2
                                                                              End Function).ToList
            Return connectedLines.Any
        End Function

        ''' <summary>
        ''' Places the main strip above the ground share and below the concrete share. Example: wall
        ''' bottom 0, height 3.0, 20% ground and 10% concrete gives bottomZ 0.6 and height 0.7 × 3.0
        ''' = 2.1, so the strip runs from 0.6 to 2.7; with an absolute top of 3.0 the ground strip
        ''' runs 0 to 0.6 and the concrete strip 2.7 to 3.0.
        ''' </summary>
        Private Function GetBasePolyline(wall As Wall, surfaceBaseLine As Line) As Geometry.Polyline
            Dim bottomZ As Double = wall.AbsoluteBottom + wall.GroundPercentage / 100 * wall.Height
            Dim surfaceHeight As Double = (100 - wall.GroundPercentage - wall.ConcretePercentage) / 100 * wall.Height
            Dim topZ As Double = bottomZ + surfaceHeight
            Dim polyline = Geometry.Polyline.GetFaceFromBaseLine(surfaceBaseLine.WithZ(0), bottomZ, topZ)
            Return polyline
        End Function

        ''' <summary>
        ''' Bottom strip of the wall's ground share, already typed ToGround and carrying the wall's
        ''' bearing depths; GetWallRemainingSurfaceContactType keeps ToGround for it, and
        ''' SetGroundSurfacesSettings later sets its depth.
        ''' </summary>
        Private Function GetWallGroundSurface(wall As Wall, polylineSegment As Line, surfaceBaseLine As Line) As Surface
            Dim groundHeight As Double = wall.Height * wall.GroundPercentage / 100
            Dim result As Surface = New Surface(AddedBy.SurfaceDiscoverer) With {.Label = wall.Name & "-έδαφος", .ElementType = wall.ConstructionType,
                .TiltType = SurfaceTiltType.Vertical, .OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(surfaceBaseLine, wall.AbsoluteBottom, wall.AbsoluteBottom + groundHeight),
                .Element = wall, .ContactType = SurfaceContactType.ToGround, .BearingMinDepth = wall.BottomBearingDepth, .BearingMaxDepth = wall.TopBearingDepth}
            Return result
        End Function

        ''' <summary>
        ''' Top strip of the concrete share, using the concrete construction type and typed as an
        ''' opaque wall; its contact type is left to the second pass.
        ''' </summary>
        Private Function GetWallConcreteSurface(wall As Wall, polylineSegment As Line, surfaceBaseLine As Line) As Surface
            Dim concreteHeight As Double = wall.Height * wall.ConcretePercentage / 100
            Dim result As Surface = New Surface(AddedBy.SurfaceDiscoverer) With {.Label = wall.Name & "-Φ.Ο.", .ElementType = wall.ConcreteConstructionType,
                .TiltType = SurfaceTiltType.Vertical, .OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(surfaceBaseLine, wall.AbsoluteTop - concreteHeight, wall.AbsoluteTop),
                .Element = wall, .EnergyType = SurfaceEnergyType.Opaque, .EnergyOpaqueType = SurfaceEnergyOpaqueType.Wall}
            Return result
        End Function

        ''' <summary>
        ''' Keeps only opening faces whose footprint lies on this baseline, so openings on other
        ''' stretches of the same wall are not attached to this strip.
        ''' </summary>
        Private Function GetWallOpeningSurfaces(wall As Wall, surfaceBaseLine As Line) As IEnumerable(Of Surface)
            Return wall.GetOpenings.Select(Function(o) GetOpeningSurface(o, surfaceBaseLine)).Where(Function(o) o IsNot Nothing).Where(Function(w) surfaceBaseLine.Contains(w.OuterPolyline.GetFootprint))
        End Function

        ''' <summary>
        ''' Uses the opening's left face when its left line overlaps the baseline and its right face
        ''' otherwise, raises it by the floor elevation and flattens it onto the baseline; if any
        ''' vertex cannot be projected there is no opening surface. The shading values are taken
        ''' from the opening.
        ''' </summary>
        Private Function GetOpeningSurface(opening As Opening, baseLine As Line) As Surface
            Dim polyline As Geometry.Polyline = If(opening.LeftLine.LineIntersection(baseLine, Settings.WallDistanceTolerance) IsNot Nothing, opening.GetLeftFace(-1), opening.GetRightFace()).WithExtraZ(opening.Wall.Floor.Elevation)
            Dim projectedPolyline As Geometry.Polyline = GetProjected(polyline, baseLine)
            If projectedPolyline Is Nothing Then Return Nothing

            Dim result As Surface = New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = opening.OpeningType, .Element = opening, .OuterPolyline = projectedPolyline, .TiltType = SurfaceTiltType.Vertical}
            With result
                .ShadingCoefficient = opening.ShadingCoefficient
                .ShadingCoefficientGlassType = opening.ShadingCoefficientGlassType
                .ShadingCoefficientShadeName = opening.ShadingCoefficientShadeName
                .LocalShading = opening.LocalShading
            End With

            Return result
        End Function

        ''' <summary>
        ''' Projects each vertex onto the line, passing True to GetProjection, but keeps the
        ''' vertex's own height, so a vertical face is pressed onto the baseline's vertical plane;
        ''' one failed projection makes the whole result Nothing.
        ''' </summary>
        Private Function GetProjected(polyline As Geometry.Polyline, line As Line) As Geometry.Polyline
            Dim result As New List(Of Point)
            For Each p As Point In polyline.Points
                Dim projection As Point = p.GetProjection(line, True)
                If projection Is Nothing Then Return Nothing
                projection.Z = p.Z
                result.Add(projection)
            Next

            Dim resultPolyline = New Geometry.Polyline(result, True)
            Return resultPolyline
        End Function

        ''' <summary>
        ''' Second-pass step for one surface. ToArchElement and roof surfaces pass through as
        ''' clones. Otherwise the other side is searched: if nothing is found, one clone is returned
        ''' with a contact type from GetRemainingSurfaceContactType, and if something is found, the
        ''' surface is split into parts and those at or below the minimum area are dropped. A cancel
        ''' returns an empty list.
        ''' </summary>
        Private Function GetFinalSurfaces(firstPassSurface As Surface) As IEnumerable(Of Surface)
            If cancelPending Then Return New List(Of Surface)
            If firstPassSurface.ContactType = SurfaceContactType.ToArchElement OrElse TypeOf firstPassSurface.Element Is Roof Then Return {firstPassSurface.Clone}

            Dim otherSideSurfaces = GetOtherSideSurfaces(firstPassSurface)

            ' A tilt mismatch throws; Discover catches it, raises ExceptionThrown and returns
            ' Nothing, so one such surface ends the whole run.
            If otherSideSurfaces.Any(Function(os) os.TiltType <> firstPassSurface.TiltType) Then Throw New Exception("Incompatible tilt type")

            If Not otherSideSurfaces.Any Then Return New List(Of Surface) From {firstPassSurface.ClonedWith(GetRemainingSurfaceContactType(firstPassSurface))}

            ' GetOtherSideSurfaces may have switched this first-pass surface to ToArchElement, in
            ' which case the overload below returns a plain clone.
            Dim finalSurfaces As IEnumerable(Of Surface) = GetFinalSurfaces(firstPassSurface, otherSideSurfaces)
            Return finalSurfaces.Where(Function(s) s.Area > Settings.MinimumAreaThreshold)
        End Function

        Private Function GetOtherSideSurfaces(surface As Surface) As IEnumerable(Of Surface)
            ' Vertical surfaces are looked up through their wall or column, every other tilt
            ' through its slab.
            If surface.TiltType = SurfaceTiltType.Vertical Then Return GetVerticalOtherSideSurfaces(surface) Else Return GetHorizontalOtherSideSurfaces(surface)
        End Function

        ''' <summary>
        ''' Surfaces that neither GetWall nor GetColumn resolves get an empty list and so end up as
        ''' a single clone in GetFinalSurfaces.
        ''' </summary>
        Private Function GetVerticalOtherSideSurfaces(surface As Surface) As IEnumerable(Of Surface)
            Dim wall As Wall = surface.GetWall
            If wall IsNot Nothing Then Return GetWallOtherSideSurfaces(wall, surface)

            Dim column As Column = surface.GetColumn
            If column IsNot Nothing Then Return GetColumnOtherSideSurfaces(column, surface)

            Return New List(Of Surface)
        End Function

        ''' <summary>
        ''' The far side is the wall's opposite side line, found from the start point of the
        ''' surface's out vector. When that point lies near neither side line, the shared first-pass
        ''' surface itself is changed to ToArchElement, and the vertical first-pass surfaces sharing
        ''' its footprint are returned instead.
        ''' </summary>
        Private Function GetWallOtherSideSurfaces(wall As Wall, surface As Surface) As IEnumerable(Of Surface)
            Dim wallOtherSide As Line = GetWallOtherside(wall, surface.OutVector.FromPoint)
            If wallOtherSide Is Nothing Then
                surface.ContactType = SurfaceContactType.ToArchElement
                Return GetVerticalContactSurfaces(surface)
            End If

            Return GetOtherSideSurfaces(surface, wallOtherSide)
        End Function

        ''' <summary>
        ''' Same as for walls, with the column's opposite parallel bottom segment as the far side.
        ''' </summary>
        Private Function GetColumnOtherSideSurfaces(column As Column, surface As Surface) As IEnumerable(Of Surface)
            Dim columnOtherSide As Line = GetColumnOtherside(column, surface.OutVector.FromPoint)
            If columnOtherSide Is Nothing Then
                surface.ContactType = SurfaceContactType.ToArchElement
                Return GetVerticalContactSurfaces(surface)
            End If

            Return GetOtherSideSurfaces(surface, columnOtherSide)
        End Function

        ''' <summary>
        ''' Returns every vertical first-pass surface, other than this one, whose footprint overlaps
        ''' this one's within WallDistanceTolerance by more than 0.05.
        ''' </summary>
        Private Function GetVerticalContactSurfaces(surface As Surface) As IEnumerable(Of Surface)
            Return firstPassSurfaces.Where(Function(os) os.TiltType = SurfaceTiltType.Vertical).Where(Function(os)
                                                                                                         Dim intersection = os.FootPrint.LineIntersection(surface.FootPrint, Settings.WallDistanceTolerance)
                                                                                                         Return intersection IsNot Nothing AndAlso intersection.Length > 0.05
                                                                                                     End Function).Where(Function(os) os IsNot surface).ToList
        End Function

        ''' <summary>
        ''' Finds rooms on the element's floor with an outline segment overlapping the far-side
        ''' line. It then takes the non-opening first-pass surfaces in those rooms that have the
        ''' same tilt, face this surface and have a footprint overlapping that line. For walls with
        ''' such neighbours, faces of walls butting in and a wall-edge face are added as extra
        ''' surfaces; for columns, exposed faces of nearby walls are added. Only polylines with more
        ''' than three vertices are kept.
        ''' </summary>
        Private Function GetOtherSideSurfaces(surface As Surface, otherSide As Line) As IEnumerable(Of Surface)
            Dim matchingRooms = (From r In building.Rooms
                                 Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any() AndAlso
                                 r.Floor Is surface.Element.Floor AndAlso (From s In r.Polyline.LineSegments Where s.LineIntersection(otherSide, Settings.WallDistanceTolerance) IsNot Nothing).Any).ToList

            Dim otherSideSurfaces = (From os In firstPassSurfaces
                Where matchingRooms.Contains(os.Room) AndAlso os.Faces(surface) AndAlso (Not os.IsOpening) AndAlso os.TiltType = surface.TiltType AndAlso os.FootPrint.LineIntersection(otherSide, Settings.WallDistanceTolerance) IsNot Nothing).ToList
            If otherSideSurfaces.Any AndAlso TypeOf surface.Element Is Wall Then
                Dim wall As Wall = surface.Element
                Dim penetratingWallSurfaces = GetPenetratingWallSurfaces(wall, surface)
                otherSideSurfaces.AddRange(penetratingWallSurfaces)
                Dim wallEdgeSurfaces = GetWallEdgeSurfaces(wall, surface)
                otherSideSurfaces.AddRange(wallEdgeSurfaces)
            End If

            If TypeOf surface.Element Is Column Then
                otherSideSurfaces.AddRange(GetColumnOtherSideSurfaces(surface, otherSide))
            End If

            Return otherSideSurfaces.Where(Function(o) o.OuterPolyline.Vertexes.Count > 3)
        End Function

        ''' <summary>
        ''' Walls on the room's floor whose boxes touch the column's offer their exposed lines.
        ''' Where one overlaps the far-side line within 0.0001, a full-height face of that wall is
        ''' added, flagged as an extra surface and turned half a turn so it faces back at the column
        ''' surface.
        ''' </summary>
        Private Function GetColumnOtherSideSurfaces(surface As Surface, otherSide As Line) As IEnumerable(Of Surface)
            Dim result As New List(Of Surface)
            Dim walls = (From w In building.GetWalls(surface.Room.Floor)
                         Where w.BoundingBox.Overlaps(surface.Element.BoundingBox, 0.001)).ToList
            For Each wall In walls
                Dim exposedLines As IEnumerable(Of Line) = wall.GetExposedLines
                For Each exposedLine In exposedLines
                    Dim exposedLineOtherSideIntercept As Line = exposedLine.LineIntersection(otherSide, 0.0001)
                    If exposedLineOtherSideIntercept Is Nothing Then Continue For
                    Dim newSurface = New Surface(AddedBy.SurfaceDiscoverer) With {.Element = wall, .ElementType = wall.ConstructionType, .TiltType = SurfaceTiltType.Vertical,
                                                         .OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(exposedLineOtherSideIntercept, wall.AbsoluteBottom, wall.AbsoluteTop),
                                                         .WallExtraSurface = True}
                    newSurface.SetAngleAndOutVector(surface.AngleRad + Pi)
                    result.Add(newSurface)
                Next
            Next

            Return result
        End Function

        ''' <summary>
        ''' Other walls on the same floor are treated as butting into this one when their boxes
        ''' overlap it and their from or to point lies inside its gross outline. The overlap of the
        ''' two gross outlines gives segments lying on this wall's outline, and each segment longer
        ''' than 0.01 becomes a full-height face of the adjacent wall, typed with this wall's
        ''' construction type, flagged as extra and turned half a turn.
        ''' </summary>
        Private Function GetPenetratingWallSurfaces(wall As Wall, thisSurface As Surface) As IEnumerable(Of Surface)
            Dim adjacentWalls As List(Of Wall) = (From w In building.Elements.OfType(Of Wall)().Except({wall})
                                                  Where w.Floor Is wall.Floor AndAlso wall.BoundingBox.Overlaps(w.BoundingBox, 0) AndAlso (wall.GrossPolyline.Includes(w.FromPoint) OrElse wall.GrossPolyline.Includes(w.ToPoint))).ToList()
            Dim result As New List(Of Surface)
            For Each adjacentWall In adjacentWalls
                Dim alations As List(Of Geometry.Polyline) = adjacentWall.GrossPolyline.GetIntersections(wall.GrossPolyline, False, 0.01)
                Dim alationsNotNull As List(Of Geometry.Polyline) = (From i In alations Where i IsNot Nothing).ToList
                Dim lineSegmentsBetweenWalls = alationsNotNull.SelectMany(Function(p) p.LineSegments).Where(Function(s) s.LiesOn(wall.GrossPolyline, 0.001)).Where(Function(s) s.Length > 0.01).ToList
                For Each l In lineSegmentsBetweenWalls

                    Dim newSurface = New Surface(AddedBy.SurfaceDiscoverer) With {.Element = adjacentWall, .ElementType = wall.ConstructionType, .TiltType = SurfaceTiltType.Vertical,
                                                         .OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(l, adjacentWall.AbsoluteBottom, adjacentWall.AbsoluteTop),
                                                         .WallExtraSurface = True}
                    newSurface.SetAngleAndOutVector(thisSurface.AngleRad + Pi)
                    result.Add(newSurface)
                Next

            Next

            Return result
        End Function

        ''' <summary>
        ''' Uses the first cavity point lying on the surface footprint within 0.000001, and without
        ''' one there is no edge face. From that point it steps the wall thickness along the out
        ''' vector, draws a line of the same length back along the wall's direction and builds a
        ''' full-height extra face on it. Example: with a 0.25 wall the face lies 0.25 beyond the
        ''' surface and is 0.25 long.
        ''' </summary>
        Private Function GetWallEdgeSurfaces(wall As Wall, surface As Surface) As IEnumerable(Of Surface)
            Dim footprint = surface.OuterPolyline.GetFootprint
            Dim cavityPoint = cavityPoints.FirstOrDefault(Function(p) footprint.PointOnLine(p, 0.000001))
            If cavityPoint Is Nothing Then Return New List(Of Surface)
            Dim newfromPoint As Point = cavityPoint.Polar(surface.OutVector, wall.Thickness)
            Dim newToPoint As Point = newfromPoint.Polar(wall.Angle + Pi, wall.Thickness)
            Dim newLine = New Line(newfromPoint, newToPoint, "")

            Dim newSurface = New Surface(AddedBy.SurfaceDiscoverer) With {.Element = wall, .ElementType = wall.ConstructionType, .TiltType = SurfaceTiltType.Vertical,
                                                 .OuterPolyline = Geometry.Polyline.GetFaceFromBaseLine(newLine, wall.AbsoluteBottom, wall.AbsoluteTop),
                                                 .WallExtraSurface = True}
            newSurface.SetAngleAndOutVector(surface.AngleRad + Pi)
            Return {newSurface}
        End Function

        ''' <summary>
        ''' When the out vector faces up, matches are searched at the slab's top face among
        ''' floor-side surfaces; otherwise they are searched at its bottom face among ceiling-side
        ''' surfaces. Matches are horizontal first-pass surfaces at that height, within 0.00001,
        ''' whose outline overlaps this one in plan, plus wall bases and tops at that height. A
        ''' surface without a slab gets an empty list.
        ''' </summary>
        Private Function GetHorizontalOtherSideSurfaces(surface As Surface) As IEnumerable(Of Surface)
            Dim slab As Slab = surface.GetSlab
            If slab Is Nothing Then Return New List(Of Surface)

            Dim part As RoomPart = If(surface.OutVector.IsUpwardsFacingVerticalVector, RoomPart.Bottom, RoomPart.Top)
            Dim findZ As Double = If(surface.OutVector.IsUpwardsFacingVerticalVector, slab.AbsoluteTop, slab.AbsoluteBottom)

            Dim result As List(Of Surface) = (From fs In firstPassSurfaces Where fs.TiltType = SurfaceTiltType.Horizontal AndAlso AreEqual(fs.OuterPolyline.Z, findZ, 0.00001) AndAlso
                                              surface.OuterPolyline.GetIntersections(fs.OuterPolyline, True, 0.01).Any).ToList
            result.AddRange(GetWallBasesAndTops(surface, findZ, part))
            Return result 'First pass or we will lose rooms
        End Function

        ''' <summary>
        ''' Walls whose boxes overlap the surface and whose top (for Top) or bottom (for Bottom)
        ''' sits at the searched height give their gross outline at that height as an extra
        ''' horizontal surface with no element. Example: a search at a slab bottom of 3.0 picks up
        ''' walls below that end at 3.0, so the area they bear on becomes ToArchElement rather than
        ''' an adjacent space.
        ''' </summary>
        Private Function GetWallBasesAndTops(surface As Surface, zToMatch As Double, partToMatch As RoomPart) As IEnumerable(Of Surface)
            Dim box As New Box({surface.OuterPolyline})
            Dim candidateWallBases = (From wall In building.Elements.OfType(Of Wall)
                                 Where wall.BoundingBox.Overlaps(box, 0.001) AndAlso
                                 If(partToMatch = RoomPart.Top, AreEqual(wall.AbsoluteTop, zToMatch, 0.00001), AreEqual(wall.AbsoluteBottom, zToMatch, 0.00001))).Select(
                        Function(w) w.GrossPolyline.WithZ(zToMatch))
            Return candidateWallBases.Select(Function(p) New Surface(AddedBy.SurfaceDiscoverer) With {.OuterPolyline = p, .WallExtraSurface = True, .TiltType = SurfaceTiltType.Horizontal})
        End Function

        ''' <summary>
        ''' A point within WallDistanceTolerance of the left line yields the right line and the
        ''' reverse; a point near neither, such as one on an end face, yields Nothing.
        ''' </summary>
        Private Function GetWallOtherside(wall As Wall, pointOnThisSide As Point) As Line
            If pointOnThisSide.DistanceFromLine(wall.LeftLine, True, Nothing) < Settings.WallDistanceTolerance Then Return wall.RightLine

            If pointOnThisSide.DistanceFromLine(wall.RightLine, True, Nothing) < Settings.WallDistanceTolerance Then Return wall.LeftLine

            Return Nothing
        End Function

        ''' <summary>
        ''' Finds the bottom segment the point lies on and returns the first other segment parallel
        ''' to it within 0.001, which for a rectangular column is the opposite face; Nothing if the
        ''' point is on no segment or no parallel segment exists.
        ''' </summary>
        Private Function GetColumnOtherside(column As Column, pointOnThisSide As Point) As Line
            Dim parallelLine As Line = column.Bottom.LineSegments.FirstOrDefault(Function(ls) ls.PointOnLine(pointOnThisSide, 0.000001))
            If parallelLine Is Nothing Then Return Nothing

            Dim parallelLineSegments = column.Bottom.LineSegments.Where(Function(s) Not s.Equals2d(parallelLine, True, 0.001) AndAlso s.ParallelTo(parallelLine, 0.001))

            Return parallelLineSegments.FirstOrDefault
        End Function

        ''' <summary>
        ''' Builds the facing parts from every other-side surface with more than three vertices,
        ''' then the part of the surface outside them, and gives all of them the surface's room and
        ''' angle. A surface already ToArchElement, for example after GetWallOtherSideSurfaces found
        ''' no far side, passes through as a clone.
        ''' </summary>
        Private Function GetFinalSurfaces(surface As Surface, otherSideSurfaces As IEnumerable(Of Surface)) As IEnumerable(Of Surface)
            If surface.ContactType = SurfaceContactType.ToArchElement Then Return {surface.Clone}

            Dim facingSurfaces As New List(Of Surface)
            ' Evaluated once with ToList so the same facing surfaces are both subtracted and
            ' returned.
            Dim l = otherSideSurfaces.Where(Function(o) o.OuterPolyline.Vertexes.Count > 3).SelectMany(Function(o) GetFacingSurfaces(surface, o)).ToList
            Dim remainingSurfaces As IEnumerable(Of Surface) = GetRemainingSurfaces(surface, l)
            facingSurfaces.AddRange(l)
            facingSurfaces.AddRange(remainingSurfaces)
            facingSurfaces.ForEach(Sub(f) f.SetRoomAndAngle(surface.Room))

            If Settings.TryMergeOtherElementSurfaces Then
                Return MergeOtherElementSurfaces(facingSurfaces)
            End If

            Return facingSurfaces
        End Function

        ''' <summary>
        ''' Projects the other-side surface onto this one and keeps the overlap of this surface's
        ''' outline with that projection. Each overlap piece becomes a surface of this element, with
        ''' the other surface's room as its adjacent space and this surface's holes cut to the
        ''' projection; no projection gives no parts.
        ''' </summary>
        Private Function GetFacingSurfaces(thisSurface As Surface, otherSideSurface As Surface) As IEnumerable(Of Surface)
            Dim projection As Geometry.Polyline = GetProjection(otherSideSurface, thisSurface)
            If projection Is Nothing Then Return New List(Of Surface)

            Dim intersections As List(Of Geometry.Polyline) = thisSurface.OuterPolyline.GetIntersections(projection, False, 0.01).ToList
            If intersections Is Nothing Then Return New List(Of Surface)

            ' The lambda cleans and closes each piece in place; the inner polylines stay a
            ' deferred query that intersects again whenever it is enumerated.
            Dim result = intersections.Select(Function(intersection)
                                                  intersection.RemoveSameVertexes(0.001)
                                                  intersection.IsClosed = True
                                                  Return New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = thisSurface.ElementType,
                                                             .ContactType = GetContactType(thisSurface, otherSideSurface), .Element = thisSurface.Element, .TiltType = thisSurface.TiltType,
                                                             .OuterPolyline = intersection, .AdjacentSpace = otherSideSurface.Room,
                                                             .InnerPolylines = thisSurface.InnerPolylines.SelectMany(Function(ip) ip.GetIntersections(projection, False, 0.01))}

                                              End Function)
            Return result

        End Function

        Private Function GetContactType(thisSurface As Surface, otherSideSurface As Surface) As SurfaceContactType
            ' Parts facing extra surfaces (wall faces and wall bases) touch a building element;
            ' parts facing another room's surface face an adjacent space.
            If otherSideSurface.WallExtraSurface Then Return SurfaceContactType.ToArchElement Else Return SurfaceContactType.ToAdjacentSpace
        End Function

        Private Function GetProjection(otherSideSurface As Surface, thisSurface As Surface) As Geometry.Polyline
            Dim projection As Geometry.Polyline = otherSideSurface.GetProjectionOn(thisSurface)
            ' A projection with fewer than four vertices counts as none, so degenerate results add
            ' no part.
            If projection Is Nothing OrElse projection.Vertexes.Count < 4 Then Return Nothing
            Return projection
        End Function

        ''' <summary>
        ''' Subtracts all facing parts from the surface outline, and each leftover piece becomes a
        ''' new surface with the same element and tilt, then gets its room, angle and contact type.
        ''' Example: a 5 m wall strip faced for 3 m by another room leaves a 2 m piece whose type
        ''' the wall probe decides.
        ''' </summary>
        Private Function GetRemainingSurfaces(surface As Surface, surfacesToRemove As IEnumerable(Of Surface)) As IEnumerable(Of Surface)
            Dim usedPolylines As List(Of Geometry.Polyline) = (From s In surfacesToRemove Select s.OuterPolyline).ToList

            Dim remainingPolylines = surface.OuterPolyline.SubtractN(usedPolylines)
            Dim result As List(Of Surface) = (From r In remainingPolylines Select New Surface(AddedBy.SurfaceDiscoverer) With {
                                              .ElementType = surface.ElementType, .Element = surface.Element, .TiltType = surface.TiltType, .OuterPolyline = r}).ToList
            result.ForEach(Sub(s)
                               s.SetRoomAndAngle(surface.Room)
                               s.ContactType = GetRemainingSurfaceContactType(s)
                           End Sub)
            Return result
        End Function

        ''' <summary>
        ''' Slab leftovers are ToGround when the slab's construction type falls in the
        ''' FloorOnGround_UFB_max category and ToExterior otherwise. Walls, columns and beams are
        ''' decided by probing beyond the surface, and any other element defaults to ToExterior.
        ''' </summary>
        Private Function GetRemainingSurfaceContactType(surface As Surface) As SurfaceContactType
            Dim finalSurfaceSlab As Slab = TryCast(surface.Element, Slab)
            If finalSurfaceSlab IsNot Nothing Then
                If finalSurfaceSlab.ConstructionType.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.FloorOnGround_UFB_max Then
                    Return SurfaceContactType.ToGround
                Else
                    Return SurfaceContactType.ToExterior
                End If
            End If
            Dim finalSurfaceWall As Wall = TryCast(surface.Element, Wall)
            If finalSurfaceWall IsNot Nothing Then Return GetWallRemainingSurfaceContactType(surface)
            Dim finalSurfaceColumn As Column = TryCast(surface.Element, Column)
            If finalSurfaceColumn IsNot Nothing Then Return GetColumnRemainingSurfaceContactType(surface)
            Dim finalSurfaceBeam As Beam = TryCast(surface.Element, Beam)
            If finalSurfaceBeam IsNot Nothing Then Return GetBeamRemainingSurfaceContactType(surface)
            Return SurfaceContactType.ToExterior
        End Function

        ''' <summary>
        ''' Probes a point 1.5 column thicknesses out from the footprint midpoint along the out
        ''' vector. A wall containing it within 0.05, or a room on the same floor including it,
        ''' makes the face ToArchElement; otherwise it is ToExterior. Example: a 0.4 column is
        ''' probed 0.6 away.
        ''' </summary>
        Private Function GetColumnRemainingSurfaceContactType(surface As Surface) As SurfaceContactType
            Dim column As Column = CType(surface.Element, Column)
            Dim pointInside As Point = surface.FootPrint.MidPoint.PolarTowards(surface.OutVector, column.Thickness * 1.5)
            Dim matchingWall = (From e In building.Elements.OfType(Of Wall)() Where e.Floor Is surface.Element.Floor).FirstOrDefault(Function(e) e.IsPointInside(pointInside, 0.05))
            Dim matchingRoom = (From r In building.Rooms Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any AndAlso r.Floor Is surface.Element.Floor AndAlso r.Polyline.Includes(pointInside)).FirstOrDefault
            If matchingWall IsNot Nothing OrElse matchingRoom IsNot Nothing Then
                Return SurfaceContactType.ToArchElement
            Else
                Return SurfaceContactType.ToExterior
            End If
        End Function

        ''' <summary>
        ''' Same probe as for columns, scaled by the beam's thickness.
        ''' </summary>
        Private Function GetBeamRemainingSurfaceContactType(surface As Surface) As SurfaceContactType
            Dim beam As Beam = CType(surface.Element, Beam)
            Dim pointInside As Point = surface.FootPrint.MidPoint.PolarTowards(surface.OutVector, beam.Thickness * 1.5)
            Dim matchingWall = (From e In building.Elements.OfType(Of Wall)() Where e.Floor Is surface.Element.Floor).FirstOrDefault(Function(e) e.IsPointInside(pointInside, 0.05))
            Dim matchingRoom = (From r In building.Rooms Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any AndAlso r.Floor Is surface.Element.Floor AndAlso r.Polyline.Includes(pointInside)).FirstOrDefault
            If matchingWall IsNot Nothing OrElse matchingRoom IsNot Nothing Then
                Return SurfaceContactType.ToArchElement
            Else
                Return SurfaceContactType.ToExterior
            End If
        End Function

        ''' <summary>
        ''' Ground strips stay ToGround. Otherwise the probe goes 1.5 wall thicknesses out, so for a
        ''' 0.3 wall it lands 0.45 away; another wall or a room there gives ToArchElement, and
        ''' neither gives ToExterior.
        ''' </summary>
        Private Function GetWallRemainingSurfaceContactType(surface As Surface) As SurfaceContactType
            If surface.ContactType = SurfaceContactType.ToGround Then Return SurfaceContactType.ToGround

            Dim pointInside As Point = surface.FootPrint.MidPoint.PolarTowards(surface.OutVector, surface.GetWall.Thickness * 1.5)
            Dim matchingWall = (From e In building.Elements.OfType(Of Wall)() Where e.Floor Is surface.Element.Floor).FirstOrDefault(Function(e) e.IsPointInside(pointInside, 0.05))
            Dim matchingRoom = (From r In building.Rooms Where r.Polyline IsNot Nothing AndAlso r.Polyline.Vertexes.Any AndAlso r.Floor Is surface.Element.Floor AndAlso r.Polyline.Includes(pointInside)).FirstOrDefault
            If matchingWall IsNot Nothing OrElse matchingRoom IsNot Nothing Then
                Return SurfaceContactType.ToArchElement
            Else
                Return SurfaceContactType.ToExterior
            End If
        End Function

        ''' <summary>
        ''' Places one copy of a user-defined bridge on each final surface of its host element,
        ''' skipping surfaces that GetPartOnSurface rejects; the query stays deferred until the
        ''' caller's ToList.
        ''' </summary>
        Private Function DiscoverThermalBridges(thermalBridge As ThermalBridge) As IEnumerable(Of ThermalBridge)
            Dim matchingSurfaces = Me.finalSurfaces.Where(Function(s) s.Element Is thermalBridge.AttachedToElement)
            Dim finalSurfaceBridges = matchingSurfaces.Select(Function(s) GetPartOnSurface(thermalBridge, s)).Where(Function(p) p IsNot Nothing)
            Return finalSurfaceBridges
        End Function

        Private Function GetPartOnSurface(thermalBridge As ThermalBridge, surface As Surface) As ThermalBridge
            ' Vertical bridges are clipped by height and the others by footprint.
            If thermalBridge.IsVertical Then Return GetVerticalPartOnSurface(thermalBridge, surface) Else Return GetHorizontalPartOnSurface(thermalBridge, surface)
        End Function

        ''' <summary>
        ''' A horizontal bridge must overlap the surface footprint in plan, fit inside the surface's
        ''' height span and lie on a wall surface. The overlap is set to the bridge's bottom and
        ''' projected onto the wall's exterior line, and the copy takes the overlap as its from
        ''' line, the projection as its to line, and the surface.
        ''' </summary>
        Private Function GetHorizontalPartOnSurface(thermalBridge As ThermalBridge, surface As Surface) As ThermalBridge
            Dim line As Line = surface.FootPrint.LineIntersection(thermalBridge.FromLine, Settings.WallDistanceTolerance)
            If line Is Nothing Then Return Nothing
            line.SetZ(thermalBridge.Bottom)
            If Not surface.AbsoluteHeightSpan.Contains(thermalBridge.HeightSpan) Then Return Nothing
            Dim wall As Wall = surface.GetWall()
            If wall Is Nothing Then Return Nothing
            Dim finalLine = line.ProjectOn(wall.ExteriorLine)
            If finalLine Is Nothing Then Return Nothing
            finalLine = finalLine.WithZ(thermalBridge.Bottom)
            Return thermalBridge.CopyWith(line, finalLine, surface)
        End Function

        ''' <summary>
        ''' A vertical bridge applies when its from line's start point lies on the surface
        ''' footprint. Its height is cut to the overlap with the surface's span, and both lines are
        ''' rebuilt at their start points over that height. Example: a bridge from 0 to 6 on a
        ''' surface spanning 3 to 6 yields a part from 3 to 6.
        ''' </summary>
        Private Function GetVerticalPartOnSurface(thermalBridge As ThermalBridge, surface As Surface) As ThermalBridge
            If Not thermalBridge.FromLine.FromPoint.IsOnLine(surface.FootPrint, 0.0001, False) Then Return Nothing
            Dim verticalIntersection = thermalBridge.FromLine.HeightSpan.Intersection(surface.AbsoluteHeightSpan, False)
            If verticalIntersection Is Nothing Then Return Nothing
            Dim lineForThisSurface = New Line(thermalBridge.FromLine.FromPoint.WithZ(verticalIntersection.Bottom), thermalBridge.FromLine.FromPoint.WithZ(verticalIntersection.Top), "")
            Dim toLine = New Line(thermalBridge.ToLine.FromPoint.WithZ(verticalIntersection.Bottom), thermalBridge.ToLine.FromPoint.WithZ(verticalIntersection.Top), "")
            Return thermalBridge.CopyWith(lineForThisSurface, toLine, surface)
        End Function

        ''' <summary>
        ''' Repeatedly takes the first mergeable pair, removes its first item from the list, merges
        ''' it into the second and searches again, because the list has changed. Each round removes
        ''' one surface, so the loop ends, and the list passed in is changed in place and returned.
        ''' </summary>
        Private Function MergeOtherElementSurfaces(surfaces As List(Of Surface)) As IEnumerable(Of Surface)
            Dim sourceTargetPair As System.Tuple(Of Surface, Surface) = GetSurfaceThatCanBeMerged(surfaces)
            While sourceTargetPair IsNot Nothing
                surfaces.Remove(sourceTargetPair.Item1)
                sourceTargetPair.Item2.Merge(sourceTargetPair.Item1)
                sourceTargetPair = GetSurfaceThatCanBeMerged(surfaces)
            End While

            Return surfaces
        End Function

        ''' <summary>
        ''' Pairs a vertical ToArchElement surface, returned first and removed by the caller, with a
        ''' vertical surface of another contact type whose element is not a column. Pairs are
        ''' checked in list order and the first one CanBeMergedWith accepts is returned; the result
        ''' is Nothing when no pair fits.
        ''' </summary>
        Private Function GetSurfaceThatCanBeMerged(surfaces As List(Of Surface)) As System.Tuple(Of Surface, Surface)
            Dim mergeableSources = From m In surfaces Where m.ContactType <> SurfaceContactType.ToArchElement AndAlso m.TiltType = SurfaceTiltType.Vertical AndAlso Not TypeOf m.Element Is Column
            Dim sourcesToBeMergedWith = (From s In surfaces Where s.ContactType = SurfaceContactType.ToArchElement AndAlso s.TiltType = SurfaceTiltType.Vertical)
            For Each surface In sourcesToBeMergedWith
                For Each target In mergeableSources
                    If surface.CanBeMergedWith(target) Then
                        Return Tuple.Create(surface, target)
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Walls on the ground take their bottom bearing depth as DepthZ; slabs on the ground take
        ''' the slab's DepthZ and their exposed perimeter, stored as Decimal.
        ''' </summary>
        Private Sub SetGroundSurfacesSettings(finalSurfaces As IEnumerable(Of Surface))
            Dim groundSurfaces = (From s In finalSurfaces Where s.ContactType = SurfaceContactType.ToGround).ToList
            groundSurfaces.ForEach(Sub(s)
                                       If TypeOf s.Element Is Wall Then s.DepthZ = CType(s.Element, Wall).BottomBearingDepth
                                       If TypeOf s.Element Is Slab Then        ' Slab is ToGround
                                           s.DepthZ = CType(s.Element, Slab).DepthZ
                                           s.ExposedPerimeter = CDec(s.GetExposedPerimeter)
                                       End If
                                   End Sub)
        End Sub

        ''' <summary>
        ''' Openings get an undefined colour; every other surface takes the colour of its
        ''' ConstructionType.
        ''' </summary>
        Private Sub SetWallColor(surfaces As IEnumerable(Of Surface))
            Dim surfacesWithSetWallColor As List(Of Surface) = (From s In surfaces Where s.IsOpening).ToList
            surfacesWithSetWallColor.ForEach(Sub(s)
                                                 s.WallColor = WallColor.Undefined
                                             End Sub)
            Dim surfacesWithoutSetWallColor As List(Of Surface) = surfaces.Except(surfacesWithSetWallColor).ToList
            surfacesWithoutSetWallColor.ForEach(Sub(s)
                                                    s.WallColor = s.ConstructionType.WallColor
                                                End Sub)
        End Sub

        ''' <summary>
        ''' Heating and cooling types are computed per surface by Surface's shared methods, after
        ''' contact types and merging are settled.
        ''' </summary>
        Private Sub SetContactTypes(surfaces As IEnumerable(Of Surface))
            Dim surfacesList As List(Of Surface) = surfaces.ToList
            surfacesList.ForEach(Sub(s)
                                     s.HeatingType = Surface.GetHeatingType(s)
                                     s.CoolingType = Surface.GetCoolingType(s)
                                 End Sub)
        End Sub

        ''' <summary>
        ''' Roofs on the room's floor whose boxes touch the room's; each gives one or more surfaces.
        ''' </summary>
        Private Function GetRoofSurfaces(room As Room) As IEnumerable(Of Surface)
            Dim roofs = (From r In building.Elements.OfType(Of Roof) Where r.Floor = room.Floor AndAlso r.BoundingBox.Overlaps(room.BoundingBox, 0.001)).ToList
            Dim roofSurfaces = (From roof In roofs Select FromRoof(roof, room)).SelectMany(Function(s) s).ToList
            Return roofSurfaces
        End Function

        ''' <summary>
        ''' A roof with a base gives one surface at its base. Otherwise each face is cut to the
        ''' room, and when the roof's State is Closed the pieces are laid flat at the input
        ''' polyline's height. Face surfaces are numbered after the roof name in order and set to
        ''' ToExterior.
        ''' </summary>
        Private Function FromRoof(roof As Roof, room As Room) As Surface()
            If roof.HasBase Then Return FromRoofBase(roof, room)

            Dim faces = From face In roof.Faces Select FromRoofFace(face, room, roof.State = "Closed", roof.InputPolyline.Z)
            Dim result As List(Of Surface) = (From s In faces.SelectMany(Function(r) r)
                            Where s IsNot Nothing).ToList
            For index = 0 To result.Count - 1
                result(index).Element = roof
                result(index).ElementType = roof.ConstructionType
                result(index).Label = String.Format("{0}-{1}", roof.Name, index + 1)
                result(index).ContactType = SurfaceContactType.ToExterior
            Next
            Return result.ToArray
        End Function

        ''' <summary>
        ''' Intersects the roof's offset outline with the room outline at the roof's bottom and
        ''' makes the result face an adjacent space: the room whose name equals the roof's. Single
        ''' throws if no room or several rooms carry that name, which ends the run through
        ''' ExceptionThrown.
        ''' </summary>
        Private Function FromRoofBase(roof As Roof, room As Room) As Surface()
            Dim wallBase = roof.OffsetPolyline.GetIntersection(room.Polyline)
            If wallBase Is Nothing Then Return (New List(Of Surface)).ToArray
            wallBase.Z = roof.AbsoluteBottom
            Dim surface As Surface = New Surface(AddedBy.SurfaceDiscoverer) With {.OuterPolyline = wallBase, .ElementType = roof.ConstructionType, .Label = roof.Name, .Element = roof, .ContactType = SurfaceContactType.ToAdjacentSpace, .AdjacentSpace = (From r In building.Rooms Where r.Name = roof.Name).Single}
            Return (New List(Of Surface) From {surface}).ToArray
        End Function

        ''' <summary>
        ''' Flattens the face and the room to Z 0, intersects them, cleans each piece and either
        ''' lays it at bottomZ or projects it onto the face plane. Skylights whose interiors fall in
        ''' the piece become its holes. Enumeration stops at the first Nothing piece or at a piece
        ''' without a footprint.
        ''' </summary>
        Private Iterator Function FromRoofFace(face As RoofFace, room As Room, horizontal As Boolean, bottomZ As Double?) As IEnumerable(Of Surface)
            Dim poly = New Geometry.Polyline(True, face.Points.ToArray).WithZ(0)
            Dim roomPoly = room.Polyline.Copy.WithZ(0)
            Dim intersections = roomPoly.GetIntersections(poly, False, 0.01)

            For Each intersection In intersections
                If intersection Is Nothing Then Exit Function
                intersection.RemoveSameVertexes(0.001)
                intersection.RemoveSameLinePoints(0.001, False)
                Dim baseline As Geometry.Polyline = intersection.ProjectOn(face.GetPlane(False))

                Dim newSurface As New Surface(AddedBy.SurfaceDiscoverer) With {.OuterPolyline = If(horizontal,
                                                                            intersection.WithZ(bottomZ.Value),
                                                                            baseline), .InnerPolylines = building.Elements.OfType(Of Skylight)().Select(Function(s) s.InteriorPolyline.Copy).Where(Function(p) intersection.Includes(p)), .Tilt = face.FaceSlope}
                ' Starts perpendicular to the face edge; a test point 0.2 from the footprint
                ' midpoint that falls inside the outline means the direction points inward, so it
                ' is turned half a turn. Example: edge angle 0 gives -π/2, which becomes -3π/2
                ' when the test point is inside.
                Dim angle As Double = CType(face.Edge, Line).Angle - HalfPi
                If newSurface.FootPrint Is Nothing Then Exit Function
                Dim nextPoint As Point = newSurface.FootPrint.MidPoint.Polar(angle, 0.2)
                If newSurface.OuterPolyline.Includes(nextPoint) Then angle -= Pi
                newSurface.SetAngleAndOutVector(angle)
                Yield newSurface
            Next
        End Function

        ''' <summary>
        ''' A skylight counts for a room only when the room outline includes its interior outline.
        ''' One on a roof takes the face slope and the same outward-direction test as roof faces;
        ''' one without a roof is horizontal, with the same out-vector flag as ceilings.
        ''' </summary>
        Private Iterator Function FromSkylight(skylight As Skylight, room As Room) As IEnumerable(Of Surface)
            If room.Polyline.Includes(skylight.InteriorPolyline) = False Then Exit Function

            Dim skylightSurface As New Surface(AddedBy.SurfaceDiscoverer) With {.OuterPolyline = skylight.InteriorPolyline.Copy,
                                    .ElementType = skylight.OpeningType, .Label = skylight.Name, .Element = skylight, .EnergyType = SurfaceEnergyType.Transparent,
                                                     .EnergyTransparentType = SurfaceEnergyTransparentType.FixedCasing, .CoolingType = SurfaceCoolingType.Skylite}
            If skylight.Roof IsNot Nothing Then
                skylightSurface.Tilt = skylight.Face.FaceSlope
                Dim angle As Double = CType(skylight.Face.Edge, Line).Angle - HalfPi
                If skylightSurface.FootPrint Is Nothing Then Exit Function
                Dim nextPoint As Point = skylightSurface.FootPrint.MidPoint.Polar(angle, 0.2)
                If skylightSurface.OuterPolyline.Includes(nextPoint) Then angle -= Pi
                skylightSurface.SetAngleAndOutVector(angle)
            Else
                skylightSurface.TiltType = SurfaceTiltType.Horizontal
                skylightSurface.SetOutVector(True)
            End If

            Yield skylightSurface

        End Function

        ''' <summary>
        ''' Searches skylights whose height span fits within the floor's span extended by 0.5 at the
        ''' top and whose box touches the room's.
        ''' </summary>
        Private Function GetSkylightSurfaces(room As Room) As IEnumerable(Of Surface)
            Dim projectionHeightspan As HeightSpan = room.Floor.HeightSpan.WithExtraTop(0.5)
            If room.Floor Is building.TopMostFloor Then projectionHeightspan.WithExtraTop(5)
            Dim skylights = (From s In building.Elements.OfType(Of Skylight)() Where projectionHeightspan.Includes(s.HeightSpan) AndAlso s.BoundingBox.Overlaps(room.BoundingBox, 0.001)).ToList
            Dim skylightSurfaces = (From s In skylights Select FromSkylight(s, room)).SelectMany(Function(sk) sk).ToList
            Return skylightSurfaces
        End Function

        ''' <summary>
        ''' True only when both the element's name and the room's name equal the debug fields.
        ''' </summary>
        Private Function MustDebug(surface As Surface) As Boolean
            Dim debugElement As Boolean = surface.Element.Name = debugSurfaceElementName
            Dim debugRoom As Boolean = surface.Room.Name = debugSurfaceRoomName

            If debugElement AndAlso debugRoom Then Return True

            Return False
        End Function

        ''' <summary>
        ''' Only sets the flag; work in progress stops at the next polling point, not at once.
        ''' </summary>
        Public Sub Cancel() Implements Cancellable.Cancel
            cancelPending = True
        End Sub

        ''' <summary>
        ''' Top selects ceiling-side slabs and Bottom floor-side slabs; GetWallBasesAndTops uses the
        ''' same values to choose between matching wall tops and wall bottoms.
        ''' </summary>
        Public Enum RoomPart
            Top
            Bottom
        End Enum
    End Class
End Namespace
