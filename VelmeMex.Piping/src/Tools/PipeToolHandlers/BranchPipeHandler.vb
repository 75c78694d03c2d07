' Turns mouse clicks into branch pipes between connection points, with all work passing through
' the shared pipeTool state: Points holds the clicks of the run being drawn, PointLists holds
' closed runs, and FirstPoint, elevation, domain and pipe material steer each step. The first
' click must land on an element. Each later click on an element closes the pending run into
' PointLists, and then either builds the pipes or carries on from the clicked point's reference
' point. TestForSnaps adjusts the hovered point by reference before it is clicked. Building the
' branch gathers every change into one undoable command and then resets the tool.
Imports System.Windows.Forms
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ConnectionPort
Imports VelmeMex.Piping.Products.ModelConnection.Directions
Imports VelmeMex.Piping.Products.ConnectionPort.ConnectionTypes
Imports VelmeMex.Undo
Imports System.Math

Namespace Tools.PipeToolHandlers
''' <summary>
''' A subclass of <see cref="PipeToolHandler"/> that is used for drawing branch pipes
''' </summary>
Class BranchPipeHandler
    Inherits LoopAndBranchPipeHandler


    Public Sub New(tool As PipeTool)
        MyBase.New(tool)
    End Sub


    ''' <summary>
    ''' FirstPoint being Nothing means no click has started a branch yet, so the click is handled as
    ''' the start point.
    ''' </summary>
    Public Overrides Sub MouseUp(currentPoint As ConnectionPoint)
        If pipeTool.FirstPoint Is Nothing Then
            MouseUp_FirstPoint(currentPoint)
        Else
            MouseUp_SubsequentPoints(currentPoint)
        End If
    End Sub


    Private Sub MouseUp_FirstPoint(currentPoint As ConnectionPoint)

        ' A first click on empty space is ignored and nothing is added to Points, so a branch
        ' always starts on an element.
        If currentPoint.TopMostElement Is Nothing Then
            Exit Sub
        End If
        ' In Auto elevation mode the drawing height follows the clicked connection point;
        ' TestForSnaps later gives free points this same Z.
        If pipeTool.ElevationType = PipeElevationType.Auto Then

            pipeTool.CurrentElevation(True) = currentPoint.GetVectorConnectionPoint.Z
        End If
        pipeTool.Points.Add(currentPoint)

        ' The tooltip is built from localized keys through the pipeTool indexer and names the
        ' element the branch starts from.
        Dim toolTip = pipeTool("toolTip_NewBranch") & vbNewLine &
                   pipeTool("toolTip_ConnectedWith", currentPoint.TopMostElement.Name) & vbNewLine &
                   pipeTool("toolTip_NewBranchPoint2")

        pipeTool.Tooltip.Show(toolTip, ToolTipIcon.Info, 5)

    End Sub

    ''' <summary>
    ''' True only when the clicked element is a ConnectionPipe that is not a riser;
    ''' GetElevationFromGivenPoints then takes the height of that pipe's start.
    ''' </summary>
    Private Function IsClickToConnectToHorizontalPipeWithTee(clickedPoint As aPoint) As Boolean

        Dim rp As ConnectionPipe = TryCast(clickedPoint.TopMostElement, ConnectionPipe)
        If rp IsNot Nothing AndAlso Not rp.IsRiser Then
            Return True

        End If
        Return False

    End Function

    ''' <summary>
    ''' Unlike the first click, the point is added before the element check, so a click on empty
    ''' space becomes an intermediate vertex of the pending run and the method returns without
    ''' closing the run.
    ''' </summary>
    Private Sub MouseUp_SubsequentPoints(currentPoint As ConnectionPoint)

        pipeTool.Points.Add(currentPoint)
        If currentPoint.TopMostElement Is Nothing Then
            Exit Sub
        End If

        ' The elevation is recomputed and the point is fetched again from the tool so it carries
        ' that height; the clicked element is set on it again so that PointIsFinal and the tooltip
        ' work with the element that was clicked.
        If pipeTool.ElevationType = PipeElevationType.Auto Then
            Dim clickedElement = currentPoint.TopMostElement
            pipeTool.CurrentElevation(True) = GetElevationFromGivenPoints()
            currentPoint = DirectCast(pipeTool.GetCurrentPoint(), ConnectionPoint)
            currentPoint.TopMostElement = clickedElement

        End If
        ' Every click on an element closes the pending run: its points move into a new list at the
        ' end of PointLists and Points is emptied, so each entry of PointLists is one run from
        ' element to element.
        pipeTool.PointLists.Add(New Generic.List(Of ConnectionPoint))


        For Each p In pipeTool.Points
            pipeTool.PointLists.Last.Add(p)

        Next
        pipeTool.Points.Clear()
        Dim toolTip As String
        ' On a final point the whole branch is built from PointLists for the tool's domain;
        ' otherwise drawing goes on from the point's RefPoint, which becomes the start of the next
        ' run when present.
        If PointIsFinal(currentPoint) Then
            If pipeTool.Domain = VelmeMex.Products.Domain.Heating Then
                AddBranchPipeHeating()

            Else
                AddBranchPipePlumbing()
            End If
        Else
            If currentPoint.RefPoint IsNot Nothing Then
                pipeTool.Points.Add(currentPoint.RefPoint)
            End If
            toolTip = pipeTool("toolTip_NewBranch") & vbNewLine &
                         pipeTool("toolTip_ConnectedWith", currentPoint.TopMostElement.Name) & vbNewLine &
                         pipeTool("toolTip_NewBranchPoint3")

            pipeTool.Tooltip.Show(toolTip, ToolTipIcon.Info, 5)

        End If

    End Sub

    ''' <summary>
    ''' Priority order: the first point's RefPoint height, then the start height of a horizontal
    ''' pipe under the last click (the point just added), then the first point's own height.
    ''' </summary>
    Private Function GetElevationFromGivenPoints() As Double
        If pipeTool.FirstPoint.RefPoint IsNot Nothing Then

            Return pipeTool.FirstPoint.RefPoint.GetVectorConnectionPoint.Z

        ElseIf IsClickToConnectToHorizontalPipeWithTee(pipeTool.Points.Last) Then

            Return CType(pipeTool.Points.Last.TopMostElement, ConnectionPipe).FromPoint.Z
        Else
            Return pipeTool.FirstPoint.GetVectorConnectionPoint.Z
        End If


    End Function
    ''' <summary>
    ''' Tries to connect the point with the first point of the pipeline or the last relevantly created point list or with branch points
    ''' according to the properties of the first point of the pipeline and the current point.
    ''' </summary>
    ''' <param name="point">The point to test.</param>
    Public Overrides Sub TestForSnaps(ByRef point As ConnectionPoint)

        ' Only the count of this collection is used, to gate heating candidates; the candidates
        ' themselves come from pipeTool.AnchorPoints.
        Dim anchorPoints = pipeTool.ElementsCandidateForConnection
        ' Converts the pixel threshold into drawing units; for example, 8 pixels at a pixel size
        ' of 0.01 gives 0.08.
        Dim proximityThreshold = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize

        ' A point over empty space takes the current elevation, so it lies in the plane being
        ' drawn.
        If point.TopMostElement Is Nothing Then
            point.Z = pipeTool.CurrentElevation(True)
        End If

        'create snap points
        Dim firstPoint As ConnectionPoint = pipeTool.FirstPoint
        Dim candidatePoints As New List(Of ConnectionPoint)
        ' In heating, anchor points are offered only while fewer than two elements are candidates,
        ' and a heat emitter is never offered when the branch already starts on a heat emitter.
        If pipeTool.Domain = VelmeMex.Products.Domain.Heating Then
            If anchorPoints.Count < 2 Then
                For Each pt As ConnectionPoint In pipeTool.AnchorPoints
                    Dim canConnect = False
                    If firstPoint Is Nothing Then
                        canConnect = True
                    Else
                        canConnect = firstPoint.CanConnectTo(pt) AndAlso pipeTool.PointsCanBeConnected(firstPoint, pt)
                        If canConnect AndAlso pt.ElementType = HeatEmitter Then
                            canConnect = Not firstPoint.ElementType = HeatEmitter
                        End If
                    End If

                    If canConnect Then candidatePoints.Add(pt)
                Next
            End If
        Else
            ' In other domains every anchor point compatible with the first point is a candidate;
            ' with no first point yet, every anchor point is.
            For Each pt As ConnectionPoint In pipeTool.AnchorPoints
                Dim canConnect = False
                If firstPoint Is Nothing Then
                    canConnect = True
                Else
                    canConnect = firstPoint.CanConnectTo(pt) AndAlso pipeTool.PointsCanBeConnected(firstPoint, pt)
                End If

                If canConnect Then candidatePoints.Add(pt)

            Next
        End If

        ' While exactly one run exists, the first point's RefPoint is also a target, so the second
        ' run can close on the counterpart of where the branch began.
        If pipeTool.PointLists.Count = 1 Then

            If pipeTool.FirstPoint.RefPoint IsNot Nothing Then

                candidatePoints.Add(pipeTool.FirstPoint.RefPoint)

            End If
        End If

        ' GetClosest returns the nearest candidate within the threshold, or Nothing; finding
        ' nothing starts the fallback snaps below.
        Dim nearestPoint As ConnectionPoint = point.GetClosest(candidatePoints, proximityThreshold)


        If nearestPoint IsNot Nothing Then
            ' A candidate on a pipe of another tube type is not snapped to: the point keeps its
            ' position and carries a compatibility issue. Otherwise the caller's point is replaced
            ' by the candidate through ByRef.
            If IncompatiblePipingSystem(nearestPoint) Then
                point.ExtraProperties = New PipingSystemsCompatibilityIssue(nearestPoint)
            Else
                point = nearestPoint
            End If


        Else

            'TEST FOR SNAP ON OTHER PIPES IS DONE HERE
            If Not If(pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid, TestSnapOnOtherPipes(point), False) Then

                pipeTool.PolylineSnap(point, proximityThreshold, False, False)
                Dim N = pipeTool.Points.Count
                ' Angle snapping applies to a free rigid point at the height of the previous
                ' point, compared to three decimals; Z 2.0004 against 2.0 rounds to a difference
                ' of 0 and counts as level.
                If point.TopMostElement Is Nothing AndAlso N > 0 AndAlso pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                    If N = 0 OrElse Round(point.Z - pipeTool.Points.Item(N - 1).Z, 3) = 0 Then
                        PipeSnapTests.TestSnapPointAngle(point, pipeTool.Points)
                    End If

                End If
                ' Wall snapping runs only when the anchor axis snap did not take the point and
                ' wall snap is enabled.
                If Not PipeSnapTests.TestForAnchorPointAxisSnap(pipeTool.Points, pipeTool.AnchorPoints, pipeTool.Project.Building.LengthUnit, point, proximityThreshold, candidatePoints) _
                        AndAlso pipeTool.WallSnap(True) Then

                    PipeSnapTests.TestWallSnap(point, proximityThreshold, pipeTool.WallDistance(True), pipeTool.Walls)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only points on pipes can be incompatible; the pipe's tube type is compared with the pipe
    ''' type of the tool's current piping system.
    ''' </summary>
    Private Function IncompatiblePipingSystem(otherPoint As ConnectionPoint) As Boolean
        If otherPoint.TopMostElement Is Nothing Then
            Return False

        End If
        Dim rp = TryCast(otherPoint.TopMostElement, ConnectionPipe)
        If rp Is Nothing Then
            Return False
        End If
        Return rp.TubeType <> pipeTool.PipingSystem.PipeType


    End Function

    ''' <summary>
    ''' Projects the point onto the polyline of the pipe under the cursor and attaches that pipe;
    ''' only X and Y move, so the point's Z is kept.
    ''' </summary>
    Private Function TestSnapOnOtherPipesPlumbing(ByRef ret As ConnectionPoint) As Boolean

        If Not MustTryToSnapToPipes() Then
            Return False
        End If


        Dim pipeBelow = GetPipeBelowPoint(ret)

        If pipeBelow Is Nothing Then
            Return False
        End If
        Dim p1 = DirectCast(ret, VelmeMex.Geometry.Point).GetProjection(pipeBelow.Polyline, False)

        ' When the projection yields no point, nothing is snapped and the caller goes on to the
        ' fallback snaps.
        If p1 Is Nothing Then
            Return False

        Else
            ret.X = p1.X
            ret.Y = p1.Y
            ret.TopMostElement = pipeBelow
            Return True
        End If

    End Function

    ''' <summary>
    ''' Searches with twice the normal threshold, only among pipes on the active floor; the first
    ''' pipe in element order whose polyline passes within that distance wins.
    ''' </summary>
    Private Function GetPipeBelowPoint(point As VelmeMex.Geometry.Point) As ConnectionPipe
        Dim proximity As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize * 2

        Dim allPipes = pipeTool.Project.Building.Elements.OfType(Of ConnectionPipe).
                            Where(Function(p) p.Floor Is pipeTool.Project.Building.ActiveFloor).ToList


        ' When the run starts at a connection point, only pipes carrying the same fluid qualify; a
        ' start element whose type name contains "watermeter" blocks snapping onto pipes entirely.
        If pipeTool.Points.Any AndAlso TypeOf pipeTool.Points.First Is ConnectionPoint Then


            Dim firstPoint = DirectCast(pipeTool.Points.First, ConnectionPoint)
            If firstPoint.TopMostElement IsNot Nothing AndAlso firstPoint.TopMostElement.GetType.ToString.ToLowerInvariant.Contains("watermeter") Then
                Return Nothing

            End If

            allPipes = allPipes.Where(Function(p) p.PipeFluid = firstPoint.PipeFluid).ToList

        End If

        Dim pipeBelow = allPipes.FirstOrDefault(Function(p) p.Polyline.IsPointOnPolyline(point, proximity))
        Return pipeBelow


    End Function

    ''' <summary>
    ''' Pipe snapping is refused when the run starts on a manifold outlet or a heater, or when a
    ''' pending point already lies on a pipe, so this path attaches a run to at most one existing
    ''' pipe.
    ''' </summary>
    Private Function MustTryToSnapToPipes() As Boolean
        If FirstPointOnManifoldOutlet() Then Return False
        If FirstPointOnHeater() Then Return False

        If PointOnPipeHasAlreadyBeenClicked() Then Return False

        Return True
    End Function

    Private Function PointOnPipeHasAlreadyBeenClicked() As Boolean
        Return pipeTool.Points.Any(Function(p) TypeOf p.TopMostElement Is ConnectionPipe)
    End Function

    ''' <summary>
    ''' True only when the first pending point is a ConnectionPoint on a Manifold with an Outlet
    ''' flow direction.
    ''' </summary>
    Private Function FirstPointOnManifoldOutlet() As Boolean
        If Not pipeTool.Points.Any Then Return False
        If pipeTool.Points.First.TopMostElement Is Nothing Then Return False
        If Not TypeOf pipeTool.Points.First Is ConnectionPoint Then
            Return False
        End If
        Dim firstPoint = DirectCast(pipeTool.Points.First, ConnectionPoint)
        If Not TypeOf firstPoint.TopMostElement Is Manifold Then
            Return False
        End If
        Return firstPoint.FlowDirection = Products.ModelConnection.Directions.Outlet
    End Function

    ''' <summary>
    ''' A heater is recognised by its type name containing "heater", compared case-insensitively.
    ''' </summary>
    Private Function FirstPointOnHeater() As Boolean
        If Not pipeTool.Points.Any Then Return False
        If pipeTool.Points.First.TopMostElement Is Nothing Then Return False
        Dim st = pipeTool.Points.First.TopMostElement.GetType.ToString
        Return st.ToLowerInvariant.Contains("heater")

    End Function

    ''' <summary>
    ''' Plumbing projects onto the pipe under the cursor; every other domain uses the heating search
    ''' over rigid pipes.
    ''' </summary>
    Private Function TestSnapOnOtherPipes(ByRef ret As ConnectionPoint) As Boolean
        If pipeTool.Domain = VelmeMex.Products.Domain.Plumbing Then

            Return TestSnapOnOtherPipesPlumbing(ret)

        Else
            Return TestSnapOnOtherPipesHeating(ret)
        End If

    End Function

    Private Function TestSnapOnOtherPipesHeating(ByRef ret As ConnectionPoint) As Boolean
        ' Pipe snapping is allowed when the run is still empty, or when its first point can
        ' connect to a pipe.
        Dim isFirstPointSnappedOnExistingPipe = If(pipeTool.Points.Any, DirectCast(pipeTool.Points.First, ConnectionPoint).CanConnectTo(ConnectionTypes.OnConnectionPipe), True)

        If Not isFirstPointSnappedOnExistingPipe Then
            Return False

        End If
        Dim firstClickedPoint = DirectCast(pipeTool.Points.FirstOrDefault, ConnectionPoint)
        Dim currentPoint As New ConnectionPoint(ret)

        ' Each rigid pipe offers at most one connection point, and the closest within ten times
        ' the normal threshold wins; ret is replaced only when one is found.
        Dim connectionPointsBelow = pipeTool.RigidPipes.Select(Function(rp) GetConnectionPoints(firstClickedPoint, currentPoint, rp)).
            Where(Function(cp) cp IsNot Nothing).ToList

        Dim proximity As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize * 10
        Dim snapPoint = ret.GetClosest(connectionPointsBelow, proximity)
        If snapPoint Is Nothing Then
            Return False
        End If

        ret = snapPoint
        Return True

    End Function

    Private Function GetConnectionPoints(firstClickedPoint As ConnectionPoint, currentPoint As ConnectionPoint, pipe As ConnectionPipe) As ConnectionPoint
        ' A run that starts on a pipe can reach another pipe only when the hydronic tree allows
        ' joining the two.
        If firstClickedPoint IsNot Nothing AndAlso firstClickedPoint.ElementType = OnConnectionPipe AndAlso
            Not pipeTool.Project.HydronicTree.CanConnectPipes(CType(firstClickedPoint.TopMostElement, ConnectionPipe), pipe) Then
            Return Nothing
        End If
        Dim proximityThreshold = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize
        ' The last-but-one argument is true when the double pipes are oriented horizontally.
        Dim connectionPoint = pipe.GetConnectionPoint(currentPoint, proximityThreshold, pipeTool._DPipesOrient = PipeTool.DoublePipesOrientation.Horizontal, 0)
        If connectionPoint Is Nothing Then Return Nothing

        ' With no closed run yet the supply reference point is offered. Later, only the return
        ' reference point is offered, and only when the first run starts on a pipe of the same
        ' route carrying the other fluid. For example, with the first run on the supply pipe of
        ' route R, hovering over R's return pipe yields its return point, and any other pipe
        ' yields nothing.
        If pipeTool.PointLists.Count = 0 Then Return connectionPoint.RefSupplyPoint
        If pipeTool.PointLists(0)(0).ElementType = OnConnectionPipe Then
            Dim pipe1 = CType(pipeTool.PointLists(0)(0).TopMostElement, ConnectionPipe)
            If pipe1.PipeRoute Is pipe.PipeRoute AndAlso pipe1.PipeFluid <> pipe.PipeFluid Then
                Return connectionPoint.RefReturnPoint
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one polyline per run; the run at index 0 becomes the supply pipe and every later run
    ''' a return pipe, and new names are numbered from the current pipe count plus one.
    ''' </summary>
    Private Sub AddBranchPipeHeating()

        Dim undoableList As New List(Of VelmeMex.Undo.UndoableChange)
        Dim pipePolylines As List(Of VelmeMex.Geometry.Polyline) = GetPipe3DPolyLines(pipeTool.PointLists)
        Dim connectionPipes As New List(Of ConnectionPipe)
        Dim nPipe As Integer = pipeTool.Building.CountElements(GetType(ConnectionPipe)) + 1
        Dim nFitting = pipeTool.Building.CountElements(GetType(PipeFitting)) + 1


        For i = 0 To pipePolylines.Count - 1
            'method for reversing pipelists(0)

            Dim point1 As ConnectionPoint = pipeTool.PointLists(i)(0)
            Dim point2 As ConnectionPoint = pipeTool.PointLists(i)(pipeTool.PointLists(i).Count - 1)


            ' Each polyline's ends are pinned to the clicked points, so the pipe meets the
            ' connected elements exactly.
            pipePolylines(i).FirstVertex.SetCoordinatesFrom(point1)
            pipePolylines(i).LastVertex.SetCoordinatesFrom(point2)

            Dim element1 = point1.TopMostElement
            Dim element2 = point2.TopMostElement
            Dim port1Name = point1.Port?.Name
            Dim port2Name = point2.Port?.Name
            ' Between a manifold and a buffer tank, the ends are swapped and the polyline reversed
            ' so the supply run goes from buffer tank to manifold and the return run goes from
            ' manifold to buffer tank.
            If (i = 0 AndAlso TypeOf element1 Is Manifold AndAlso element2.TypeName.ToLowerInvariant = "buffertank") Or
                    (i = 1 AndAlso TypeOf element2 Is Manifold AndAlso element1.TypeName.ToLowerInvariant = "buffertank") Then
                element1 = point2.TopMostElement
                element2 = point1.TopMostElement
                port1Name = point2.Port.Name
                port2Name = point1.Port.Name

                pipePolylines(i).Reverse()
            End If

            Dim pipeColor = Drawing.Color.Firebrick

            Dim fluid = If(i = 0, PipeRunningFluid.Supply, PipeRunningFluid.Return)

            ' A flexible run becomes one pipe with a fillet radius; a rigid run is split by the
            ' helper into pipes and fittings, which returns its changes.
            If pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Flexible Then

                Dim connectionPipe = pipeTool.CreateConnectionPipe($"SP{nPipe}", fluid, pipePolylines(i),
                                                                   element1, element2, pipeTool.Building.ActiveFloor)
                connectionPipe.Color = pipeColor
                connectionPipe.FilletRadius = 0.05
                connectionPipe.FromElementConnectionPortName = port1Name
                connectionPipe.ToElementConnectionPortName = port2Name
                undoableList.Add(UndoableChange.AddToList(connectionPipe, pipeTool.Building.Elements, Nothing, "", -1))
                connectionPipes.Add(connectionPipe)
                nPipe += 1
            Else

                undoableList.AddRange(CreateConnectionPipesPlusFittingsAndPrepareChanges(pipePolylines(i), element1, element2,
                                                                                         fluid, connectionPipes, nPipe, nFitting,
                                                                                         port1Name, port2Name))
            End If

        Next

        Dim supplyElement As Element = pipeTool.PointLists(0)(0).TopMostElement

        Dim returnElement As Element = pipeTool.PointLists(0)(pipeTool.PointLists(0).Count - 1).TopMostElement
        Dim suplyPoint As ConnectionPoint = pipeTool.PointLists.First.First
        ' The minimum diameter starts at 10 and is raised by the return element's PipeDmin, or by
        ' the supply element's when the return element is not connectable. A heat generator on the
        ' supply side overrides it with its own value, even one below 10: a return element with 16
        ' gives 16, but a generator with 12 gives 12.
        Dim dmin As Double = 10

        If TypeOf returnElement Is IPipeConnectableElement Then
            dmin = Math.Max(dmin, CType(returnElement, IPipeConnectableElement).PipeDmin)
        ElseIf TypeOf supplyElement Is IPipeConnectableElement Then
            dmin = Math.Max(dmin, CType(supplyElement, IPipeConnectableElement).PipeDmin)
        End If


        If suplyPoint.ElementType = HeatGenerator Then 'Generators take the pipe diameter of the generator
            dmin = CType(supplyElement, IPipeConnectableElement).PipeDmin
        End If

        Dim figBranch As New PipeRouteEditor(pipeTool)
        ' Routes are created from the new pipes and their changes added to the list; flows are
        ' then checked between the ends of the first run, and the drawing properties are reset
        ' before anything is committed.
        Dim routes = figBranch.CreatePipeRoutesAndUpdateChanges(pipeTool.PipingSystem, dmin, undoableList)

        pipeTool.CheckAndReverseFlows(pipeTool.PointLists(0)(0),
                           pipeTool.PointLists(0)(pipeTool.PointLists(0).Count - 1), pipeTool.Project, undoableList)
        pipeTool.ResetDrawingProperties()

        If undoableList.Count > 0 Then
            Dim supplyColumn As RiserColumn = Nothing, returnColumn As RiserColumn = Nothing
            ' When the two ends join two riser columns, every route on the return column is moved
            ' to the supply column and the return column is removed, all as undoable changes.
            If ConnectionPipeEditor.ConnectingColumns(supplyElement, returnElement, supplyColumn, returnColumn) Then
                For Each route In routes
                    If route.RiserColumn Is returnColumn Then
                        undoableList.Add(New VelmeMex.Undo.UndoableChange(route, NameOf(route.RiserColumn), supplyColumn, route.RiserColumn, Nothing, ""))
                    End If
                Next

                For Each route In returnColumn.PipeRoutes
                    undoableList.Add(New VelmeMex.Undo.UndoableChange(route, NameOf(route.RiserColumn), supplyColumn, route.RiserColumn, Nothing, ""))
                Next

                undoableList.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(returnColumn, pipeTool.Project.RiserColumns, Nothing, "", -1))

            End If


            ' All changes go into one command, so a single undo removes the whole branch; the tool
            ' is reset only when something changed.
            Dim cmd = New Architectural.UndoCommands.AddElementsCommand(undoableList, pipeTool("Msg_AddedPipe"))
            pipeTool.RaiseUndoableCommand(cmd)
            pipeTool.Reset()
        End If


    End Sub

    ''' <summary>
    ''' Every run takes the fluid of the branch's first point, and flexible pipes are coloured for
    ''' that fluid.
    ''' </summary>
    Sub AddBranchPipePlumbing()


        Dim pipePolylines As List(Of VelmeMex.Geometry.Polyline) = GetPipe3DPolyLines(pipeTool.PointLists)
        ' Runs before the loop, so the material test below sees any switch of the piping system.
        ChangeIfNeccessaryRigidPipeWithFlexiblePipe()
        'the tube index property is to enumerate the added pipes uniquely (so that they will have unequalNames).
        Dim point1 As ConnectionPoint = pipeTool.PointLists(0)(0)
        Dim nPipe As Integer = pipeTool.Building.CountElements(GetType(ConnectionPipe)) + 1
        Dim nFitting = pipeTool.Building.CountElements(GetType(PipeFitting)) + 1
        Dim undoableList As New List(Of VelmeMex.Undo.UndoableChange)
        Dim connectionPipes As New List(Of ConnectionPipe)
        For i = 0 To pipePolylines.Count - 1

            Dim point2 As ConnectionPoint = pipeTool.PointLists(i)(pipeTool.PointLists(i).Count - 1)
            Dim startElement = pipeTool.PointLists(i)(0).TopMostElement
            Dim endElement = pipeTool.PointLists(i)(pipeTool.PointLists(i).Count - 1).TopMostElement

            If pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Flexible Then

                ' Unlike heating, no port names are set on flexible plumbing pipes.
                Dim connectionPipe = pipeTool.CreateConnectionPipe($"SP{nPipe}", point1.PipeFluid, pipePolylines(i), startElement, endElement, pipeTool.Building.ActiveFloor)
                connectionPipe.Color = PipeFigures.GetPipeColor(point1.PipeFluid)
                connectionPipe.FilletRadius = 0.05
                undoableList.Add(UndoableChange.AddToList(connectionPipe, pipeTool.Building.Elements, Nothing, "", -1))
                connectionPipes.Add(connectionPipe)
                nPipe += 1
            Else

                undoableList.AddRange(CreateConnectionPipesPlusFittingsAndPrepareChanges(pipePolylines(i), startElement, endElement,
                                                                                         point1.PipeFluid, connectionPipes, nPipe, nFitting, "", ""))
            End If


        Next

        ' The minimum diameter is taken from the ends of the first run, with GetDmin's water meter
        ' rule.
        Dim startElm = point1.TopMostElement
        Dim endElm = pipeTool.PointLists(0).Last.TopMostElement

        Dim figBranch As New PipeRouteEditor(pipeTool)
        Dim routes = figBranch.CreatePipeRoutesAndUpdateChanges(pipeTool.PipingSystem, GetDmin(startElm, endElm, point1), undoableList)
        ' Tags are initialised only for the pipes collected in connectionPipes.
        Dim tagInitializer As New PipeTagInitializer(pipeTool.Project.PipeSettings)
        tagInitializer.InitializePipeRouteTag(connectionPipes)

        pipeTool.CheckAndReverseFlows(pipeTool.PointLists(0)(0),
                                         pipeTool.PointLists(0)(pipeTool.PointLists(0).Count - 1), pipeTool.Project, undoableList)
        pipeTool.ResetDrawingProperties()

        If undoableList.Count > 0 Then

            Dim cmd = New Architectural.UndoCommands.AddElementsCommand(undoableList, pipeTool("Msg_AddedPipe"))
            pipeTool.RaiseUndoableCommand(cmd)
            pipeTool.Reset()
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the clicked point ends the branch; returning False keeps drawing from the
    ''' point's reference point.
    ''' </summary>
    Private Function PointIsFinal(curPoint As ConnectionPoint) As Boolean
        If pipeTool.FirstPoint Is Nothing Then
            Return False
        End If
        If pipeTool.FirstPoint.ElementType = OnConnectionPipe AndAlso curPoint.ElementType = OnConnectionPipe Then
            Dim pipe1 = CType(pipeTool.FirstPoint.TopMostElement, ConnectionPipe)
            Dim pipe2 = CType(curPoint.TopMostElement, ConnectionPipe)

            If pipe1.PipeRoute Is pipe2.PipeRoute AndAlso pipe1.PipeFluid <> pipe2.PipeFluid Then
                'A pipe can be connected between himself! Because:
                ' in order to create a joint we need to cut the pipe in two, and thus we lose the connection point
                ' if we have already created another branch connected to lost point we must insert joint between primary pipe and secondary branch 
                ' (and connect primary to general pipe system).
                Return True
            End If
        End If


        ' Heating ends when the click returns to the branch's start element. In plumbing, a
        ' fixture ends the branch only when it has no RefPoint, and any other point ends it when
        ' both it and the first point have a defined connection type.
        Select Case pipeTool.Domain
            Case VelmeMex.Products.Domain.Heating
                If pipeTool.FirstPoint.TopMostElement Is curPoint.TopMostElement Then 'a possible joint
                    Return True
                End If

            Case VelmeMex.Products.Domain.Plumbing
                If curPoint.ElementType = ConnectionTypes.PlumbingFixture Then
                    Return If(curPoint.RefPoint Is Nothing, True, False)
                Else

                    Dim allPoints = New List(Of ConnectionPoint) From {pipeTool.FirstPoint, curPoint}
                    If allPoints.All(Function(p) p.ElementType <> ConnectionTypes.Undefined) Then

                        Return True

                    End If


                End If

        End Select
        Return False
    End Function

    ''' <summary>
    ''' Runs the same route creation and flow check as the two building methods and returns the
    ''' routes.
    ''' </summary>
    Private Function CreatePipeRoutes(changes As List(Of VelmeMex.Undo.UndoableChange), dmin As Double) As IEnumerable(Of PipeRoute)
        Dim figBranch As New PipeRouteEditor(pipeTool)
        Dim routes = figBranch.CreatePipeRoutesAndUpdateChanges(pipeTool.PipingSystem, dmin, changes)

        pipeTool.CheckAndReverseFlows(pipeTool.PointLists(0)(0),
                                         pipeTool.PointLists(0)(pipeTool.PointLists(0).Count - 1), pipeTool.Project, changes)
        Return routes
    End Function

    ''' <summary>
    ''' Example: a to-element with PipeDmin 20 gives 20; a non-connectable to-element with a
    ''' from-element of 8 gives 10; a first point on a water meter takes the from-element's value
    ''' exactly, even below 10.
    ''' </summary>
    Private Function GetDmin(fromElement As Element, toElement As Element, firstPoint As ConnectionPoint) As Double

        Dim pdmin As Double = 10

        If TypeOf toElement Is IPipeConnectableElement Then
            pdmin = Math.Max(pdmin, CType(toElement, IPipeConnectableElement).PipeDmin)
        ElseIf TypeOf fromElement Is IPipeConnectableElement Then
            pdmin = Math.Max(pdmin, CType(fromElement, IPipeConnectableElement).PipeDmin)
        End If
        If firstPoint.ElementType = WaterMeter Then
            pdmin = CType(fromElement, IPipeConnectableElement).PipeDmin
        End If
        Return pdmin
    End Function

    ''' <summary>
    ''' Counts runs that end on a plumbing fixture; with two or more such runs in rigid material the
    ''' user is warned and the piping system switches to the project's default flexible one.
    ''' </summary>
    Private Sub ChangeIfNeccessaryRigidPipeWithFlexiblePipe()
        Dim termPointTypes As New List(Of ConnectionPort.ConnectionTypes)
        For Each ls In pipeTool.PointLists
            Dim pt2Type As ConnectionPort.ConnectionTypes = ls.Last.ElementType
            If pt2Type = ConnectionTypes.PlumbingFixture Then _
                termPointTypes.Add(ls.Last.ElementType)
        Next

        Dim message As String = L("Sanitary fixtures connected In series", "Υδραυλικοί υποδοχείς συνδεδεμένοι σε σειρά")
        Dim message1 As String = L("This connection is not permitted by rigid pipe", "Δεν επιτρέπεται αυτή η σύνδεση με χρήση ευθύγραμμου σωλήνα")
        Dim message2 As String = L("Should automatically replaced by flexible pipe", "Θα αντικατασταθεί αυτόματα με εύκαμπτο σωλήνα")
        If termPointTypes.Count > 1 AndAlso RigidPipe Then
            MsgBox($"{message1}{vbNewLine}{message2}", MsgBoxStyle.Critical, message)
            pipeTool.PipingSystem = pipeTool.Project.PipeSettings.DefaultFlexiblePipingSystem
        End If
    End Sub

    ''' <summary>
    ''' Drives the rigid-only branch of the fixture check above.
    ''' </summary>
    Private ReadOnly Property RigidPipe() As Boolean
        Get
            Return pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid
        End Get
    End Property

End Class

End Namespace
