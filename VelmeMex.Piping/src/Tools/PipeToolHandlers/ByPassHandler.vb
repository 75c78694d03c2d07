' Lets the user replace the last segment of the selected connection pipe with a rectangular bypass
' loop, using three clicks. TestForSnaps pulls the cursor onto the pipe for the first two clicks.
' For a non-vertical segment it then stores each point's offset corner as that point's RefPoint.
' MouseUp collects the clicks in pipeTool.Points, GetActionDrawFigures previews the current stage,
' and ByPassPipe builds the new elements once three points exist. A segment that is vertical in 3D
' has no length in plan, so every method draws a 0.8-long plan line beside it and scales distances
' on that line back to real lengths.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VelmeMex.Products
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports Rectangle = VelmeMex.Geometry.Rectangle

Namespace Tools.PipeToolHandlers
Friend Class ByPassHandler
    Inherits PipeToolHandler

    Sub New(pipeTool As PipeTool)
        MyBase.New(pipeTool)
    End Sub

    ''' <summary>
    ''' The first two clicks count only if they land on a connection pipe. The third click is
    ''' accepted anywhere once the offset corners are known, and builds the bypass.
    ''' </summary>
    Public Overrides Sub MouseUp(pt As ConnectionPoint)
        ' While fewer than two points exist, a rejected click adds nothing, so the stage does not
        ' advance and the user can simply click again.
        If Me.pipeTool.Points.Count < 2 Then
            If pt.ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe Then
                Me.pipeTool.Points.Add(pt)
            End If
        Else
            ' A horizontal bypass needs both corners from TestForSnaps before the third click is
            ' taken. A vertical segment needs none, because ByPassPipe derives its corners from
            ' the third click itself.
            If Not Me.SelectedPipe.GetFinalPolyline3D().LastSegment.IsVertical3D AndAlso (DirectCast(Me.pipeTool.Points(0), ConnectionPoint).RefPoint Is Nothing OrElse DirectCast(Me.pipeTool.Points(1), ConnectionPoint).RefPoint Is Nothing) Then Return
            Me.pipeTool.Points.Add(pt)
            Me.ByPassPipe(Me.pipeTool.Points)
        End If
    End Sub

    ''' <summary>
    ''' Reads the first item of the active floor's selection on every access and assumes it is a
    ''' ConnectionPipe; every method of this handler works on that pipe's last 3D segment.
    ''' </summary>
    Private ReadOnly Property SelectedPipe As ConnectionPipe
        Get
            Return Me.pipeTool.Building.ActiveFloor.Selection(0)
        End Get
    End Property

    ''' <summary>
    ''' Builds the chain FromElement, pipe, fitting, pipe, elbow, pipe, elbow, pipe, fitting, pipe,
    ''' ToElement. That is five pipes and four fittings replacing the selected pipe, recorded as one
    ''' undoable command, after which the tool is deactivated.
    ''' </summary>
    Public Sub ByPassPipe(points As List(Of aPoint))
        If points.Count < 3 Then Return
        ' TestForSnaps sets TopMostElement to the selected pipe only when it snaps a point onto
        ' it, so points taken elsewhere make this a no-op.
        If Not points(0).TopMostElement Is Me.SelectedPipe OrElse Not points(1).TopMostElement Is Me.SelectedPipe Then Return
        Dim pipeInVerticalView As Boolean = Me.SelectedPipe.GetFinalPolyline3D().LastSegment.IsVertical3D
        Dim originalLastSegment As Line = Me.SelectedPipe.GetFinalPolyline3D().LastSegment
        Dim byPassPipeLine As Line = Me.GetByPassPipeLine(originalLastSegment)
        Dim ptConn1 As aPoint = points(0)
        Dim ptConn2 As aPoint = points(1)
        Dim ptElbow1 As Point = Nothing
        Dim ptElbow2 As Point = Nothing
        ' Orders the two pipe points so that ptConn1 is the one nearer the start of the line. The
        ' first new pipe then runs from the segment's FromPoint to ptConn1 without doubling back.
        If byPassPipeLine.FromPoint.GetClosest(ptConn1, ptConn2) Is ptConn2 Then
            swap(ptConn1, ptConn2)
        End If
        If pipeInVerticalView Then
            ' Distances clicked on the 0.8-long view line are scaled to the real segment. For
            ' example, on a 3.0-long pipe a click 0.2 from the view line's start becomes 0.2 × 3.0
            ' / 0.8 = 0.75 along the pipe from its FromPoint.
            Dim distConn1 As Double = Me.ConvertLengthFromByPassView(ptConn1.Distance2D(byPassPipeLine.FromPoint), originalLastSegment)
            ptConn1.SetOffsetFrom(originalLastSegment.FromPoint, originalLastSegment, distConn1)
            Dim distConn2 As Double = Me.ConvertLengthFromByPassView(ptConn2.Distance2D(byPassPipeLine.FromPoint), originalLastSegment)
            ptConn2.SetOffsetFrom(originalLastSegment.FromPoint, originalLastSegment, distConn2)
            ptElbow1 = New Point(ptConn1)
            ptElbow2 = New Point(ptConn2)
            ' The third click's plan offset from the pipe, with both ends flattened to Z = 0,
            ' gives the direction and length by which both connection points are moved to form the
            ' elbows.
            Dim plConnector As New Line(originalLastSegment.FromPoint, points(2), "")
            plConnector.FromPoint.Z = 0
            plConnector.ToPoint.Z = 0
            ptElbow1.SetOffset(plConnector, plConnector.Length)
            ptElbow2.SetOffset(plConnector, plConnector.Length)
        Else
            ' For a non-vertical segment the elbows are the projected corners that TestForSnaps
            ' stored on the two points; without them nothing is built.
            ptElbow1 = DirectCast(ptConn1, ConnectionPoint).RefPoint
            ptElbow2 = DirectCast(ptConn2, ConnectionPoint).RefPoint
            If ptElbow1 Is Nothing OrElse ptElbow2 Is Nothing Then Return
        End If
        ' Names continue from the current element counts. With 7 pipes and 3 fittings already in
        ' the building, the new pipes are P8 to P12 and the fittings F4 to F7.
        Dim cntPipes As Integer = Me.pipeTool.Building.CountElements(GetType(ConnectionPipe)) + 1
        Dim cntFittings As Integer = Me.pipeTool.Building.CountElements(GetType(PipeFitting)) + 1
        Dim lstChange As New List(Of UndoableChange)
        Dim cConn1 As New PipeFitting(Me.SelectedPipe.Project, String.Format("F{0}", cntFittings), ptConn1, Nothing, Me.SelectedPipe.Floor)
        cConn1.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cConn1, Me.pipeTool.Building.Elements))
        cntFittings += 1
        ' The first new pipe inherits the original's start element and inlet accessories, and the
        ' last inherits its end element and outlet accessories. The loop between them keeps only
        ' route, fluid and colour.
        Dim cPipe1 As ConnectionPipe = Me.pipeTool.CreateConnectionPipe(String.Format("P{0}", cntPipes), Me.SelectedPipe.PipeFluid, originalLastSegment.FromPoint, ptConn1, Me.SelectedPipe.FromElement, cConn1, Me.SelectedPipe.Floor)
        cPipe1.PipeRoute = Me.SelectedPipe.PipeRoute
        cPipe1.Color = Me.SelectedPipe.Color
        cPipe1.InletAccessories.AddRange(Me.SelectedPipe.InletAccessories)
        lstChange.Add(UndoableChange.AddToList(cPipe1, Me.pipeTool.Building.Elements))
        cntPipes += 1
        Dim cElbow1 As New PipeFitting(Me.SelectedPipe.Project, String.Format("F{0}", cntFittings), ptElbow1, Nothing, Me.SelectedPipe.Floor)
        cElbow1.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cElbow1, Me.pipeTool.Building.Elements))
        cntFittings += 1
        cPipe1 = Me.pipeTool.CreateConnectionPipe(String.Format("P{0}", cntPipes), Me.SelectedPipe.PipeFluid, ptConn1, ptElbow1, cConn1, cElbow1, Me.SelectedPipe.Floor)
        cPipe1.PipeRoute = Me.SelectedPipe.PipeRoute
        cPipe1.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cPipe1, Me.pipeTool.Building.Elements))
        cntPipes += 1
        Dim cElbow2 As New PipeFitting(Me.SelectedPipe.Project, String.Format("F{0}", cntFittings), ptElbow2, Nothing, Me.SelectedPipe.Floor)
        cElbow2.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cElbow2, Me.pipeTool.Building.Elements))
        cntFittings += 1
        cPipe1 = Me.pipeTool.CreateConnectionPipe(String.Format("P{0}", cntPipes), Me.SelectedPipe.PipeFluid, ptElbow1, ptElbow2, cElbow1, cElbow2, Me.SelectedPipe.Floor)
        cPipe1.PipeRoute = Me.SelectedPipe.PipeRoute
        cPipe1.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cPipe1, Me.pipeTool.Building.Elements))
        cntPipes += 1
        Dim cConn2 As New PipeFitting(Me.SelectedPipe.Project, String.Format("F{0}", cntFittings), ptConn2, Nothing, Me.SelectedPipe.Floor)
        cConn2.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cConn2, Me.pipeTool.Building.Elements))
        cntFittings += 1
        cPipe1 = Me.pipeTool.CreateConnectionPipe(String.Format("P{0}", cntPipes), Me.SelectedPipe.PipeFluid, ptElbow2, ptConn2, cElbow2, cConn2, Me.SelectedPipe.Floor)
        cPipe1.PipeRoute = Me.SelectedPipe.PipeRoute
        cPipe1.Color = Me.SelectedPipe.Color
        lstChange.Add(UndoableChange.AddToList(cPipe1, Me.pipeTool.Building.Elements))
        cntPipes += 1
        cPipe1 = Me.pipeTool.CreateConnectionPipe(String.Format("P{0}", cntPipes), Me.SelectedPipe.PipeFluid, ptConn2, originalLastSegment.ToPoint, cConn2, Me.SelectedPipe.ToElement, Me.SelectedPipe.Floor)
        cPipe1.PipeRoute = Me.SelectedPipe.PipeRoute
        cPipe1.Color = Me.SelectedPipe.Color
        cPipe1.OutletAccessories.AddRange(Me.SelectedPipe.OutletAccessories)
        lstChange.Add(UndoableChange.AddToList(cPipe1, Me.pipeTool.Building.Elements))
        cntPipes += 1
        ' The original pipe's removal goes into the same change list as the additions, so one undo
        ' restores it and drops all nine new elements.
        lstChange.Add(UndoableChange.RemoveFromList(Me.SelectedPipe, Me.pipeTool.Building.Elements))
        Me.SelectedPipe.PipeRoute.NeedsResketch = True

        ' All changes are raised as a single ArchElementCommand, so the whole bypass is one undo
        ' step.
        Dim cmd As New ArchElementCommand(lstChange, Me.pipeTool("Msg_ByPassPipe"))
        Me.pipeTool.RaiseUndoableCommand(cmd)
        Me.pipeTool.DeactivateTool()
    End Sub

    Private Shared Sub swap(Of T)(ByRef a As T, ByRef b As T)
        Dim tmp As T = a
        a = b
        b = tmp
    End Sub

    ''' <summary>
    ''' The preview depends on progress. With fewer than two points it dimensions along the pipe,
    ''' with two it previews the offset, or the connector line when the pipe is vertical.
    ''' </summary>
    Public Function GetByPassFigures(pt As aPoint) As List(Of vdFigure)
        Dim pt1 As ConnectionPoint = pt
        Dim figures As New List(Of vdFigure)
        Dim pipeInVertView As Boolean = Me.SelectedPipe.GetFinalPolyline3D().LastSegment.IsVertical3D
        Dim originalLastSegment As Line = Me.SelectedPipe.GetFinalPolyline3D().LastSegment
        Dim byPassPipeLine As Line = Me.GetByPassPipeLine(originalLastSegment)
        If Me.pipeTool.Points.Count < 2 Then
            ' For a vertical segment, a dashed 1.8 by 1.8 square is drawn around the pipe's plan
            ' position, together with the 0.8-long view line in the pipe's colour, so the user has
            ' something to click on.
            If pipeInVertView Then
                Dim ptConnector As New Point(Me.SelectedPipe.FromPoint) With {
                        .Z = 0
                    }
                Dim rectConnectors As New Rectangle(1.8, 1.8, ptConnector, 0)
                Dim vdrect As vdPolyline = rectConnectors.ToVdPolyline(Me.pipeTool.document, Color.Black, VdConstLineWeight.vdLineWeight_000, Color.White)
                vdrect.LineType = Me.pipeTool.document.LineTypes.FindName("DASHED")
                vdrect.LineTypeScale = 0.1
                figures.Add(vdrect)
                figures.Add(byPassPipeLine.ToVdline(Me.pipeTool.document, Me.SelectedPipe.Color))
            End If
            If Not pt.TopMostElement Is Nothing Then
                figures.AddRange(ActionDrawFigures.GetSnapToWallLineFigures(Me.pipeTool.document, pt.TogPoint))
            End If
            ' Before the first click, two dimensions show the distance from each end of the line
            ' to the cursor. When the pipe is vertical, the label values are converted back to
            ' real pipe lengths.
            If Me.pipeTool.Points.Count = 0 Then
                If Not pt.TopMostElement Is Nothing Then
                    Dim dist As Double = byPassPipeLine.FromPoint.Distance2D(pt)
                    If pipeInVertView Then dist = Me.ConvertLengthFromByPassView(dist, originalLastSegment)
                    Dim criticalVelmeMex As New Architectural.Sketches.Distance(byPassPipeLine.FromPoint, pt, Me.pipeTool.document.ActiveLayOut.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", dist)
                    figures.AddRange(criticalVelmeMex.GetSketch(Me.pipeTool.document))
                    dist = pt.Distance2D(byPassPipeLine.ToPoint)
                    If pipeInVertView Then dist = Me.ConvertLengthFromByPassView(dist, originalLastSegment)
                    criticalVelmeMex = New Architectural.Sketches.Distance(pt, byPassPipeLine.ToPoint, Me.pipeTool.document.ActiveLayOut.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", dist)
                    figures.AddRange(criticalVelmeMex.GetSketch(Me.pipeTool.document))
                End If
            Else
                ' After the first click, the line is split at the first point and at the cursor,
                ' and each piece gets its own dimension, so the user sees both gaps and the span
                ' between the points.
                figures.AddRange(ActionDrawFigures.GetSnapToPointFigures(Me.pipeTool.document, DirectCast(Me.pipeTool.Points(0), Point).TogPoint))
                If Not pt.TopMostElement Is Nothing Then
                    For Each plnSplit As Line In byPassPipeLine.Split(DirectCast(Me.pipeTool.Points(0), Point), DirectCast(pt, Point))
                        Dim dist As Double = plnSplit.FromPoint.Distance2D(plnSplit.ToPoint)
                        If pipeInVertView Then dist = Me.ConvertLengthFromByPassView(dist, originalLastSegment)
                        Dim criticalVelmeMex As New Architectural.Sketches.Distance(plnSplit.FromPoint, plnSplit.ToPoint, Me.pipeTool.document.ActiveLayOut.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True, "", dist)
                        figures.AddRange(criticalVelmeMex.GetSketch(Me.pipeTool.document))
                    Next
                End If
            End If
        ElseIf Me.pipeTool.Points.Count = 2 AndAlso Not pipeInVertView Then
            If Not pipeInVertView Then
                For Each ptSnap As aPoint In Me.pipeTool.Points
                    figures.AddRange(ActionDrawFigures.GetSnapToPointFigures(Me.pipeTool.document, DirectCast(ptSnap, Point).TogPoint))
                Next
                Dim cc1 As ConnectionPoint = Me.pipeTool.Points(0)
                Dim cc2 As ConnectionPoint = Me.pipeTool.Points(1)
                ' The horizontal offset preview appears only once TestForSnaps has computed both
                ' corners. It draws dashed legs from each pipe point to its corner, a solid line
                ' between the corners, and a dimension on each.
                If Not cc1.RefPoint Is Nothing AndAlso Not cc2.RefPoint Is Nothing Then
                    Dim pl As New Line(Me.pipeTool.Points(0), cc1.RefPoint)
                    Dim cVdLn As vdLine = pl.ToVdline(Me.pipeTool.document, Color.Black)
                    cVdLn.LineType = Me.pipeTool.document.LineTypes.FindName("DASHED")
                    cVdLn.LineTypeScale = 0.1
                    figures.Add(cVdLn)
                    Dim crit1 As New Architectural.Sketches.Distance(pl.FromPoint, pl.ToPoint, Me.pipeTool.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True)
                    figures.AddRange(crit1.GetSketch(Me.pipeTool.document))
                    pl = New Line(Me.pipeTool.Points(1), cc2.RefPoint)
                    cVdLn = pl.ToVdline(Me.pipeTool.document, Color.Black)
                    cVdLn.LineType = Me.pipeTool.document.LineTypes.FindName("DASHED")
                    cVdLn.LineTypeScale = 0.1
                    figures.Add(cVdLn)
                    crit1 = New Architectural.Sketches.Distance(pl.ToPoint, pl.FromPoint, Me.pipeTool.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True)
                    figures.AddRange(crit1.GetSketch(Me.pipeTool.document))
                    pl = New Line(cc1.RefPoint, cc2.RefPoint)
                    figures.Add(pl.ToVdline(Me.pipeTool.document, Color.Black))
                    crit1 = New Architectural.Sketches.Distance(pl.FromPoint, pl.ToPoint, Me.pipeTool.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True)
                    figures.AddRange(crit1.GetSketch(Me.pipeTool.document))
                End If
            End If
        Else
            ' This branch serves a vertical segment once two points exist, and any later call. It
            ' draws a dashed line from the segment's FromPoint to the cursor with its length,
            ' which is the offset ByPassPipe will apply to both elbows.
            Dim criticalPipe As New Line(originalLastSegment.FromPoint, DirectCast(pt, Point))
            Dim plVdl As vdLine = criticalPipe.ToVdline(Me.pipeTool.document, Color.Black)
            plVdl.LineType = Me.pipeTool.document.LineTypes.FindName("DASHED")
            plVdl.LineTypeScale = 0.1
            figures.Add(plVdl)
            figures.AddRange(ActionDrawFigures.GetSnapToPointFigures(Me.pipeTool.document, DirectCast(pt, Point).TogPoint))
            Dim criticalVelmeMex As New Architectural.Sketches.Distance(criticalPipe.FromPoint, criticalPipe.ToPoint, Me.pipeTool.PixelSize * 8.5, Me.pipeTool.Building.LengthUnitDescription, 3, 0.02, True, True)
            figures.AddRange(criticalVelmeMex.GetSketch(Me.pipeTool.document))
            If pt.SnappedToRuler Then
                figures.AddRange(ActionDrawFigures.GetSnapToRulerFigures(Me.pipeTool.document, pt.TogPoint, pt.GetAngle(originalLastSegment.FromPoint)))
            End If
        End If
        Return figures
    End Function

    ''' <summary>
    ''' For a vertical segment, returns a plan line of length 0.8 centred on the pipe's FromPoint at
    ''' Z = 0. It reaches 0.4 to each side at angles −π/2 and π/2. It is flipped when the pipe's
    ''' FromPoint is higher than its ToPoint, so the line's direction follows the pipe's direction.
    ''' A non-vertical segment is returned as it is.
    ''' </summary>
    Private Function GetByPassPipeLine(originalPipeLine As Line) As Line
        If originalPipeLine.IsVertical3D Then
            Dim len As Double = Me.ConvertLengthToByPassView(originalPipeLine.Length, originalPipeLine)
            Dim ptBase As New Point(originalPipeLine.FromPoint) With {
                    .Z = 0
                }
            Dim byPassPipeLine As New Line(ptBase.Polar(-System.Math.PI / 2, len / 2), ptBase.Polar(System.Math.PI / 2, len / 2))
            If originalPipeLine.FromPoint.Z > originalPipeLine.ToPoint.Z Then
                byPassPipeLine.Flip()
            End If
            Return byPassPipeLine
        Else
            Return originalPipeLine
        End If
    End Function

    ''' <summary>
    ''' The view length is 0.8 times len as a fraction of the segment length, so the full segment
    ''' always maps to 0.8. For example, 3.0 on a 3.0-long pipe gives 0.8.
    ''' </summary>
    Private Function ConvertLengthToByPassView(len As Double, originalPipeLine As Line) As Double
        Return (len * 0.8) / originalPipeLine.Length
    End Function

    ''' <summary>
    ''' This is the inverse of ConvertLengthToByPassView. For example, 0.4 on a 3.0-long pipe gives
    ''' 0.4 × 3.0 / 0.8 = 1.5, half the pipe.
    ''' </summary>
    Private Function ConvertLengthFromByPassView(len As Double, originalPipeLine As Line) As Double
        Return len * originalPipeLine.Length / 0.8
    End Function

    ''' <summary>
    ''' Returns an empty list when there is no cursor point, so GetByPassFigures never receives
    ''' Nothing.
    ''' </summary>
    Public Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of vdFigure)
        If pt Is Nothing Then Return New List(Of vdFigure)
        Return Me.GetByPassFigures(pt)
    End Function

    ''' <summary>
    ''' Adjusts the cursor point in place according to the stage. With fewer than two points, it
    ''' snaps onto the pipe or view line. With two points on a non-vertical segment, it recomputes
    ''' both corners. After that, it only snaps to rulers from the segment's start.
    ''' </summary>
    Public Overrides Sub TestForSnaps(ByRef ret As ConnectionPoint)
        ' The snap distance is a pixel threshold converted to drawing units, so snapping feels the
        ' same at any zoom.
        Dim closestDist As Double = Me.pipeTool.Building.DefaultValues.PointProximityThresholdPixels * Me.pipeTool.PixelSize
        Dim pipeInVertView As Boolean = Me.SelectedPipe.GetFinalPolyline3D().LastSegment.IsVertical3D
        Dim originalLastSegment As Line = Me.SelectedPipe.GetFinalPolyline3D().LastSegment
        Dim byPassPipeLine As Line = Me.GetByPassPipeLine(originalLastSegment)
        If Me.pipeTool.Points.Count < 2 Then
            ' A cursor within the threshold is moved onto the line and tagged with the selected
            ' pipe. ByPassPipe later requires that tag. Z is set to 0 in the vertical view,
            ' because the view line lies at Z = 0, and to the pipe elevation otherwise.
            Dim ptProj As Point = DirectCast(ret, Point).GetProjection(byPassPipeLine, False)
            If Not ptProj Is Nothing AndAlso ptProj.Distance2D(ret) <= closestDist Then
                ret.Type = aPoint.PointType.CriticalPipe
                ret.TopMostElement = Me.SelectedPipe
                DirectCast(ret, Point).X = ptProj.X
                DirectCast(ret, Point).Y = ptProj.Y
                DirectCast(ret, Point).Z = If(pipeInVertView, 0, Me.SelectedPipe.Elevation)
            End If
        ElseIf Me.pipeTool.Points.Count = 2 AndAlso Not pipeInVertView Then
            If Not pipeInVertView Then
                ' Both pipe points are shifted by the cursor's offset from their midpoint, which
                ' gives a line parallel to them through the cursor. Each point is then projected
                ' perpendicularly onto that line. For example, with points (0,0) and (4,0) and the
                ' cursor at (3,2), the midpoint is (2,0) and the shifted points are (1,2) and
                ' (5,2). The projected corners are (0,2) and (4,2), so only the perpendicular
                ' offset of 2 counts.
                Dim originalConnectorLine As New Line(Me.pipeTool.Points(0), Me.pipeTool.Points(1))
                Dim dist As Double = DirectCast(ret, Point).Distance2D(originalConnectorLine.MidPoint)
                Dim ang As Double = originalConnectorLine.MidPoint.GetAngle(DirectCast(ret, Point))
                Dim ptBase1 As Point = DirectCast(Me.pipeTool.Points(0), Point).Polar(ang, dist)
                Dim ptBase2 As Point = DirectCast(Me.pipeTool.Points(1), Point).Polar(ang, dist)
                originalConnectorLine = New Line(ptBase1, ptBase2)
                Dim ptProj1 As Point = DirectCast(Me.pipeTool.Points(0), Point).GetProjection(originalConnectorLine, True)
                Dim ptProj2 As Point = DirectCast(Me.pipeTool.Points(1), Point).GetProjection(originalConnectorLine, True)
                If Not ptProj1 Is Nothing AndAlso Not ptProj2 Is Nothing Then
                    ' The corners are lifted to the pipe's elevation so that the new elbows and
                    ' loop pipes lie at the same height as the pipe they replace.
                    ptProj1.Z = Me.SelectedPipe.Elevation
                    ptProj2.Z = Me.SelectedPipe.Elevation
                    DirectCast(Me.pipeTool.Points(0), ConnectionPoint).RefPoint = New ConnectionPoint(ptProj1)
                    DirectCast(Me.pipeTool.Points(1), ConnectionPoint).RefPoint = New ConnectionPoint(ptProj2)
                Else
                    ' When either projection fails, both corners are cleared together. MouseUp
                    ' then rejects the third click until a usable position is found.
                    DirectCast(Me.pipeTool.Points(0), ConnectionPoint).RefPoint = Nothing
                    DirectCast(Me.pipeTool.Points(1), ConnectionPoint).RefPoint = Nothing
                End If
            End If
        ElseIf Me.pipeTool.Building.SnapSettings.SnapToRulers Then
            ' Once the offset stage is reached, the cursor can snap to rulers measured from the
            ' segment's FromPoint, so the length of the vertical-pipe offset can be set precisely.
            ret.TestSnapToRuler(originalLastSegment.FromPoint, closestDist)
        End If
    End Sub
End Class
End Namespace
