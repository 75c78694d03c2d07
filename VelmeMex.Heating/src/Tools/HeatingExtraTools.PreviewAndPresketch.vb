' Dispatches move previews and move undo changes for heating, air and piping elements to per-type
' tools, builds room legend text lines, draws the hydronic network graph, and recalculates
' affected pipe routes after a command. PostExecutePresketch gathers routes from the command's
' changes and from routes flagged NeedsResketch. It recomputes their endpoints, fittings,
' accessories and junction neighbours, then fills the command's ExtraElementsToResketch list,
' whose members are finally regenerated with UpdateGeometry. In both dispatchers the first
' matching TypeOf branch wins, so branch order matters for types that derive from one another. The
' project, unit strings and drawing control come from the rest of the class.
Imports VelmeMex.Heating.tools
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Models
Imports VelmeMex.Drawings
Imports VelmeMex.Graphs
Imports VelmeMex.Heating.Sketches
Imports VelmeMex.Projects
Imports VelmeMex.Architectural.Uicommands
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Piping.Elements
Imports vdControls
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports System.ComponentModel
Imports System.Drawing
Imports VectorDraw.Render

Namespace Tools
    Partial Public Class HeatingExtraTools
        Implements IEditingTools

        ''' <summary>
        ''' Each element type gets a list of temporary figures from its own tool, built from the
        ''' drag start and current cursor points. Some tools also receive a Document wrapper and the
        ''' building length unit. Legends and stamps return an empty list, while unlisted types
        ''' return Nothing, which is distinct from the empty list.
        ''' </summary>
        Public Function GetPreview(vd As vdFramedControl, MouseDownPoint As aPoint, CurrentPoint As aPoint, e As Element) As List(Of vdFigure) Implements IEditingTools.GetPreview
            If TypeOf e Is HeatEmitter Then
                Return HeatEmitterTool.GetMovePreview(vd, New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, HeatEmitter), _project.Building.LengthUnit)
            ElseIf TypeOf e Is AirDiffuser Then
                Return AirDiffuserTool.GetMovePreview(vd, New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, AirDiffuser), _project.Building.LengthUnit)
            ElseIf TypeOf e Is DXAirConditioner Then
                Return DXAirConditionerTool.GetMovePreview(vd, New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, DXAirConditioner), _project.Building.LengthUnit)
            ElseIf TypeOf e Is UnderfloorCircuit Then
                Return FloorHeatingTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, TryCast(e, UnderfloorCircuit))
            ElseIf TypeOf e Is UFHSlab Then
                Return UFHDrySlabTool.GetMovePreview(New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, UFHSlab))
            ElseIf TypeOf e Is Piping.Elements.Manifold Then
                Return Piping.Tools.ManifoldTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, TryCast(e, Piping.Elements.Manifold))
            ElseIf TypeOf e Is Piping.Elements.Pump Then
                Return Piping.Tools.PumpTool.GetMovePreview(vd, New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, Piping.Elements.Pump))
            ElseIf TypeOf e Is Heating.Elements.ConnectionPipe Then
                Dim editor As New ConnectionPipeEditor(New PipeTool())
                Return editor.GetMovePreview(vd, MouseDownPoint, CurrentPoint, TryCast(e, Piping.Elements.ConnectionPipe))
            ElseIf TypeOf e Is Piping.Elements.PipeFitting Then
                Return PipeFittingEditor.GetMovePreview(vd, MouseDownPoint, CurrentPoint, TryCast(e, Piping.Elements.PipeFitting))
            ElseIf TypeOf e Is HeatGenerator Then
                Return HeatGeneratorTool.GetMovePreview(vd, New Document(vd.BaseControl), MouseDownPoint, CurrentPoint, TryCast(e, HeatGenerator), _project.Building.LengthUnit)
            ElseIf TypeOf e Is FloorLegend Then
                Return New List(Of vdFigure)
            ElseIf TypeOf e Is FloorStamp Then
                Return New List(Of vdFigure)
            Else
                Return Nothing
            End If
        End Function


        ''' <summary>
        ''' Runs after a command's changes are applied. It works out every pipe route the command
        ''' touched, recalculates each of them, and queues the connected pipes, fittings, pumps, end
        ''' elements and junctions so their geometry is regenerated at the end.
        ''' </summary>
        Public Sub PostExecutePresketch(cmd As ArchElementCommand) Implements IEditingTools.PostExecutePresketch

            ' pipeRoutes holds each route to recalculate once. elements records end elements whose
            ' geometry was already updated, so the route loop below does not update them a second
            ' time as fittings.
            Dim pipeRoutes As New List(Of Piping.Elements.PipeRoute)
            Dim elements As New List(Of Element)
            ' Cast requires every route in the project to be a heating PipeRoute. Routes flagged
            ' NeedsResketch are recalculated even when the command did not touch them.
            For Each route As Heating.Elements.PipeRoute In Project.PipeRoutes.Cast(Of Heating.Elements.PipeRoute).ToList
                If route.NeedsResketch AndAlso Not pipeRoutes.Contains(route) Then
                    pipeRoutes.Add(route)
                End If
            Next

            For Each ch As UndoableChange In cmd.Changes
                If TypeOf ch.DataObject Is Heating.Elements.ConnectionPipe Then
                    Dim p As Heating.Elements.ConnectionPipe = ch.DataObject
                    ' A moved pipe reshapes its end fittings and queues its own route. Any other
                    ' change to the pipe instead updates each connected end element once and
                    ' records it in elements.
                    If ch.ChangeType = UndoableChange.ChangeTypes.DataMove Then
                        If p.FromFitting IsNot Nothing Then
                            p.FromFitting.UpdateGeometry()
                        End If
                        If p.ToFitting IsNot Nothing Then
                            p.ToFitting.UpdateGeometry()
                        End If
                        If Not pipeRoutes.Contains(p.PipeRoute) Then pipeRoutes.Add(p.PipeRoute)
                    Else
                        If p.FromElement IsNot Nothing AndAlso Not elements.Contains(p.FromElement) Then
                            p.FromElement.UpdateGeometry()
                            elements.Add(p.FromElement)
                        End If
                        If p.ToElement IsNot Nothing AndAlso Not elements.Contains(p.ToElement) Then
                            p.ToElement.UpdateGeometry()
                            elements.Add(p.ToElement)
                        End If
                    End If
                End If

                If TypeOf ch.DataObject Is Heating.Elements.PipeRoute Then
                    Dim pipeRoute As Heating.Elements.PipeRoute = ch.DataObject
                    If Not pipeRoutes.Contains(pipeRoute) Then pipeRoutes.Add(pipeRoute)
                End If

                ' Moving a pump queues the routes of the pipes on its inlet and outlet, since
                ' those pipes must follow the pump's ports.
                If TypeOf ch.DataObject Is Pump Then
                    If ch.ChangeType = UndoableChange.ChangeTypes.DataMove Then
                        Dim p As Pump = ch.DataObject
                        If p.InletConnectedPipe IsNot Nothing Then
                            Dim pipe = p.InletConnectedPipe
                            If Not pipeRoutes.Contains(pipe.PipeRoute) Then pipeRoutes.Add(pipe.PipeRoute)
                        End If
                        If p.OutletConnectedPipe IsNot Nothing Then
                            Dim pipe = p.OutletConnectedPipe
                            If Not pipeRoutes.Contains(pipe.PipeRoute) Then pipeRoutes.Add(pipe.PipeRoute)
                        End If
                    ElseIf ch.ChangeType = UndoableChange.ChangeTypes.PropertyChange Then
                        ' Property names are compared in lower case, so "Model" and "model" both
                        ' match.
                        Dim s As String = ch.PropertyName
                        Select Case s.ToLowerInvariant()
                            Case "model"
                                'modelling has changed so the pump height may have changed and its accessories may have changed height too, thus the connection pipes may also need resketching
                                Dim pump As Pump = ch.DataObject
                                For Each l In pump.PipeLinks
                                    If l.Accessories Is Nothing OrElse l.Pipe Is Nothing Then Continue For
                                    ' Accessories are sized against Port1 of the pipe route's
                                    ' model and then placed at the link's port on the pump. The
                                    ' pipe is then queued once.
                                    l.Accessories.SizeAccessories(l.Pipe.PipeRoute.Model.Port1, True)
                                    l.Accessories.UpdateGeometry(l.PortOnElement)
                                    If Not cmd.ExtraElementsToResketch.Contains(l.Pipe) Then cmd.ExtraElementsToResketch.Add(l.Pipe)
                                Next
                        End Select
                    End If
                End If
            Next

            ' Only property changes to the listed outline, pattern and counterflow settings
            ' trigger a recalculation. Each circuit is collected once, so it is recomputed a
            ' single time even if several of its properties changed. Its own route is queued as
            ' well.
            Dim ufhcircs As New List(Of UnderfloorCircuit)
            For Each ch As UndoableChange In cmd.Changes
                If TypeOf ch.DataObject Is UnderfloorCircuit AndAlso ch.ChangeType = UndoableChange.ChangeTypes.PropertyChange Then
                    Select Case ch.PropertyName.ToLowerInvariant()
                        Case "perimeterpolyline", "va", "va2", "pipepattern", "va_change_flag", "va_change_mode", "va_change_direction_index",
                        "va_change_percent", "dim_dx1", "dim_dx2", "dim_dx3", "dim_dx4", "circuit_starts_index", "howmany_plines_to_reject",
                        "counterflow_turnover_mode_index", "counterflow_n1", "counterflow_n2", "counterflow_percent1", "counterflow_percent2"
                            Dim circ As UnderfloorCircuit = ch.DataObject
                            If Not ufhcircs.Contains(circ) Then ufhcircs.Add(circ)
                            If Not pipeRoutes.Contains(circ.PipeRoute) Then pipeRoutes.Add(circ.PipeRoute)
                    End Select
                End If
            Next

            For Each ufhc In ufhcircs
                ufhc.CalculateReturnAndSupplyPolylines()
                ufhc.CalculateHeatOutput()
            Next

            For Each p As Piping.Elements.PipeRoute In pipeRoutes

                ' Routes no longer in the project are skipped, so a route queued by a change but
                ' since removed is not recalculated.
                If Not Project.PipeRoutes.Contains(p) Then Continue For

                ' Endpoints are resolved again before Calculate, so the calculation uses the
                ' route's current connections rather than stale ones.
                p.FromElement = p.GetFromElement(Nothing)
                p.ToElement = p.GetToElement(Nothing)

                p.Calculate()

                ' Fittings already updated as end elements earlier in this method are skipped.
                For Each f In p.Fittings
                    If Not elements.Contains(f) Then
                        f.UpdateGeometry()
                    End If
                Next
                p.SizeFittingsAndEdgeAapters()
                p.SizeAccessories()
                ' AddRange does not check for duplicates, so a pipe or fitting can enter the list
                ' more than once and get UpdateGeometry more than once in the final loop.
                cmd.ExtraElementsToResketch.AddRange(p.GetPipes().ToArray)
                cmd.ExtraElementsToResketch.AddRange(p.Fittings.ToArray)
                cmd.ExtraElementsToResketch.AddRange(p.CirculatorPumps.ToArray)

                If p.FromElement IsNot Nothing AndAlso Not cmd.ExtraElementsToResketch.Contains(p.FromElement) Then cmd.ExtraElementsToResketch.Add(p.FromElement)
                If p.ToElement IsNot Nothing AndAlso Not cmd.ExtraElementsToResketch.Contains(p.ToElement) Then cmd.ExtraElementsToResketch.Add(p.ToElement)

                ' Pipes from other routes meeting at this route's junctions are queued, and their
                ' routes get their fittings and accessories resized. Pipes already queued,
                ' including this route's own pipes added above, are not resized again.
                For Each junction In p.Junctions
                    If Not cmd.ExtraElementsToResketch.Contains(junction) Then cmd.ExtraElementsToResketch.Add(junction)
                    For Each pipe In junction.ConnectedPipes
                        If Not cmd.ExtraElementsToResketch.Contains(pipe) Then
                            cmd.ExtraElementsToResketch.Add(pipe)
                            pipe.PipeRoute.SizeFittingsAndEdgeAapters()
                            pipe.PipeRoute.SizeAccessories()
                        End If
                    Next
                Next
                ' Clearing the flag keeps the next command from picking this route up again
                ' through the NeedsResketch seed loop.
                p.NeedsResketch = False
            Next

            ' A second Calculate runs only after every route has been sized. Each route is
            ' therefore recalculated with the fittings and accessories set later in the first
            ' loop, including those resized through junction neighbours.
            For Each p As Piping.Elements.PipeRoute In pipeRoutes
                If Not Project.PipeRoutes.Contains(p) Then Continue For
                p.Calculate()
            Next


            ' Called before the final loop, so any elements it adds to the command's resketch list
            ' are also regenerated.
            PipeRouteEditor.AddResketchesForPipeRoutes(cmd)

            For Each e In cmd.ExtraElementsToResketch
                e.UpdateGeometry()
            Next

        End Sub

        Public Function GetTooltip(Element As Element) As String Implements IEditingTools.GetTooltip
            Return Element.Name
        End Function

        ''' <summary>
        ''' Returns an empty list when the architectural room has no matching heating room. Heated
        ''' rooms show area and volume with two decimals, plus the heat load as a whole number when
        ''' it is positive. Unheated rooms show only the bu factor.
        ''' </summary>
        Public Function GetRoomLegendTexts(room As Architectural.Elements.Room) As List(Of String) Implements IEditingTools.GetRoomLegendTexts
            Dim ProjectRoom As Heating.Room = _project.GetRoom(room)
            If ProjectRoom Is Nothing Then Return New List(Of String)
            Dim RoomTexts As New List(Of String)
            If room.IsHeated Then
                RoomTexts.Add(String.Format("A = {0:N2} {1}", room.Area, UnitArea))
                RoomTexts.Add(String.Format("V = {0:N2} {1}", ProjectRoom.ArchRoom.Volume, UnitVolume))
                ' The label depends on the calculation standard: EN 12831 projects show ΦHL, and
                ' all others show QN.
                Dim q As String = If(_project.HeatingSettings.HeatLossStandard = VelmeMex.Heating.CentralHeating.HeatLoadCalculationStandard.EN12831, "ΦHL", "QN")
                If ProjectRoom.QN > 0.0 Then RoomTexts.Add(String.Format("{0} = {1:N0} {2}", q, ProjectRoom.QN, UnitP))

                If VelmeMex.Licensing.Utils.HasCoolingLoadsModule Then
                    ' Cooling lines appear only with the licensed module, on air-conditioned rooms
                    ' with a positive RSH. The test uses RSH, but the lines printed are the total
                    ' and sensible QnCT and QnCS values.
                    If room.IsAirConditioned AndAlso ProjectRoom.RSH > 0.0 Then
                        RoomTexts.Add(String.Format("QnCT = {0:N0} {1}", ProjectRoom.QnCT, UnitP))
                        RoomTexts.Add(String.Format("QnCs = {0:N0} {1}", ProjectRoom.QnCS, UnitP))
                    End If
                End If
            Else
                RoomTexts.Add(String.Format("bu = {0:N2}", ProjectRoom.Bu))
            End If


            Return RoomTexts
        End Function


        ''' <summary>
        ''' No animation sketch is provided for these elements.
        ''' </summary>
        Public Function GetAnimationSketch(d As VectorDraw.Professional.vdObjects.vdDocument, l As Element, LinesLength As Double, ConstructionPercent As Double, Transparency As Double, ZOffset As Double) As Sketch Implements IEditingTools.GetAnimationSketch
            Return Nothing
        End Function


        ''' <summary>
        ''' Returning Nothing from a Double function yields 0.0.
        ''' </summary>
        Public Function GetLinesLength(l As Element) As Double Implements IEditingTools.GetLinesLength
            Return Nothing
        End Function

        ''' <summary>
        ''' Redraws the whole document as the project's hydronic network graph. It uses 2D wireframe
        ''' mode on a white background, then zooms to extents so the full graph fits the view.
        ''' </summary>
        Public Sub DrawHydroNet(document As vdDocument)
            document.RenderMode = vdRender.Mode.Wire2d
            document.RenderingQuality = vdRender.RenderingQualityMode.HighQuality
            document.ActiveLayOut.BkColorEx = Color.White
            SymbolsLegendSketcher.SketchGraph(Project.GetHydroNetGraph, document)
            document.ZoomExtents()
        End Sub

        ''' <summary>
        ''' Each element type is routed to its own tool to turn a drag from fromPoint to toPoint
        ''' into undoable changes.
        ''' </summary>
        Public Function GetMoveChanges(element As Element, fromPoint As aPoint, toPoint As aPoint) As List(Of UndoableChange) Implements IEditingTools.GetMoveChanges
            ' The proximity threshold is converted from pixels to drawing units. For example, 10
            ' pixels at a pixel size of 0.02 gives a snapping distance of 0.2.
            Dim threshold As Double = _project.Building.DefaultValues.PointProximityThresholdPixels * _VDControl.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
            Dim nSelectedCount As Integer = _project.Building.ActiveFloor.Selection.Count

            If TypeOf element Is HeatEmitter Then
                Return HeatEmitterTool.GetMoveChanges(fromPoint, toPoint, _project, element, threshold, ToolTip)
            ElseIf TypeOf element Is AirDiffuser Then
                Return AirDiffuserTool.GetMoveChanges(fromPoint, toPoint, _project, element, threshold, ToolTip)
            ElseIf TypeOf element Is DXAirConditioner Then
                Return DXAirConditionerTool.GetMoveChanges(fromPoint, toPoint, _project, element, threshold, ToolTip)
            ElseIf TypeOf element Is UnderfloorCircuit Then
                Return FloorHeatingTool.GetMoveChanges(fromPoint, toPoint, element)
            ElseIf TypeOf element Is UFHSlab Then
                Return UFHDrySlabTool.GetMoveChanges(fromPoint, toPoint, element)
            ElseIf TypeOf element Is Piping.Elements.Manifold Then
                Return New ManifoldTool().GetMoveChanges(fromPoint, toPoint, element)
            ElseIf TypeOf element Is Piping.Elements.Pump Then
                Return PumpTool.GetMoveChanges(fromPoint, toPoint, TryCast(element, Piping.Elements.Pump))
            ElseIf TypeOf element Is Heating.Elements.ConnectionPipe Then
                ' Connection pipes and fittings are moved only when they are the single selected
                ' element. With several selected, they fall through to the empty list at the end.
                If nSelectedCount = 1 Then
                    Dim editor As New ConnectionPipeEditor(New PipeTool())
                    Return editor.GetMoveChanges(fromPoint, toPoint, TryCast(element, Piping.Elements.ConnectionPipe), threshold)
                End If

            ElseIf TypeOf element Is Piping.Elements.PipeFitting Then
                If nSelectedCount = 1 Then Return PipeFittingEditor.GetMoveChanges(fromPoint, toPoint, TryCast(element, Piping.Elements.PipeFitting), threshold)

            ElseIf TypeOf element Is HeatGenerator Then
                Return HeatGeneratorTool.GetMoveChanges(fromPoint, toPoint, TryCast(element, HeatGenerator))
            ElseIf TypeOf element Is BufferTank Then
                Return BufferTankTool.GetMoveChanges(fromPoint, toPoint, TryCast(element, BufferTank))
            ElseIf TypeOf element Is FloorLegend Then
                Return New List(Of Undo.UndoableChange) 'Floor legends move puts hosted element keys into undo points
            ElseIf TypeOf element Is FloorStamp Then
                Return New List(Of Undo.UndoableChange)
            End If

            ' Unlisted types, and connection pipes or fittings moved as part of a multiple
            ' selection, produce no changes.
            Return New List(Of UndoableChange)

        End Function
    End Class
End Namespace
