' Lets the user define a roof outline either by clicking the points of a polygon or by clicking a
' ready closed perimeter of the active floor, then builds the roof's sloped faces from the
' straight skeleton of that outline. The preview (GetActionDrawResult) and MouseUp both pass the
' cursor through GetCurrentPoint, so the point previewed is the point clicked. Clicked points
' build up in ClickedPoints until the outline closes. BuildAndAddRoof then offsets the outline,
' computes the faces, asks for extra elevation and adds the roof. The snapper exists only after
' Reset, which Activate calls.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools.Roofs.Handlers
    Public Class SkeletonRoofHandler
        Inherits RoofTypeHandler

        ''' <summary>
        ''' Rebuilt on every Reset; a cursor near the first clicked point bypasses it.
        ''' </summary>
        Private snapper As PointSnapper
        Public Sub New(tool As RoofTool)
            MyBase.New(tool)
        End Sub

        Public Overrides Sub Activate()
            Reset()
        End Sub

        ''' <summary>
        ''' Snapping to the first clicked point wins over every other snap so the polygon can be
        ''' closed; the threshold is a pixel count times the layout's pixel size, so it covers the
        ''' same screen distance at any zoom.
        ''' </summary>
        Private Function GetCurrentPoint(unsnappedPoint As Point) As Point
            If ClickedPoints.Any() Then
                Dim threshold = Building.DefaultValues.PointProximityThresholdPixels * Document.ActiveLayOut.PixelSize
                If unsnappedPoint.SnapTo(ClickedPoints.First(), threshold) Then
                    Return New SnappedPoint(ClickedPoints.First(), ActionDrawFigures.GetSnapToPointFigures(Document, ClickedPoints.First.TogPoint()))
                End If
            End If
            Return snapper.Go(unsnappedPoint)
        End Function

        ''' <summary>
        ''' Draws any snap marks, then either highlights a whole candidate perimeter under the
        ''' cursor or shows the open chain from the clicked points to the cursor.
        ''' </summary>
        Public Overrides Function GetActionDrawResult(point As Point) As ActionDrawResult
            Dim result = New List(Of vdFigure)
            point = GetCurrentPoint(point)
            If TypeOf point Is SnappedPoint Then
                result.AddRange(DirectCast(point, SnappedPoint).SnapFigures)
            End If
            Dim possiblePerimeter = GetPossiblePerimeter(point)
            If possiblePerimeter IsNot Nothing Then
                tool.vd.SetCursor(CursorType.SelectObject)
                result.Add(possiblePerimeter.Outer.ToVdPolyline(Document, System.Drawing.Color.Blue, 100, , , False))
                Return New ActionDrawResult(point, result,
                       SimpleLocalization.L("Click to select as roof perimeter",
                          "Κάντε κλικ για επιλογή ως περίμετρο στέγης"))
            Else
                Dim description = String.Empty
                tool.vd.SetCursor(CursorType.Pencil)
                If Not ClickedPoints.Any() Then
                    description = SimpleLocalization.L("Click the first point of the roof's perimeter",
                                     "Κάντε κλικ στο πρώτο σημείο της περιμέτρου της στέγης")
                End If
                ' Closing needs a snapped point, more than two clicked points and the cursor on
                ' the first point within 0.001; this message replaces the first-point hint.
                If TypeOf point Is SnappedPoint AndAlso ClickedPoints.Count > 2 AndAlso
                        point.Equals2D(ClickedPoints.First(), 0.001) Then
                    description = SimpleLocalization.L("Finish perimeter", "Ολοκλήρωση περιμέτρου")
                End If
                ' The preview chain is drawn open; the polygon closes only by clicking its first
                ' point.
                result.Add((New Geometry.Polyline(False, ClickedPoints.Concat({point}).ToArray)).
                           ToVdPolyline(Document, System.Drawing.Color.Blue, 100,
                                        , , False))
                Return New ActionDrawResult(point, result, description)
            End If
        End Function

        Public Overrides Sub MouseUp(point As Point)
            point = GetCurrentPoint(point)
            ' At three points the first point becomes a snap target, so the next click can close
            ' the polygon.
            If ClickedPoints.Count = 3 Then snapper.TrySnapTo(ClickedPoints.First)
            Dim possiblePerimeter = GetPossiblePerimeter(point)
            ' A click on a candidate perimeter discards any points clicked so far and uses that
            ' perimeter's outer points instead.
            If possiblePerimeter IsNot Nothing Then
                ClickedPoints.Clear()
                ClickedPoints.AddRange(possiblePerimeter.Outer.Points)
                BuildAndAddRoof()
            ElseIf TypeOf point Is SnappedPoint AndAlso ClickedPoints.Count > 2 AndAlso point.Equals2D(ClickedPoints.First(), 0.001) Then
                BuildAndAddRoof()
            Else
                tool.ClickedPoints.Add(point)
            End If
        End Sub

        ''' <summary>
        ''' If BuildRoof gives Nothing, the clicked points stay so the user can go on. A cancelled
        ''' dialog resets and drops the roof. In unit tests the dialog is skipped but its extra
        ''' elevation is still applied.
        ''' </summary>
        Private Sub BuildAndAddRoof()
            Dim roof = BuildRoof()
            If roof Is Nothing Then Exit Sub
            Using f = New frmEditRoofElevation(roof)
                If Not TSystem.UnitTestsUtil.InUnitTests AndAlso
                        f.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    Reset()
                Else
                    roof.AddZ(f.GetExtraElevation())
                    AddRoof(roof)
                End If
            End Using
        End Sub

        Private Function BuildRoof() As Roof
            ' The clicked points become a closed outline at Z 0; the faces are built on its offset
            ' by tool.Offset.
            Dim outerPoly = (New Geometry.Polyline(ClickedPoints, False) With {.IsClosed = True}).WithZ(0)
            Dim innerPoly = GetOffsetPolyline(outerPoly, tool.Offset)
            ' A self-intersecting offset outline is rejected and no roof is made.
            If Not IsValidInput(innerPoly) Then Return Nothing
            Dim faces = CreateRoofFaces(innerPoly, tool.Slope1Degrees).ToList
            If Not faces.Any Then Return Nothing
            ' Faces are built at Z 0, then lifted to the higher of the active floor's top and
            ' GetNewRoofElevation; e.g. a floor at 3 with height 3 and a new-roof elevation of 5
            ' gives 6.
            Dim roofBottomElevationDueTo0SlopeEdges = Math.Max(tool.building.ActiveFloor.Elevation + tool.building.ActiveFloor.Height, GetNewRoofElevation(innerPoly))
            faces.ForEach(Sub(ByVal f) f.AddZ(roofBottomElevationDueTo0SlopeEdges))
            Dim roof = New Roof("Skeleton",
                                tool.RoofState,
                                GetNewRoofName, Building.ActiveFloor, faces, outerPoly, tool.Offset, innerPoly,
                                tool.Slope1Degrees, tool.ConstructionType, tool.Color)
            ' Reset runs only after a successful build and clears the clicked points.
            Reset()
            Return roof
        End Function

        Private Function IsValidInput(polyline As Geometry.Polyline) As Boolean
            Return Not polyline.IsSelfIntersecting()
        End Function

        ''' <summary>
        ''' The outline is made anticlockwise before its edges are built, so the skeleton always
        ''' gets one winding; a failed skeleton returns an empty list, which BuildRoof treats as no
        ''' roof.
        ''' </summary>
        Private Function CreateRoofFaces(offsetPolyline As Geometry.Polyline, slope As Double) As IEnumerable(Of RoofFace)
            offsetPolyline.EnsureAntiClockwise()
            Dim edges = Edge.FromPolyline(offsetPolyline, slope)
            Dim skeleton = New StraightSkeleton.Skeleton(edges)
            If Not skeleton.skeleton() Then
                Return New List(Of RoofFace)
            End If
            Dim outputFaces = skeleton.GetOutputFaces.ToList
            ' Each skeleton output face becomes one RoofFace, holding its points and its source
            ' edge.
            Dim roofFaces = outputFaces.Select(Function(ByVal o As StraightSkeleton.Skeleton.OutputFace) New RoofFace(o.Points, o.Edge)).ToList
            Return roofFaces
        End Function

        Public Overrides Sub Reset()
            ClickedPoints.Clear()
            ' Snaps fall back to the unsnapped point, so the cursor always yields a point.
            snapper = New PointSnapper(tool.building, tool.Document, PointSnapper.Options.IfNoPointSnaps_ReturnUnsnappedPoint)
            snapper.TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
            snapper.TrySnapToSlabs(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
            snapper.TrySnapToColumns(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges)
            snapper.TrySnapToFloorPlan()
            ' Candidate perimeters are taken from the active floor only here, so later changes to
            ' that floor show up after the next Reset.
            possiblePerimeters = PossibleRoofPerimeter.GetFor(tool.building.ActiveFloor)
        End Sub

        ''' <summary>
        ''' Builds undo changes that move every face point lying within 0.001 of fromPoint in plan
        ''' to toPoint's X and Y, leaving Z as it was, so a point shared by adjacent faces moves on
        ''' all of them. The returned changes also remove every skylight from every face.
        ''' </summary>
        Friend Shared Function GetMoveSkeletonPointChanges(ByVal fromPoint As aPoint, ByVal toPoint As aPoint, roof As Roof) As List(Of UndoableChange)
            Dim changes = (From skeletonPoint In roof.Faces.SelectMany(Function(f) f.Points) Where skeletonPoint.Equals2D(fromPoint, 0.001)
                          ).ToList.SelectMany(Function(p) New List(Of UndoableChange) From
                                       {New UndoableChange(p, "X", toPoint.X), New UndoableChange(p, "Y", toPoint.Y)})
            Dim changesInSkylights =
                    roof.Faces.SelectMany(Function(f)
                                              Return (From slight In f.SkyLights _
                                                      Select _
                                                          UndoableChange.RemoveFromList(slight, f.SkyLights))
                                          End Function)
            Return changes.Concat(changesInSkylights).ToList
        End Function

        ''' <summary>
        ''' Reports idle in every state, including while a polygon is half drawn.
        ''' </summary>
        Public Overrides ReadOnly Property Idle As Boolean
            Get
                Return True
            End Get
        End Property

    End Class

End Namespace
