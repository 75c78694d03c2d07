' Creates circuits and sub-panels for the active panel (ActivePinakas), and supplies the ribbon
' toolset and keyboard shortcuts for the circuit grid. Each creation routine either gathers
' UndoableChange records into an ElementCommand or receives a ready Command. It raises DataChanged
' with that command and then passes it to HandleUndoRedo("afterdo"), and all three keep this
' order. Licence restrictions cap circuits per panel and panels per project before anything is
' added. ProcessKeyStroke maps key combinations to Action keys, and ToolSet builds the ribbon once
' and caches it in _toolSet.
Imports VelmeMex.Localization
Imports VelmeMex.Licensing
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.WindowsForms.XControls

Namespace UI
    Partial Public Class pnlCircuits
        Inherits UserControl
        Implements IDistributionControl, IDataChanger, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions

#Region "Circuit Creation buttons"

        ''' <summary>
        ''' Plans a feeder circuit on the main busbar for each sub-node of the active panel that
        ''' IsSubNodeConnected reports as unconnected, with a SubPanel load that points at that
        ''' sub-node.
        ''' </summary>
        Private Sub CreateSubPanelsLoads()

            Dim lChanges As New List(Of UndoableChange)
            ' The counter starts at the panel's current circuit count and grows with each planned
            ' feeder, so the cap also counts feeders not yet added. With a cap of 10, 8 existing
            ' circuits and 3 free sub-nodes, two feeders are queued. The third finds 10 >= 10,
            ' shows the message and stops, and the two queued feeders are still committed.
            Dim lCounter As Integer = ActivePinakas.AllCircuits.Count
            For Each lSubNode As DistributionNode In ActivePinakas.SubNodes
                If ActivePinakas.IsSubNodeConnected(lSubNode) = False Then
                    ' The feeder is built before the limit check, so when the cap is hit it is
                    ' dropped without reaching the busbar.
                    Dim lNewCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, _ES, False, False)
                    lNewCircuit.Load.LoadType = LoadTypes.SubPanel
                    lNewCircuit.Load.SubNode = lSubNode
                    If lCounter >= Licensing.License.Instance.Restrictions.MaxFortiaPerPanel Then
                        _pnlDistribution.ShowRestrictionsMessage(pnlDistribution.RestrictionTypes.Circuits)
                        Exit For
                    End If
                    ' The busbar list is not modified here; the addition exists only as a change
                    ' inside the command built below, which, unlike CreateSubPanelsFromLoads, is
                    ' not marked Executed.
                    lChanges.Add(UndoableChange.AddToList(lNewCircuit, ActivePinakas.MainBusbar.BusBarElements))
                    lCounter += 1
                End If
            Next
            ' The list is empty when every sub-node is already connected, or when the cap stopped
            ' the very first feeder, and then no command or undo entry is made.
            If lChanges.Count > 0 Then
                Dim lCommand As New ElementCommand(lChanges, Me("CreateSubPanelConnectionCircuits"), ActivePinakas, ActivePinakas, ActiveBusBarElement, ActiveAndSelectedBusBarElement, ActiveBusBarElement, False)
                lCommand.SelectedBusBarElementAfterExecution = ActiveAndSelectedBusBarElement
                ' The busbar elements are reloaded so the new feeders appear, and the panel is
                ' recalculated with their loads.
                lCommand.ReloadBusBarElements = True
                lCommand.RecalculatePinakas = True
                RaiseEvent DataChanged(lCommand, Me)
                HandleUndoRedo("afterdo", lCommand)
            End If
        End Sub

        ''' <summary>
        ''' Turns each sub-panel load without its own sub-node into a new panel, copying the load's
        ''' name, phases, cos f, power and cable data into it.
        ''' </summary>
        ''' <summary>
        ''' Runs the panel wizard (frmWizardCreatePanel) on the active panel. On OK the circuits and
        ''' sub-busbars it builds are added as one undoable command, limited to the circuits the
        ''' licence still allows on this panel.
        ''' </summary>
        Private Sub CreatePanelWizard()
            ' The Using block disposes the dialog on every exit path, including the early returns
            ' after Cancel or an empty result.
            Using frm As New frmWizardCreatePanel(ActivePinakas, _ES)
                If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' The count is clamped at zero so a panel already over the cap passes 0, not a
                ' negative number. With a cap of 20, 15 circuits give 5 and 23 circuits give 0.
                Dim remaining As Integer = System.Math.Max(0, Licensing.License.Instance.Restrictions.MaxFortiaPerPanel - ActivePinakas.AllCircuits.Count)
                ' The form's default indexer takes the allowance and returns the command to run.
                ' Nothing means there is nothing to add, so no event is raised and no undo entry
                ' is made.
                Dim cmd As Command = frm(remaining)
                If cmd Is Nothing Then Exit Sub
                RaiseEvent DataChanged(cmd, Me)
                HandleUndoRedo("afterdo", cmd)
            End Using
        End Sub

        ''' <summary>
        ''' Asks for confirmation first; answering No aborts before anything is created.
        ''' </summary>
        Private Sub CreateSubPanelsFromLoads()
            Dim lChanges As New List(Of UndoableChange)
            If MessageBox.Show(Me("CreateSubPanelsFromLoadsQuestion"), Me("CreateSubPanelsFromLoadsTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Sub

            For Each lCircuit As Circuit In ActivePinakas.AllCircuits
                ' Only SubPanel loads whose SubNode is not already one of this panel's sub-nodes
                ' get a new panel.
                If lCircuit.Load.LoadType <> LoadTypes.SubPanel OrElse ActivePinakas.SubNodes.Contains(lCircuit.Load.SubNode) Then Continue For

                ' The project-wide panel count is checked before each new panel, and reaching the
                ' limit returns from the sub at once.
                If ActiveProject.PPCNode.GetSubNodesRecursive.Count >= Licensing.License.Instance.Restrictions.MaxPanelPerProject Then
                    _pnlDistribution.ShowRestrictionsMessage(pnlDistribution.RestrictionTypes.Nodes)
                    Exit Sub
                End If

                Dim lNewPanel As Pinakas
                ' A medium-voltage panel gets a medium-voltage node. When the active panel has no
                ' parent, the new panel also gets a SubPanel feeder wired to a new transformer T1,
                ' whose voltage argument is the active output voltage divided by 1000, so 20000
                ' becomes 20.
                If ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    lNewPanel = New Pinakas(_ES, Me("IncomerCircuitLoadName"), ActivePinakas.Floor, Me("Panel"), NodeTypeID.MediumVoltage)
                    lNewPanel.MainBusbar.Name = Me("MainBusBar")
                    If ActivePinakas.ParentNode Is Nothing Then
                        Dim lFeeder As Circuit = Circuit.NewFeeder(lNewPanel, _ES, False, False)
                        lFeeder.Load.LoadType = LoadTypes.SubPanel
                        lNewPanel.MainBusbar.BusBarElements.Add(lFeeder)
                        Dim lTransformer As New Elements.Transformer(_ES, ActivePinakas.OutputVoltage / 1000, ActivePinakas.Phases, ActivePinakas.Floor)
                        lTransformer.ShortName = "T1"
                        lNewPanel.SubNodes.Add(lTransformer)
                        lFeeder.Load.SubNode = lTransformer
                    End If
                Else
                    ' A low-voltage panel gets no feeder or transformer, only the localized
                    ' wall-mounted type label.
                    lNewPanel = New Pinakas(_ES, Me("IncomerCircuitLoadName"), ActivePinakas.Floor, Me("Panel"), NodeTypeID.LowVoltage)
                    lNewPanel.MainBusbar.Name = Me("MainBusBar")
                    lNewPanel.Type = Me("WallMounted")
                End If
                ' The new panel takes its short name, phases, cos f and absorbed power from the
                ' load circuit it replaces.
                lNewPanel.ShortName = lCircuit.Name
                lNewPanel.Phases = lCircuit.Phases
                lNewPanel.cosf = lCircuit.Load.CosF
                lNewPanel.kWFinalAbsorbed_User = lCircuit.Power
                lNewPanel.IncomerCircuit.Cable.Length = lCircuit.Cable.Length
                ' The grouping is passed as a GetCopy rather than as the circuit's own grouping
                ' instance, so the incomer cable and the circuit do not share one object.
                lNewPanel.IncomerCircuit.Cable.Grouping = lCircuit.Cable.Grouping.GetCopy
                ' Only a single-floor building overrides the floor; otherwise the new panel keeps
                ' the active panel's floor.
                If ActiveProject.Building.Floors.Count = 1 Then lNewPanel.Floor = ActiveProject.Building.Floors.Item(0)

                ' The change is recorded and then applied at once, which is why the command is
                ' marked Executed below.
                lChanges.Add(UndoableChange.AddToList(lNewPanel, ActivePinakas.SubNodes))
                ActivePinakas.SubNodes.Add(lNewPanel)
                ' The change takes the property path, the new value and then the old value. The
                ' old SubNode must be read here, before the next line overwrites it.
                lChanges.Add(New UndoableChange(lCircuit, "Load.SubNode", lNewPanel, lCircuit.Load.SubNode))
                lCircuit.Load.SubNode = lNewPanel
                ' This runs only after every copied property is set, so the kW and incomer cable
                ' are computed from the load's values.
                lNewPanel.CalculatekWAndIncomerCable(True)
            Next
            ' Nothing matched, so no command is created.
            If lChanges.Count = 0 Then Exit Sub

            Dim lCmd As New ElementCommand(lChanges, Me("CreateSubPanelsFromLoads"), ActivePinakas, ActivePinakas, ActiveBusBarElement, ActiveAndSelectedBusBarElement, ActiveBusBarElement, False)
            lCmd.Executed = True
            lCmd.ActiveInterface = Me
            ' The panel tree changes, so the panels are reloaded as well as recalculated.
            lCmd.ReloadPanels = True
            lCmd.RecalculatePinakas = True
            RaiseEvent DataChanged(lCmd, Me)
            HandleUndoRedo("afterdo", lCmd)
        End Sub

#End Region


#Region "Electrical Toolset"

        ''' <summary>
        ''' Ignores both arguments and raises UpdateVisualisedToolset with the cached ToolSet, which
        ''' is built on first access.
        ''' </summary>
        Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            RaiseEvent UpdateVisualisedToolset(ToolSet, False)
        End Sub

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements WindowsForms.IReceivesActions.ProcessKeyStroke
            ' Without an active panel no shortcut applies.
            If ActivePinakas Is Nothing Then Exit Sub
            ' Delete without Shift removes the active circuit or selection only while the grid is
            ' focused and no cell is being edited, so Delete inside a cell still edits its text.
            ' Shift+Delete removes a busbar only when it is not the main busbar.
            If ActiveCircuit IsNot Nothing AndAlso Not lShift AndAlso KeyCode = Keys.Delete Then
                'delete one circuit or a multiple circuit selection if no cell is being edited:
                If GridCircuits.Focused AndAlso (GridCircuits.ActiveCell Is Nothing OrElse GridCircuits.ActiveCell.IsInEditMode = False) Then Action("deletecircuit", Nothing)
            ElseIf ActiveBusBar IsNot Nothing AndAlso ActiveBusBar.IsMainBusBar = False Then
                If lShift Then
                    If KeyCode = Keys.Delete Then
                        If GridCircuits.Focused AndAlso (GridCircuits.ActiveCell Is Nothing OrElse GridCircuits.ActiveCell.IsInEditMode = False) Then Action("deletebusbar", Nothing)
                    End If
                End If
            End If

            'Insert circuit/BusBar
            If Not lShift Then
                If lCtrl AndAlso KeyCode = Keys.N Then Action("insertcircuit", Nothing) 'N from New circuit
            Else
                If lCtrl AndAlso KeyCode = Keys.N Then Action("insertbusbar", Nothing) 'N from New Bar
            End If
            If Not lShift Then
                If lCtrl AndAlso KeyCode = Keys.I Then Action("insertcircuit", Nothing) 'I from Insert circuit
            Else
                If lCtrl AndAlso KeyCode = Keys.I Then Action("insertbusbar", Nothing) 'I from Insert Bar
            End If

            'Cut/copy/paste CIRCUIT:
            If ActiveCircuit IsNot Nothing AndAlso Not lShift Then
                ' Cut and copy need an active circuit, while paste depends only on what the
                ' clipboard holds.
                If lCtrl AndAlso KeyCode = Keys.X Then Action("cutcircuit", Nothing)
            End If
            If ActiveCircuit IsNot Nothing AndAlso Not lShift Then
                If lCtrl AndAlso KeyCode = Keys.C Then Action("copycircuit", Nothing)
            End If
            If _pnlDistribution.ClipboardCanPasteCircuit() AndAlso Not lShift Then
                If lCtrl AndAlso KeyCode = Keys.V Then Action("pastecircuit", Nothing)
            End If

            'Cut/copy/paste BusBar:
            If ActiveBusBar IsNot Nothing AndAlso ActiveBusBar.IsMainBusBar = False AndAlso lShift Then
                ' Unlike Ctrl+Shift+C, Ctrl+Shift+X also needs an active cell that is not in edit
                ' mode; with no active cell, no busbar cut happens.
                If lCtrl AndAlso KeyCode = Keys.X AndAlso GridCircuits.ActiveCell IsNot Nothing AndAlso GridCircuits.ActiveCell.IsInEditMode = False Then Action("cutbusbar", Nothing)
            End If
            If ActiveBusBar IsNot Nothing AndAlso ActiveBusBar.IsMainBusBar = False AndAlso lShift Then
                If lCtrl AndAlso KeyCode = Keys.C Then Action("copybusbar", Nothing)
            End If
            ' The clipboard check receives the active busbar, and only non-main busbars accept a
            ' paste through Ctrl+Shift+V.
            If _pnlDistribution.ClipboardCanPasteBusBar(ActiveBusBar) AndAlso ActiveBusBar.IsMainBusBar = False AndAlso lShift Then
                If lCtrl AndAlso KeyCode = Keys.V Then Action("pastebusbar", Nothing)
            End If
        End Sub

#Region "Electrical Toolset"

        ''' <summary>
        ''' Builds the ribbon on the first Get and returns the same instance afterwards. The
        ''' localized captions and tooltips are read once, at that first access.
        ''' </summary>
        Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
            Get
                If _toolSet Is Nothing Then
                    _toolSet = New Toolset
                    _toolSet.Ribbon.AddTabs(New RibbonTab("TabElectricalDistribution", ""))
                    Dim lBusBarstoolGroup As New RibbonGroup("BusBars", Me("BusBars"))
                    ' Every tool is keyed by its first argument, and the icon paths give the small
                    ' and large image.
                    lBusBarstoolGroup.AddTool(New Button("InsertBusBar", "", Me("ToolTipInsertBusBar"), "electrical/BusBars_Sub_Add.png", "electrical/BusBars_Sub_Add32.png", Tool.ToolSize.Normal))
                    lBusBarstoolGroup.AddTool(New Button("AddCoupler", "", Me("ToolTipAddCoupler"), "electrical/BusBars_Coupler_add.png", "electrical/BusBars_Coupler_add.png", Tool.ToolSize.Normal))
                    lBusBarstoolGroup.AddTool(New Button("DeleteBusBar", "", Me("ToolTipDeleteBusBar"), "electrical/BusBars_Remove.png", "electrical/BusBars_Remove32.png", Tool.ToolSize.Normal))

                    lBusBarstoolGroup.AddTool(New Button("MoveBarLeft", "", Me("ToolTipMoveBarLeft"), "electrical/BusBars_Sub_MoveUp.png", "electrical/BusBars_Sub_MoveUp.png", Tool.ToolSize.Normal))
                    lBusBarstoolGroup.AddTool(New Button("MoveBarRight", "", Me("ToolTipMoveBarRight"), "electrical/BusBars_Sub_MoveDown.png", "electrical/BusBars_Sub_MoveDown.png", Tool.ToolSize.Normal))

                    Dim lCircuitsToolGroup As New RibbonGroup("Loads", Me("ToolCircuits"))
                    lCircuitsToolGroup.AddTool(New Button("InsertCircuit", Me("ToolAddCircuit"), Me("ToolTipInsertCircuit"), "Common/plug-plus.png", "Common/plug-plus32.png", Tool.ToolSize.Large))
                    lCircuitsToolGroup.AddTool(New Button("DeleteCircuit", "", Me("ToolTipDeleteCircuit"), "Common/plug-delete.png", "Common/plug-delete32.png", Tool.ToolSize.Normal))

                    lCircuitsToolGroup.AddTool(New Button("MoveCircuitLeft", "", Me("ToolTipMoveCircuitLeft"), "Common/plug-arrow-up.png", "Common/plug-arrow-up.png", Tool.ToolSize.Normal))
                    lCircuitsToolGroup.AddTool(New Button("MoveCircuitRight", "", Me("ToolTipMoveCircuitsRight"), "Common/plug-arrow-down.png", "Common/plug-arrow-down.png", Tool.ToolSize.Normal))
                    ' The trailing string puts tools into a shared subgroup. FillWizard and
                    ' CreateSubPanelsLoads share CircuitAutomations, and the next two tools share
                    ' CircuitsAdd.
                    lCircuitsToolGroup.AddTool(New Button("FillWizard", "", Me("ToolTipFillWizard"), "Common\wizard.png", "Common\wizard32.png", Tool.ToolSize.Normal, "CircuitAutomations"))
                    lCircuitsToolGroup.AddTool(New Button("CreateSubPanelsLoads", "", Me("ToolTipCreateSubPanelsLoads"), "Common\ConnectPlug16.png", "Common\ConnectPlug32.png", Tool.ToolSize.Normal, "CircuitAutomations"))

                    lCircuitsToolGroup.AddTool(New Button("SelectAllCircuits", "", Me("ToolTipSelectAllCircuits"), "Common\mouse-select.png", "Common\mouse-select.png", Tool.ToolSize.Normal, "CircuitsAdd"))
                    lCircuitsToolGroup.AddTool(New Button("CreateSubPanelsFromLoads", "", Me("ToolTipCreateSubPanelsFromLoads"), "Common\ConnectPanels16.png", "Common\ConnectPanels16.png", Tool.ToolSize.Normal, "CircuitsAdd"))

                    lCircuitsToolGroup.AddTool(New Button("SyncronizeCircuits", Me("ToolSyncronizeCircuits"), Me("ToolTipSyncronizeCircuits"), "Common/Plan32.png", "Common/Plan32.png", Tool.ToolSize.Large))

                    Dim lMaterialsToolGroup As New RibbonGroup("MaterialsCircuits", Me("ToolMaterials"))
                    lMaterialsToolGroup.AddTool(New Button("AddMaterial", "", Me("ToolTipAddMaterial"), "Common\Add.png", "Common\Add.png", Tool.ToolSize.Normal))
                    lMaterialsToolGroup.AddTool(New Button("EditMaterial", "", Me("ToolTipEditMaterial"), "Common\pencil_16.png", "Common\pencil_16.png", Tool.ToolSize.Normal))
                    lMaterialsToolGroup.AddTool(New Button("DeleteMaterial", "", Me("ToolTipDeleteMaterial"), "Common\Delete.png", "Common\Delete.png", Tool.ToolSize.Normal))
                    lMaterialsToolGroup.AddTool(New Button("MoveMaterialUp", "", Me("ToolTipMaterialMoveUp"), "Common\ArrowBlueUp16.png", "Common\ArrowBlueUp16.png", Tool.ToolSize.Normal))
                    lMaterialsToolGroup.AddTool(New Button("MoveMaterialDown", "", Me("ToolTipMaterialMoveDown"), "Common\ArrowBlueDown16.png", "Common\ArrowBlueDown16.png", Tool.ToolSize.Normal))

                    Dim lPropertiesButton As New Button("MaterialProperties", "", Me("ToolTipMaterialProperties"), "Common\property_hand_16.png", "Common\property_hand_16.png", Tool.ToolSize.Normal, "MaterialPropsGroup")
                    ' Marks the start of the MaterialPropsGroup subgroup that the next two library
                    ' buttons join.
                    lPropertiesButton.IsFirstInGroup = True
                    lMaterialsToolGroup.AddTool(lPropertiesButton)
                    lMaterialsToolGroup.AddTool(New Button("MaterialsToLib", "", Me("ToolTipMaterialsToLib"), "Common\LibrarySave16.png", "Common\LibrarySave16.png", Tool.ToolSize.Normal, "MaterialPropsGroup"))
                    lMaterialsToolGroup.AddTool(New Button("MaterialsFromLib", "", Me("ToolTipMaterialsFromLib"), "Common\LibraryBrowse16.png", "Common\LibraryBrowse16.png", Tool.ToolSize.Normal, "MaterialPropsGroup"))

                    ' No image paths are given, so this button shows only its localized caption.
                    Dim lICNICUButton As New Button("MaterialsICN", Me("ToolSetICNICU"), Me("ToolTipSetICNICU"), "", "", Tool.ToolSize.Normal)
                    lMaterialsToolGroup.AddTool(lICNICUButton)

                    Dim lCableToolGroup As New RibbonGroup("CircuitCable", Me("GroupCables"))
                    lCableToolGroup.AddTool(New Button("CableProperties", Me("ToolCableProperties"), Me("ToolTipCableProperties"), "Common\cable16.png", "Common\cable32.png", Tool.ToolSize.Large))
                    lCableToolGroup.AddTool(New Button("CableData", "", Me("ToolTipCableData"), "Common\property_hand_16.png", "Common\property_hand_16.png", Tool.ToolSize.Normal))
                    lCableToolGroup.AddTool(New Button("CableReport", "", Me("ToolTipCableReport"), "Common\PDF.png", "Common\PDF32.png", Tool.ToolSize.Normal))

                    ' The groups are added in this order to the tab created above, looked up by
                    ' the same TabElectricalDistribution key.
                    _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(lBusBarstoolGroup, lCircuitsToolGroup, lMaterialsToolGroup, lCableToolGroup)
                End If
                Return _toolSet
            End Get
        End Property
#End Region

#End Region

    End Class
End Namespace
