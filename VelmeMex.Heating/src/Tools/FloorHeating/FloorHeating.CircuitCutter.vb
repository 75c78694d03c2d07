' Runs a three-click tool that cuts an underfloor heating circuit into separate circuits along a
' straight line. GetCurrentPoint builds the preview for the cursor: the first click picks the
' circuit, the second fixes where the cut starts, and the third ends the cut line. During previews
' the tool stores the circuit, the entry and exit points, the cut line and the resulting polygons
' in fields. Click keeps each valid point, and on the third one GetCutCommand turns the polygons
' into an undoable command and calls Reset.
Imports System.Collections.Generic
Imports System.Linq
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Undo
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools.FloorHeating
    Public Class CircuitCutter

#Region "Properties"

        ''' <summary>
        ''' The document.
        ''' </summary>
        Private document As vdDocument
        Private project As HeatingProject
        ''' <summary>
        ''' The number of accepted clicks, 0 to 2, selects the preview stage in GetCurrentPoint;
        ''' GetCutCommand clears the list right after the third click.
        ''' </summary>
        Private clickedPoints As New List(Of aPoint)
        ''' <summary>
        ''' The circuit to cut.
        ''' </summary>
        Private circuit As UnderfloorCircuit

        ''' <summary>
        ''' In stage two, the entry fields hold the cursor's projection onto the nearest perimeter
        ''' segment; in stage three, they hold the cut line's crossing nearest its start, and the
        ''' exit fields hold the crossing nearest the cursor.
        ''' </summary>
        Private entrySegment As Line
        Private entryPoint As Point
        Private cutLine As Line
        Private exitSegment As Line
        Private exitPoint As Point
        Private cutPolylines As New List(Of Geometry.Polyline)
        Private cutLinePartsInsideCircuit As New List(Of Line)

#End Region ' Properties

#Region "Constructor"

        Public Sub New(document As vdDocument, project As HeatingProject)
            Me.document = document
            Me.project = project
        End Sub

#End Region ' Constructor

#Region "Methods"

        ''' <summary>
        ''' The list index is the click count, so a fourth entry is never needed. The figures from
        ''' the chosen stage replace any figures that stage set on the point.
        ''' </summary>
        Public Function GetCurrentPoint() As CutCircuitPoint

            Dim actions As New List(Of Func(Of CutCircuitPoint)) From {
                AddressOf GetFirstPoint,
                AddressOf GetSecondPoint,
                AddressOf GetThirdPoint
            }

            Dim point = actions(clickedPoints.Count).Invoke()
            point.AdditionalFigures = GetActionDrawFigures(point)
            Return point

        End Function

        ''' <summary>
        ''' Sets the shared circuit field on every preview, so Click and the later stages use the
        ''' circuit under the cursor at its last move.
        ''' </summary>
        Private Function GetFirstPoint() As CutCircuitPoint

            Dim point As New CutCircuitPoint(DirectCast(DirectCast(document.ActiveLayOut.ActiveAction, ActionManager), BaseAction).OrthoPoint)
            circuit = GetCircuitFromPoint(point)
            If circuit Is Nothing Then
                point.TooltipMessage = L(
                    "Select the underfloor circuit that you want to cut",
                    "Επιλέξτε το ενδοδαπέδιο κύκλωμα που θέλετε να κόψετε")
                point.ErrorMessage = L(
                    "The selected point does not designate an underfloor circuit. Click a point inside the perimeter of an underfloor circuit.",
                    "Το επιλεγμένο σημείο δεν καταδεικνύει κάποιο ενδοδαπέδιο κύκλωμα. Κάντε κλικ μέσα στην περίμετρο ενός ενδοδαπέδιου κυκλώματος.")
            Else
                point.TooltipMessage = circuit.Name
            End If
            Return point

        End Function

        Private Function GetCircuitFromPoint(point As Point) As UnderfloorCircuit

            ' The bounding-box test rejects distant circuits before the costlier Encloses test,
            ' which uses a 0.0001 tolerance. Where circuits overlap, the first match in the
            ' element list wins.
            Return project.Building.Elements.
                OfType(Of UnderfloorCircuit)().
                FirstOrDefault(Function(u) u.Floor Is project.Building.ActiveFloor AndAlso
                                           u.BoundingBox.Includes(point) AndAlso
                                           u.PerimeterPolyline.Encloses(point, 0.0001))

        End Function

        ''' <summary>
        ''' Snaps to the grid before projecting, so the entry point is taken from the snapped
        ''' position.
        ''' </summary>
        Private Function GetSecondPoint() As CutCircuitPoint

            Dim point As New CutCircuitPoint(DirectCast(DirectCast(document.ActiveLayOut.ActiveAction, ActionManager), BaseAction).OrthoPoint)
            If project.Building.SnapSettings.SnapToGrid Then point.SnapToGrid(project.Building.SnapSettings.GridStep)
            entrySegment = point.GetClosestLineSegment(circuit.PerimeterPolyline)
            If entrySegment Is Nothing Then
                entryPoint = Nothing
            Else
                entryPoint = point.GetProjection(entrySegment, False)
            End If
            If entrySegment Is Nothing OrElse entryPoint Is Nothing Then
                point.TooltipMessage = L(
                    "Move the mouse close the circuit's perimeter",
                    "Πλησιάστε το ποντίκι κοντά στην περίμετρο του ενδοδαπέδιου κυκλώματος")
                point.ErrorMessage = L(
                    "The selected point is invalid. Select a point close the circuit's perimeter.",
                    "Το επιλεγμένο σημείο δεν είναι έγκυρο. Επιλέξτε ένα σημείο κοντά στην περίμετρο του κυκλώματος.")
            Else
                With point
                    .AdditionalFigures = New List(Of vdFigure) From {circuit.PerimeterPolyline.ToVdPolyline(document, Color.Gray)}
                    ' Clears the tooltip so the first stage's circuit name is no longer shown.
                    .TooltipMessage = String.Empty
                End With
            End If
            Return point

        End Function

        Private Function GetThirdPoint() As CutCircuitPoint

            ' Drops the cut data left by the previous mouse move, including the entry point from
            ' stage two. This way a line that fails validation shows no stale entry, exit or
            ' polygons.
            Reset(ResetOptions.ThirdPointOnly)
            Dim point As New CutCircuitPoint(DirectCast(DirectCast(document.ActiveLayOut.ActiveAction, ActionManager), BaseAction).OrthoPoint)
            ApplySnapsTo(point)
            Dim pt0 = clickedPoints.Last
            ' The cut starts at the second click, which Click has moved onto the perimeter when it
            ' fell inside the circuit.
            cutLine = New Line(pt0, point, "")
            If SetEntrySegments(point) Then SetCutParts(point)
            Return point

        End Function

        ''' <summary>
        ''' Applies grid, then ortho, then ruler snapping, so each later snap adjusts the result of
        ''' the one before.
        ''' </summary>
        Private Sub ApplySnapsTo(thirdPoint As CutCircuitPoint)

            Dim pt0 = clickedPoints.Last
            If project.Building.SnapSettings.SnapToGrid Then thirdPoint.SnapToGrid(project.Building.SnapSettings.GridStep)
            If project.Building.SnapSettings.Ortho Then thirdPoint.OrthoWith(pt0)
            ' The ruler capture distance is 15 screen pixels converted to drawing units, so it
            ' does not change with the zoom level.
            If project.Building.SnapSettings.SnapToRulers Then thirdPoint.SnapToOrthoAxis(pt0, document.ActiveLayOut.PixelSize * 15)

        End Sub

        Private Function SetEntrySegments(thirdPoint As CutCircuitPoint) As Boolean

            ' This LINQ query is deferred, so Any and both OrderBy calls each recompute the
            ' segment intersections.
            Dim src = circuit.PerimeterPolyline.LineSegments.
                Select(Function(segment)
                           Dim intPt = segment.GetIntersection(cutLine)
                           Return (segment, intPt)
                       End Function).
                Where(Function(t) t.intPt IsNot Nothing)
            If src.Any = False Then
                thirdPoint.TooltipMessage = L(
                    "Create a line the passes through the circuit.",
                    "Σχηματίστε μια γραμμή η οποία να διαπερνά το κύκλωμα")
                thirdPoint.ErrorMessage = L(
                    "The selected point creates a line that does not pass through the circuit.",
                    "Το επιλεγμένο σημείο σχηματίζει γραμμή η οποία δεν διαπερνά πλήρως το κύκλωμα.")
                Return False
            End If

            ' For example, with a cut from (0,0) to (10,0) crossing the perimeter at x=2 and x=8,
            ' the entry is (2,0) and the exit is (8,0). With a single crossing, entry and exit are
            ' the same point.
            Dim entryTuple = src.OrderBy(Function(t) t.intPt.Distance2D(cutLine.FromPoint)).FirstOrDefault()
            entrySegment = entryTuple.segment
            entryPoint = entryTuple.intPt
            Dim exitTuple = src.OrderBy(Function(t) t.intPt.Distance2D(cutLine.ToPoint)).FirstOrDefault()
            exitSegment = exitTuple.segment
            exitPoint = exitTuple.intPt
            Return True

        End Function

        Private Function SetCutParts(thirdPoint As CutCircuitPoint) As Boolean

            ' The inside parts are stored before validation, so the red preview appears even when
            ' the line is then rejected.
            cutLinePartsInsideCircuit = cutLine.GetPartsInside(circuit.PerimeterPolyline).ToList
            Dim pts = circuit.PerimeterPolyline.LineIntersections(cutLine, False)
            ' A straight line whose ends both lie outside a closed perimeter crosses it an even
            ' number of times. An odd count, such as one crossing with the cursor stopped inside,
            ' is rejected.
            If pts Is Nothing OrElse pts.Count Mod 2 <> 0 Then
                thirdPoint.ErrorMessage = L(
                    "The selected point is invalid.",
                    "Το επιλεγμένο σημείο είναι άκυρο.")
                Return False
            End If
            cutPolylines = circuit.PerimeterPolyline.CutBy(cutLine, False).ToList
            Return True

        End Function

        Public Function Click(point As CutCircuitPoint) As Command

            ' A rejected point is not added, so the stage stays the same and the user can click
            ' again.
            If point.IsValid = False Then
                MessageBox.Show(point.ErrorMessage, L("Cut circuit", "Κοπή κυκλώματος"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' Moves a second click that lies inside the circuit onto the projected perimeter
                ' point, so the cut line begins on the boundary.
                If clickedPoints.Count = 1 AndAlso circuit.PerimeterPolyline.Encloses(point, 0.0001) Then point.SetCoordinatesFrom(entryPoint)
                clickedPoints.Add(point)
            End If
            If clickedPoints.Count = 3 Then Return GetCutCommand()
            Return Nothing

        End Function

        Private Function GetActionDrawFigures(actionDrawPoint As CutCircuitPoint) As List(Of vdFigure)

            Return GetDimensionFigures.
                Concat(GetLineFigures(actionDrawPoint)).
                Concat(GetCircuitFigures).
                Concat(GetPointFigures).
                ToList

        End Function

        ''' <summary>
        ''' Once a cut line exists it is drawn in black. Before that, in stage two, a rubber band
        ''' runs from the cursor to the projected entry point.
        ''' </summary>
        Private Function GetLineFigures(actionDrawPoint As CutCircuitPoint) As IEnumerable(Of vdFigure)

            Dim l As New List(Of vdFigure)
            If cutLine IsNot Nothing Then
                l.Add(cutLine.ToVdline(document, Color.Black))
            ElseIf entrySegment IsNot Nothing AndAlso entryPoint IsNot Nothing Then
                l.Add(New Line(actionDrawPoint, entryPoint, String.Empty).ToVdline(document))
            End If
            Return l

        End Function

        ''' <summary>
        ''' Splits the entry and exit segments at their points and dimensions each piece, showing
        ''' the distance from each segment end to the cut.
        ''' </summary>
        Private Function GetDimensionFigures() As IEnumerable(Of vdFigure)

            Dim lines As New List(Of Line)
            If entrySegment IsNot Nothing AndAlso entryPoint IsNot Nothing Then
                lines.AddRange(entrySegment.Split(entryPoint))
            End If
            If exitSegment IsNot Nothing AndAlso exitPoint IsNot Nothing Then
                lines.AddRange(exitSegment.Split(exitPoint))
            End If
            Return lines.
                SelectMany(Function(s) GetDimensionFigures(s))

        End Function

        Private Function GetPointFigures() As IEnumerable(Of vdFigure)

            Dim points() = {entryPoint, exitPoint}
            Return points.
                Where(Function(p) p IsNot Nothing).
                SelectMany(Function(p) ActionDrawFigures.GetSnapToPointFigures(document, p.TogPoint, Color.Red))

        End Function

        Private Function GetDimensionFigures(line As Line) As IEnumerable(Of vdFigure)

            ' Offsets and text size are multiples of the pixel size, so the dimensions keep a
            ' steady screen size at any zoom.
            Dim dim1 As New Dimension(String.Empty, project.Building.ActiveFloor, line.FromPoint, line.ToPoint, document.ActiveLayOut.PixelSize * 25, Color.Gray, String.Empty, 2, document.ActiveLayOut.PixelSize * 15)
            Return dim1.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures

        End Function

        Private Function GetCircuitFigures() As IEnumerable(Of vdFigure)

            Dim l As New List(Of vdFigure)
            ' The whole perimeter is highlighted only during the first stage, while the user is
            ' still choosing a circuit.
            If clickedPoints.Any = False AndAlso circuit IsNot Nothing Then l.Add(circuit.PerimeterPolyline.ToVdPolyline(document, Color.Gray))
            l.AddRange(cutLinePartsInsideCircuit.Select(Function(p) p.ToVdline(document, Color.Red, 100)))
            l.AddRange(cutPolylines.SelectMany(Function(c) GetCutCircuitFigures(c)))
            Return l

        End Function

        ''' <summary>
        ''' Draws one cut polygon with its area, formatted to two decimals, at its centroid.
        ''' </summary>
        Private Function GetCutCircuitFigures(c As Geometry.Polyline) As IEnumerable(Of vdFigure)

            Dim l As New List(Of vdFigure)

            l.Add(c.ToVdPolyline(document, Color.Gray))
            ' Without a centroid, the outline added above is discarded as well and nothing is
            ' drawn for this polygon.
            If c.Centroid Is Nothing Then Return New List(Of vdFigure)
            Dim t As New vdText(document, c.Area.ToString("N2") & "m²", c.Centroid.TogPoint, document.ActiveLayOut.PixelSize * 20)
            t.HorJustify = CType(6, VdConstHorJust)
            t.VerJustify = CType(100, VdConstVerJust)
            l.Add(t)
            Return l

        End Function

        ''' <summary>
        ''' Removes the original circuit and its pipe route, then adds one new circuit and pipe
        ''' route for each cut polygon, all as undoable changes in one command.
        ''' </summary>
        Public Function GetCutCommand() As ArchElementCommand

            Dim c As New ArchElementCommand(New List(Of UndoableChange), L($"Cut underfloor circuit {circuit.Name}", $"Κοπή του κυκλώματος {circuit.Name}"))
            c.Changes.Add(UndoableChange.RemoveFromList(circuit, project.Building.Elements))
            c.Changes.Add(UndoableChange.RemoveFromList(Of Piping.Elements.PipeRoute)(circuit.PipeRoute, project.PipeRoutes))

            With New ElementLabeler(project.Building)
                For Each poly As Geometry.Polyline In cutPolylines
                    Dim name As String = .GetNewName(GetType(UnderfloorCircuit))
                    ' Each pipe route name is "UF" followed by the number part of its new circuit
                    ' name.
                    Dim pipeRouteName As String = $"UF{ .GetNumberPartOfName(name) }"
                    Dim pr As New PipeRoute(project, Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit, pipeRouteName, circuit.FloorHeatingSystem.TubeModel, 5) With {
                        .ModelSizing = circuit.PipeRoute.ModelSizing
                    }
                    ' Each polygon's vertices are reordered relative to the first vertex of the
                    ' original circuit polyline.
                    Dim pt0 As New aPoint(circuit.CircuitPolyline.Vertexes.First, Nothing, aPoint.PointType.PlottedPoint)
                    Dim newPart = FloorHeatingTool.GetReorderPolylineVertexes(pt0, poly)
                    ' The new circuit copies the original's heating system, VA, pipe pattern,
                    ' room, floor and elevation, and takes only its polygon and pipe route from
                    ' the cut.
                    Dim c2 As New UnderfloorCircuit(name, pr, circuit.FloorHeatingSystem, newPart, circuit.VA, circuit.PipePattern, circuit.Room, circuit.Floor, circuit.Elevation)
                    c.Changes.Add(UndoableChange.AddToList(c2, project.Building.Elements))
                    c.Changes.Add(UndoableChange.AddToList(Of Piping.Elements.PipeRoute)(pr, project.PipeRoutes))
                Next
            End With
            ' Clears all tool state, so the next GetCurrentPoint starts again at the first stage.
            Reset()
            Return c

        End Function

        ''' <summary>
        ''' ThirdPointOnly keeps the clicked points and the circuit, and All also clears them. Both
        ''' options replace the cut lists with new empty lists.
        ''' </summary>
        Public Sub Reset(Optional options As ResetOptions = ResetOptions.All)

            If options = ResetOptions.All Then
                clickedPoints.Clear()
                circuit = Nothing
            End If
            entrySegment = Nothing
            entryPoint = Nothing
            cutLine = Nothing
            exitSegment = Nothing
            exitPoint = Nothing
            cutPolylines = New List(Of Geometry.Polyline)
            cutLinePartsInsideCircuit = New List(Of Line)

        End Sub

#End Region ' Methods

        Public Enum ResetOptions
            All
            ThirdPointOnly
        End Enum

    End Class

End Namespace
