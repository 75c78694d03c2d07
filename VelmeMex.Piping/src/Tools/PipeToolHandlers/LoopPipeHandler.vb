' Handles clicks and snapping while the user draws a one-pipe loop circuit that starts at a flat
' manifold's secondary port. MouseUp adds each click to pipeTool.Points. When a click lands on an
' element, the current run moves into pipeTool.PointLists, and the next run starts from that
' element's reference point. Clicking back on the element that owns the first point makes
' AddLoopPipe turn every run into pipes and a route. These are raised as one undoable command, and
' then the tool is reset. TestForSnaps filters which anchor points may be snapped to, based on
' whether a start point exists and on the pipe material.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo

Namespace Tools.PipeToolHandlers
  Class LoopPipeHandler
    Inherits LoopAndBranchPipeHandler

    ''' <summary>Creates an instance of LoopPipeHandler.</summary>
    ''' <param name="tool">The tool instance.</param>
    Public Sub New(ByVal tool As PipeTool)
      MyBase.New(tool)
    End Sub

    ''' <summary>See base.</summary>
    Public Overrides Sub MouseUp(ByVal pt As ConnectionPoint)

      ' Before a start point exists, only a manifold secondary port is accepted; any other click
      ' just shows a warning and records nothing.
      If pipeTool.FirstPoint Is Nothing Then
        If pt.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts Then
          pipeTool.Points.Add(pt)
          Dim msg As String = String.Format("{0}{1}{2}", pipeTool("toolTip_OnePipeCircuit"), vbNewLine, pipeTool("toolTip_NewLoopPoint2"))
          pipeTool.Tooltip.Show(msg, System.Windows.Forms.ToolTipIcon.Info, 5)
        Else
          pipeTool.Tooltip.Show(pipeTool("Msg_PipeMustStartFromManifold"), System.Windows.Forms.ToolTipIcon.Warning, 3)
        End If
      Else
        If pipeTool.Points.Count > 0 Then
          ' A repeated click within 0.001 in plan of the last point is ignored. That last point is
          ' the end of the current run or, when the run is empty, the end of the last finished
          ' run.
          If pipeTool.Points(pipeTool.Points.Count - 1).Equals2D(pt, 0.001) Then Exit Sub
        ElseIf pipeTool.PointLists.Count > 0 Then
          If pipeTool.PointLists(pipeTool.PointLists.Count - 1)(pipeTool.PointLists(pipeTool.PointLists.Count - 1).Count - 1).Equals2D(pt, 0.001) Then Exit Sub
        End If
        pipeTool.Points.Add(pt)
        ' A click on empty space only extends the current run; a click on an element closes the
        ' run.
        If pt.TopMostElement IsNot Nothing Then
          ' If domain-specific handling consumes the click, the point stays in Points and the run
          ' is left open.
          If pipeTool.LoopPipeMouseUpOnDomainSpecificElement(pt) Then Exit Sub
          pipeTool.PointLists.Add(New List(Of ConnectionPoint))
          ' The whole run, including the clicked point, is copied into a new list, and Points is
          ' then cleared so the next run starts empty.
          For Each point As aPoint In pipeTool.Points
            pipeTool.PointLists(pipeTool.PointLists.Count - 1).Add(point)
          Next
          pipeTool.Points.Clear()
          ' Returning to the element of the first point closes the loop; otherwise the next run is
          ' seeded with the clicked point's RefPoint.
          If pipeTool.FirstPoint.TopMostElement Is pt.TopMostElement Then
            AddLoopPipe()
          Else
            pipeTool.Points.Add(pt.RefPoint)
            ' The hint names a radiator for a heat emitter port and underfloor heating for any
            ' other port type.
            Dim heatEmitterMsg As String = If(pt.ElementType = ConnectionPort.ConnectionTypes.HeatEmitter,
                                              pipeTool("toolTip_Radiator"), pipeTool("toolTip_Underfloor"))
            Dim msg As String = pipeTool("toolTip_OnePipeCircuit") & vbNewLine &
                                pipeTool("Msg_ConnectedWith", pipeTool.GetElementDescription(pt.TopMostElement), pt.TopMostElement.Name) & vbNewLine &
                                pipeTool("toolTip_NewLoopPoint3", heatEmitterMsg)
            pipeTool.Tooltip.Show(msg, System.Windows.Forms.ToolTipIcon.Info, 10)
          End If
        End If
      End If
    End Sub

    Private Sub AddLoopPipe()
      'preparing changes as a list, so as to allow undo
      Dim changes As New List(Of UndoableChange)
      ' Names continue from existing counts. For example, with 4 connection pipes already in the
      ' building the first flexible pipe is SP5, and with 2 routes the route is RLOOP03.
      Dim cnt1 As Integer = pipeTool.Building.CountElements(GetType(ConnectionPipe)) + 1
      Dim cnt2 As Integer = pipeTool.Building.CountElements(GetType(PipeFitting)) + 1
      Dim cnt3 As Integer = pipeTool.Project.PipeRoutes.Count + 1
      ' -- create simple polylines from the points entered.
      Dim polylines As List(Of Geometry.Polyline) = GetPipe3DPolyLines(pipeTool.PointLists)
      Dim pipes As New List(Of ConnectionPipe)
      ' PointLists(i) is read alongside polylines(i), so GetPipe3DPolyLines must return one
      ' polyline per point list in the same order.
      For i As Integer = 0 To polylines.Count - 1
        Dim fromPt As ConnectionPoint = pipeTool.PointLists(i)(0)
        Dim toPt As ConnectionPoint = pipeTool.PointLists(i)(pipeTool.PointLists(i).Count - 1)
        ' Both ends are set exactly to the clicked connection points so each pipe meets its ports.
        polylines(i).FirstVertex.SetCoordinatesFrom(fromPt)
        polylines(i).LastVertex.SetCoordinatesFrom(toPt)
        Dim fromElement As Architectural.Elements.Element = fromPt.TopMostElement
        Dim toElement As Architectural.Elements.Element = toPt.TopMostElement
        ' Flexible material gives one pipe per run. For rigid material the helper adds the pipes
        ' and fittings to the pipes list and returns their changes.
        If pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Flexible Then
          'create the flexible first
          Dim pipe1 As ConnectionPipe = pipeTool.CreateConnectionPipe(String.Format("SP{0}", cnt1), PipeRunningFluid.HeatingWaterMix, polylines(i), fromElement, toElement, pipeTool.Building.ActiveFloor)
          pipe1.Color = Drawing.Color.DarkRed
          pipe1.FilletRadius = 0.05
          changes.Add(UndoableChange.AddToList(pipe1, pipeTool.Building.Elements))
          pipes.Add(pipe1)
          cnt1 += 1
        Else
          ' -- if rigid material was selected, at least one fitting will be created. If toPt is an on-pipe-point, two fittings will be created (see code).
          changes.AddRange(CreateConnectionPipesPlusFittingsAndPrepareChanges(polylines(i), fromElement, toElement, PipeRunningFluid.HeatingWaterMix, pipes, cnt1, cnt2, String.Empty, String.Empty))
        End If
      Next
      Dim route As PipeRoute = Nothing
      ' Domain-specific code may supply its own route and changes; only when it returns False is a
      ' LoopCircuit route created here and its addition recorded.
      If Not pipeTool.DomainSpecificLoopPipeChanges(pipes, changes, route) Then
        route = pipeTool.CreatePipeRoute(pipeTool.Project, PipeRoute.RouteTypes.LoopCircuit, String.Format("RLOOP{0:D2}", cnt3), pipeTool.PipingSystem, pipes, 15)
        changes.Add(UndoableChange.AddToList(route, pipeTool.Project.PipeRoutes))
      End If
      Dim pipeTagInitializer As New PipeTagInitializer(pipeTool.Project.PipeSettings)
      ' Tags are initialized on the new pipes before the command is raised.
      pipeTagInitializer.InitializePipeRouteTag(pipes)
      pipeTool.ResetDrawingProperties()
      Dim cmd As New AddElementsCommand(changes, pipeTool("Msg_AddedPipe"))
      ' Duplicate changes are dropped so the same addition is not applied twice on redo.
      cmd.RemoveDuplicateChanges()
      pipeTool.RaiseUndoableCommand(cmd)
      ' The route is calculated after the command is raised, so its pipes are already in the
      ' building.
      route.Calculate()
      pipeTool.Reset()
    End Sub

    ''' <summary>See base.</summary>
    Public Overrides Sub TestForSnaps(ByRef ret As ConnectionPoint)
      Dim elements As ExtendedList(Of Element) = pipeTool.ElementsCandidateForConnection
      ' Converts the pixel proximity threshold into drawing units, e.g. 8 pixels at a pixel size
      ' of 0.01 gives 0.08.
      Dim threshold As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize
      ' A point not on any element takes the current elevation.
      If ret.TopMostElement Is Nothing Then ret.Z = pipeTool.CurrentElevation
      Dim lstSnaps As New List(Of aPoint)
      For Each p As ConnectionPoint In pipeTool.AnchorPoints
        If ret.Distance2D(p) < threshold Then
          Select Case p.ElementType
            Case ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts
              ' Manifold ports are snap targets only for choosing the start point.
              If pipeTool.FirstPoint Is Nothing Then lstSnaps.Add(p)
            Case ConnectionPort.ConnectionTypes.HeatEmitter
              ' A heat emitter is offered only after the start point exists. It is rejected if its
              ' element is among the connection candidates, if any candidate's type name contains
              ' UnderfloorCircuit, or if it was already entered.
              If pipeTool.FirstPoint Is Nothing Then Exit Select
              ' -- add this p if it is a heat emitter AND it can connect with the first selected point
              Dim canConnect As Boolean = p.CanConnectTo(pipeTool.FirstPoint)
              For Each el In elements
                If p.TopMostElement Is el Then
                  canConnect = False
                  Exit For
                End If
                ' -- we can not accept this element if its a different type
                If el.GetType.Name.Contains("UnderfloorCircuit") Then
                  canConnect = False
                  Exit For
                End If
              Next
              If canConnect AndAlso Not pipeTool.Points.Contains(p) Then lstSnaps.Add(p)

            Case ConnectionPort.ConnectionTypes.FloorHeating
              If pipeTool.FirstPoint Is Nothing Then Exit Select
              ' Floor heating ports follow the same rules with HeatEmitter as the blocking type,
              ' and are never offered for rigid pipe.
              If pipeTool.PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then Exit Select
              Dim canConnect As Boolean = p.CanConnectTo(pipeTool.FirstPoint)
              For Each el In elements
                If p.TopMostElement Is el Then
                  canConnect = False
                  Exit For
                End If
                ' -- we can not accept this element if its a different type
                If el.GetType.Name.Contains("HeatEmitter") Then
                  canConnect = False
                  Exit For
                End If
              Next
              If canConnect AndAlso Not pipeTool.Points.Contains(p) Then lstSnaps.Add(p)
          End Select
        End If
      Next
      ' The first point's reference point is also a snap target, so the loop can be closed on it.
      If pipeTool.FirstPoint IsNot Nothing Then
        Dim refPointOfFirstPoint As ConnectionPoint = pipeTool.FirstPoint.RefPoint
        If refPointOfFirstPoint IsNot Nothing Then If ret.Distance2D(refPointOfFirstPoint) < threshold Then lstSnaps.Add(refPointOfFirstPoint)
      End If
      ' The closest candidate within the threshold wins; only with no candidate do the
      ' domain-specific, anchor-axis and polyline snaps run, in that order.
      If lstSnaps.Count > 0 Then
        ret = aPoint.GetClosest(lstSnaps, ret, threshold)
      Else
        If Not pipeTool.TestForDomainSpecificElementsSnap(pipeTool.FirstPoint, ret, threshold) Then
          ' -- if did not snap to domain specific elements, try to snap to its source point
          PipeSnapTests.TestForAnchorPointAxisSnap(pipeTool.Points, pipeTool.AnchorPoints, pipeTool.Project.Building.LengthUnit, ret, threshold)
          ' -- If base point is not provided, polyline snap takes effect...
          pipeTool.PolylineSnap(ret, threshold)
        End If
      End If
    End Sub

  End Class
End Namespace
