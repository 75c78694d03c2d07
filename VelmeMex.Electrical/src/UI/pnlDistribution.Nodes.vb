' Panel commands for an electrical distribution tree: adding, deleting and reordering nodes
' (panels, transformers, generators, MV generators and UPS units), and setting which tools and
' context-menu items are enabled for the current selection. Each edit collects its effects as
' UndoableChange entries, wraps them in an ElementCommand that also carries the previous and next
' active element, raises DataChanged and then calls HandleUndoRedo with "afterdo". The Delete*
' helpers only build change lists; DeleteNode merges their output into one command.
' EnableDisableTools reads the Active* selection properties, so it gives correct results only
' after the selection has been updated.
Imports System.Windows.Forms
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Imports System.Drawing.Imaging
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Electrical.Elements
Imports System.ComponentModel
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Products
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Undo
Imports VelmeMex.Util
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Models
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.FileSystem
Imports VelmeMex.Serialization
Imports VelmeMex.Documents
Imports VelmeMex.Units
Imports VelmeMex.Imaging
Imports VelmeMex.Drawings
Imports VelmeMex.Licensing
Imports VelmeMex.Physics
Imports VelmeMex.ElectricalStandards
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Math
Namespace UI
Partial Public Class pnlDistribution
    Inherits System.Windows.Forms.UserControl
    Implements Undo.IDataChanger,
    IReceivesActions,
    ILocalizable,
    IHasHelp,
    IPanelWithVdraw,
    IHasToolSet,
    ISetsHistoryCheckPoints,
    IRaisesGenericEvent


#Region " Methods "
    ''' <summary>
    ''' Works in two passes: first every node-editing tool and every item in ContextMenuNodes is
    ''' switched off, then a single branch of the Select Case below switches some back on for the
    ''' selected element. Tool visibility, the print/export tools and the ribbon groups are set
    ''' afterwards, and the ribbon is then refreshed through an event.
    ''' </summary>
    Public Sub EnableDisableTools()
        ToolSet.GetTool("Cut").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanCut())
        ToolSet.GetTool("Copy").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanCopy())
        ToolSet.GetTool("Paste").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanPaste())

        ' Print and PDF are assigned again further down, and that later assignment is the value
        ' left when the method returns.
        ToolSet.GetTool("Distribution-Print").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanPrint() AndAlso VelmeMex.Applications.Application.Current.Id = 21)
        ToolSet.GetTool("Distribution-PDF").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanProducePDF() AndAlso VelmeMex.Applications.Application.Current.Id = 21)
        ToolSet.GetTool("Distribution-DWG").Enabled = (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanProduceDWG())

        ' Sending to a drawing needs both the licence's drawing-editor restriction and an active
        ' distribution control, whatever node is selected.
        ToolSet.GetTool("Distribution-ToDrawing").Enabled = (Licensing.License.Instance.Restrictions.HasDrawingEditor AndAlso ActiveIDistributionControl IsNot Nothing)

        ToolSet.GetTool("DeleteNode").Enabled = False
        ' Covers every menu item at once, so the branches below only need to enable items and
        ' never disable them.
        For Each i As System.Windows.Forms.ToolStripItem In ContextMenuNodes.Items : i.Enabled = False : Next

        ToolSet.GetTool("AddPinakasLV").Enabled = False
        ToolSet.GetTool("AddPinakasHV").Enabled = False

        ToolSet.GetTool("AddTransformerHV").Enabled = False
        ToolSet.GetTool("AddTransformerLV").Enabled = False

        ToolSet.GetTool("AddBattery").Enabled = False

        ' Select Case True runs only the first case whose condition is True, so the order matters.
        ' A PPC node selection is handled here even if another Active* property is also set, and
        ' the empty cases, such as emergency, uninterrupted, MPPT or PV string, leave everything
        ' disabled.
        Select Case True
            Case IsPPCNodeActive
                ToolSet.GetTool("AddPinakasLV").Enabled = True
                ToolSet.GetTool("AddPinakasHV").Enabled = True

                cmnuAddPinakas.Enabled = True
            Case IsEmergencyPowerNodeActive
            Case IsUninterruptedPowerNodeActive
            Case ActiveGenerator IsNot Nothing OrElse ActiveUPS IsNot Nothing
                ToolSet.GetTool("DeleteNode").Enabled = True : cmnuDeleteNode.Enabled = True
                ToolSet.GetTool("AddTransformerLV").Enabled = True
            Case ActiveMVGenerator IsNot Nothing
                ToolSet.GetTool("DeleteNode").Enabled = True : cmnuDeleteNode.Enabled = True
                ToolSet.GetTool("AddTransformerHV").Enabled = True
            Case ActiveTransformer IsNot Nothing
                ToolSet.GetTool("DeleteNode").Enabled = True : cmnuDeleteNode.Enabled = True
                ToolSet.GetTool("AddPinakasLV").Enabled = True : cmnuAddPinakas.Enabled = True
                ' The transformer branch enables only the low-voltage panel add; both transformer
                ' adds stay off.
                ToolSet.GetTool("AddTransformerLV").Enabled = False
                ToolSet.GetTool("AddTransformerHV").Enabled = False
            Case ActivePinakas IsNot Nothing
                ToolSet.GetTool("DeleteNode").Enabled = True
                ' For a selected panel the voltage type chooses matching add tools, so an MV panel
                ' offers MV panels and MV transformers, and an LV panel offers the LV pair plus
                ' copy, paste and reorder. DC and AC boxes get only the DeleteNode tool enabled
                ' above.
                Select Case ActivePinakas.NodeVoltageType
                    Case NodeTypeID.MediumVoltage
                        ToolSet.GetTool("AddPinakasHV").Enabled = True
                        ToolSet.GetTool("AddTransformerHV").Enabled = True

                        cmnuAddPinakas.Enabled = True
                        cmnuRenameNode.Enabled = True
                        cmnuDeleteNode.Enabled = True
                        cmnuCalculateNode.Enabled = True
                    Case NodeTypeID.LowVoltage
                        ToolSet.GetTool("AddPinakasLV").Enabled = True
                        ToolSet.GetTool("AddTransformerLV").Enabled = True

                        cmnuAddPinakas.Enabled = True
                        cmnuRenameNode.Enabled = True
                        cmnuDeleteNode.Enabled = True
                        cmnuCalculateNode.Enabled = True
                        cmnuCopyNode.Enabled = True
                        ' Paste is offered only when ClipboardCanPastePanel reports that the
                        ' clipboard holds something pasteable.
                        cmnuPasteNode.Enabled = ClipboardCanPastePanel("")

                        ' Move up needs a parent and a node that is not already its parent's first
                        ' subnode; move down mirrors this with the last subnode. A root node gets
                        ' neither.
                        cmnuMoveNodeUp.Enabled = (ActiveNode.ParentNode IsNot Nothing AndAlso Not ActiveNode.ParentNode.SubNodes.FirstItem Is ActiveNode)
                        cmnuMoveNodeDown.Enabled = (ActiveNode.ParentNode IsNot Nothing AndAlso Not ActiveNode.ParentNode.SubNodes.LastItem Is ActiveNode)
                    Case NodeTypeID.DCBox
                    Case NodeTypeID.ACBox
                End Select
            Case ActiveInverter IsNot Nothing
                ToolSet.GetTool("AddBattery").Enabled = True
                ToolSet.GetTool("DeleteNode").Enabled = True : cmnuDeleteNode.Enabled = True
            Case ActiveMPPT IsNot Nothing OrElse ActivePVString IsNot Nothing
            Case ActiveBattery IsNot Nothing
                ToolSet.GetTool("DeleteNode").Enabled = True : cmnuDeleteNode.Enabled = True
            Case ActiveElement Is Nothing
        End Select

        ' The panel group is hidden first and shown only when a panel is selected; with no panel
        ' the panel-list view tool is made visible instead.
        ToolSet.GetGroup("DistributionPanel").Visible = False
        If ActivePinakas IsNot Nothing Then
            ToolSet.GetGroup("DistributionPanel").Visible = True

            Dim lv As Boolean = ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage

            ' Guarded by a null check because the Dimensions tool may not be present in the tool
            ' set.
            If ToolSet.GetTool("DistributionViewDimensions") IsNot Nothing Then ToolSet.GetTool("DistributionViewDimensions").Visible = lv
            If VelmeMex.Applications.Application.Current.Id = 21 Then
                ToolSet.GetTool("DistributionViewCircuits").Visible = True
                ToolSet.GetTool("DistributionViewIncomer").Visible = True
                ToolSet.GetTool("DistributionViewGraphic").Visible = True
                ToolSet.GetTool("DistributionViewDimensions").Visible = True

                ' Selectivity additionally needs the licensed selectivity-study module; it and the
                ' voltage-drop and short-circuit views are visible only for low-voltage panels.
                If LicensingUtils.HasSelectivityStudyModule Then ToolSet.GetTool("DistributionViewSelectivity").Visible = lv
                ToolSet.GetTool("DistributionViewVoltageDrop").Visible = lv
                ToolSet.GetTool("DistributionViewShortCircuit").Visible = lv
            End If
        Else
            ToolSet.GetTool("DistributionViewPanels").Visible = True
        End If


        'Enable Disable Printing Tools under the presence of "False" MDI controls.
        ToolSet.GetTool("Distribution-Print").Enabled = ((Not Me.ActiveInterface.GetType Is GetType(pnlNodeData) OrElse ActivePinakas IsNot Nothing) AndAlso (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanPrint()))
        ToolSet.GetTool("Distribution-PDF").Enabled = ((Not Me.ActiveInterface.GetType Is GetType(pnlNodeData) OrElse ActivePinakas IsNot Nothing) AndAlso (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanProducePDF()))
        ToolSet.GetTool("Distribution-DWG").Enabled = ((Not Me.ActiveInterface.GetType Is GetType(pnlNodeData) OrElse ActivePinakas IsNot Nothing) AndAlso (ActiveIDistributionControl IsNot Nothing AndAlso ActiveIDistributionControl.CanProduceDWG()))

        ' The grid-view group shows for the power, circuit, BOQ and LOM panels, for pnlNodeData
        ' with no node selected, or whenever the PPC node is the active node.
        ToolSet.GetGroup("GroupDBGridView").Visible = (TypeOf ActiveInterface Is pnlAbsorbedPower OrElse TypeOf ActiveInterface Is pnlCircuits _
                                                      OrElse TypeOf ActiveInterface Is pnlPinakasBOQ OrElse TypeOf ActiveInterface Is pnlPinakasLOM _
                                                      OrElse (TypeOf ActiveInterface Is pnlNodeData AndAlso ActiveNode Is Nothing) OrElse ActiveNode Is project.PPCNode)

        ' Under application id 20, any edition other than "Pro" hides the MV group.
        If VelmeMex.Applications.Application.Current.Id = 20 AndAlso Licensing.License.Instance.Edition <> "Pro" Then
            ToolSet.GetGroup("DistributionMV").Visible = False
        End If

        ToolSet.GetGroup("DistributionPV").Visible = True

        ' Raised last, so listeners see the final enabled and visible states of the first ribbon
        ' tab.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs(0), True)
    End Sub

    ''' <summary>
    ''' Builds, but does not run, an undoable reorder of Node among its siblings. A negative Offset
    ''' gets the "up" label and zero or positive gets "down". Nothing is returned for a root node or
    ''' when MoveListObject yields no changes, so callers must check for Nothing before executing or
    ''' recording it.
    ''' </summary>
    Public Function MoveNode(ByVal Node As DistributionNode, ByVal Offset As Integer) As ElementCommand
        Dim Changes As List(Of UndoableChange)
        Dim Action As String

        If Node.ParentNode Is Nothing Then Return Nothing

        If Offset < 0 Then Action = Me("MoveDistributionNodeUp") Else Action = Me("MoveDistributionNodeDown")

        Changes = UndoableChange.MoveListObject(Node.ParentNode.SubNodes, Node, Offset, "")
        If Changes.Count = 0 Then
            Return Nothing
        Else
            Return New ElementCommand(Changes, Action)
        End If
    End Function

    ''' <summary>
    ''' Adds a subnode under ActiveNode, chosen by ActionCmd (case-insensitive): an MV or LV panel,
    ''' or a transformer. Any other command returns without changes. The node is inserted into the
    ''' tree here, and the insertion is recorded afterwards so undo can reverse it.
    ''' </summary>
    Private Sub AddNode(ByVal ActionCmd As String)
        If ActiveNode Is Nothing Then Return

        Dim Changes As New List(Of UndoableChange)
        Dim AddedNode As DistributionNode
        Dim UndoDescription As String
        Dim DescriptionText As String
        Dim EC As ElementCommand

        ' The licence cap counts every node below the PPC node. With a cap of 10 and 10 existing
        ' subnodes, the restriction message is shown and nothing is added.
        If project.PPCNode.GetSubNodesRecursive.Count >= Licensing.License.Instance.Restrictions.MaxPanelPerProject Then
            ShowRestrictionsMessage(RestrictionTypes.Nodes)
            Return
        End If

        Select Case ActionCmd.ToLowerInvariant
            Case "addpinakaslv", "addpinakashv"
                'Add Pinakas low or high voltage into existing tree
                Dim AddedPinakas As Pinakas

                ' An MV panel is created when the command asks for one, or when the selected panel
                ' is itself medium voltage. This means "addpinakaslv" issued on an MV panel still
                ' produces an MV panel.
                If ActionCmd.ToLowerInvariant = "addpinakashv" OrElse (ActivePinakas IsNot Nothing AndAlso ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage) Then
                    Dim fIncomerCircuit As Circuit
                    AddedPinakas = New Pinakas(Project.ElectricalSettings, Me("IncomerCircuitLoadName"), ActiveNode.Floor, Me("Panel"), NodeTypeID.MediumVoltage)
                    AddedPinakas.MainBusbar.Name = Me("MainBusBar")
                    ' Short names number upward from the existing count. With two MV panels
                    ' already in the tree the new one gets suffix 3, after one of the two prefixes
                    ' chosen by SimpleLocalization.L. LV panels use the same scheme at their own
                    ' branch.
                    AddedPinakas.ShortName = String.Format("{0}{1}", SimpleLocalization.L("MV", "ΜΤ"), Project.PPCNode.GetMediumVoltagePinakesRecursive.Count + 1)
                    AddedNode = AddedPinakas

                    ' Only under the root node does a new MV panel receive an incomer feeder whose
                    ' load is a subpanel feeding a new default transformer added as its child. The
                    ' cable is sized last, after the feeder's SubNode has been set to that
                    ' transformer.
                    If ActiveNode.ParentNode Is Nothing Then
                        'Creates incomer circuit if selected node is the PPC node.
                        fIncomerCircuit = Circuit.NewFeeder(AddedPinakas, Project.ElectricalSettings, False, False)
                        fIncomerCircuit.Load.LoadType = LoadTypes.SubPanel

                        AddedPinakas.MainBusbar.BusBarElements.Add(fIncomerCircuit)

                        'Creates Default transformer
                        Dim Trafo As New Transformer(Project.ElectricalSettings, Project.ElectricalSettings.MediumVoltageULL, ActiveNode.Phases, ActiveNode.Floor)
                        Trafo.ShortName = String.Format("T{0}", Project.PPCNode.GetTransformersRecursive.Count + 1)
                        AddedPinakas.SubNodes.Add(Trafo)

                        fIncomerCircuit.Load.SubNode = Trafo

                        fIncomerCircuit.Cable.CalculateCable(True, False)
                    End If
                Else
                    Dim NewPinakas As New Pinakas(Project.ElectricalSettings, Me("IncomerCircuitLoadName"), ActiveNode.Floor, Me("Panel"), NodeTypeID.LowVoltage)
                    NewPinakas.MainBusbar.Name = Me("MainBusBar")
                    NewPinakas.ShortName = String.Format("{0}{1}", SimpleLocalization.L("DB", "ΠΦ"), Project.PPCNode.GetLowVoltagePinakesRecursive.Count + 1)
                    NewPinakas.Type = Me("WallMounted")

                    ' When the selected transformer is already connected, its extra incomer
                    ' circuit is removed from its panel and its Pinakas link is recorded as
                    ' changing to Nothing. Both changes go into the list before the new panel's
                    ' own insertion.
                    If ActiveTransformer IsNot Nothing AndAlso ActiveTransformer.Circuit IsNot Nothing Then
                        Changes.Add(UndoableChange.RemoveFromList(ActiveTransformer.Pinakas.GetExtraIncomerCircuit(ActiveTransformer), ActiveTransformer.Pinakas.ExtraIncomerCircuits))
                        Changes.Add(New UndoableChange(ActiveTransformer, "Pinakas", Nothing, ActiveTransformer.Pinakas))
                    End If
                    AddedNode = NewPinakas

                End If

                ' In a single-floor building the new node is placed on that floor, whatever floor
                ' ActiveNode has.
                If Project.Building.Floors.Count = 1 Then AddedNode.Floor = Project.Building.Floors(0)

                UndoDescription = String.Format("{0}{1}", Me("UndoAddPanel"), AddedNode.Name)
                DescriptionText = "SubPanel"
            Case "addtransformerhv", "addtransformerlv"
                ' The parent's output voltage is divided by 1000 before being passed on, so an
                ' output of 20000 becomes 20.
                AddedNode = New Transformer(Project.ElectricalSettings, ActiveNode.OutputVoltage / 1000, ActiveNode.Phases, ActiveNode.Floor)
                AddedNode.ShortName = String.Format("T{0}", Project.PPCNode.GetTransformersRecursive.Count + 1)
                UndoDescription = "AddTransformer : " + AddedNode.Name
                DescriptionText = "Transformer"
            Case Else
                Return
        End Select

        ' A single-phase parent forces the new node to single phase; otherwise the node keeps the
        ' phases set by its constructor.
        If ActiveNode.Phases = 1 Then AddedNode.Phases = 1
        ActiveNode.SubNodes.Add(AddedNode)
        Changes.Add(UndoableChange.AddToList(AddedNode, ActiveNode.SubNodes))

        'Creates parent cable if selected node isn't the PPC node.
        If ActivePinakas IsNot Nothing AndAlso _AutoConnectSubNodes Then
            Dim AddedCct As Circuit
            AddedCct = AddedNode.AddParentPanelConnectionCircuit(ActivePinakas.MainBusbar)
            AddedCct.Name = DescriptionText
            AddedCct.CalculateCable(True)
            ActivePinakas.CalculatekWAndIncomerCable(True)
            If AddedCct IsNot Nothing Then Changes.Add(UndoableChange.AddToList(AddedCct, AddedCct.ParentBusBar.BusBarElements))

        End If
        ' ActiveNode is passed as the previous element and AddedNode as the next, so the new node
        ' becomes the selection once the command is handled.
        EC = New ElementCommand(Changes, UndoDescription, ActiveNode, AddedNode, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
        EC.ActiveInterface = ActiveIDistributionControl
        EC.ReloadPanels = True
        EC.RecalculatePinakas = True

        RaiseEvent DataChanged(EC, Me)
        HandleUndoRedo("afterdo", EC)
    End Sub

    ''' <summary>
    ''' Deletes ActiveNode when IsDeletable allows it; otherwise the out-parameter reason picks a
    ''' warning message. The removals are only described as UndoableChange entries here, and no list
    ''' is edited directly in this method.
    ''' </summary>
    Private Sub DeleteNode()
        If ActiveNode Is Nothing Then Return
        Dim DeleteNodeRestrictionReason As VelmeMex.Electrical.Elements.DeleteRestrictionReason

        If ActiveNode.IsDeletable(DeleteNodeRestrictionReason) Then
            ' The fallback selection is the PPC node, which is what a deleted battery leaves
            ' selected. Panels and transformers select their parent, and sources select the first
            ' entry of their project list.
            Dim newActivenode As DistributionNode = project.PPCNode
            Dim Changes As System.Collections.Generic.List(Of UndoableChange) = New System.Collections.Generic.List(Of UndoableChange)
            Dim fIncomerCircuit As Circuit = ActiveNode.ParentPanelFeedingCircuit

            ' The circuit feeding the node from its parent busbar is removed first, so the command
            ' also drops the feeder for any node type that has one.
            If fIncomerCircuit IsNot Nothing Then Changes.Add(UndoableChange.RemoveFromList(fIncomerCircuit, ActiveNode.ParentPanelFeedingCircuit.ParentBusBar.BusBarElements))

            If ActivePinakas IsNot Nothing Then
                newActivenode = ActiveNode.ParentNode
                Changes.AddRange(DeletePinakas(ActivePinakas))
                Changes.Add(UndoableChange.RemoveFromList(ActiveNode, ActiveNode.ParentNode.SubNodes))
            ElseIf ActiveTransformer IsNot Nothing Then
                newActivenode = ActiveNode.ParentNode
                Changes.AddRange(DeleteTransformer(ActiveTransformer))
                Changes.Add(UndoableChange.RemoveFromList(ActiveNode, ActiveNode.ParentNode.SubNodes))
            ElseIf ActiveMVGenerator IsNot Nothing Then
                Changes.AddRange(DeleteMVGenerator(ActiveMVGenerator))
                If project.MVGenerators.Count > 0 Then newActivenode = project.MVGenerators(0)
            ElseIf ActiveGenerator IsNot Nothing Then
                Changes.AddRange(DeleteGenerator(ActiveGenerator))
                If project.EmergencyPowerSources.Count > 0 Then newActivenode = project.EmergencyPowerSources(0)
            ElseIf ActiveUPS IsNot Nothing Then
                Changes.AddRange(DeleteUPS(ActiveUPS))
                If project.UninterruptedPowerSources.Count > 0 Then newActivenode = project.UninterruptedPowerSources(0)
            ElseIf ActiveInverter IsNot Nothing Then
                Changes.AddRange(DeleteInverter(ActiveInverter))
                If project.SolarPowerSources.Count > 0 Then newActivenode = project.SolarPowerSources(0)
            ElseIf ActiveBattery IsNot Nothing Then
                Changes.AddRange(DeleteBattery(ActiveBattery))
            End If

            Dim EC As ElementCommand = New ElementCommand(Changes, "DeleteNode " + ActiveNode.Name, ActiveNode, newActivenode, ActiveBusBarElement, SelectedBusBarElements, Nothing, False)
            EC.ActiveInterface = ActiveIDistributionControl
            EC.ReloadPanels = True
            EC.RecalculatePinakas = True

            RaiseEvent DataChanged(EC, Me)
            HandleUndoRedo("afterdo", EC)
            Return
        End If

        ' Each message replaces "@" with the node name. NoRestriction shows nothing, so a refusal
        ' for that reason is silent.
        Select Case DeleteNodeRestrictionReason
            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.NoRestriction

            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.HasPanels
                MsgBox(Me("msgCannotDeletePanelHasPanels").Replace("@", ActiveNode.Name), MsgBoxStyle.Exclamation)
            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.HasCircuits
                MsgBox(Me("msgCannotDeletePanelHasLoads").Replace("@", ActiveNode.Name), MsgBoxStyle.Exclamation)
            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.HasBusBars
                MsgBox(Me("msgCannotDeletePanelHasBusBars").Replace("@", ActiveNode.Name), MsgBoxStyle.Exclamation)
            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.LastPinakas
                MsgBox(Me("msgCannotDeletePanelLastNode").Replace("@", ActiveNode.Name), MsgBoxStyle.Exclamation)
            Case VelmeMex.Electrical.Elements.DeleteRestrictionReason.RootNode
                MsgBox(Me("msgCannotDeletePanelRootNode").Replace("@", ActiveNode.Name), MsgBoxStyle.Exclamation)
        End Select

    End Sub

    ''' <summary>
    ''' Creates an unconnected generator and appends it to the project's emergency sources. With two
    ''' sources already present it is named "G3". Unlike AddNode it is not gated by the panel
    ''' licence cap and does not request a panel recalculation.
    ''' </summary>
    Private Sub AddGenerator()
        Dim NewGenerator As Generator

        NewGenerator = New Generator(Project.ElectricalSettings, Nothing, Me("Generator"))
        NewGenerator.ShortName = String.Format("G{0}", Project.EmergencyPowerSources.Count + 1)

        Dim Changes As New List(Of UndoableChange)

        Project.EmergencyPowerSources.Add(NewGenerator)
        Changes.Add(UndoableChange.AddToList(NewGenerator, Project.EmergencyPowerSources))

        Dim EC As New ElementCommand(Changes, "UndoAddGenaroator " + NewGenerator.Name, ActiveElement, NewGenerator, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
        EC.ActiveInterface = ActiveIDistributionControl
        EC.ReloadPanels = True

        RaiseEvent DataChanged(EC, Me)
        HandleUndoRedo("AfterDo", EC)
    End Sub

    ''' <summary>
    ''' Returns changes without applying them. A connected generator first has its Pinakas link
    ''' recorded as changing to Nothing, then its circuit removed from that panel's
    ''' ExtraIncomerCircuits, and finally the generator is removed from the emergency-source list.
    ''' </summary>
    Private Function DeleteGenerator(ByVal gen As Generator) As List(Of UndoableChange)
        Dim Changes As New List(Of UndoableChange)

        If gen.Circuit IsNot Nothing Then
            ' gen.Pinakas is read for both entries, so the panel must still be set when this runs.
            Changes.Add(New UndoableChange(gen, "Pinakas", Nothing, gen.Pinakas))
            Changes.Add(UndoableChange.RemoveFromList(gen.Circuit, gen.Pinakas.ExtraIncomerCircuits))
        End If
        Changes.Add(UndoableChange.RemoveFromList(gen, project.EmergencyPowerSources))
        Return Changes
    End Function

    ''' <summary>
    ''' Same pattern as AddGenerator, but the unit goes into the MV generator list with a "W" short
    ''' name, such as "W2" when one already exists.
    ''' </summary>
    Private Sub AddMVGenerator()
        Dim newMVGenerator As MVGenerator
        newMVGenerator = New MVGenerator(Project.ElectricalSettings, Nothing, Me("MVGenerator"))
        newMVGenerator.ShortName = String.Format("W{0}", Project.MVGenerators.Count + 1)

        Dim Changes As New List(Of UndoableChange)

        Project.MVGenerators.Add(newMVGenerator)
        Changes.Add(UndoableChange.AddToList(newMVGenerator, Project.MVGenerators))

        Dim EC As New ElementCommand(Changes, String.Format("{0}{1}", Me("UndoAddPanel"), newMVGenerator.Name), ActiveElement, newMVGenerator, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
        EC.ActiveInterface = ActiveIDistributionControl
        EC.ReloadPanels = True

        RaiseEvent DataChanged(EC, Me)
        HandleUndoRedo("AfterDo", EC)
    End Sub

    ''' <summary>
    ''' Mirrors DeleteGenerator for MV generators: it unlinks the panel and its extra incomer
    ''' circuit only when a circuit exists, then removes the unit from the MV generator list.
    ''' </summary>
    Private Function DeleteMVGenerator(ByVal MVgen As MVGenerator) As List(Of UndoableChange)
        Dim Changes As New List(Of UndoableChange)
        If MVgen.Circuit IsNot Nothing Then
            Changes.Add(New UndoableChange(MVgen, "Pinakas", Nothing, MVgen.Pinakas))
            Changes.Add(UndoableChange.RemoveFromList(MVgen.Circuit, MVgen.Pinakas.ExtraIncomerCircuits))
        End If
        Changes.Add(UndoableChange.RemoveFromList(MVgen, project.MVGenerators))
        Return Changes
    End Function

    ''' <summary>
    ''' Creates a UPS, assigns a model from the manager's suggestions, and appends it to the
    ''' uninterrupted sources with a "UPS" short name numbered from the current count.
    ''' </summary>
    Private Sub AddUPS()
        Dim mgr As ManagerElectrical = Manager.Instance
        Dim newUPS As UPS
        newUPS = New UPS(Project.ElectricalSettings, Nothing, Me("UPS"))
        newUPS.ShortName = String.Format("UPS{0}", Project.UninterruptedPowerSources.Count + 1)

        ' Passes 3 and the project's UninteruptedPowerSupplies to FindUPSs and keeps only the
        ' first table returned; the model below is taken at index 1, its second entry.
        Dim UPSTableSuggestions As UPSTable = mgr.FindUPSs(3, Project.UninteruptedPowerSupplies)(0)

        newUPS.Model = UPSTableSuggestions.Models(1)

        Dim Changes As New List(Of UndoableChange)

        Project.UninterruptedPowerSources.Add(newUPS)
        Changes.Add(UndoableChange.AddToList(newUPS, Project.UninterruptedPowerSources))

        Dim EC As New ElementCommand(Changes, String.Format("{0}{1}", Me("UndoAddPanel"), newUPS.Name), ActiveElement, newUPS, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
        EC.ActiveInterface = ActiveIDistributionControl
        EC.ReloadPanels = True

        RaiseEvent DataChanged(EC, Me)
        HandleUndoRedo("AfterDo", EC)
    End Sub
#End Region


End Class
End Namespace
