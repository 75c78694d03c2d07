' Holds the heating editor's element queries, its answers to the architectural editing interface,
' the project-tree flat menu and a set of tool factory properties. The queries scan every entry of
' _project.Building.Elements, filter by type and then compare a floor or architectural room by
' reference identity. Most IEditingTools members give fixed answers such as empty lists, Nothing
' or True; others build a FlatManager, a cached grouping list or pump move previews. The flat menu
' items are found by their Name keys in ContextMenu_Opening, and each item's action ends with
' ReloadTree so the tree shows the change. Each ToolGetter property builds a new tool on every
' read, choosing the tool's variant with an enum value.
Imports VelmeMex.Architectural.Elements

Namespace Tools
    Partial Public Class HeatingExtraTools
        Implements Architectural.Tools.IEditingTools

        ''' <summary>
        ''' Returns the manifolds whose Floor is the same object as f. Floors are compared with Is,
        ''' so an equal but separate Floor instance matches nothing. If no manifold qualifies, the
        ''' list is empty rather than Nothing.
        ''' </summary>
        Private Function GetFloorManifolds(f As Floor) As List(Of Piping.Elements.Manifold)
            Dim result As New List(Of Piping.Elements.Manifold)
            ' Linear pass over every building element, so the cost grows with the whole building
            ' and not with one floor. The same pattern repeats in the three room queries below.
            For Each element In _project.Building.Elements
                If TypeOf element Is Piping.Elements.Manifold Then
                    Dim manifold As Piping.Elements.Manifold = element
                    ' A manifold whose Floor is Nothing never matches a real floor, so it is
                    ' simply skipped.
                    If manifold.Floor Is f Then result.Add(manifold)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Finds radiators placed in the architectural room r. A radiator links to r only through
        ''' its own Room object, whose ArchRoom is compared with r by reference.
        ''' </summary>
        Public Function GetRoomRadiators(r As Architectural.Elements.Room) As List(Of Heating.Elements.Radiator)
            Dim result As New List(Of Heating.Elements.Radiator)
            For Each element In _project.Building.Elements
                If TypeOf element Is Heating.Elements.Radiator Then
                    Dim rad As Heating.Elements.Radiator = element
                    ' Radiators with no Room are skipped here because reading ArchRoom through a
                    ' null Room would throw.
                    If Not rad.Room Is Nothing Then
                        ' Example: two radiators whose Room objects both wrap r are both returned,
                        ' while one whose Room wraps a different architectural room is left out.
                        If rad.Room.ArchRoom Is r Then result.Add(rad)
                    End If
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Same filter as GetRoomRadiators, applied to fan coil units; the result is empty when r
        ''' has none or when every unit lacks a Room.
        ''' </summary>
        Public Function GetRoomFCUs(r As Architectural.Elements.Room) As List(Of Heating.Elements.FanCoilUnit)
            Dim result As New List(Of Heating.Elements.FanCoilUnit)
            For Each element In _project.Building.Elements
                If TypeOf element Is Heating.Elements.FanCoilUnit Then
                    Dim FCU As Heating.Elements.FanCoilUnit = element
                    ' Guards the ArchRoom read below, in the same way as the radiator query.
                    If Not FCU.Room Is Nothing Then
                        If FCU.Room.ArchRoom Is r Then result.Add(FCU)
                    End If
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Collects the underfloor circuits whose Room wraps r, with the same null guard and
        ''' reference comparison as the other room queries.
        ''' </summary>
        Private Function GetRoomUFCircuits(r As Architectural.Elements.Room) As List(Of Heating.Elements.UnderfloorCircuit)
            Dim result As New List(Of Heating.Elements.UnderfloorCircuit)
            For Each element In _project.Building.Elements
                If TypeOf element Is Heating.Elements.UnderfloorCircuit Then
                    Dim ufCircuit As Heating.Elements.UnderfloorCircuit = element
                    If Not ufCircuit.Room Is Nothing Then
                        ' Only reached for circuits that have a Room, so the ArchRoom read cannot
                        ' hit a null Room.
                        If ufCircuit.Room.ArchRoom Is r Then result.Add(ufCircuit)
                    End If
                End If
            Next
            Return result
        End Function

        Private Sub ProjectTree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs)
        End Sub


        ''' <summary>
        ''' Forwards the command from the pipe tag settings through this class's UndoableCommand
        ''' event. The command travels unchanged and sender is not used.
        ''' </summary>
        Private Sub ProjectPipesTagSettings_Changed(cmd As Undo.Command, sender As Object)
            RaiseEvent UndoableCommand(cmd)
        End Sub

        ''' <summary>
        ''' Decides which flat commands the project-tree menu offers for the selected node. Items
        ''' are looked up by the Name set on the CMenu fields below, so those names and these keys
        ''' must stay equal.
        ''' </summary>
        Private Sub ContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
            ' The check reads the Tag of ProjectTree.SelectedNode, so the menu's behaviour depends
            ' entirely on what object the tree stored in that node.
            If TypeOf ProjectTree.SelectedNode.Tag Is Architectural.Elements.Floor Then
                ' On a floor node only adding is allowed, because there is no selected flat to
                ' rename or delete.
                _CMenuProjectTree.Items("AddFlat").Enabled = True
                _CMenuProjectTree.Items("RenameFlat").Enabled = False
                _CMenuProjectTree.Items("DeleteFlat").Enabled = False

            ElseIf TypeOf ProjectTree.SelectedNode.Tag Is Architectural.Elements.Flat Then
                ' On a flat node all three commands are enabled. Rename and Delete then take the
                ' flat from the same node's Tag.
                _CMenuProjectTree.Items("AddFlat").Enabled = True
                _CMenuProjectTree.Items("RenameFlat").Enabled = True
                _CMenuProjectTree.Items("DeleteFlat").Enabled = True
            Else
                ' For any other node, cancelling the Opening event stops the menu from appearing
                ' at all instead of showing it with everything disabled.
                e.Cancel = True
            End If

        End Sub

        ''' <summary>
        ''' Builds preview figures for a constrained move from MouseDownPoint to CurrentPoint. Only
        ''' pumps in l add figures, so a list with no pumps gives an empty result.
        ''' </summary>
        Public Function GetMoveConstrainedActionDrawFigures(l As List(Of Element), MouseDownPoint As aPoint, CurrentPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) Implements Architectural.Tools.IEditingTools.GetMoveConstrainedActionDrawFigures
            Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            For Each element In l
                If TypeOf element Is Piping.Elements.Pump Then
                    ' Each pump gets its figures from PumpTool.GetMovePreview, with a new
                    ' Drawings.Document wrapped around the base control on every iteration. The
                    ' figures of all pumps are appended into a single list.
                    result.AddRange(Piping.Tools.PumpTool.GetMovePreview(_VDControl, New Drawings.Document(_VDControl.BaseControl), MouseDownPoint, CurrentPoint, element))
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Rebuilds the project tree by calling ReloadTree directly with no sender or event
        ''' arguments.
        ''' </summary>
        Private Sub TestHydronicTree()
            ReloadTree(Nothing, Nothing)

        End Sub


        ''' <summary>
        ''' Tabular arrays produce no undoable changes for any element here. A new empty list is
        ''' returned so callers can iterate it without a null check.
        ''' </summary>
        Public Function GetArrayTabularChanges(l As Element, parameters As Architectural.Tools.ArrayTabularParameters) As List(Of Undo.UndoableChange) Implements Architectural.Tools.IEditingTools.GetArrayTabularChanges
            Return New List(Of Undo.UndoableChange)
        End Function

        ''' <summary>
        ''' Polar arrays likewise return a fresh empty change list whatever the parameters.
        ''' </summary>
        Public Function GetArrayPolarChanges(l As Element, parameters As Architectural.Tools.ArrayPolarParameters) As List(Of Undo.UndoableChange) Implements Architectural.Tools.IEditingTools.GetArrayPolarChanges
            Return New List(Of Undo.UndoableChange)
        End Function

        ''' <summary>
        ''' Returns Nothing for every selection, so callers must handle a missing set of default
        ''' array parameters.
        ''' </summary>
        Public Function GetArrayCommandDefaultParameters(elements As List(Of Element)) As Architectural.Tools.ArrayCommandDefaultParameters Implements Architectural.Tools.IEditingTools.GetArrayCommandDefaultParameters
            Return Nothing
        End Function

        ''' <summary>
        ''' Always allows the floor to be deleted. Because the result is True, reason is never
        ''' assigned and keeps whatever value the caller passed in.
        ''' </summary>
        Public Function CanDeleteFloor(floor As Floor, ByRef reason As String) As Boolean Implements Architectural.Tools.IEditingTools.CanDeleteFloor
            Return True
        End Function

        ''' <summary>
        ''' A new Heating.UI.FlatManager is built for _project on every call, so no manager state is
        ''' shared between callers. The manifold tool getters below also call this each time they
        ''' build a tool.
        ''' </summary>
        Public Function GetFlatManager() As Architectural.UI.FlatManager Implements Architectural.Tools.IEditingTools.GetFlatManager
            Return New Heating.UI.FlatManager(_project)
        End Function

        ''' <summary>
        ''' Builds the element groupings once and keeps them in elementGroupings. Later calls return
        ''' that same instance, so a change made to it by a caller is seen by every later caller.
        ''' </summary>
        Public Function GetElementGroupings() As IEnumerable(Of Architectural.Elements.ElementGrouping) Implements Architectural.Tools.IEditingTools.GetElementGroupings
            If elementGroupings Is Nothing Then
                ' The list is filled locally and assigned to the field only at the end, after all
                ' four groupings are added, so the field never holds a partial list.
                Dim result As New List(Of Architectural.Elements.ElementGrouping)

                ' Each grouping has a fixed key, a label from SimpleLocalization.L with English
                ' first and an alternative second, and the element types it covers.
                result.Add(New Architectural.Elements.ElementGrouping("Architectural", Applications.SimpleLocalization.L("Architectural", "Αρχιτεκτονικά"),
                      New Type() {GetType(Architectural.Elements.Wall), GetType(Architectural.Elements.Slab),
                                  GetType(Architectural.Elements.Beam), GetType(Architectural.Elements.Column),
                                  GetType(Architectural.Elements.Door), GetType(Architectural.Elements.Window),
                                  GetType(Room), GetType(Architectural.Elements.Room)}))


                ' Underfloor circuits form their own grouping with a single type.
                result.Add(New Architectural.Elements.ElementGrouping("UnderfloorCircuits", Applications.SimpleLocalization.L("Underfloor circuits", "Ενδοδαπέδια κυκλώματα"), New Type() {GetType(Heating.Elements.UnderfloorCircuit)}))

                ' The Piping grouping mixes the heating ConnectionPipe type with the piping
                ' library's PipeFitting and Manifold types.
                result.Add(New Architectural.Elements.ElementGrouping("Piping", Applications.SimpleLocalization.L("Piping", "Σωληνώσεις"), New Type() {GetType(Heating.Elements.ConnectionPipe), GetType(Piping.Elements.PipeFitting), GetType(Piping.Elements.Manifold)}))

                ' Every remaining heating element type listed here falls under one OtherHeating
                ' grouping.
                result.Add(New Architectural.Elements.ElementGrouping("OtherHeating", Applications.SimpleLocalization.L("Other heating elements", "Άλλα στοιχεία θέρμανσης"), New Type() {GetType(Heating.Elements.Radiator), GetType(Heating.Elements.HeatPump), GetType(Heating.Elements.HeatEmitter), GetType(Heating.Elements.HeatingBoiler), GetType(Heating.Elements.HeatGenerator), GetType(Heating.Elements.FanCoilUnit), GetType(Heating.Elements.DHWBoiler), GetType(Heating.Elements.GasBoiler)}))


                ' From here on the null check above fails, so the list is never rebuilt for the
                ' life of this instance.
                elementGroupings = result

            End If
            Return elementGroupings
        End Function

        ''' <summary>
        ''' Heating adds no settings pages; an empty list is returned instead of Nothing.
        ''' </summary>
        Public Function GetSettingsTabPages() As IEnumerable(Of Architectural.UI.SettingsTabPage) Implements Architectural.Tools.IEditingTools.GetSettingsTabPages
            Return New List(Of Architectural.UI.SettingsTabPage)
        End Function

        ''' <summary>
        ''' No extra changes are added to any deletion, so deleteChanges is ignored and the result
        ''' is always an empty list.
        ''' </summary>
        Public Function GetDeleteExtraChanges(deletionChanges As IEnumerable(Of Undo.UndoableChange)) As IEnumerable(Of Undo.UndoableChange) Implements Architectural.Tools.IEditingTools.GetDeleteExtraChanges
            Return New List(Of Undo.UndoableChange)
        End Function

        ''' <summary>
        ''' Menu items are fields built when the instance is constructed. The lambda is the click
        ''' action, and the Name set at the end is the key ContextMenu_Opening uses.
        ''' </summary>
        Private WithEvents CMenuAddFlat As New ToolStripMenuItem("Add flat",
                                                                       Applications.My.Resources.Architectural.AddFlat_s16x16,
                                                                       Sub()
                                                                           ' A new FlatManager is created for each click, so
                                                                           ' nothing is carried over between flat operations.
                                                                           Dim FM As New Heating.UI.FlatManager(Project)
                                                                           FM.AddFlat()
                                                                           ' The tree is reloaded after the flat is added so a
                                                                           ' new flat node appears.
                                                                           ReloadTree(Nothing, Nothing)
                                                                       End Sub) With {.Name = "AddFlat"}

        ''' <summary>
        ''' Rename works only on the flat stored in the selected tree node's Tag.
        ''' </summary>
        Private WithEvents CMenuRenameFlat As New ToolStripMenuItem("Rename flat",
                                                                    Applications.My.Resources.Architectural.RenameFlat_s16x16,
                                                                    Sub()
                                                                        ' Guard against running the command on a node whose
                                                                        ' Tag is not a Flat, which makes the cast on the
                                                                        ' next line valid.
                                                                        If Not TypeOf ProjectTree.SelectedNode.Tag Is Elements.Flat Then Exit Sub
                                                                        Dim Flat As Elements.Flat = ProjectTree.SelectedNode.Tag
                                                                        Dim FM As New Heating.UI.FlatManager(Project)
                                                                        ' The selected Flat object itself is passed to the
                                                                        ' manager, which renames it.
                                                                        FM.RenameFlat(Flat)
                                                                        ' Reloading shows the new label, because tree nodes
                                                                        ' are rebuilt from the project rather than edited in
                                                                        ' place.
                                                                        ReloadTree(Nothing, Nothing)
                                                                    End Sub) With {.Name = "RenameFlat"}

        ''' <summary>
        ''' Delete uses the same selection guard and the same reload pattern as rename.
        ''' </summary>
        Private WithEvents CMenuDeleteFlat As New ToolStripMenuItem("Delete flat",
                                                                    Applications.My.Resources.Architectural.DeleteFlat_s16x16,
                                                                    Sub()
                                                                        ' Without this check the cast below would fail when
                                                                        ' the click reaches a node that is not a flat.
                                                                        If Not TypeOf ProjectTree.SelectedNode.Tag Is Elements.Flat Then Exit Sub
                                                                        Dim Flat As Elements.Flat = ProjectTree.SelectedNode.Tag
                                                                        Dim FM As New Heating.UI.FlatManager(Project)
                                                                        ' The flat is removed through the manager; the tree
                                                                        ' still shows it until the reload on the next line.
                                                                        FM.RemoveFlat(Flat)
                                                                        ReloadTree(Nothing, Nothing)
                                                                    End Sub) With {.Name = "DeleteFlat"}

        ''' <summary>
        ''' Each tool getter builds a new tool whenever it is read, so two reads give two separate
        ''' tools with their own state. The three DX getters differ only in the AirConditionerType
        ''' they pass.
        ''' </summary>
        Private ReadOnly Property DXSplitSystemToolGetter As Architectural.Tools.ITool
            Get
                Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXSplitSystem, Me)
            End Get
        End Property

        Private ReadOnly Property DXOutdoorUnitToolGetter As Architectural.Tools.ITool
            Get
                ' Same tool class as the split system getter, switched to the outdoor-unit variant
                ' by its enum value.
                Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXOutDoorUnit, Me)

            End Get
        End Property

        Private ReadOnly Property DXIndoorUnitToolGetter As Architectural.Tools.ITool
            Get
                ' Indoor-unit variant of the same DX tool; Me is passed as in the other two DX
                ' getters.
                Return New DXAirConditionerTool(_VDControl.BaseControl, _project, DXAirConditionerTool.AirConditionerType.DXIndoorUnit, Me)
            End Get
        End Property

        ''' <summary>
        ''' HeatEmitterTool covers several placeable emitters. The ElementType argument chooses the
        ''' kind placed, and the status label and tooltip are shared with every other tool built
        ''' this way.
        ''' </summary>
        Private ReadOnly Property RadiatorToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New HeatEmitterTool(_VDControl,
                                                                         _project,
                                                                         HeatEmitterTool.ElementType.Radiator,
                                                                         StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Same emitter tool as the radiator getter, with the FCU_Normal element type.
        ''' </summary>
        Private ReadOnly Property FanCoilUnitToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New HeatEmitterTool(_VDControl,
                                                                         _project,
                                                                         HeatEmitterTool.ElementType.FCU_Normal,
                                                                         StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' The HRV tool receives the drawing control, the project and Me rather than the status
        ''' label and tooltip.
        ''' </summary>
        Private ReadOnly Property HRVToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New HeatRecoveryVentilatorTool(_VDControl, _project, Me)
                Return t

            End Get
        End Property

        ''' <summary>
        ''' Ducted fan coil units use the emitter tool with the FCU_Ducted type.
        ''' </summary>
        Private ReadOnly Property DuctedFanCoilUnitToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New HeatEmitterTool(_VDControl,
                                                                         _project,
                                                                         HeatEmitterTool.ElementType.FCU_Ducted,
                                                                         StatusLabel, ToolTip)
                Return t

            End Get
        End Property

        ''' <summary>
        ''' PipeTool takes its pipe type first; this getter and the supply and return pipe getters
        ''' differ only in that value.
        ''' </summary>
        Private ReadOnly Property ConnectionPipeToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New PipeTool(Piping.Tools.PipeTool.PipeTypes.ConnectionPipe,
                                                                  _VDControl.BaseControl, _project,
                                                                  StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' The DHW boiler is placed through the emitter tool with the DHWBoiler type.
        ''' </summary>
        Private ReadOnly Property DHWTankToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New HeatEmitterTool(_VDControl,
                          _project,
                          HeatEmitterTool.ElementType.DHWBoiler,
                          StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' FloorHeatingTool is built in RoomPolyline create mode and takes the base control rather
        ''' than the full drawing control.
        ''' </summary>
        Private ReadOnly Property UnderfloorHeatingToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New FloorHeatingTool(_VDControl.BaseControl,
                                                                          _project,
                                                                          FloorHeatingTool.CreateMode.RoomPolyline,
                                                                          StatusLabel, ToolTip)
                Return t
            End Get
        End Property


        ''' <summary>
        ''' The three dry-slab getters share UFHDrySlabTool and differ only in CreateMode; this one
        ''' uses RoomPolyline.
        ''' </summary>
        Private ReadOnly Property UnderfloorDrySlabAreasToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New UFHDrySlabTool(_VDControl.BaseControl,
                                                                        _project,
                                                                        UFHDrySlabTool.CreateMode.RoomPolyline,
                                                                        StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Same tool in AddTiles mode.
        ''' </summary>
        Private ReadOnly Property UnderfloorAddTilesToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New UFHDrySlabTool(_VDControl.BaseControl,
                                                                        _project,
                                                                        UFHDrySlabTool.CreateMode.AddTiles,
                                                                        StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Same tool in DeleteTile mode.
        ''' </summary>
        Private ReadOnly Property UnderfloorDeleteTilesToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New UFHDrySlabTool(_VDControl.BaseControl,
                                                                        _project,
                                                                        UFHDrySlabTool.CreateMode.DeleteTile,
                                                                        StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Each manifold getter calls GetFlatManager, so every manifold tool gets its own new
        ''' FlatManager along with its manifold Type.
        ''' </summary>
        Private ReadOnly Property ManifoldToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New ManifoldTool(_VDControl.BaseControl,
                                                                     _project,
                                                                     StatusLabel,
                                                                     Piping.Tools.ManifoldTool.Type.DistributionManifold, GetFlatManager)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Same manifold tool with the ManifoldTP type.
        ''' </summary>
        Private ReadOnly Property ManifoldWithThermalValve2WayToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New ManifoldTool(_VDControl.BaseControl,
                                                                     _project,
                                                                     StatusLabel,
                                                                     Piping.Tools.ManifoldTool.Type.ManifoldTP, GetFlatManager)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Same manifold tool with the ManifoldTPM_3WayMixing type.
        ''' </summary>
        Private ReadOnly Property ManifoldTPM3WayMixingToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New ManifoldTool(_VDControl.BaseControl,
                                                                     _project,
                                                                     StatusLabel,
                                                                     Piping.Tools.ManifoldTool.Type.ManifoldTPM_3WayMixing, GetFlatManager)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' DoublePipeTool takes no type argument, only the base control, project, status label and
        ''' tooltip.
        ''' </summary>
        Private ReadOnly Property DoublePipeToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New DoublePipeTool(_VDControl.BaseControl,
                                                                  _project,
                                                                  StatusLabel, ToolTip)
                Return t
            End Get
        End Property


        ''' <summary>
        ''' The generic diffuser tool passes UnDefined for both operation and installation. The
        ''' other diffuser getters set these two values.
        ''' </summary>
        Private ReadOnly Property DiffuserToolGetter As Architectural.Tools.ITool
            Get
                Return New AirDiffuserTool(_VDControl,
                                                      _project,
                                                      Heating.Products.DiffuserOperation.UnDefined,
                                                      Heating.Products.DiffuserInstallation.UnDefined, Me)
            End Get
        End Property

        ''' <summary>
        ''' Despite the floor wording in its name, this getter passes CeilingMounted with SupplyAir;
        ''' the tool receives only these two enum values.
        ''' </summary>
        Private ReadOnly Property SupplyAirFloorDiffuserToolGetter As Architectural.Tools.ITool
            Get
                Return New AirDiffuserTool(_VDControl,
                                                      _project,
                                                      Heating.Products.DiffuserOperation.SupplyAir,
                                                      Heating.Products.DiffuserInstallation.CeilingMounted, Me)
            End Get
        End Property

        ''' <summary>
        ''' ReturnAir with CeilingMounted.
        ''' </summary>
        Private ReadOnly Property ReturnAirFloorDiffuserToolGetter As Architectural.Tools.ITool
            Get
                Return New AirDiffuserTool(_VDControl,
                                                      _project,
                                                      Heating.Products.DiffuserOperation.ReturnAir,
                                                      Heating.Products.DiffuserInstallation.CeilingMounted, Me)
            End Get
        End Property

        ''' <summary>
        ''' SupplyAir with WallMounted.
        ''' </summary>
        Private ReadOnly Property SupplyAirWallDiffuserToolGetter As Architectural.Tools.ITool
            Get
                Return New AirDiffuserTool(_VDControl,
                                                      _project,
                                                      Heating.Products.DiffuserOperation.SupplyAir,
                                                      Heating.Products.DiffuserInstallation.WallMounted, Me)
            End Get
        End Property

        ''' <summary>
        ''' ReturnAir with WallMounted, completing the four fixed combinations of operation and
        ''' installation.
        ''' </summary>
        Private ReadOnly Property ReturnAirWallDiffuserToolGetter As Architectural.Tools.ITool
            Get
                Return New AirDiffuserTool(_VDControl,
                                                      _project,
                                                      Heating.Products.DiffuserOperation.ReturnAir,
                                                      Heating.Products.DiffuserInstallation.WallMounted, Me)
            End Get
        End Property

        ''' <summary>
        ''' Supply pipes use the same PipeTool constructor as connection pipes, with the SupplyPipe
        ''' type.
        ''' </summary>
        Private ReadOnly Property SupplyPipeToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New PipeTool(Piping.Tools.PipeTool.PipeTypes.SupplyPipe,
                                                                  _VDControl.BaseControl, _project,
                                                                  StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Return pipes use the ReturnPipe type.
        ''' </summary>
        Private ReadOnly Property ReturnPipeToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New PipeTool(Piping.Tools.PipeTool.PipeTypes.ReturnPipe,
                                                                  _VDControl.BaseControl, _project,
                                                                  StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' This getter and the next pass a HeatPumpTypes value to HeatGeneratorTool. The boiler
        ''' getters below pass a HeatGeneratorTool.GeneratorType value instead.
        ''' </summary>
        Private ReadOnly Property ReversibleAirToAirHPToolGetter As Architectural.Tools.ITool
            Get
                Return New HeatGeneratorTool(_VDControl.BaseControl, _project, Heating.Products.HeatPumpTypes.Monobloc, Me)
            End Get
        End Property

        ''' <summary>
        ''' Passes HeatPumpTypes.Split, where the previous getter passes Monobloc.
        ''' </summary>
        Private ReadOnly Property ReversibleAirToWaterHPToolGetter As Architectural.Tools.ITool
            Get
                Return New HeatGeneratorTool(_VDControl.BaseControl, _project, Heating.Products.HeatPumpTypes.Split, Me)
            End Get
        End Property


        ''' <summary>
        ''' BufferTankTool needs only the base control and the project.
        ''' </summary>
        Private ReadOnly Property BufferTankToolGetter As Architectural.Tools.ITool
            Get
                Return New BufferTankTool(_VDControl.BaseControl, _project)
            End Get
        End Property

        ''' <summary>
        ''' The boiler getters choose the generator through the tool's own GeneratorType enum.
        ''' </summary>
        Private ReadOnly Property WallHungBoilerToolGetter As Architectural.Tools.ITool
            Get
                Return New HeatGeneratorTool(_VDControl.BaseControl, _project, HeatGeneratorTool.GeneratorType.WallHungBoiler, Me)
            End Get
        End Property

        ''' <summary>
        ''' HeatingBoiler variant of the same generator tool.
        ''' </summary>
        Private ReadOnly Property HeatingBoilerToolGetter As Architectural.Tools.ITool
            Get
                Return New HeatGeneratorTool(_VDControl.BaseControl, _project, HeatGeneratorTool.GeneratorType.HeatingBoiler, Me)
            End Get
        End Property

        ''' <summary>
        ''' PumpTool takes the full drawing control, as the move preview in
        ''' GetMoveConstrainedActionDrawFigures also does.
        ''' </summary>
        Private ReadOnly Property PumpToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New PumpTool(_VDControl, _project,
                                                                  StatusLabel, ToolTip)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' SymbolsLegendTool builds a legend whose content is chosen by LegendType; every legend
        ''' getter passes the same control, project and status label.
        ''' </summary>
        Private ReadOnly Property SymbolsLegendUFHCircuitsPerRoomToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                                                                          _project,
                                                                          StatusLabel,
                                                                          Heating.Elements.SymbolsLegend.LegendType.UFHCircuitsPerRoom)
                Return t
            End Get
        End Property


        ''' <summary>
        ''' Legend listing underfloor circuits grouped by manifold.
        ''' </summary>
        Private ReadOnly Property SymbolsLegendUFHCircuitsPerManifoldToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                                                                          _project,
                                                                          StatusLabel,
                                                                          Heating.Elements.SymbolsLegend.LegendType.UFHCircuitsPerManifold)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Legend listing radiators per room.
        ''' </summary>
        Private ReadOnly Property SymbolsLegendRadiatorsPerRoomToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                          _project,
                          StatusLabel,
                          Heating.Elements.SymbolsLegend.LegendType.RadiatorsPerRoom)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Legend listing fan coil units per room.
        ''' </summary>
        Private ReadOnly Property SymbolsLegendFCUsPerRoomToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                          _project,
                          StatusLabel,
                          Heating.Elements.SymbolsLegend.LegendType.FCUsPerRoom)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Passes the same UFHCircuitsPerRoom type as SymbolsLegendUFHCircuitsPerRoomToolGetter, so
        ''' both build the same kind of legend tool.
        ''' </summary>
        Private ReadOnly Property SymbolsLgendUFHCircuitsPerRoomToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                          _project,
                          StatusLabel,
                          Heating.Elements.SymbolsLegend.LegendType.UFHCircuitsPerRoom)
                Return t
            End Get
        End Property

        ''' <summary>
        ''' Legend showing room coverage rate.
        ''' </summary>
        Private ReadOnly Property SymbolsLegendRoomCoverageRateToolGetter As Architectural.Tools.ITool
            Get
                Dim t As Architectural.Tools.ITool = New SymbolsLegendTool(_VDControl,
                          _project,
                          StatusLabel,
                          Heating.Elements.SymbolsLegend.LegendType.RoomCoverageRate)
                Return t
            End Get
        End Property


        ''' <summary>
        ''' True only when the circuit's Floor is the same object as Building.ActiveFloor; no pipe
        ''' is examined, only the circuit's floor.
        ''' </summary>
        Private Function PipeIsInUnderfloorCircuit(uf As Heating.Elements.UnderfloorCircuit) As Boolean
            Return uf.Floor Is Building.ActiveFloor
        End Function


        ''' <summary>
        ''' Reference test of an element's Floor against Building.ActiveFloor. This reads Building,
        ''' while the queries above read _project.Building.
        ''' </summary>
        Private Function FlatElementOnSameFloor(e As Architectural.Elements.Element) As Boolean
            Return e.Floor Is Building.ActiveFloor
        End Function

        ''' <summary>
        ''' The same active-floor identity test, applied to an architectural room.
        ''' </summary>
        Private Function FlatRoomOnSameFloor(r As Architectural.Elements.Room) As Boolean
            Return r.Floor Is Building.ActiveFloor
        End Function

        ''' <summary>
        ''' Only builds the undoable change that removes p from the building's element list. Nothing
        ''' is removed until the caller applies it.
        ''' </summary>
        Private Function GetRemoveConnectionPipeChange(p As Piping.Elements.ConnectionPipe) As Undo.UndoableChange
            Return Undo.UndoableChange.RemoveFromList(p, _project.Building.Elements, Nothing, "", -1)
        End Function


    End Class


End Namespace
