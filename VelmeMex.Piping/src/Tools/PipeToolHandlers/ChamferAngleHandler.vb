' Replaces a pipe fitting's corner with a chamfer. While the cursor moves, TestForSnaps projects
' it onto a guide line drawn between the selected fitting's two axis pipes. On a snap it fills the
' ConnectionPoint with that line, the fitting and two corner points tied to the supply and return
' pipes. GetActionDrawFigures previews the same geometry, and MouseUp passes the filled point to
' ChamferPipe, which applies the edit as one undoable command. When either axis pipe is vertical,
' a scaled side view replaces the plan view, and lengths are converted into and out of it.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Piping.Tools.PipeToolHandlers
Imports VelmeMex.TSystem

Namespace Tools.PipeToolHandlers
Friend Class ChamferAngleHandler
    Inherits PipeToolHandler
    Public Sub New(ByVal pipeTool As PipeTool)
        MyBase.New(pipeTool)
    End Sub

#Region "Mouse events"
    ''' <summary>
    ''' WallLine is set only by a successful snap in TestForSnaps, so a click away from the guide
    ''' line does nothing.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal pt As ConnectionPoint)
        If pt.WallLine Is Nothing Then Exit Sub
        ChamferPipe(pt)
    End Sub

    ''' <summary>
    ''' Expects a point filled by TestForSnaps: TopMostElement is the fitting, and each reference
    ''' point carries its corner coordinates and its pipe. The resulting chain is supply pipe, moved
    ''' fitting, new pipe, new fitting, return pipe.
    ''' </summary>
    Public Sub ChamferPipe(ByVal pt As ConnectionPoint)
        If pt.WallLine Is Nothing Then Exit Sub
        If pt.RefSupplyPoint Is Nothing OrElse pt.RefSupplyPoint.TopMostElement Is Nothing Then Exit Sub
        If pt.RefReturnPoint Is Nothing OrElse pt.RefReturnPoint.TopMostElement Is Nothing Then Exit Sub

        ' Names come from element counts plus one; with 4 connection pipes and 6 fittings the new
        ' items are named "P5" and "F7".
        Dim ind1 As Integer = pipeTool.Building.CountElements(GetType(ConnectionPipe)) + 1
        Dim ind2 As Integer = pipeTool.Building.CountElements(GetType(PipeFitting)) + 1

        Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
        '1. Edit current fitting:
        Dim fit As PipeFitting = pt.TopMostElement
        ' The existing fitting moves onto the supply corner; each change records the corner
        ' coordinate together with the current value.
        changes.Add(New VelmeMex.Undo.UndoableChange(fit.Point, "X", pt.RefSupplyPoint.X, fit.Point.X))
        changes.Add(New VelmeMex.Undo.UndoableChange(fit.Point, "Y", pt.RefSupplyPoint.Y, fit.Point.Y))
        changes.Add(New VelmeMex.Undo.UndoableChange(fit.Point, "Z", pt.RefSupplyPoint.Z, fit.Point.Z))

        '2. Edit Supply ConnectionPipe:
        Dim supplyPipe As ConnectionPipe = pt.RefSupplyPoint.TopMostElement
        ' The supply pipe's last vertex follows the fitting to the same corner, so the pipe still
        ' ends at it.
        changes.Add(New VelmeMex.Undo.UndoableChange(supplyPipe.Polyline.LastVertex, "X", pt.RefSupplyPoint.X, supplyPipe.Polyline.LastVertex.X))
        changes.Add(New VelmeMex.Undo.UndoableChange(supplyPipe.Polyline.LastVertex, "Y", pt.RefSupplyPoint.Y, supplyPipe.Polyline.LastVertex.Y))
        changes.Add(New VelmeMex.Undo.UndoableChange(supplyPipe.Polyline.LastVertex, "Z", pt.RefSupplyPoint.Z, supplyPipe.Polyline.LastVertex.Z))

        '3. Add the new fitting:
        Dim newFit As New PipeFitting(pipeTool.Project, "F" & ind2, pt.RefReturnPoint, Nothing, supplyPipe.Floor)
        ' The new fitting sits at the return corner and takes the supply pipe's floor and color.
        newFit.Color = supplyPipe.Color
        changes.Add(VelmeMex.Undo.UndoableChange.AddToList(newFit, pipeTool.Building.Elements))

        '4. Add new Pipe:
        Dim newPipe As ConnectionPipe =
            pipeTool.CreateConnectionPipe(
            name:="P" & ind1,
            flowDirection:=supplyPipe.PipeFluid,
            pLine:=New Geometry.Polyline({pt.RefSupplyPoint, pt.RefReturnPoint}),
            fromElement:=supplyPipe.ToElement, toElement:=newFit, floor:=supplyPipe.Floor)
        ' The new pipe runs straight from the supply corner to the return corner, from the supply
        ' pipe's ToElement to the new fitting, and copies color and route from the supply pipe.
        newPipe.Color = supplyPipe.Color
        newPipe.PipeRoute = supplyPipe.PipeRoute
        changes.Add(VelmeMex.Undo.UndoableChange.AddToList(newPipe, pipeTool.Building.Elements))

        '5.Edit Return ConnectionPipe:
        Dim returnPipe As ConnectionPipe = pt.RefReturnPoint.TopMostElement
        ' The return pipe's first vertex moves to the return corner and, below, its FromElement is
        ' switched to the new fitting so the chain stays connected.
        changes.Add(New VelmeMex.Undo.UndoableChange(returnPipe.Polyline.FirstVertex, "X", pt.RefReturnPoint.X, returnPipe.Polyline.FirstVertex.X))
        changes.Add(New VelmeMex.Undo.UndoableChange(returnPipe.Polyline.FirstVertex, "Y", pt.RefReturnPoint.Y, returnPipe.Polyline.FirstVertex.Y))
        changes.Add(New VelmeMex.Undo.UndoableChange(returnPipe.Polyline.FirstVertex, "Z", pt.RefReturnPoint.Z, returnPipe.Polyline.FirstVertex.Z))
        changes.Add(New VelmeMex.Undo.UndoableChange(returnPipe, "FromElement", newFit, returnPipe.FromElement))

        '6.Fire undo command
        Dim command As New VelmeMex.Architectural.UndoCommands.ArchElementCommand(changes, pipeTool("Msg_ChamferPipe"))
        ' All changes travel in one command, so one undo restores the whole corner.
        pipeTool.RaiseUndoableCommand(command)

        ' The tool ends after a single chamfer.
        pipeTool.DeactivateTool()
    End Sub

    ''' <summary>
    ''' A Nothing point marks the start of the action, when no preview is wanted.
    ''' </summary>
    Public Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        'Do not draw the sketch at the start of the action
        If pt Is Nothing Then Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Return GetChamferAngleFigures(pt)
    End Function

    ''' <summary>
    ''' Reads the first selected item on the active floor as the fitting. finLen is its 2D
    ''' connection offset plus 0.01 base units expressed in the building's length unit.
    ''' </summary>
    Public Function GetChamferAngleFigures(ByVal pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim cp As ConnectionPoint = pt
        Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim fit As PipeFitting = pipeTool.Building.ActiveFloor.Selection.Item(0)
        Dim finLen As Double = fit.ConnectionOffset2D + Units.ConvertFromBaseUnit(0.01, pipeTool.Building.LengthUnit)

        '1. Get fitting axis:
        Dim AtPoint As Point = Nothing
        ' GetAxisPipes gives the fitting's two axis lines, and GetAxisForChamfer turns them into
        ' the two lines drawn from the fitting point.
        Dim axis As Tuple(Of Geometry.Line, Geometry.Line) = fit.GetAxisPipes(Nothing)
        Dim chamferAxis As Tuple(Of Geometry.Line, Geometry.Line) = GetAxisForChamfer(fit.Point, axis)
        Dim ln1 As Geometry.Line = chamferAxis.A
        Dim ln2 As Geometry.Line = chamferAxis.B

        '2. Draw elevation line fitting:
        Dim converted As Boolean = axis.A.IsVertical3D OrElse axis.B.IsVertical3D
        ' In the side view there is no plan geometry to draw over, so a dashed 1.8 by 1.8 square
        ' frames the fitting and both axis lines are drawn with end ticks.
        If converted Then
            finLen = ConvertLengthToChamferView(finLen, axis)
            Dim rect As New Geometry.Rectangle(1.8, 1.8, fit.Point, 0R)
            Dim vdPoly = rect.ToVdPolyline(pipeTool.document, Drawing.Color.Black, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, Drawing.Color.White)
            vdPoly.LineType = pipeTool.document.LineTypes.FindName("DASHED")
            vdPoly.LineTypeScale = 0.1
            figures.Add(vdPoly)

            figures.Add(ln1.ToVdline(pipeTool.document, fit.Color))
            figures.AddRange(GetLineFittingsFigures(pipeTool.document, ln1, fit.Color, finLen))

            figures.Add(ln2.ToVdline(pipeTool.document, fit.Color))
            figures.AddRange(GetLineFittingsFigures(pipeTool.document, ln2, fit.Color, finLen))
        End If


        '3. Find new wall line:
        Dim wallLine As Geometry.Line = Nothing
        ' minLen, the shorter axis line, bounds both the guide line and the chamfer line.
        Dim minLen As Double = Math.Min(ln1.Length, ln2.Length)
        ' Off the guide line, the guide runs from the fitting point to a point reached by stepping
        ' minLen/2 along each axis. With axes at 0 and pi/2 and minLen 2 from the origin, it ends
        ' at (1,1), on the bisector.
        If pt.WallLine Is Nothing Then
            'If ConnectionPoint is not on a wall then draw the new wall line at middle of distance of the 2 lines (fitting's axis)
            Dim refPoint As Point = ln1.FromPoint.Polar(ln1.Angle, minLen / 2)
            refPoint = refPoint.Polar(ln2.Angle, minLen / 2)
            wallLine = New Geometry.Line(ln1.FromPoint, refPoint)
        Else
            'If ConnectionPoint is on a wall then start drawing the wall line from ConnectionPoint and increase the length at direction of NewPoint
            wallLine = pt.WallLine
            'Draw new wall line:
            figures.AddRange(Architectural.Sketches.ActionDrawFigures.GetSnapToWallLineFigures(pipeTool.document, pt.TogPoint))

            'Draw new wall line crossing not only the ConnectionPoint but its flip:
            Dim wallLineD As New Geometry.Line(pt, pt.Polar(wallLine.Angle + HalfPi, 0.001))
            ' The chamfer line starts 0.001 long, perpendicular to the wall line through pt. It is
            ' then stretched by 2*minLen less that length so it can cross both axis lines.
            wallLineD = wallLineD.GetExtended(2 * minLen - wallLineD.Length)
            Dim vdwallLineD = wallLineD.ToVdline(pipeTool.document, Drawing.Color.Black, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
            vdwallLineD.LineType = pipeTool.document.LineTypes.FindName("DASHED")
            vdwallLineD.LineTypeScale = 0.1
            figures.Add(vdwallLineD)

            'Draw distances PointSupply-CornerPoint (using the wall line crossing the flip)
            Dim Corner1 As Geometry.Point = Nothing
            Dim Corner2 As Geometry.Point = Nothing
            ' Corners are where the chamfer line meets each axis line after GetExtended(-2 *
            ' finLen), keeping them clear of the fitting's connection ends.
            wallLineD.Intersects(ln1.GetExtended(-2 * finLen), Corner1, True, Geometry.Line.IntersectionType.LinexLine)
            wallLineD.Intersects(ln2.GetExtended(-2 * finLen), Corner2, True, Geometry.Line.IntersectionType.LinexLine)
            ' Without both intersections no lengths are shown; only the guide and chamfer lines
            ' are drawn.
            If Corner1 IsNot Nothing AndAlso Corner2 IsNot Nothing Then
                ' The displayed chamfer length is measured in the drawn view and, in the side
                ' view, converted back to a real length.
                Dim WallChamfer As Double = Corner1.Distance2D(Corner2)
                If converted Then WallChamfer = ConvertLengthFromChamferView(WallChamfer, axis)
                Dim distance As New Architectural.Sketches.Distance(Corner1, Corner2, pipeTool.PixelSize * 8.5, pipeTool.Building.LengthUnitDescription, 3, 0.05, True, True, "", WallChamfer)
                figures.AddRange(distance.GetSketch(pipeTool.document))

                figures.AddRange(Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(pipeTool.document, Corner1.TogPoint))
                ' Each axis line is split by its corner into two labeled lengths, one to each end
                ' of the line.
                Dim L1ChamferLen1 As Double = ln1.ToPoint.Distance2D(Corner1)
                If converted Then L1ChamferLen1 = ConvertLengthFromChamferView(L1ChamferLen1, axis)
                distance = New Architectural.Sketches.Distance(ln1.ToPoint, Corner1, pipeTool.PixelSize * 8.5, pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", L1ChamferLen1)
                figures.AddRange(distance.GetSketch(pipeTool.document))
                Dim L1ChamferLen2 As Double = Corner1.Distance2D(ln1.FromPoint)
                If converted Then L1ChamferLen2 = ConvertLengthFromChamferView(L1ChamferLen2, axis)
                distance = New Architectural.Sketches.Distance(Corner1, ln1.FromPoint, pipeTool.PixelSize * 8.5, pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", L1ChamferLen2)
                figures.AddRange(distance.GetSketch(pipeTool.document))

                figures.AddRange(Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(pipeTool.document, Corner2.TogPoint))
                Dim L2ChamferLen1 As Double = ln2.FromPoint.Distance2D(Corner2)
                If converted Then L2ChamferLen1 = ConvertLengthFromChamferView(L2ChamferLen1, axis)
                distance = New Architectural.Sketches.Distance(ln2.FromPoint, Corner2, pipeTool.PixelSize * 8.5, pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", L2ChamferLen1)
                figures.AddRange(distance.GetSketch(pipeTool.document))
                Dim L2ChamferLen2 As Double = Corner2.Distance2D(ln2.ToPoint)
                If converted Then L2ChamferLen2 = ConvertLengthFromChamferView(L2ChamferLen2, axis)
                distance = New Architectural.Sketches.Distance(Corner2, ln2.ToPoint, pipeTool.PixelSize * 8.5, pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", L2ChamferLen2)
                figures.AddRange(distance.GetSketch(pipeTool.document))
            End If
        End If

        ' The guide line is drawn in every case, light blue and dashed, over the rest of the
        ' preview.
        Dim wallLineVd = wallLine.ToVdline(pipeTool.document, Drawing.Color.LightBlue, VectorDraw.Professional.Constants.VdConstLineWeight.LW_40)
        wallLineVd.LineType = pipeTool.document.LineTypes.FindName("DASHED")
        wallLineVd.LineTypeScale = 0.1
        figures.Add(wallLineVd)

        Return figures
    End Function

    ''' <summary>
    ''' Draws a cross tick fitLen in from each end of the line, perpendicular to it and fitLen long
    ''' in total. With fitLen 0.4, each tick sits 0.4 from its end and reaches 0.2 to either side.
    ''' </summary>
    Public Function GetLineFittingsFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, Line As Geometry.Line, color As Color, fitLen As Double) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim SideLen As Double = fitLen / 2
        Dim FromLn1 As Point = Line.FromPoint.Polar(Line.Angle, fitLen).Polar(Line.Angle + HalfPi, SideLen)
        Dim FromLn2 As Point = Line.FromPoint.Polar(Line.Angle, fitLen).Polar(Line.Angle - HalfPi, SideLen)
        figures.Add(New Geometry.Line(FromLn1, FromLn2).ToVdline(doc, color))

        Dim ToLn1 As Point = Line.ToPoint.Polar(Line.Angle + Math.PI, fitLen).Polar(Line.Angle + HalfPi, SideLen)
        Dim ToLn2 As Point = Line.ToPoint.Polar(Line.Angle + Math.PI, fitLen).Polar(Line.Angle - HalfPi, SideLen)
        figures.Add(New Geometry.Line(ToLn1, ToLn2).ToVdline(doc, color))

        Return figures
    End Function

    ''' <summary>
    ''' For two non-vertical axes, A is flipped so that, like B, it runs from its fitting end
    ''' outward. Otherwise a side view is built at the fitting point: the other pipe points left
    ''' (angle pi) and the vertical pipe points up or down according to its Z direction.
    ''' </summary>
    Private Function GetAxisForChamfer(ByVal fittingPoint As Point, ByVal originalAxis As Tuple(Of Geometry.Line, Geometry.Line)) As Tuple(Of Geometry.Line, Geometry.Line)
        Dim ch As New Tuple(Of Geometry.Line, Geometry.Line)(Nothing, Nothing)
        If Not originalAxis.A.IsVertical3D AndAlso Not originalAxis.B.IsVertical3D Then
            ch.A = originalAxis.A.GetFlipped
            ch.B = originalAxis.B
        Else
            Dim VerticalLine As Geometry.Line = Nothing
            Dim VerticalLineReversed As Geometry.Line = Nothing
            If originalAxis.A.IsVertical3D Then
                VerticalLine = originalAxis.A
                VerticalLineReversed = originalAxis.B.GetFlipped
            Else
                VerticalLine = originalAxis.B.GetFlipped
                VerticalLineReversed = originalAxis.A
            End If
            Dim Ch1From As Point = fittingPoint
            Dim Ch1Len As Double = ConvertLengthToChamferView(VerticalLineReversed.Length, originalAxis)
            ch.A = New Geometry.Line(Ch1From, Ch1From.Polar(Math.PI, Ch1Len))
            ' Upward when the vertical line's FromPoint is higher than its ToPoint, downward
            ' otherwise.
            Dim Ch2Angle As Double = If(VerticalLine.FromPoint.Z > VerticalLine.ToPoint.Z, HalfPi, -HalfPi)
            Dim Ch2Len As Double = ConvertLengthToChamferView(VerticalLine.Length, originalAxis)
            ch.B = New Geometry.Line(Ch1From, Ch1From.Polar(Ch2Angle, Ch2Len))
        End If
        Return ch
    End Function

    ''' <summary>
    ''' Scales so the longer original axis becomes 0.8 drawing units. With axes of 5 and 2, they are
    ''' drawn as 0.8 and 0.32.
    ''' </summary>
    Private Function ConvertLengthToChamferView(ByVal len As Double, ByVal originalAxis As Tuple(Of Geometry.Line, Geometry.Line)) As Double
        'The drawing view of the chamfer will be 0.8 of plan view:
        Return len * 0.8 / Math.Max(originalAxis.A.Length, originalAxis.B.Length)
    End Function

    ''' <summary>
    ''' Exact inverse of ConvertLengthToChamferView: with axes of 5 and 2, a drawn length of 0.32
    ''' returns 0.32 * 5 / 0.8 = 2.
    ''' </summary>
    Private Function ConvertLengthFromChamferView(ByVal len As Double, ByVal originalAxis As Tuple(Of Geometry.Line, Geometry.Line)) As Double
        'The plan view will be 1.25 of drawing view of the chamfer:
        Return len * Math.Max(originalAxis.A.Length, originalAxis.B.Length) / 0.8
    End Function
#End Region

#Region "Snaps"

    ''' <summary>
    ''' Updates point in place. A snap requires the cursor within the proximity threshold of the
    ''' guide line and a chamfer line that meets both axis lines. Only then are WallLine,
    ''' TopMostElement and both reference points set.
    ''' </summary>
    Public Overrides Sub TestForSnaps(ByRef point As ConnectionPoint)
        ' The threshold is set in pixels and turned into drawing units, so 10 pixels at a pixel
        ' size of 0.02 gives 0.2.
        Dim maxTol As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize
        Dim fit As PipeFitting = pipeTool.Building.ActiveFloor.Selection.Item(0)
        Dim finLen As Double = fit.ConnectionOffset2D + Units.ConvertFromBaseUnit(0.01, pipeTool.Building.LengthUnit)

        '1. Get fitting axis:
        Dim AtPoint As Point = Nothing
        Dim pipes As Tuple(Of ConnectionPipe, ConnectionPipe) = Nothing
        ' pipes is later read as the supply (A) and return (B) pipes that match the two axis
        ' lines.
        Dim axis As Tuple(Of Geometry.Line, Geometry.Line) = fit.GetAxisPipes(pipes)
        Dim converted As Boolean = axis.A.IsVertical3D OrElse axis.B.IsVertical3D
        If converted Then finLen = ConvertLengthToChamferView(finLen, axis)

        '2. Find wall line:
        Dim chamferAxis As Tuple(Of Geometry.Line, Geometry.Line) = GetAxisForChamfer(fit.Point, axis)
        Dim ln1 As Geometry.Line = chamferAxis.A
        Dim ln2 As Geometry.Line = chamferAxis.B
        Dim minLen As Double = Math.Min(ln1.Length, ln2.Length)
        Dim refPoint As Point = ln1.FromPoint.Polar(ln1.Angle, minLen / 2)
        refPoint = refPoint.Polar(ln2.Angle, minLen / 2)
        ' The snapping guide runs from the bisector midpoint back to a point finLen out from the
        ' fitting point, along the same direction.
        Dim wallLine As New Geometry.Line(refPoint, ln1.FromPoint.Polar(ln1.FromPoint.GetAngle(refPoint), finLen))

        Dim proj As Point = DirectCast(point, Point).GetProjection(wallLine, False)
        ' On a snap the cursor is moved onto the projection in X and Y, and the chamfer line is
        ' built through it as in the preview.
        If proj IsNot Nothing AndAlso proj.Distance2D(point) < maxTol Then
            '3. If elevation exists, the check if we can snap to some existing corner line.
            'Check if new corner line exists:
            DirectCast(point, Point).X = proj.X
            DirectCast(point, Point).Y = proj.Y
            Dim wallLineD As New Geometry.Line(point, point.Polar(wallLine.Angle + HalfPi, 0.001))
            wallLineD = wallLineD.GetExtended(2 * minLen - wallLineD.Length)
            Dim Corner1 As Geometry.Point = Nothing
            Dim Corner2 As Geometry.Point = Nothing
            wallLineD.Intersects(ln1.GetExtended(-2 * finLen), Corner1, True, Geometry.Line.IntersectionType.LinexLine)
            wallLineD.Intersects(ln2.GetExtended(-2 * finLen), Corner2, True, Geometry.Line.IntersectionType.LinexLine)

            If Corner1 IsNot Nothing AndAlso Corner2 IsNot Nothing Then
                'If there is a corner line,then we have a snap:
                Dim L1ChamferLen1 As Double = ln1.FromPoint.Distance2D(Corner1)
                Dim L2ChamferLen1 As Double = ln2.FromPoint.Distance2D(Corner2)
                ' Lengths measured in the side view are scaled back to real lengths before placing
                ' the corners.
                If converted Then
                    L1ChamferLen1 = ConvertLengthFromChamferView(L1ChamferLen1, axis)
                    L2ChamferLen1 = ConvertLengthFromChamferView(L2ChamferLen1, axis)
                End If
                ' Corners are rebuilt on the real axes, measured from A's ToPoint along flipped A
                ' and from B's FromPoint along B, so side-view coordinates never reach the model.
                Corner1 = New Point
                Corner1.SetOffsetFrom(axis.A.ToPoint, axis.A.GetFlipped, L1ChamferLen1)
                Corner2 = New Point
                Corner2.SetOffsetFrom(axis.B.FromPoint, axis.B, L2ChamferLen1)

                ' The snapped point takes the supply pipe's elevation. In plan view each corner
                ' also takes its own pipe's elevation; in the side view the corners keep the Z
                ' from SetOffsetFrom.
                point.Z = pipes.A.Elevation
                point.WallLine = wallLine
                point.TopMostElement = fit
                ' These reference points and their pipes are exactly what ChamferPipe reads to
                ' move vertices and wire the new elements.
                point.RefSupplyPoint = New ConnectionPoint(Corner1)
                point.RefSupplyPoint.TopMostElement = pipes.A
                If Not converted Then DirectCast(point.RefSupplyPoint, Point).Z = pipes.A.Elevation
                point.RefReturnPoint = New ConnectionPoint(Corner2)
                point.RefReturnPoint.TopMostElement = pipes.B
                If Not converted Then DirectCast(point.RefReturnPoint, Point).Z = pipes.B.Elevation
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
