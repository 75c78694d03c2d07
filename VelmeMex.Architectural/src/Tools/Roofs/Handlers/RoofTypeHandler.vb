' Provides the shared base for roof handlers driven by a RoofTool. Derived handlers supply
' mouse-up handling, preview drawing, reset, activation and idle state. This base exposes the
' tool's document, clicked points and building, and adds helpers for elevation, naming, perimeter
' detection, preview figures and skylight lookup. Finished roofs and point moves become undoable
' commands or change lists, which are published through the UndoCommand event rather than executed
' here.
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Drawings.CommonSketches

Namespace Tools.Roofs.Handlers
    Public MustInherit Class RoofTypeHandler
        Protected tool As RoofTool
        ''' <summary>
        ''' Commands built by AddRoof or RaiseUndoableCommand leave this class only through this
        ''' event; nothing here executes or records them.
        ''' </summary>
        Public Event UndoCommand(command As VelmeMex.Undo.Command)

        ''' <summary>
        ''' GetPossiblePerimeter searches this array, but this class never assigns it, so a derived
        ''' handler has to fill it before auto-detection is used.
        ''' </summary>
        Protected possiblePerimeters As PossibleRoofPerimeter()

        Public Sub New(tool As RoofTool)
            Me.tool = tool
            tool.ClickedPoints.Clear() 'Clear the points when the PerimeterHandler is initialized - used in case of moving the roof
        End Sub

        Public MustOverride Sub MouseUp(point As Geometry.Point)
        Public MustOverride Function GetActionDrawResult(point As Geometry.Point) As ActionDrawResult
        Public MustOverride Sub Reset()
        Public MustOverride Sub Activate()
        Public MustOverride ReadOnly Property Idle As Boolean
        Protected ReadOnly Property Document As vdDocument
            Get
                Return tool.Document
            End Get
        End Property
        Protected ReadOnly Property ClickedPoints As List(Of Geometry.Point)
            Get
                Return tool.ClickedPoints
            End Get
        End Property
        Protected ReadOnly Property Building As Building
            Get
                Return tool.building
            End Get
        End Property

        ''' <summary>
        ''' Only walls on the active floor count, and each must pass two tests: its bounding box
        ''' lies inside the polyline's box grown by 0.05, and the polyline includes its gross
        ''' outline. For example, enclosed walls topping at 2.8 and 3.1 give 3.1. With no building
        ''' or no such wall the result is 0.
        ''' </summary>
        Protected Function GetNewRoofElevation(offsetPolyline As Geometry.Polyline) As Double
            If Building Is Nothing Then Return 0
            Dim walls = Building.GetFloorElements(Building.ActiveFloor).OfType(Of Wall).Where(Function(e) _
                offsetPolyline.BoundingBox.GetExpandedBy(0.05).Contains(e.BoundingBox) AndAlso offsetPolyline.Includes(e.GrossPolyline))
            If Not walls.Any Then Return 0
            Return walls.Max(Function(w) w.AbsoluteTop)
        End Function

        Protected Sub AddRoof(roof As Roof)
            If roof Is Nothing Then Exit Sub
            Dim command As New AddElementsCommand(L("Add roof", "Προσθήκη στέγης") & " " & roof.Name, Building, {roof})
            ' Only the pair "Closed" and "Skeleton" skips the updaters. Any other combination
            ' appends wall, room, column and thermal-bridge changes to the same command, so a
            ' single undo reverts them together with the roof.
            If tool.RoofState = "Closed" AndAlso tool.RoofType = "Skeleton" Then
                'Gable Roof can create additional walls -> updating of Walls is handled within the handler
            Else
                'Update walls
                command.Changes.AddRange(New WallUpdater(roof).GetUpdateWallsChanges)
                command.Changes.AddRange(New RoomUpdater(roof).GetUpdateRoomsChanges)
                command.Changes.AddRange(New ColumnUpdater(roof).GetUpdateColumnsChanges)
                command.Changes.AddRange(New ThermalBridgeUpdater(roof).GetUpdateThermalBridgeChanges)
            End If
            ' A Nothing roof has already exited above, so no event is raised for it.
            RaiseEvent UndoCommand(command)
        End Sub

        ''' <summary>
        ''' Derived handlers need this wrapper to publish their own commands, since a VB event can
        ''' only be raised from the class that declares it.
        ''' </summary>
        Protected Sub RaiseUndoableCommand(command As VelmeMex.Undo.Command)
            RaiseEvent UndoCommand(command)
        End Sub

        ''' <summary>
        ''' This sets IsClosed on the caller's polyline itself, not on a copy. A positive offset
        ''' takes the first result of the outward offset. Zero or a negative offset returns an
        ''' unchanged copy, so it never shrinks the outline.
        ''' </summary>
        Protected Function GetOffsetPolyline(inputPolyline As Geometry.Polyline, offset As Double) As Geometry.Polyline
            inputPolyline.IsClosed = True
            If offset > 0 Then
                Return inputPolyline.GetOffsetOutside(offset)(0)
            Else
                Return inputPolyline.Copy
            End If
        End Function

        ''' <summary>
        ''' Skeleton points are delegated to SkeletonRoofHandler; every other point type moves the
        ''' whole roof by the from-to vector.
        ''' </summary>
        Public Shared Function GetMovePointChanges(fromPoint As aPoint, toPoint As aPoint, roof As Roof) As List(Of UndoableChange)
            If fromPoint.Type = aPoint.PointType.RoofSkeletonPoint Then
                Return SkeletonRoofHandler.GetMoveSkeletonPointChanges(fromPoint, toPoint, roof)
            Else
                Return GetMoveArbitraryPointChanges(fromPoint, toPoint, roof)
            End If
        End Function

        ''' <summary>
        ''' The input and offset polylines are copied before being displaced, so the roof stays
        ''' unchanged until the named-property changes are applied. The changes are ordered as
        ''' faces, input polyline and offset polyline. After them come the move changes of every
        ''' skylight in the building whose Roof is this roof.
        ''' </summary>
        Private Shared Function GetMoveArbitraryPointChanges(fromPoint As aPoint, toPoint As aPoint, roof As Roof) As List(Of UndoableChange)
            Dim newInputPolyline = roof.InputPolyline.Copy.Displaced(fromPoint, toPoint)
            Dim newOffsetPolyline = roof.OffsetPolyline.Copy.Displaced(fromPoint, toPoint)
            Dim newFaces As New TList(Of RoofFace)(roof.Faces.Select(Function(f) f.GetDisplaced(fromPoint, toPoint)))
            'Move skylights
            Dim skylights As List(Of Skylight) = roof.Floor.Building.Elements.OfType(Of Skylight).Where(Function(s) s.Roof Is roof).ToList
            Dim changes As New List(Of UndoableChange)
            changes.Add(New UndoableChange(roof, "Faces", newFaces))
            changes.Add(New UndoableChange(roof, "InputPolyline", newInputPolyline))
            changes.Add(New UndoableChange(roof, "OffsetPolyline", newOffsetPolyline))
            Return changes.Concat(skylights.SelectMany(Function(s) s.GetMoveChanges(fromPoint, toPoint))).ToList
        End Function


        ''' <summary>
        ''' The number is the current roof count plus one: with three roofs the result is "R4". With
        ''' no building it is an empty string.
        ''' </summary>
        Protected Function GetNewRoofName() As String
            If tool.building Is Nothing Then Return String.Empty
            Return "R" & CStr(tool.building.CountElements(GetType(Roof)) + 1)
        End Function

        ''' <summary>
        ''' Return the Possible Perimeter if the given point is inside of it (for the first time)
        ''' </summary>
        ''' <returns>Possible Perimeter</returns>
        Protected Function GetPossiblePerimeter(point As Point) As PossibleRoofPerimeter
            ' Nothing is returned when auto-detection is off or the point already lies in a roof
            ' on the active floor. The cheap bounding-box test runs before the offset polyline
            ' test. Otherwise the result is the first perimeter, in array order, whose inner
            ' polyline contains the point.
            If Not tool.AutoDetectPerimeter Then Return Nothing
            Dim roofs = tool.building.Elements.OfType(Of Roof).Where(Function(r) r.Floor Is tool.building.ActiveFloor).
                Where(Function(r) r.BoundingBox.Includes(point) AndAlso r.OffsetPolyline.Includes(point))
            If roofs.Any Then Return Nothing 'Do not detect a Possible Perimeter if the point is inside of an already existed roof

            Return possiblePerimeters.FirstOrDefault(Function(p) p.Inner.Includes(point))
        End Function

        Protected Function GetLowestSegmentSelectionFigures(finishedPerimeter As Geometry.Polyline, pt As Point, Optional slopeDegrees As Double? = Nothing) As IEnumerable(Of vdFigure)
            ' The segment whose midpoint is nearest to pt is taken as the lowest edge. A
            ' perpendicular of length 2 is built at that midpoint, and the arrow runs from the
            ' midpoint toward whichever end lies inside the perimeter.
            Dim lowestSegment As Line = finishedPerimeter.LineSegments.OrderBy(Function(seg) seg.MidPoint.Distance2D(pt)).First
            Dim perpendicularSegment = lowestSegment.GetPerpendicularAt(lowestSegment.MidPoint, 2, Line.Side.Wrongside)
            Dim innerPerpendicular As New Line(lowestSegment.MidPoint, perpendicularSegment.FromPoint)
            If finishedPerimeter.Includes(perpendicularSegment.ToPoint) Then 'Some perimeters have the inner side in ToPoint
                innerPerpendicular = New Line(lowestSegment.MidPoint, perpendicularSegment.ToPoint)
            End If
            Dim fig = GetArrowFigures(Document, innerPerpendicular.FromPoint, innerPerpendicular.ToPoint, 0.5, Color.Blue, VdConstLineWeight.LW_100).Cast(Of vdFigure).ToList
            fig.Add(lowestSegment.ToVdline(Document, Color.Cyan, VdConstLineWeight.LW_100))
            If Not slopeDegrees.HasValue Then Return fig
            'Slope
            Dim textPt As Point = innerPerpendicular.GetExtendedAtTheEnd(0.3).ToPoint 'Insert slope as a small text next to the arrow
            Dim txt As New vdText(Document, String.Format("{0}°", slopeDegrees.ToString), textPt.TogPoint, Document.ActiveLayOut.PixelSize * 20)
            txt.PenColor.SystemColor = Color.Blue
            txt.HorJustify = CType(6, VdConstHorJust)
            txt.VerJustify = CType(100, VdConstVerJust)
            fig.Add(txt)
            Return fig
        End Function

        ''' <summary>
        ''' Lookup narrows in three steps: the first roof on the active floor containing pt within a
        ''' 0.05 tolerance, then the first face whose polyline, flattened to Z 0, includes pt, then
        ''' the first skylight whose exterior includes it. A miss at any step returns Nothing.
        ''' </summary>
        Protected Function GetSkylight(pt As Point) As FaceSkylight
            Dim roof = Building.Elements.OfType(Of Roof).Where(Function(r) r.Floor Is Building.ActiveFloor).
                 Where(Function(r) r.IsPointInside(pt, 0.05)).FirstOrDefault
            If roof Is Nothing Then Return Nothing
            Dim roofFace = roof.Faces.FirstOrDefault(Function(f) f.ToPolyline.WithZ(0).Includes(pt))
            If roofFace Is Nothing Then Return Nothing
            Dim skylight = roofFace.SkyLights.FirstOrDefault(Function(s) s.ExteriorPolyline.Includes(pt))
            If skylight Is Nothing Then Return Nothing
            Return New FaceSkylight With {.Roof = roof, .Face = roofFace, .Skylight = skylight}
        End Function

    End Class
End Namespace
