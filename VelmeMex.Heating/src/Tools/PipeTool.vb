' Heating-specific versions of two piping drawing tools. PumpTool only swaps in the heating
' ConnectionPipe wherever its base tool creates a connection pipe. DoublePipeTool draws supply and
' return pipes as a pair: it maps red and blue pipes to hot and cold water, and picks the piping
' system name from underfloor circuits. It decides whether the drawn point list should be
' reversed. For gas boilers and bottom-connected split heat pumps, it seeds _Points from a
' connection settings dialog. When either end is an underfloor circuit, it builds both pipes
' itself on the circuit's pipe route and records them as one undoable command.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.UI
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Models
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.UI
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Control

Namespace Tools

    ''' <summary>
    ''' Only the type of connection pipe produced differs from the base pump tool.
    ''' </summary>
    Public Class PumpTool
        Inherits Piping.Tools.PumpTool

        Sub New(vd As vdControls.vdFramedControl, project As HeatingProject, statusLabel As Label, tooltip As Architectural.UI.Tooltip)
            MyBase.New(vd, project, statusLabel, tooltip)
        End Sub

        ''' <summary>
        ''' The base tool calls this factory, so every pipe it creates is the heating
        ''' ConnectionPipe, built with the same arguments.
        ''' </summary>
        Public Overrides Function GetNewConnectionPipe(name As String, pLine As Geometry.Polyline, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, floor As Architectural.Elements.Floor) As Piping.Elements.ConnectionPipe
            Return New Elements.ConnectionPipe(name, pLine, fromElement, toElement, floor)
        End Function
    End Class

    Public Class DoublePipeTool
        Inherits Piping.Tools.DoublePipeTool

        ''' <summary>
        ''' Settings form, cached per heat generator through its Tag so the last entries survive
        ''' repeated connections to the same generator.
        ''' </summary>
        Private _frmHeatGenConSettings As frmHeatGeneratorConnectionSettings


        Sub New(vd As VectorDrawBaseControl, project As HeatingProject, statusLabel As Label, tooltip As Architectural.UI.Tooltip)
            MyBase.New(vd, project, statusLabel, tooltip)

            ' This plain-pipe tool later creates the supply and return pipes for underfloor
            ' circuits in AddUnderfloorConPipesAndAssignObjectsToPipeRoute.
            pipeTool = New PipeTool(Piping.Tools.PipeTool.PipeTypes.Pipe, vd, project, statusLabel, tooltip)
        End Sub

        ''' <summary>
        ''' Precedence: the element itself if it is a circuit, then the element under the first
        ''' drawn point, else the current system's name.
        ''' </summary>
        Protected Overrides Function GetPipingSystemName(element As Element) As String
            'If next point belongs to UnderfloorCircuit, use pipingSystemname of it.
            If TypeOf element Is UnderfloorCircuit Then
                ' The TypeOf check above guarantees this cast succeeds.
                Dim circuit = TryCast(element, UnderfloorCircuit)
                Return circuit.FloorHeatingSystem.TubeLongName
            ElseIf _Points.Count > 0 AndAlso TypeOf _Points(0).TopMostElement Is UnderfloorCircuit Then
                Dim circuit = TryCast(_Points(0).TopMostElement, UnderfloorCircuit)
                Return circuit.FloorHeatingSystem.TubeLongName
            Else
                Return PipingSystem.Name
            End If
        End Function

        Private ReadOnly Property HydronicTree As HydronicTree
            Get
                ' The constructor only accepts a HeatingProject, so this cast holds for the
                ' project passed in.
                Return CType(_Project, HeatingProject).HydronicTree
            End Get
        End Property

        Protected Overrides ReadOnly Property RedPipeFluid As PipeRunningFluid
            Get
                Return PipeRunningFluid.HotWater
            End Get
        End Property

        Protected Overrides ReadOnly Property BluePipeFluid As PipeRunningFluid
            Get
                Return PipeRunningFluid.ColdWater
            End Get
        End Property

        ''' <summary>
        ''' Returns True when the drawn points should be reversed. Example: the first point is on a
        ''' manifold already fed by the generator, and the last is on Tank2Pipe. The manifold case
        ''' passes, then the tank case returns True. Both end points must be ConnectionPoints, or
        ''' the casts throw.
        ''' </summary>
        Protected Overrides Function ReverseDirection(points As List(Of aPoint)) As Boolean
            ' connected to Heatgenerator
            Dim firstPoint = CType(points.First(), ConnectionPoint)
            Dim lastPoint = CType(points.Last(), ConnectionPoint)
            ' A line that ends at something already on the generator's circuit is taken as drawn
            ' backwards.
            If HydronicTree.ElementConnectedToHeatGenerator(lastPoint.TopMostElement) Then
                Return True
            Else
                Select Case firstPoint.ElementType
                    Case ConnectionPort.ConnectionTypes.Feeder2Pipe, ConnectionPort.ConnectionTypes.Manifold
                        If HydronicTree.ElementConnectedToHeatGenerator(firstPoint.TopMostElement) Then
                            ' everything is fine
                        Else
                            Return True
                        End If
                    Case ConnectionPort.ConnectionTypes.Feeder1Pipe
                        Return True
                    Case ConnectionPort.ConnectionTypes.Heatpump
                        Return True
                End Select

                ' This is reached only when the first point raised no reversal.
                Select Case lastPoint.ElementType
                    Case ConnectionPort.ConnectionTypes.Tank1Pipe, ConnectionPort.ConnectionTypes.Tank2Pipe
                        Return True
                End Select

                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True only when the dialog was confirmed. Cancel, or any other element, returns
        ''' False so the base tool handles the click.
        ''' </summary>
        Protected Overrides Function DomainSpecificMouseUpHandled(topmostElement As Element) As Boolean
            If TypeOf topmostElement Is GasBoiler Then
                Dim result = SelectConnectionSettings(topmostElement)
                If result = DialogResult.OK Then
                    Return True
                End If
            End If

            If TypeOf topmostElement Is VelmeMex.Heating.Elements.HeatPump Then
                Dim hp = CType(topmostElement, VelmeMex.Heating.Elements.HeatPump)
                ' Only split heat pumps whose Port1 sits on the bottom side get the dialog; other
                ' heat pumps fall through to False.
                If hp.ModelTable.HeatPumpType = HeatPumpTypes.Split Then
                    Dim cPoint = hp.Model.Port1
                    If cPoint.Side = ModelConnection.Sides.Bottom Then
                        Dim result = SelectConnectionSettings(topmostElement)
                        If result = DialogResult.OK Then
                            Return True
                        End If
                    End If
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Returning False leaves ordinary double-pipe creation to the base tool; either end being
        ''' a circuit diverts to the underfloor path.
        ''' </summary>
        Protected Overrides Function AddDoublePipe_DomainSpecific(fromElement As Element, toElement As Element, points As List(Of aPoint), plines As List(Of Geometry.Polyline)) As Boolean
            If Not TypeOf fromElement Is UnderfloorCircuit AndAlso Not TypeOf toElement Is UnderfloorCircuit Then Return False

            AddUnderfloorConPipesAndAssignObjectsToPipeRoute(points, plines)

            Return True
        End Function

        Private Function SelectConnectionSettings(element As Element) As DialogResult
            'show dialog
            Dim result = DialogResult.Cancel

            ' The cast throws InvalidCastException for an element that is not a HeatGenerator.
            Dim generator = CType(element, HeatGenerator)
            ' The form is built for the generator clicked, and reused, with its last entries, while
            ' this tool connects that generator again; another generator gets a form of its own.
            If _frmHeatGenConSettings Is Nothing OrElse _frmHeatGenConSettings.Tag IsNot generator Then
                _frmHeatGenConSettings?.Dispose()
                _frmHeatGenConSettings = New frmHeatGeneratorConnectionSettings(Me, generator) With {.Tag = generator}
            End If

            ' Under unit tests the dialog is skipped, and the form's current SelectedParameters
            ' are applied as OK.
            If UnitTestsUtil.InUnitTests Then
                result = DialogResult.OK
            Else
                result = _frmHeatGenConSettings.ShowDialog()
            End If
            ' Any result other than OK returns before elevation, distances or points are touched.
            If Not result = DialogResult.OK Then Return result

            'set parameters chosen by user
            With _frmHeatGenConSettings.SelectedParameters
                CurrentElevation(False) = .EndElevation
                WallDistance(False) = .WallDistance
                PipesDistance(False) = .PipesDistance
                ' InvertZOrder is True only for a Left pipe direction; any other direction clears
                ' it.
                InvertZOrder = (.PipesDirection = frmHeatGeneratorConnectionSettings.Parameters.PipesDirections.Left)
                _DPipesOrient = .PipesOrientation

            End With
            ' The toolbar groups are refreshed after the values change so they show the dialog's
            ' choices.
            UpdatePipeOrientTools(False)
            RaiseUpdateVisualisedToolset(ToolSet.GetGroup("GroupDoublePipe"), False)
            RaiseUpdateVisualisedToolset(ToolSet.GetGroup("GroupDPipeElevation"), False)
            ' The form's points are appended and its last two dropped. Four returned points leave
            ' two added to _Points, so drawing continues from those.
            _Points.AddRange(_frmHeatGenConSettings.GetPipePoints())
            _Points.RemoveAt(_Points.Count - 1)
            _Points.RemoveAt(_Points.Count - 1)

            Return result
        End Function

        Private Sub AddUnderfloorConPipesAndAssignObjectsToPipeRoute(points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            Dim undoableChanges As List(Of Undo.UndoableChange) = New List(Of Undo.UndoableChange)

            Dim firstPoint = CType(points.First, ConnectionPoint)
            Dim lastPoint = CType(points.Last, ConnectionPoint)
            ' With two polylines, the first is the supply and the second the return. Their ends
            ' are snapped to the reference supply and return points, with the return running the
            ' opposite way.
            If plines.Count > 1 Then
                If Not firstPoint.RefSupplyPoint Is Nothing AndAlso Not firstPoint.RefReturnPoint Is Nothing Then
                    plines.First().FirstVertex.SetCoordinatesFrom(firstPoint.RefSupplyPoint)
                    plines(1).LastVertex.SetCoordinatesFrom(firstPoint.RefReturnPoint)
                End If
                If Not lastPoint.RefSupplyPoint Is Nothing AndAlso Not lastPoint.RefReturnPoint Is Nothing Then
                    plines.First().LastVertex.SetCoordinatesFrom(lastPoint.RefSupplyPoint)
                    plines(1).FirstVertex.SetCoordinatesFrom(lastPoint.RefReturnPoint)
                End If
            End If

            Dim manifold As Manifold = Nothing
            Dim underfloorCircuit As UnderfloorCircuit = Nothing
            ' Only Manifold-to-Feeder2Pipe is read as manifold first. Every other pair is taken as
            ' circuit first and manifold last, and the casts throw if that does not hold.
            If firstPoint.ElementType = ConnectionPort.ConnectionTypes.Manifold And lastPoint.ElementType = ConnectionPort.ConnectionTypes.Feeder2Pipe Then
                manifold = CType(firstPoint.TopMostElement, Manifold)
                underfloorCircuit = CType(lastPoint.TopMostElement, UnderfloorCircuit)
            Else
                manifold = CType(lastPoint.TopMostElement, Manifold)
                underfloorCircuit = CType(firstPoint.TopMostElement, UnderfloorCircuit)
            End If
            Dim pipeRoute As Elements.PipeRoute = underfloorCircuit.PipeRoute
            ' The route starts and ends at the manifold, making the circuit a loop.
            pipeRoute.FromElement = manifold
            pipeRoute.ToElement = manifold

            ' Names continue from the existing ConnectionPipe count: with 7 existing, the supply
            ' becomes FP8 and the return FP9.
            Dim pipeCount = Me.Building.CountElements(GetType(Piping.Elements.ConnectionPipe)) + 1

            Dim pipe = pipeTool.CreateConnectionPipe("FP" & pipeCount, PipeRunningFluid.HotWater, plines.First(), manifold, underfloorCircuit, Me.Building.ActiveFloor)
            pipe.PipeRoute = pipeRoute
            pipe.PipeRoute.Calculate()


            Dim i As Integer
            ' Every vertex but the first, which stays at the manifold's height, is moved to the
            ' circuit's elevation.
            For i = 1 To pipe.Polyline.Vertexes.Count - 1
                CType(pipe.Polyline.Vertexes(i), Geometry.Point).Z = underfloorCircuit.Elevation
            Next

            pipe.Color = System.Drawing.Color.Red
            pipe.FilletRadius = 0.05
            undoableChanges.Add(Undo.UndoableChange.AddToList(pipe, Me.Building.Elements))
            pipeCount += 1

            ' replace left line with return pipe
            Dim pipe2 = pipeTool.CreateConnectionPipe("FP" & pipeCount, PipeRunningFluid.HotWater, plines(1), underfloorCircuit, manifold, Me.Building.ActiveFloor)
            pipe2.PipeRoute = pipeRoute
            Dim pipeTagInit = New Piping.Tools.PipeTagInitializer(_Project.PipeSettings)
            ' Both pipes are tagged together as one route.
            pipeTagInit.InitializePipeRouteTag(New Piping.Elements.ConnectionPipe() {pipe, pipe2})

            ' The bound comes from the supply pipe's vertex count. With equal counts, the return
            ' keeps its last vertex, at the manifold, at its own height.
            For i = 0 To pipe.Polyline.Vertexes.Count - 2
                CType(pipe2.Polyline.Vertexes(i), Geometry.Point).Z = underfloorCircuit.Elevation
            Next

            pipe2.Color = System.Drawing.Color.Blue
            pipe2.FilletRadius = 0.05
            undoableChanges.Add(Undo.UndoableChange.AddToList(pipe2, Me.Building.Elements))

            ResetDrawingProperties()

            ' Both pipes were added above, so the list holds two changes here.
            If undoableChanges.Count > 0 Then
                Dim command As New Architectural.UndoCommands.AddElementsCommand(undoableChanges, Strings("Msg_AddedPipe"))
                RaiseUndoableCommand(command)

                ' The heat output is recalculated before the route, once both pipes belong to it.
                If Not underfloorCircuit Is Nothing Then
                    underfloorCircuit.CalculateHeatOutput()
                    underfloorCircuit.PipeRoute.Calculate()
                End If
            End If

            ' Reset clears the drawn points so the next double pipe starts fresh.
            Reset()
        End Sub

        Protected Overrides Function PointsCanBeConnected(a As ConnectionPoint, b As ConnectionPoint) As Boolean
            ' Any two connection points are accepted.
            Return True
        End Function

        Protected Overrides Function CanLeavePipeHanging() As Boolean
            ' A pipe started at an underfloor circuit may not be left hanging. Every other start,
            ' including no points yet, allows it.
            If _Points.Any() AndAlso TypeOf _Points.First().TopMostElement Is UnderfloorCircuit Then
                Return False
            End If
            Return True
        End Function
    End Class

End Namespace
