' Builds the on-screen preview of a loop or branch pipe run and turns finished polylines into pipe
' and fitting elements, with undo records. GetActionDrawFigures combines the tool's committed
' runs, the run in progress and the cursor point, then sends them through GetPipe3DPolyLines. That
' method changes riser elevations, may move the second-last vertex onto a snap axis, may reverse
' each run, and adds connection-vector vertices. The inner lists from pipeTool.PointLists are
' shared rather than copied, so these in-place edits change the tool's own state. Subclasses call
' CreateConnectionPipesPlusFittingsAndPrepareChanges to get one pipe per segment, with fittings at
' the interior joints, as UndoableChange entries.
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.UndoActions
Imports VelmeMex.Undo


Namespace Tools.PipeToolHandlers
    Friend MustInherit Class LoopAndBranchPipeHandler
        Inherits PipeToolHandler

        Public Sub New(tool As PipeTool)
            MyBase.New(tool)
        End Sub

        ''' <summary>
        ''' Returns an empty list when there is no cursor point. Otherwise the pipe polylines come
        ''' first, then the snap marker, the first snapped guideline, the point's extra figures and
        ''' the warning text. The document tooltip is set as a side effect.
        ''' </summary>
        Public Overrides Function GetActionDrawFigures(currentPoint As aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ActionDrawFigures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If currentPoint Is Nothing Then Return ActionDrawFigures

            Dim polylineFigures As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = GetPipePolylineFigures(currentPoint)
            ActionDrawFigures.AddRange(polylineFigures)

            If currentPoint.TopMostElement IsNot Nothing Then
                ' The CType assumes the cursor point is a ConnectionPoint. The snap marker is
                ' coloured by the fluid of the element it snapped to.
                Dim pipeColor As System.Drawing.Color = PipeFigures.GetPipeColor(CType(currentPoint, ConnectionPoint).PipeFluid)
                ActionDrawFigures.AddRange(GetSnapToPointFigures(pipeTool.document, currentPoint.TogPoint, pipeColor))
            End If


            If currentPoint.SnappedToGuideline Then
                ' Only SnappedGuidelines(0) is drawn, even when several guidelines snapped. Sizes
                ' are given as multiples of the tool's pixel size.
                ActionDrawFigures.AddRange(GetGuideLine(pipeTool.document, currentPoint.SnappedGuidelines(0), pipeTool.PixelSize * 15, 2, System.Drawing.Color.LightBlue, pipeTool.Building.LengthUnitDescription))
                ActionDrawFigures.Add(GetCircle(pipeTool.document, currentPoint.TogPoint, System.Drawing.Color.LightBlue, , False))
            End If

            ActionDrawFigures.AddRange(currentPoint.AdditionalFigures)

            ActionDrawFigures.AddRange(GetActionDrawText(currentPoint))
            pipeTool.document.ToolTipText = GetTooltipText(currentPoint)

            Return ActionDrawFigures
        End Function

        Private Function GetActionDrawText(pt As aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Only a PipingSystemsCompatibilityIssue in ExtraProperties produces text. Any other
            ' value, or none, yields an empty list.
            If pt.ExtraProperties Is Nothing OrElse TypeOf pt.ExtraProperties IsNot PipingSystemsCompatibilityIssue Then Return New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim msg As String = CType(pt.ExtraProperties, PipingSystemsCompatibilityIssue).Message

            ' The text anchor sits 15 pixel sizes from the point at angle 0. Because the text is
            ' left-justified, it starts beyond the snap marker instead of covering it.
            Dim textPoint As Geometry.Point = pt.Polar(0, pipeTool.document.ActiveLayOut.PixelSize * 15)

            Dim txtHeight As Double = pipeTool.document.ActiveLayOut.PixelSize * 10

            Dim textColor As VelmeMex.Drawings.Constants.PenColors
            Dim textJustification = VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorLeft
            Dim verJustification = VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerHalf
            Dim txtFm As New VelmeMex.Drawings.Document(pipeTool.document)

            Dim ActionDrawTextFigures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ActionDrawTextFigures.Add(txtFm.CreateMultilineText(False, msg, textPoint.TogPoint, txtHeight, txtHeight, 0, textColor, textJustification, verJustification))

            Return ActionDrawTextFigures
        End Function

        ''' <summary>
        ''' Builds every run, including the one ending at the cursor. A run with fewer than two
        ''' vertices is skipped, so nothing is drawn until a run has a real segment.
        ''' </summary>
        Private Function GetPipePolylineFigures(pt As ConnectionPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim figs As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim pointLists As System.Collections.Generic.List(Of System.Collections.Generic.List(Of ConnectionPoint)) = GetAllPlinePointsPlusCurrent(pt)
            Dim pipe3DPolyLines As System.Collections.Generic.List(Of Geometry.Polyline) = GetPipe3DPolyLines(pointLists)
            For Each pipeLine As Geometry.Polyline In pipe3DPolyLines
                If pipeLine.Vertexes.Count < 2 Then
                Else
                    Dim pipeColor As System.Drawing.Color = GetPipeColor(pipeLine, pipe3DPolyLines, pt)
                    Dim pl As VectorDraw.Professional.vdFigures.vdPolyline = pipeLine.ToVdPolyline(pipeTool.document, pipeColor)

                    ' Rigid pipe gets a 0.1 fillet radius at its bends plus fitting symbols. Any
                    ' other material is drawn with sharp corners and no fittings.
                    Dim flt As Double = If(pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid, 0.1, 0)
                    If flt > 0 Then pl.FilletRadius(flt)

                    figs.Add(pl)

                    figs.AddRange(CommonSketches.GetFlowTrianglesFigures(pipeTool.document, pipeLine, pipeColor, 0.015, 0.15))
                    If pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then figs.AddRange(PipeFigures.GetPLineFittingsFigures(pipeTool.document, pipeLine, pipeColor, pipeTool.Building.LengthUnit))

                    ' Each vertical segment (a riser or drop) gets an extra elevation marker,
                    ' since it would otherwise collapse to a point in plan.
                    For Each ln As Line In pipeLine.LineSegments
                        If ln.IsVertical3D Then
                            figs.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(pipeTool.document, ln, pipeTool.Building.ActiveFloor, pipeColor, System.Drawing.Color.LightGray, , 0.020))
                        End If
                    Next
                End If
            Next

            Return figs
        End Function


        ''' <summary>
        ''' Committed runs are added by reference, while the current run is a new list holding the
        ''' tool's points plus the cursor point. For example, two committed runs and three current
        ''' points give three lists, and the last list has four points.
        ''' </summary>
        Private Function GetAllPlinePointsPlusCurrent(pt As ConnectionPoint) As System.Collections.Generic.List(Of System.Collections.Generic.List(Of ConnectionPoint))
            Dim pointLists As New System.Collections.Generic.List(Of System.Collections.Generic.List(Of ConnectionPoint))

            pointLists.AddRange(pipeTool.PointLists)
            pointLists.Add(pipeTool.Points.Cast(Of ConnectionPoint)().ToList)
            pointLists.Last.Add(pt)

            Return pointLists
        End Function

        ''' <summary>
        ''' Produces the elevation formatted to three decimals with group separators, the unit, then
        ''' the piping system name on a new line. For example, Z = 2.5 with unit "m" gives "el =
        ''' 2.500 m". A compatibility issue message takes priority over the snapped element's own
        ''' point tooltip.
        ''' </summary>
        Private Function GetTooltipText(pt As aPoint) As String

            Dim pipingSystemName As String = pipeTool.GetPipingSystemName(pt)

            Dim tooltipText As String = String.Format("el = {0:N3} {1}{2}{3}", pt.Z, pipeTool.Building.LengthUnitDescription, vbNewLine, pipingSystemName)

            If pt.ExtraProperties IsNot Nothing AndAlso TypeOf pt.ExtraProperties Is PipingSystemsCompatibilityIssue Then
                tooltipText += vbNewLine + CType(pt.ExtraProperties, PipingSystemsCompatibilityIssue).Message

            ElseIf pt.TopMostElement IsNot Nothing AndAlso TypeOf (pt.TopMostElement) Is IPipeConnectableElement Then
                Dim fffff As String = CType(pt.TopMostElement, IPipeConnectableElement).GetPointTooltip(pt)

                tooltipText += vbNewLine + CType(pt.TopMostElement, IPipeConnectableElement).GetPointTooltip(pt)

            End If

            Return tooltipText
        End Function

        Private Function GetPipeColor(pipeLine As Geometry.Polyline, polylines As System.Collections.Generic.List(Of Geometry.Polyline), currentPoint As ConnectionPoint) As System.Drawing.Color
            ' Loop pipes are always drawn Firebrick, whatever their fluid. The other two
            ' parameters are not used.
            If pipeTool.PipeType = PipeTool.PipeTypes.LoopPipe Then
                Return System.Drawing.Color.Firebrick
            Else
                Return GetPipeColorForBranchPipe(currentPoint)
            End If
        End Function

        ''' <summary>
        ''' Scans the in-progress points and then the cursor point, and takes the first one whose
        ''' PipeFluid is nonzero. For fluids 0, X and Y the colour is X's. If every point is zero,
        ''' the colour for Undefined is used.
        ''' </summary>
        Private Function GetPipeColorForBranchPipe(currentPoint As ConnectionPoint) As System.Drawing.Color

            Dim pts As New System.Collections.Generic.List(Of ConnectionPoint)
            pts.AddRange(pipeTool.Points.OfType(Of ConnectionPoint))
            pts.Add(currentPoint)

            Dim pipetype As PipeRunningFluid = PipeRunningFluid.Undefined

            Dim pck As ConnectionPoint = pts.
                        FirstOrDefault(
                            Function(pt As ConnectionPoint) As Boolean
                                Return pt.PipeFluid <> 0
                            End Function)

            If pck IsNot Nothing Then pipetype = pck.PipeFluid

            Return PipeFigures.GetPipeColor(pipetype)
        End Function


        ''' <summary>
        ''' Moves every riser point in every run to the tool's current elevation, so risers follow
        ''' elevation changes made while drawing. This changes the shared point objects.
        ''' </summary>
        Private Sub CorrectElevations(pointLists As System.Collections.Generic.List(Of System.Collections.Generic.List(Of ConnectionPoint)))
            pointLists.
                SelectMany(Function(list As System.Collections.Generic.List(Of ConnectionPoint))
                               Return list
                           End Function) _
                          .ToList().ForEach(
                                Sub(point As ConnectionPoint)
                                    If point.IsRiserPoint Then point.Z = pipeTool.CurrentElevation
                                End Sub)
        End Sub

        ''' <summary>
        ''' The order of steps matters. Elevations are corrected before vertices are built, and
        ''' angle snapping uses the original drawing direction, where the cursor end is last.
        ''' Connection vertices are added after any reversal, so they attach to the final ends.
        ''' polylines(i) always corresponds to pointLists(i), and the later indexed loops rely on
        ''' that.
        ''' </summary>
        Public Function GetPipe3DPolyLines(pointLists As System.Collections.Generic.List(Of System.Collections.Generic.List(Of ConnectionPoint))) As System.Collections.Generic.List(Of Geometry.Polyline)
            Dim polylines As New System.Collections.Generic.List(Of Geometry.Polyline)

            CorrectElevations(pointLists)

            For Each pointList As System.Collections.Generic.List(Of ConnectionPoint) In pointLists
                Dim pipeLine As Geometry.Polyline = New Geometry.Polyline()
                For Each point In pointList
                    Dim pipeVertex As Vertex = New Vertex(point, 0)
                    ' The bulge is copied so that arc segments survive into the polyline.
                    pipeVertex.Bulge = point.Bulge
                    pipeLine.Vertexes.Add(pipeVertex)
                Next
                polylines.Add(pipeLine)
            Next

            If pipeTool.AutoCorrectVectices Then
                For i As Integer = 0 To pointLists.Count - 1
                    Me.CorrectPlinesAngles(pointLists(i), polylines(i))
                Next
            End If

            ' Each point list and its polyline are reversed in place together, which keeps the
            ' index pairing valid.
            If pipeTool.ReverseDirection(pointLists) Then
                For i As Integer = 0 To pointLists.Count - 1
                    pointLists(i).Reverse()
                    polylines(i).Reverse()
                Next
            End If

            For i As Integer = 0 To pointLists.Count - 1
                AddConnectionVectorsPoints(pointLists(i), polylines(i))
            Next
            For Each pLine As Geometry.Polyline In polylines
                PipeGeometry.CorrectPolylineVertices(pLine)
            Next

            Return polylines
        End Function

        ''' <summary>
        ''' Needs at least three points, with both end points lying on an element. It extends the
        ''' second-last segment infinitely and intersects it with each snap axis of the last point.
        ''' It then moves the second-last vertex, in X and Y only, to the intersection closest to
        ''' that segment's end.
        ''' </summary>
        Private Sub CorrectPlinesAngles(points As System.Collections.Generic.List(Of ConnectionPoint), pline As Geometry.Polyline)

            Dim ptsCount As Integer = points.Count

            If ptsCount < 3 Then Exit Sub

            Dim firstPoint As ConnectionPoint = points.First
            Dim lastPoint As ConnectionPoint = points.Last

            If lastPoint.TopMostElement Is Nothing OrElse firstPoint.TopMostElement Is Nothing Then Exit Sub
            'NOTE: No Snaping occurs if there is no other Object on the points.


            Dim lineSegments As System.Collections.Generic.List(Of Geometry.Line) = pline.LineSegments

            ' With a single segment there is no second-last segment to adjust.
            If lineSegments.Count > 1 Then
                Dim lastLn As Geometry.Line = lineSegments(lineSegments.Count - 2)
                Dim lastVx As Geometry.Vertex = pline.Vertexes(pline.Vertexes.Count - 2)
                Dim lines As System.Collections.Generic.List(Of Geometry.Line) = lastPoint.GetSnapAxis
                Dim intPoints As New System.Collections.Generic.List(Of Geometry.Point)
                For Each ln As Geometry.Line In lines
                    Dim intPt As Geometry.Point = Nothing
                    If lastLn.Intersects(ln, intPt, True, Line.IntersectionType.Infinite) Then
                        Dim dupttmpln As New Geometry.Line(lastLn.FromPoint, intPt, "")
                        ' Keeps only intersections at the segment's start or ahead of it along its
                        ' direction, compared after rounding length to 2 and angle to 3 decimals.
                        ' An intersection behind FromPoint gives the opposite angle and is
                        ' rejected.
                        If (Math.Round(dupttmpln.Length, 2) = 0 Or Math.Round(dupttmpln.Angle, 3) = Math.Round(lastLn.Angle, 3)) Then
                            intPoints.Add(intPt)
                        End If
                    End If
                Next
                'corrects last point in reverse direction

                If intPoints.Count > 0 Then
                    ' Choosing the intersection nearest the current end point keeps the vertex
                    ' movement as small as possible.
                    Dim minPt As Geometry.Point = lastLn.ToPoint.GetClosest(intPoints)
                    If minPt IsNot Nothing Then
                        lastVx.X = minPt.X
                        lastVx.Y = minPt.Y
                    End If
                End If
            End If
        End Sub

        'Adds connection Vector Point to all overlaps and Sets fitting elevations on each point if they need it 
        Private Sub AddConnectionVectorsPoints(points As System.Collections.Generic.IList(Of ConnectionPoint), pline As Geometry.Polyline)
            ' With only two points, both ends use the tool's current elevation. With more points,
            ' the second and second-last points give the run elevations. For example, with points
            ' at Z 0, 3, 3 and 0, both are 3.
            Dim fromElevation As Double = pipeTool.CurrentElevation
            Dim toElevation As Double = pipeTool.CurrentElevation

            If points.Count > 2 Then
                fromElevation = points(1).Z
                toElevation = points(points.Count - 2).Z
            End If

            'only the firstPoint can be snapped
            Dim fromVector As Geometry.Line = GetFinalConnectionVector(points(0).ConnectionVector)
            If fromVector IsNot Nothing Then

                ' The stretched vector's end becomes the second vertex, so the pipe first leaves
                ' the element along its connection vector.
                Dim v1 As Geometry.Vertex = New Geometry.Vertex(fromVector.ToPoint, 0)

                pline.Vertexes.Insert(1, v1)
                If fromVector.IsVertical3D Then

                    ' A downward vector with the run at or below the start, or an upward vector
                    ' with the run at or above it, can reach the run elevation along the vector
                    ' itself, so v1 simply takes that elevation.
                    If ((fromVector.IsVertical3DDownWards And fromElevation <= pline.Vertexes(0).Z) Or (fromVector.IsVertical3DUpWards And fromElevation >= pline.Vertexes(0).Z)) Then
                        v1.Z = fromElevation
                    Else
                        If pline.Vertexes.Count > 2 Then
                            ' Z is zeroed so the reference line from the first to the third vertex
                            ' is horizontal. The extra vertex is offset against it by the vector
                            ' length.
                            Dim ftmp1 As New Geometry.Point(pline.Vertexes(0))
                            ftmp1.Z = 0
                            Dim ftmp2 As New Geometry.Point(pline.Vertexes(2))
                            ftmp2.Z = 0

                            Dim vx As New Geometry.Vertex(v1)
                            vx.SetOffset(New Geometry.Line(ftmp1, ftmp2, ""), fromVector.Length)
                            pline.Vertexes.Insert(2, vx)
                        End If
                    End If
                Else
                    ' A horizontal vector gets a copy of v1 at the run elevation placed after it,
                    ' which adds a vertical step from the connection height to the run.
                    v1 = New Vertex(v1)
                    v1.Z = fromElevation
                    pline.Vertexes.Insert(2, v1)
                End If
            End If

            'only the last point can be snapped

            Dim toVector As Geometry.Line = GetFinalConnectionVector(points(points.Count - 1).ConnectionVector)

            ' Mirrors the start-end handling. v1 goes just before the last vertex, and the added
            ' vertices are inserted before v1.
            If toVector IsNot Nothing Then

                Dim vcount As Integer = pline.Vertexes.Count
                Dim v1 As Geometry.Vertex = New Geometry.Vertex(toVector.ToPoint, 0)

                pline.Vertexes.Insert(vcount - 1, v1)
                vcount = pline.Vertexes.Count
                If toVector.IsVertical3D Then

                    ' A vertical end vector is adjusted only when the run lies above v1. Otherwise
                    ' v1 keeps the connection point's elevation.
                    If (toElevation > v1.Z) Then

                        If ((toElevation <= pline.Vertexes(pline.Vertexes.Count - 1).Z)) Then
                            v1.Z = toElevation
                        Else
                            If pline.Vertexes.Count > 2 Then
                                Dim ftmp1 As New Geometry.Point(pline.Vertexes(pline.Vertexes.Count - 1))
                                ftmp1.Z = 0
                                Dim ftmp2 As New Geometry.Point(pline.Vertexes(pline.Vertexes.Count - 3))
                                ftmp2.Z = 0

                                Dim vx As New Geometry.Vertex(v1)
                                vx.Z = toElevation
                                vx.SetOffset(New Geometry.Line(ftmp1, ftmp2, ""), toVector.Length)
                                pline.Vertexes.Insert(vcount - 2, vx)
                            End If
                        End If
                    End If
                Else
                    v1 = New Vertex(v1)
                    v1.Z = toElevation

                    pline.Vertexes.Insert(vcount - 2, v1)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing when the point has no connection vector. Otherwise a clone's ToPoint is
        ''' placed PipeConDistance from its FromPoint, so the point's own vector is left untouched.
        ''' </summary>
        Private Function GetFinalConnectionVector(vector As Geometry.Line) As Geometry.Line

            If vector Is Nothing Then Return Nothing

            Dim co As Geometry.Line = New Geometry.Line(vector) 'clone

            co.ToPoint.SetOffsetFrom(co.FromPoint, co, pipeTool.PipeConDistance)
            Return co
        End Function

        ''' <summary>
        ''' Creates one pipe per polyline segment, with a PipeFitting at each interior joint. A
        ''' single segment runs directly from fromE to toE. Counters advance through ByRef so names
        ''' stay unique across calls. For three segments starting from zero, the result is fittings
        ''' F0 and F1 and branch pipes P0, P1 and P2.
        ''' </summary>
        Protected Function CreateConnectionPipesPlusFittingsAndPrepareChanges(pline As Geometry.Polyline, fromE As Architectural.Elements.Element, toE As Architectural.Elements.Element, pipeFluid As PipeRunningFluid, pipesCreated As System.Collections.Generic.List(Of ConnectionPipe), ByRef pipesCount As Integer, ByRef fittingsCount As Integer, Optional FromElementConnectionPortName As String = "", Optional ToElementConnectionPortName As String = "") As System.Collections.Generic.List(Of UndoableChange)

            Dim changes As New System.Collections.Generic.List(Of UndoableChange)
            Dim pcreated As New System.Collections.Generic.List(Of ConnectionPipe)
            Dim segments As System.Collections.Generic.List(Of Geometry.Line) = pline.LineSegments


            For i As Integer = 0 To segments.Count - 1

                Dim ang As Double = segments(i).Angle
                Dim fe As Architectural.Elements.Element = fromE
                Dim te As Architectural.Elements.Element = toE

                If segments.Count > 1 Then

                    If i = 0 Then
                        ' Segment 0 keeps fromE and ends at a new fitting at its end point.
                        te = New PipeFitting(pipeTool.Project, String.Format("F{0}", fittingsCount), New Geometry.Point(segments(i).ToPoint), Nothing, pipeTool.Project.Building.ActiveFloor)
                        changes.Add(UndoableChange.AddToList(te, pipeTool.Building.Elements))
                        fittingsCount += 1
                    Else
                        ' Each later segment starts at the element the previous pipe ended on,
                        ' chaining the pipes together through the fittings.
                        fe = pcreated(i - 1).ToElement

                        'corrects color of fittings
                        If TypeOf fe Is PipeFitting Then
                            ' The fitting created for segment 0 had no colour when it was made, so
                            ' it takes its pipe's colour here.
                            CType(fe, PipeFitting).Color = pcreated(i - 1).Color
                        End If

                        If i < segments.Count - 1 Then
                            te = New PipeFitting(pipeTool.Project, String.Format("F{0}", fittingsCount), New Geometry.Point(segments(i).ToPoint), Nothing, pipeTool.Project.Building.ActiveFloor)
                            changes.Add(UndoableChange.AddToList(te, pipeTool.Building.Elements))
                            fittingsCount += 1
                            'Remark: This cannot be automatic. Pipe fittings diameter will have to be decided by user (the pipes are usually of different diameters.)
                            CType(te, PipeFitting).Color = pcreated(i - 1).Color
                        End If

                    End If
                End If

                If pipeTool.PipeType = PipeTool.PipeTypes.LoopPipe Then
                    ' Loop pipes are always named SP with count + 1 and always carry
                    ' HeatingWaterMix, whatever pipeFluid is. They get no port names and no links
                    ' to other pipes.
                    Dim prpf As ConnectionPipe = pipeTool.CreateConnectionPipe("SP" + (pipesCount + 1).ToString, PipeRunningFluid.HeatingWaterMix, New Geometry.Polyline({segments(i).FromPoint, segments(i).ToPoint}), fe, te, pipeTool.Building.ActiveFloor)
                    pcreated.Add(prpf)
                    changes.Add(UndoableChange.AddToList(prpf, pipeTool.Building.Elements))
                    pipesCount += 1
                Else
                    Dim prp As ConnectionPipe = pipeTool.CreateConnectionPipe("P" + pipesCount.ToString, pipeFluid, segments(i).FromPoint, segments(i).ToPoint, fe, te, pipeTool.Building.ActiveFloor)

                    ' Branch pipes take their colour from the given fluid, and that colour then
                    ' passes on to the fittings that follow them.
                    prp.Color = PipeFigures.GetPipeColor(pipeFluid)

                    pcreated.Add(prp)
                    changes.Add(UndoableChange.AddToList(prp, pipeTool.Building.Elements))
                    pipesCount += 1
                    ' The from port name goes onto the first pipe, the to port name onto the last.
                    If i = 0 Then
                        ' Set the name of the from connection port of the first pipe
                        prp.FromElementConnectionPortName = FromElementConnectionPortName
                    End If
                    If i = segments.Count - 1 Then
                        prp.ToElementConnectionPortName = ToElementConnectionPortName
                    End If
                    'Connecting with other pipes
                    If TypeOf fe Is ConnectionPipe Or TypeOf te Is ConnectionPipe Then
                        Dim pipeEditor As New ConnectionPipeEditor(pipeTool)
                        changes.AddRange(pipeEditor.ConnectWithOtherPipes(prp, pipeTool.Project, pipesCount, fittingsCount))
                    End If

                End If

            Next

            ' Pipes are added to the caller's list only after every segment has been processed.
            pipesCreated.AddRange(pcreated)
            Return changes
        End Function

        ''' <summary>
        ''' Does nothing when both ends are attached. Otherwise it finds the created pipe whose
        ''' ToPoint matches the polyline's last vertex within 0.001; the last match in the change
        ''' list wins. An open to-end then gets an E-named fitting using the first model of the
        ''' first copper one-way fitting found.
        ''' </summary>
        Private Sub AddStopEndsAccessories(accsLib As Products.PipeAccessoriesLibrary, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, pline As Geometry.Polyline, changes As System.Collections.Generic.List(Of UndoableChange), ByRef fittingsCounter As Integer)
            If fromElement IsNot Nothing AndAlso toElement IsNot Nothing Then Exit Sub

            'get pipe
            Dim tempPipe As ConnectionPipe = Nothing
            For Each ch As UndoableChange In changes
                If TypeOf ch.DataObject Is ConnectionPipe Then
                    Dim tmp As ConnectionPipe = CType(ch.DataObject, ConnectionPipe)
                    If pline.LastVertex IsNot Nothing AndAlso tmp.ToPoint.SameCoords(pline.LastVertex, 0.001) Then
                        tempPipe = tmp
                    End If
                End If
            Next

            Dim stopEndsAccs As System.Collections.Generic.List(Of Products.PipeAccessoryTable) = accsLib.FindAccessories(Products.PipeAccessoryTable.PrimaryFunction.PipeFittings, Products.PipeAccessoryTable.ModeOfOperation.None, Products.PipeAccessoryTable.AccessoryMaterial.Copper, Products.PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY)

            If stopEndsAccs.Any = False Then Exit Sub
            If toElement Is Nothing AndAlso tempPipe IsNot Nothing Then
                Dim pfittingTo As New PipeFitting(pipeTool.Project, String.Format("E{0}", fittingsCounter), tempPipe.ToPoint, CType(stopEndsAccs(0).Models(0), PipeAccessoryModel), pipeTool.Building.ActiveFloor)
                pfittingTo.Color = tempPipe.Color
                changes.Add(UndoableChange.AddToList(pfittingTo, pipeTool.Building.Elements))
                ' The old ToElement is captured in the undo record before it is overwritten on the
                ' next line.
                changes.Add(New UndoableChange(tempPipe, "ToElement", pfittingTo, tempPipe.ToElement))
                tempPipe.ToElement = pfittingTo
                fittingsCounter += 1
            End If

        End Sub

    End Class

End Namespace
