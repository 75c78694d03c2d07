' Lets the user draw flexible air ducts that start at an air diffuser or fan coil unit plenum box,
' by clicking points in the pipe tool. MouseUp collects clicks in pipeTool.Points. A click without
' an element becomes an inner vertex of the duct. A click on an element ends the duct once
' IsSecondTopMostElementAllowable accepts it. The finished list is moved into pipeTool.PointLists
' and turned into polylines by GetDuct3DPolyLines, and AddFlexibleConnectionPipeAnPipeRoute builds
' the pipes and one flexible route as one undoable command, then resets the tool. TestForSnaps
' limits snapping to plenum box points that fit the duct being drawn.
Option Strict On
Namespace Tools.PipeToolHandlers
Friend Class FlexibleDuctHandler
    Inherits LoopAndBranchPipeHandler

#Disable Warning IDE0060 ' Remove unused parameter
    Public Sub New(ByVal tool As PipeTool)
#Enable Warning IDE0060 ' Remove unused parameter
        MyBase.New(tool)
    End Sub
    ''' <summary>
    ''' With no first point yet, only a plenum box of an air diffuser or fan coil unit can start a
    ''' duct; any other click only shows a warning tooltip and adds nothing.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal pt As Piping.Elements.ConnectionPoint)
        If pipeTool.FirstPoint Is Nothing Then 'New airpipe
            If pt.ElementType = Products.ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox OrElse pt.ElementType = Products.ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox Then
                pipeTool.Points.Add(pt)
                Dim str As String = $"Κλικ στο δεύτερο σημείο του αεραγωγού"
                pipeTool.Tooltip.Show(str, System.Windows.Forms.ToolTipIcon.Info, 5)
            Else
                pipeTool.Tooltip.Show("Κλικ σε ένα σύνδεσμο (spigot) ενός στομίου αέρα ή καναλάτου FCU", Windows.Forms.ToolTipIcon.Warning, 3)
            End If
        Else
            ' A click within 0.001 of the previous point in 2D is ignored, so a double click adds
            ' no zero-length segment. The previous point is the last in Points, or, when Points is
            ' empty, the last point of the last finished list.
            If pipeTool.Points.Count > 0 Then
                If CType(pipeTool.Points(pipeTool.Points.Count - 1), Geometry.Point).Equals2D(pt, 0.001) Then Return
            ElseIf pipeTool.PointLists.Count > 0 Then
                If CType(pipeTool.PointLists(pipeTool.PointLists.Count - 1)(pipeTool.PointLists(pipeTool.PointLists.Count - 1).Count - 1), Geometry.Point).Equals2D(pt, 0.001) Then Return
            End If
            ' Points with no element attached stay in Points as bends of the duct; only a point on
            ' an element can finish it.
            pipeTool.Points.Add(pt)
            If pt.TopMostElement IsNot Nothing Then 'extra validation check(?)
                If IsSecondTopMostElementAllowable(pt) Then
                    ' Points must be copied into the new list before the Clear, because
                    ' AddFlexibleConnectionPipeAnPipeRoute reads the duct only through PointLists.
                    pipeTool.PointLists.Add(New List(Of Piping.Elements.ConnectionPoint))
                    pipeTool.Points.ForEach(Sub(p) pipeTool.PointLists(pipeTool.PointLists.Count - 1).Add(CType(p, Piping.Elements.ConnectionPoint)))
                    pipeTool.Points.Clear()
                    AddFlexibleConnectionPipeAnPipeRoute()
                Else
                    Dim s = $"To δεύτερο σημείο σύνδεσης δεν είναι αποδεκτό!!!{vbCrLf}Escape ή Δεξιό κλικ και Ακύρωση"
                    pipeTool.Tooltip.Show(s, Windows.Forms.ToolTipIcon.[Error], 8)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A second point is refused when it has the same connection type as the first, such as two air
    ''' diffuser plenum boxes, or when its fluid differs from the first point's, so supply air
    ''' cannot join return air.
    ''' </summary>
    Private Function IsSecondTopMostElementAllowable(ByVal secondpoint As Piping.Elements.ConnectionPoint) As Boolean
        If secondpoint.ElementType = pipeTool.FirstPoint.ElementType Then Return False
        If pipeTool.FirstPoint.PipeFluid <> secondpoint.PipeFluid Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Linear search of the system's pipe table: returns the first model whose first port has the
    ''' spigot's DN units and a DN value with the same text form, or Nothing when none matches.
    ''' </summary>
    Private Function GetPipeModelFitToSpigot(spigot As Products.ModelConnection) As Products.PipeModel
        Dim retVal As Products.PipeModel = Nothing
        For Each airductModel As Products.PipeModel In pipeTool.PipingSystem.PipeModel.PipeTable.Models
            If airductModel.Port1.DNViewUnits = spigot.DNViewUnits Then
                If airductModel.Port1.DNViewValue.ToString = spigot.DNViewValue.ToString Then
                    retVal = airductModel
                    Exit For
                End If
            End If
        Next
        Return retVal
    End Function
    ''' <summary>
    ''' Builds one connection pipe per point list and one flexible air duct route holding all of
    ''' them, collecting each addition as an undoable change. Names continue from current counts:
    ''' with 12 connection pipes the first new pipe is SP13, and with 6 routes the route is
    ''' ALFLEX07.
    ''' </summary>
    Private Sub AddFlexibleConnectionPipeAnPipeRoute()
        Dim undoChanges As New List(Of Undo.UndoableChange)
        Dim pipeIndex As Integer = pipeTool.Building.CountElements(GetType(Elements.ConnectionPipe)) + 1
        Dim fittingIndex As Integer = pipeTool.Building.CountElements(GetType(Elements.PipeFitting)) + 1
        Dim pipeRouteIndex As Integer = pipeTool.Project.PipeRoutes.Count + 1
        Dim duct3dPolylines = GetDuct3DPolyLines(pipeTool.PointLists)
        Dim newAirDucChain As New List(Of Piping.Elements.ConnectionPipe)
        Dim fcu As Products.ModelConnection = Nothing
        For i = 0 To duct3dPolylines.Count - 1
            Dim firstPoint = pipeTool.PointLists(i)(0)
            Dim lastPoint = pipeTool.PointLists(i)(pipeTool.PointLists(i).Count - 1)
            ' The end vertices are reset from the clicked points, so the pipe ends sit on the
            ' spigots at their own Z, while inner vertices keep the level Z set by
            ' GetDuct3DPolyLines.
            duct3dPolylines(i).FirstVertex.SetCoordinatesFrom(firstPoint)
            duct3dPolylines(i).LastVertex.SetCoordinatesFrom(lastPoint)
            Dim fromElement = firstPoint.TopMostElement
            Dim fromPort = firstPoint.Port.Name
            Dim toElement = lastPoint.TopMostElement
            Dim toPort = lastPoint.Port.Name
            ' Orients each pipe so supply air runs toward the diffuser plenum and return air
            ' toward the fan coil unit plenum. Example on supply air: clicking the diffuser first
            ' and the fan coil unit last makes the last point a non-diffuser, so the ends swap and
            ' the polyline is reversed to run from the fan coil unit to the diffuser; clicking the
            ' fan coil unit first leaves the order as is.
            If (lastPoint.PipeFluid = Elements.PipeRunningFluid.ReturnAir AndAlso lastPoint.ElementType <> Products.ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox) _
              Or (lastPoint.PipeFluid = Elements.PipeRunningFluid.SupplyAir AndAlso lastPoint.ElementType <> Products.ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox) Then
                fromElement = lastPoint.TopMostElement
                fromPort = lastPoint.Port.Name
                toElement = firstPoint.TopMostElement
                toPort = firstPoint.Port.Name
                duct3dPolylines(i).Reverse()
            End If
            ' The fan coil unit's spigot, taken from whichever end is on its plenum box, later
            ' chooses the route's pipe model in GetPipeModelFitToSpigot.
            If lastPoint.Port.ConnectionType = Products.ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox Then
                fcu = lastPoint.Port.ModelConnection
            ElseIf firstPoint.Port.ConnectionType = Products.ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox Then
                fcu = firstPoint.Port.ModelConnection
            End If
            ' The fluid is read from the last point; IsSecondTopMostElementAllowable has already
            ' made it equal to the first point's fluid.
            Dim connectionPipe = pipeTool.CreateConnectionPipe($"SP{pipeIndex}", lastPoint.PipeFluid, duct3dPolylines(i), fromElement, toElement, pipeTool.Building.ActiveFloor)
            connectionPipe.Color = pipeTool.Project.PipeSettings.PlenumBoxInletColor
            connectionPipe.FilletRadius = 0.15
            connectionPipe.FromElementConnectionPortName = fromPort
            connectionPipe.ToElementConnectionPortName = toPort
            undoChanges.Add(Undo.UndoableChange.AddToList(connectionPipe, pipeTool.Building.Elements))
            newAirDucChain.Add(connectionPipe)
            pipeIndex += 1
        Next
        ' The route is sized by user choice rather than calculated, using the model that fits the
        ' fan coil unit spigot.
        Dim pipeRoute = pipeTool.CreatePipeRoute(pipeTool.Project, Elements.PipeRoute.RouteTypes.FlexibleAirDuct, $"ALFLEX{pipeRouteIndex:D2}", pipeTool.PipingSystem, newAirDucChain, 5)
        pipeRoute.Dmin = 100
        pipeRoute.ModelSizing = Elements.Sizing.ByUser
        pipeRoute.Model = GetPipeModelFitToSpigot(fcu)
        undoChanges.Add(Undo.UndoableChange.AddToList(pipeRoute, pipeTool.Project.PipeRoutes))
        Dim initializer As PipeTagInitializer = New PipeTagInitializer(pipeTool.Project.PipeSettings)
        initializer.InitializePipeRouteTag(newAirDucChain)
        pipeTool.ResetDrawingProperties()
        ' All pipe and route additions go into one command, so one undo removes the whole duct,
        ' and duplicate changes are dropped before it is raised. The route is calculated only
        ' after the command is raised, and Reset then clears the tool for the next duct.
        Dim finalize = New Architectural.UndoCommands.AddElementsCommand(undoChanges, pipeTool("Msg_AddedPipe"))
        finalize.RemoveDuplicateChanges()
        pipeTool.RaiseUndoableCommand(finalize)
        pipeRoute.Calculate()
        pipeTool.Reset()
    End Sub
    ''' <summary>
    ''' Replaces ret with the nearest allowed snap point within a threshold in drawing units,
    ''' derived from the pixel setting: 10 pixels at a pixel size of 0.02 give 0.2. When nothing
    ''' qualifies, ret stays as passed.
    ''' </summary>
    Public Overrides Sub TestForSnaps(ByRef ret As Piping.Elements.ConnectionPoint)
        ' Search for snaps among anchorPoints
        Dim thresholdDistance As Double = pipeTool.Building.DefaultValues.PointProximityThresholdPixels * pipeTool.PixelSize
        Dim snappableAnchorPoints As New List(Of Architectural.Elements.aPoint) From {}
        For Each anchorPoint As Piping.Elements.ConnectionPoint In pipeTool.AnchorPoints
            If ret.Distance2D(anchorPoint) < thresholdDistance Then 'also in y direction
                Select Case anchorPoint.ElementType
                    Case Products.ConnectionPort.ConnectionTypes.FanCoilUnitPlenumBox, Products.ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox
                        ' Before a duct starts, any plenum box point in range can snap. After
                        ' that, a point snaps only if it can connect to the first point and is not
                        ' already one of the clicked points.
                        If pipeTool.FirstPoint Is Nothing Then
                            snappableAnchorPoints.Add(anchorPoint)
                        Else
                            If anchorPoint.CanConnectTo(pipeTool.FirstPoint) AndAlso Not pipeTool.Points.Contains(anchorPoint) Then
                                snappableAnchorPoints.Add(anchorPoint)
                            End If
                        End If
                End Select
            End If
        Next
        If pipeTool.FirstPoint IsNot Nothing Then
            ' The first point's RefPoint is also offered as a snap when it is within range.
            Dim firstPointOther = pipeTool.FirstPoint.RefPoint
            If firstPointOther IsNot Nothing Then
                If ret.Distance2D(firstPointOther) < thresholdDistance Then
                    snappableAnchorPoints.Add(firstPointOther)
                End If
            End If
        End If
        If snappableAnchorPoints.Count > 0 Then
            ' Get the closest of snappable anchorpoints
            ret = CType(Architectural.Elements.aPoint.GetClosest(snappableAnchorPoints, ret, thresholdDistance), Piping.Elements.ConnectionPoint)
        End If
    End Sub
    ''' <summary>
    ''' Makes one polyline per point list, one vertex per point. Inner vertices take the first
    ''' point's Z, so the duct runs level at its start height between its ends. A vertex whose
    ''' coordinates equal the first or last point keeps its own Z.
    ''' </summary>
    Private Function GetDuct3DPolyLines(pointLists As List(Of List(Of Elements.ConnectionPoint))) As List(Of Geometry.Polyline)
        Dim retVal As New List(Of Geometry.Polyline)
        For Each ptsList In pointLists
            Dim firstPt = ptsList.First
            Dim lastPt = ptsList.Last
            Dim duct3dPolyline As New Geometry.Polyline
            For Each pt In ptsList
                Dim newVertex As New Geometry.Vertex(pt, 0)
                If CType(pt, Geometry.Point) = CType(firstPt, Geometry.Point) Then
                ElseIf CType(pt, Geometry.Point) = CType(lastPt, Geometry.Point) Then
                Else
                    newVertex.Z = firstPt.Z
                End If
                duct3dPolyline.Vertexes.Add(newVertex)
            Next
            retVal.Add(duct3dPolyline)
        Next
        Return retVal
    End Function
End Class
End Namespace
