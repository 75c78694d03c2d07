' Builds a riser: a pair of vertical pipes on either side of a clicked point. They span from the
' current elevation on the lower floor to the top of the higher floor, each with end fittings,
' together with a riser column and the routes that carry the pipes. Red is heating supply or
' domestic hot water and blue is heating return or domestic cold water. BuildRiser runs its steps
' in a fixed order, because each step reads fields set by earlier ones. Initialize sets floors and
' name counters, BuildPipes makes the pipes and fittings, BuildRiserColumns and BuildPipeRoutes
' add the column and routes, and GetChanges returns everything as undoable additions for the
' caller.
Namespace Tools.PipeToolHandlers
    Public Class RiserColumnBuilder
        Public Enum PipeZ
            Top
            Bottom
        End Enum
        ''' <summary>
        ''' Which fluid each kind carries depends on the tool's domain; see GetPipeFluid.
        ''' </summary>
        Public Enum PipeType
            Red
            Blue
        End Enum
        Private pipeTool As PipeTool
        Private clickedPoint As Architectural.Elements.aPoint
        Private fromFloor As Architectural.Elements.Floor
        Private toFloor As Architectural.Elements.Floor
        Private pipeNameCounter As Integer
        Private pipeRouteNameCounter As Integer
        ''' <summary>
        ''' These fields are filled by BuildRiser's steps, read by later steps, and hold the riser
        ''' built last.
        ''' </summary>
        Private redPipe, bluePipe As Piping.Elements.ConnectionPipe
        Private redPipeFittings, bluePipeFittings As Elements.PipeFittingTouple
        Private riserColumn As Elements.RiserColumn
        Private pipeRoutes As New List(Of Elements.PipeRoute)
        Public Sub New(ByVal pipeTool As PipeTool)
            Me.pipeTool = pipeTool
        End Sub
        ''' <summary>
        ''' Each call reinitializes the counters, clicked point and floors, so one builder can be
        ''' reused; the floors may be passed in either order.
        ''' </summary>
        Public Function BuildRiser(ByVal clickedPoint As Architectural.Elements.aPoint, ByVal fromFloor As Architectural.Elements.Floor, ByVal toFloor As Architectural.Elements.Floor) As IEnumerable(Of Undo.UndoableChange)
            [Initialize](clickedPoint, fromFloor, toFloor)
            BuildPipes()
            BuildRiserColumns()
            BuildPipeRoutes()
            Return GetChanges()
        End Function
        Private Sub [Initialize](ByVal clickedPoint As Architectural.Elements.aPoint, ByVal fromFloor As Architectural.Elements.Floor, ByVal toFloor As Architectural.Elements.Floor)
            InitializePipeNameCounter()
            Me.clickedPoint = clickedPoint
            ' Makes fromFloor the lower floor, since pipe Z values are measured from its elevation
            ' and the pipes and fittings are created on it.
            If toFloor.Elevation < fromFloor.Elevation Then
                TSystem.Util.Swap(fromFloor, toFloor)
            End If
            Me.toFloor = toFloor
            Me.fromFloor = fromFloor
        End Sub
        ''' <summary>
        ''' Each pipe must be assigned before its fittings are built, because GetPipeFittings reads
        ''' redPipe or bluePipe to place fittings at that pipe's ends.
        ''' </summary>
        Private Sub BuildPipes()
            redPipe = GetPipe(PipeType.Red)
            redPipeFittings = GetPipeFittings(PipeType.Red)
            redPipe.SetFittings(redPipeFittings)
            bluePipe = GetPipe(PipeType.Blue)
            bluePipeFittings = GetPipeFittings(PipeType.Blue)
            bluePipe.SetFittings(bluePipeFittings)
        End Sub
        Private Sub BuildRiserColumns()
            ' Named after the next column number, for example C4 when the project already has 3
            ' columns.
            Dim columnIndex As Integer = pipeTool.Project.RiserColumns.Count + 1
            riserColumn = New Elements.RiserColumn($"C{columnIndex}", pipeTool.Project)
        End Sub
        Private Sub BuildPipeRoutes()
            ' Heating puts both pipes into one route; any other domain gets one route per pipe,
            ' linked as twins.
            If pipeTool.Domain = VelmeMex.Products.Domain.Heating Then
                pipeRoutes = GetHeatingPipeRoutes()
            Else
                pipeRoutes = GetPlumbingPipeRoutes()
            End If
        End Sub
        Private ReadOnly Property Pipes As IEnumerable(Of Piping.Elements.ConnectionPipe)
            Get
                ' A new list is built on each read, with red first.
                Return New List(Of Piping.Elements.ConnectionPipe) From {redPipe, bluePipe}
            End Get
        End Property
        Private Function GetHeatingPipeRoutes() As List(Of Elements.PipeRoute)
            Dim pipeRouteName As String = GetNewPipeRouteName()
            Dim pipeRoute = pipeTool.CreatePipeRoute(pipeTool.Project, Elements.PipeRoute.RouteTypes.RiserBranch, pipeRouteName, pipeTool.PipingSystem, Pipes.ToList, 5)
            pipeRoute.Dmin = pipeTool.Project.PipeSettings.DminCol
            pipeRoute.RiserColumn = riserColumn
            Return New List(Of Elements.PipeRoute) From {pipeRoute}
        End Function
        Private Function GetPlumbingPipeRoutes() As List(Of Elements.PipeRoute)
            Dim pipeRouteName As String = GetNewPipeRouteName()
            Dim pipeRoute = pipeTool.CreatePipeRoute(pipeTool.Project, Elements.PipeRoute.RouteTypes.RiserBranch, pipeRouteName, pipeTool.PipingSystem, New List(Of Piping.Elements.ConnectionPipe) From {redPipe}, 5)
            pipeRoute.Dmin = pipeTool.Project.PipeSettings.DminCol
            pipeRoute.RiserColumn = riserColumn
            Dim otherPipeRouteName As String = GetNewPipeRouteName()
            Dim otherPipeRoute = pipeTool.CreatePipeRoute(pipeTool.Project, Elements.PipeRoute.RouteTypes.RiserBranch, otherPipeRouteName, pipeTool.PipingSystem, New List(Of Piping.Elements.ConnectionPipe) From {bluePipe}, 5)
            otherPipeRoute.Dmin = pipeTool.Project.PipeSettings.DminCol
            otherPipeRoute.RiserColumn = riserColumn
            Elements.PipeRoute.MakeTwins(pipeRoute, otherPipeRoute)
            Return New List(Of Elements.PipeRoute) From {pipeRoute, otherPipeRoute}
        End Function
        Private Sub InitializePipeNameCounter()
            ' Counters start at the current counts and are increased before each name is made.
            ' With 7 connection pipes the new pipes are P8 and P9, and with 3 routes the plumbing
            ' routes are R04 and R05.
            pipeNameCounter = pipeTool.Project.Building.Elements.OfType(Of Piping.Elements.ConnectionPipe).Count
            pipeRouteNameCounter = pipeTool.Project.PipeRoutes.Count
        End Sub
        Private Function GetNewPipeName() As String
            pipeNameCounter += 1
            Return $"P{pipeNameCounter}"
        End Function
        Private Function GetNewPipeRouteName() As String
            pipeRouteNameCounter += 1
            Return $"R{pipeRouteNameCounter:D2}"
        End Function
        Private Function GetPipeFluid(ByVal kind As PipeType) As Piping.Elements.PipeRunningFluid
            If kind = RiserColumnBuilder.PipeType.Red Then
                If pipeTool.Domain = VelmeMex.Products.Domain.Plumbing Then
                    Return Elements.PipeRunningFluid.DomesticHotWater
                Else
                    Return Elements.PipeRunningFluid.HeatingWaterSupply
                End If
            Else
                If pipeTool.Domain = VelmeMex.Products.Domain.Plumbing Then
                    Return Elements.PipeRunningFluid.DomesticColdWater
                Else
                    Return Elements.PipeRunningFluid.HeatingWaterReturn
                End If

            End If
        End Function
        Private Function GetPipe(ByVal kind As PipeType) As Piping.Elements.ConnectionPipe
            Dim pipeLine = GetPipeLine(kind)
            Dim pipeName = GetNewPipeName()
            ' The pipe has no connected element at either end and belongs to the lower floor.
            Dim ret As Piping.Elements.ConnectionPipe = pipeTool.CreateConnectionPipe(pipeName, GetPipeFluid(kind), pipeLine.FromPoint, pipeLine.ToPoint, Nothing, Nothing, fromFloor)
            ret.Color = If(kind = PipeType.Red, Drawing.Color.Red, Drawing.Color.Blue)
            Return ret
        End Function
        Private Function GetPipeFittings(ByVal kind As PipeType) As Elements.PipeFittingTouple
            ' Returns Nothing when either accessory is missing from the library, so the pipe gets
            ' no fittings; GetNewArchitecturalElements skips a Nothing pair.
            Dim accessoryBottom As Products.PipeAccessoryModel = GetPipeInletAccessory(kind)
            Dim accessoryTop As Products.PipeAccessoryModel = GetPipeOutletAccessory(kind)
            If accessoryBottom Is Nothing OrElse accessoryTop Is Nothing Then Return Nothing
            Dim pipe As Piping.Elements.ConnectionPipe = If(kind = PipeType.Red, redPipe, bluePipe)
            ' Bottom sits at the pipe's FromPoint and Top at its ToPoint. For the heating blue
            ' pipe, FromPoint is at the top Z, so its inlet air vent ends up at the top. With the
            ' red pipe's outlet air vent, both heating pipes get an air vent at the top and a stop
            ' end at the current elevation, while plumbing pipes get stop ends at both ends.
            Dim fittingBottom As New Elements.PipeFitting(pipeTool.Project, "Bottom", pipe.FromPoint, accessoryBottom, fromFloor)
            Dim fittingTop As New Elements.PipeFitting(pipeTool.Project, "Top", pipe.ToPoint, accessoryTop, fromFloor)
            Return New Elements.PipeFittingTouple(fittingBottom, fittingTop)
        End Function
        Private Function GetStopEndAccessory() As Products.PipeAccessoryModel
            Dim library As Products.PipeAccessoriesLibrary = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.ModelsLibrary, pipeTool.Project.Units), Products.PipeAccessoriesLibrary)
            ' Takes the first accessory table that the piping system's stop-end filter accepts,
            ' and its first model; Nothing when no table matches.
            Dim table = library.GetAccessories().FirstOrDefault(Function(item) pipeTool.PipingSystem.GetPipeFittingsFilter(PipingSystem.FittingTypes.StopEnd).Match(item))
            Return CType(If(table IsNot Nothing, table.Models.First, Nothing), Products.PipeAccessoryModel)
        End Function

        Private Function GetAirVentAccessory() As Products.PipeAccessoryModel
            Dim library As Products.PipeAccessoriesLibrary = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.ModelsLibrary, pipeTool.Project.Units), Products.PipeAccessoriesLibrary)
            ' Searches by the automatic air vent function alone, with every other criterion None,
            ' and takes the last model of the first table found.
            Dim tables = library.FindAccessories(Products.PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve,
                                           Products.PipeAccessoryTable.ModeOfOperation.None,
                                           Products.PipeAccessoryTable.AccessoryMaterial.None,
                                           Products.PipeAccessoryTable.NoOfWaysAndShape.None,
                                           Products.PipeAccessoryTable.OperationHandleShape.None,
                                           Products.PipeAccessoryTable.ColorOfHandle.None,
                                           Products.ModelConnection.Connections.None,
                                           Products.ModelConnection.ThreadStandard.None,
                                           Products.ModelConnection.TypeOfThread.None,
                                           Products.ModelConnection.Connections.None,
                                           Products.ModelConnection.ThreadStandard.None,
                                           Products.ModelConnection.TypeOfThread.None)
            If tables Is Nothing OrElse Not tables.Any Then Return Nothing
            Return CType(tables.First.Models.Last, Products.PipeAccessoryModel)
        End Function
        Private Function GetPipeLine(ByVal kind As PipeType) As Geometry.Line
            ' The tool angle is in degrees. With AutoRotate on and the point on a wall line, the
            ' wall's angle is added, so the pipe offset follows the wall direction.
            Dim angle As Double = Geometry.Angle.DToR(pipeTool.Angle)
            If pipeTool.AutoRotate AndAlso clickedPoint.WallLine IsNot Nothing Then
                angle += clickedPoint.WallLine.Angle
            End If
            If kind = PipeType.Red Then angle -= Math.PI 'red is on the opposite side of blue
            ' Each pipe sits half of PipesDistance from the clicked point, in opposite directions,
            ' so the centres are PipesDistance apart: with 0.1 and angle 0, blue is at +0.05 in X
            ' and red at −0.05.
            Dim pipeCentertline As Geometry.Point = clickedPoint.Polar(angle, PipesClearance)
            Dim pipeLinePoints As New List(Of Geometry.Point) From {pipeCentertline.WithZ(GetPipeFromPointZCooord(kind)),
                                                                    pipeCentertline.WithZ(GetPipeToPointZCoord(kind))}
            Return New Geometry.Line(pipeLinePoints.First, pipeLinePoints.Last)
        End Function
        ''' <summary>
        ''' The top of the higher floor relative to fromFloor's elevation: fromFloor at 0 and
        ''' toFloor at 6 with height 3 give 9.
        ''' </summary>
        Private Function GetTopZ() As Double
            Return toFloor.Elevation + toFloor.Height - fromFloor.Elevation
        End Function
        ''' <summary>
        ''' A heating blue pipe runs from the top down to the current elevation; every other pipe
        ''' runs from the current elevation up to the top.
        ''' </summary>
        Private Function GetPipeFromPointZCooord(ByVal kind As PipeType) As Double
            If pipeTool.Domain = VelmeMex.Products.Domain.Heating And kind = PipeType.Blue Then
                Return GetTopZ()
            Else
                Return pipeTool.CurrentElevation(True)
            End If
        End Function
        Private Function GetPipeToPointZCoord(ByVal kind As PipeType) As Double
            If pipeTool.Domain = VelmeMex.Products.Domain.Heating And kind = PipeType.Blue Then
                Return pipeTool.CurrentElevation(True)
            Else
                Return GetTopZ()
            End If
        End Function
        Private Function GetPipeInletAccessory(ByVal kind As PipeType) As Products.PipeAccessoryModel
            If kind = PipeType.Red Then
                Return GetStopEndAccessory()
            Else
                If pipeTool.Domain = VelmeMex.Products.Domain.Heating Then
                    Return GetAirVentAccessory()
                Else
                    Return GetStopEndAccessory()
                End If
            End If
        End Function
        Private Function GetPipeOutletAccessory(ByVal kind As PipeType) As Products.PipeAccessoryModel
            If kind = PipeType.Red Then
                If pipeTool.Domain = VelmeMex.Products.Domain.Heating Then
                    Return GetAirVentAccessory()
                Else
                    Return GetStopEndAccessory()
                End If
            Else
                Return GetStopEndAccessory()
            End If
        End Function
        ''' <summary>
        ''' Half the pipe spacing, which is each pipe's offset from the clicked point.
        ''' </summary>
        Private ReadOnly Property PipesClearance() As Double
            Get
                Return pipeTool.PipesDistance / 2
            End Get
        End Property
        ''' <summary>
        ''' Changes come in this order: pipes with their fittings, then routes, then the column.
        ''' </summary>
        Private Function GetChanges() As IEnumerable(Of Undo.UndoableChange)
            Dim retVal As New List(Of Undo.UndoableChange)
            retVal.AddRange(Undo.UndoableChange.AddToList(pipeTool.Project.Building.Elements, GetNewArchitecturalElements))
            retVal.AddRange(pipeRoutes.Select(Function(pr) Undo.UndoableChange.AddToList(pr, pipeTool.Project.PipeRoutes)))
            retVal.Add(Undo.UndoableChange.AddToList(riserColumn, pipeTool.Project.RiserColumns))
            Return retVal
        End Function
        Private Function GetNewArchitecturalElements() As IEnumerable(Of Architectural.Elements.Element)
            ' The red pipe and its fittings come before the blue pipe and its fittings, and a
            ' missing fitting pair is left out.
            Dim retVal As New List(Of Architectural.Elements.Element)
            retVal.Add(redPipe)
            If redPipeFittings IsNot Nothing Then retVal.AddRange(redPipeFittings.ToElements)
            retVal.Add(bluePipe)
            If bluePipeFittings IsNot Nothing Then retVal.AddRange(bluePipeFittings.ToElements)
            Return retVal
        End Function
    End Class
End Namespace
