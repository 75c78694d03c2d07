' Recomputes which ribbon tools and context-menu items of the circuits panel are visible and
' enabled, and supplies the column lists for the circuits grid. EnableDisableTools first lets
' _pnlDistribution update its own tools, then reads the active panel, active bus bar, selected
' circuits, the active material, the clipboard and the running application to set each tool. Its
' final step raises UpdateVisualisedToolset so a listener can redraw the ribbon with the new
' states. ActiveBusBar is read without a check, so it must be set whenever ActivePinakas is.
#Region "Imports"

Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.ECAD.Data
Imports VelmeMex.ECAD.Elements
Imports VelmeMex.ECAD.BusinessEntities
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.DataTypesExtensions
Imports VelmeMex.Reports.Win
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Licensing
Imports VelmeMex.Products
Imports VelmeMex.Electrical.Elements.Properties
Imports VelmeMex.Tests
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.DWG
Imports VelmeMex.ECAD.Physics
Imports VelmeMex.Electrical.Elements.Code
Imports VelmeMex.Electrical.Reports
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms
Imports VelmeMex.Electrical.Data.BaseEntities
Imports VelmeMex.Log
Imports VelmeMex.Electrical.StandardComponents
Imports VelmeMex.Electrical.Elements.ReportGroupping
Imports VelmeMex.ECAD.Reports
Imports VelmeMex.StringFunctions
Imports VelmeMex.ECAD.Data.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Projects
Imports VelmeMex.ECAD.Physics.Cables
Imports VelmeMex.TSystem
Imports VelmeMex.Applications
Imports VelmeMex.ECAD.Data.TableAdapter
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Electrical.Elements.Properties.Circuit.ReportGroupings

#End Region

Namespace UI

    Partial Public Class pnlCircuits
        Inherits UserControl
        Implements IDistributionControl, VelmeMex.Undo.IDataChanger,
            VelmeMex.WindowsForms.Toolsets.IHasToolSet, VelmeMex.WindowsForms.ILocalizable,
            VelmeMex.WindowsForms.IRaisesGenericEvent,
             VelmeMex.WindowsForms.IReceivesActions


#Region " Windows Form Designer generated code "

#End Region

#Region "On Active Selection Changed"


        ''' <summary>
        ''' Raised only at the end of EnableDisableTools, with the ribbon and False, after every
        ''' tool state here has been assigned.
        ''' </summary>
        Public Event UpdateVisualisedToolset As VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset

        Private Sub EnableDisableTools()

            _pnlDistribution.EnableDisableTools()

            ' With no active panel the method stops after the distribution update, leaving these
            ' tools as they were and raising no event.
            If ActivePinakas Is Nothing Then Return

            ' Medium-voltage panels hide InsertBusBar and always disable the context insert and
            ' delete items, while the ribbon AddCoupler and DeleteBusBar follow the same rules as
            ' low voltage; the move-bar tools are not touched in this branch.
            If ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                Dim IsMainBusBar As Boolean = ActiveBusBar.IsMainBusBar
                ToolSet.GetTool("InsertBusBar").Visible = False
                cmnuInsertBusBar.Enabled = False

                cmnuAddCoupler.Enabled = True
                ToolSet.GetTool("AddCoupler").Enabled = IsMainBusBar OrElse ActiveBusBar.IsCoupler

                cmnuDeleteBusBar.Enabled = False
                ' Deleting is blocked for the main bus bar itself and also when the main bus bar
                ' is anywhere in the active-and-selected set, so a multi-selection that includes
                ' it cannot be deleted.
                ToolSet.GetTool("DeleteBusBar").Enabled = Not IsMainBusBar AndAlso
                                Not ActiveAndSelectedBusBars.Contains(ActivePinakas.MainBusbar)
            Else
                Dim IsMainBusBar As Boolean = ActiveBusBar.IsMainBusBar
                Dim IsCoupler As Boolean = ActiveBusBar.IsCoupler
                ToolSet.GetTool("InsertBusBar").Visible = True
                ' Only the Enabled state of the context insert item depends on the bar; the ribbon
                ' InsertBusBar is just made visible here.
                cmnuInsertBusBar.Enabled = IsMainBusBar

                ToolSet.GetTool("AddCoupler").Enabled = IsMainBusBar OrElse ActiveBusBar.IsCoupler
                cmnuAddCoupler.Enabled = IsMainBusBar OrElse ActiveBusBar.IsCoupler

                ToolSet.GetTool("DeleteBusBar").Enabled = Not IsMainBusBar AndAlso
                                Not ActiveAndSelectedBusBars.Contains(ActivePinakas.MainBusbar)
                cmnuDeleteBusBar.Enabled = Not IsMainBusBar AndAlso
                                Not ActiveAndSelectedBusBars.Contains(ActivePinakas.MainBusbar)

                ' The main bus bar and couplers cannot be moved; Or is harmless here because both
                ' flags are already computed.
                If IsMainBusBar Or IsCoupler Then
                    ToolSet.GetTool("MoveBarLeft").Enabled = False
                    ToolSet.GetTool("MoveBarRight").Enabled = False
                Else
                    ' Left is allowed unless the bar is first among its parent's elements, and
                    ' always when the parent is a coupler; right needs a later sibling. Example:
                    ' parent with 3 elements, bar at index 0 gives left off (non-coupler parent)
                    ' and right on since 0 < 2; at index 2 right is off since 2 < 2 is false.
                    ToolSet.GetTool("MoveBarLeft").Enabled = ActiveBusBar.ParentBusBar.BusBarElements.IndexOf(ActiveBusBar) <> 0 OrElse
                                ActiveBusBar.ParentBusBar.IsCoupler
                    ToolSet.GetTool("MoveBarRight").Enabled = ActiveBusBar.ParentBusBar.BusBarElements.IndexOf(ActiveBusBar) <
                        ActiveBusBar.ParentBusBar.BusBarElements.Count - 1
                End If
            End If


            ' The selection is copied and sorted by SingleLineNo so item 0 is the leftmost and
            ' LastItem the rightmost selected circuit; the move tools below judge only by these
            ' two ends.
            Dim currentCircuit As Elements.Circuit = ActiveCircuit
            Dim ActiveCircuits As New ExtendedList(Of Elements.Circuit)
            ActiveCircuits.AddRange(ActiveAndSelectedCircuits)
            ActiveCircuits.Sort("SingleLineNo", System.ComponentModel.ListSortDirection.Ascending)
            ' CreateSubPanelsLoads stays available only while the sub nodes are not connected, in
            ' both the ribbon and the context menu.
            ToolSet.GetTool("CreateSubPanelsLoads").Enabled = Not ActivePinakas.AreSubNodesConnected
            ToolSet.GetTool("CreateSubPanelsFromLoads").Enabled = ActivePinakas.HasSubnodeCircuitsWithoutSubnodes

            cmnuCreateSubPanelsLoads.Enabled = Not ActivePinakas.AreSubNodesConnected
            ' Left is blocked only when the first selected circuit sits at SortNo 0 on the main
            ' bus bar. Example: SortNo 2 on the main bus bar, or any position on another bar,
            ' leaves it enabled; an empty selection disables it.
            ToolSet.GetTool("MoveCircuitLeft").Enabled =
                    ActiveCircuits.Count > 0 AndAlso (Not ActiveCircuits(0).ParentBusBar.IsMainBusBar OrElse ActiveCircuits(0).SortNo <> 0)
            ' Right is blocked when the last selected circuit is the last element on the main bus
            ' bar, or when it is last on a coupler that is itself the last element of its parent.
            ToolSet.GetTool("MoveCircuitRight").Enabled =
                    ActiveCircuits.Count > 0 AndAlso (Not ActiveCircuits.LastItem.ParentBusBar.IsMainBusBar OrElse
            Not ActiveCircuits.LastItem.IsLastElementOnBusBar) AndAlso
            (Not ActiveCircuits.LastItem.ParentBusBar.IsCoupler OrElse Not ActiveCircuits.LastItem.IsLastElementOnBusBar OrElse
            Not ActiveCircuits.LastItem.ParentBusBar.IsLastElementOnBusBar)

            ' Delete depends only on the single active circuit, not on the sorted selection.
            ToolSet.GetTool("DeleteCircuit").Enabled = currentCircuit IsNot Nothing
            cmnuDeleteCircuit.Enabled = currentCircuit IsNot Nothing

            ToolSet.GetTool("SelectAllCircuits").Enabled = ActivePinakas.AllCircuits.Count > 0

            ' All cut/copy items are hidden first so the branch below shows exactly one pair: bus
            ' bar items when no circuit is active and the bar is not main, otherwise the circuit
            ' items, disabled when nothing can be cut.
            cmnuCutBusBar.Visible = False
            cmnuCopyBusBar.Visible = False
            cmnuCutCircuit.Visible = False
            cmnuCopyCircuit.Visible = False

            If ActiveCircuit Is Nothing AndAlso Not ActiveBusBar.IsMainBusBar Then
                cmnuCutBusBar.Visible = True
                cmnuCutBusBar.Enabled = True

                cmnuCopyBusBar.Visible = True
                cmnuCopyBusBar.Enabled = True
            ElseIf ActiveCircuit IsNot Nothing Then
                cmnuCutCircuit.Visible = True
                cmnuCutCircuit.Enabled = True

                cmnuCopyCircuit.Visible = True
                cmnuCopyCircuit.Enabled = True
            Else
                cmnuCutCircuit.Visible = True
                cmnuCutCircuit.Enabled = False

                cmnuCopyCircuit.Visible = True
                cmnuCopyCircuit.Enabled = False
            End If

            ' Circuit paste takes precedence over bus-bar paste; a pasteable bus bar is shown but
            ' enabled only on a low-voltage panel, judged from ActiveBusBar.Pinakas; with nothing
            ' pasteable a disabled circuit paste item is shown.
            If _pnlDistribution.ClipboardCanPasteCircuit("") Then
                cmnuPasteCircuit.Visible = True
                cmnuPasteCircuit.Enabled = True
                cmnuPasteBusBar.Visible = False
            ElseIf _pnlDistribution.ClipboardCanPasteBusBar(ActiveBusBar, "") Then
                cmnuPasteBusBar.Visible = True
                cmnuPasteBusBar.Enabled = ActiveBusBar.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage
                cmnuPasteCircuit.Visible = False
            Else
                cmnuPasteCircuit.Visible = True
                cmnuPasteCircuit.Enabled = False
                cmnuPasteBusBar.Visible = False
            End If

            ' The subpanel selector is shown only for subpanel loads; other load types not listed,
            ' and the case of no active circuit, leave its visibility unchanged.
            If ActiveCircuit IsNot Nothing Then
                Select Case ActiveCircuit.Load.LoadType
                    Case LoadTypes.Lighting, LoadTypes.Sockets
                        cbSubpanelID.Visible = False
                    Case LoadTypes.Motor
                        cbSubpanelID.Visible = False
                    Case LoadTypes.SubPanel
                        cbSubpanelID.Visible = True
                End Select
            End If


            ' Every material tool needs the active element to differ from the main bus bar; all
            ' but the library tools also need an active material.
            Dim mtr As Elements.SwitchgearMaterial = _pnlDistribution.ActiveMaterial

            ToolSet.GetTool("MaterialsFromLib").Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar

            ToolSet.GetTool("MaterialsToLib").Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar

            ToolSet.GetTool("AddMaterial").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing
            ToolSet.GetTool("EditMaterial").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing

            ToolSet.GetTool("MaterialProperties").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing

            ' Deleting needs more than one material on the owning item, so one always remains.
            ' Example: a single material disables it.
            ToolSet.GetTool("DeleteMaterial").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing _
                        AndAlso Not mtr.ItemWithMaterials Is Nothing _
                        AndAlso mtr.ItemWithMaterials.Materials.Count > 1

            ' Up is off for the first material (index 0) and Down for the last, so neither can
            ' move past an end of the list.
            ToolSet.GetTool("MoveMaterialUp").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing _
                        AndAlso Not mtr.ItemWithMaterials Is Nothing _
                        AndAlso Not mtr.ItemWithMaterials.Materials.IndexOf(mtr) = 0

            ToolSet.GetTool("MoveMaterialDown").
                    Enabled = ActiveBusBarElement IsNot ActivePinakas.MainBusbar AndAlso Not _
                        mtr Is Nothing _
                        AndAlso Not mtr.ItemWithMaterials Is Nothing _
                        AndAlso Not mtr.ItemWithMaterials.Materials.LastItem Is mtr

            ' The cable group, its separator and the cable properties item all follow whether a
            ' circuit is active.
            ToolSet.GetGroup("CircuitCable").Visible = ActiveCircuit IsNot Nothing
            ToolStripSeparatorCables.Visible = ActiveCircuit IsNot Nothing
            cmnuCableProperies.Visible = ActiveCircuit IsNot Nothing
            cmnuCableProperies.Enabled = ActiveCircuit IsNot Nothing


            ' CableData and CableReport are shown only in the ElectricalDesign application, but
            ' their Enabled state is set from the active circuit either way.
            ToolSet.GetTool("CableData").Visible = Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
            cmnuImgCableData.Visible = Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
            ToolSet.GetTool("CableData").Enabled = ActiveCircuit IsNot Nothing
            cmnuImgCableData.Enabled = ActiveCircuit IsNot Nothing


            ToolSet.GetTool("CableReport").Visible = Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
            cmnuImgCableReport.Visible = Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
            ToolSet.GetTool("CableReport").Enabled = ActiveCircuit IsNot Nothing
            cmnuImgCableReport.Enabled = ActiveCircuit IsNot Nothing

            ' Raised last so listeners see the final states of every tool set above.
            RaiseEvent UpdateVisualisedToolset(Me.ToolSet.Ribbon, False)

        End Sub

        ''' <summary>
        ''' Builds a new dictionary on each read, so callers get their own instance; one entry lists
        ''' the bus bar image and name columns, the other, keyed "Circuits", lists circuit columns
        ''' as dotted paths through Circuit, Load and Cable.
        ''' </summary>
        Private ReadOnly Property GridCircuitsVisibleColumns As Dictionary(Of String, String())
            Get
                Dim t As New Dictionary(Of String, String())
                t.Add("", {"UNBOUND_BusBarImage", "BusBar.Name"})

                t.Add("Circuits", {"Circuit.SingleLineNo", "Circuit.Load.kw", "Circuit.Load.CosF", "Circuit.Cable.Length", "Circuit.Cable.MinMm2", "Circuit.Cable.DUmax", "Circuit.Cable.PowerLossPercentMax",
                    "Circuit.Load.Name", "Circuit.Load.LoadTypeImage",
                    "Circuit.Load.PhaseNo", "Circuit.Cable.Form",
                   "Circuit.Cable.Ib", "Circuit.In", "Circuit.I1", "Circuit.Cable.Iz", "Circuit.Cable.Ir", "Circuit.Cable.Grouping.fTheta", "Circuit.Cable.Grouping.fH", "Circuit.Cable.Grouping.fG",
                    "Circuit.Cable.DU", "Circuit.Cable.PowerLossPercent", "Circuit.Cable.DUTotal", "Circuit.Cable.I2t", "Circuit.Cable.k2s2", "Circuit.Cable.cpc_min_mm2", "Circuit.Cable.cpc_mm2", "Circuit.Cable.tmax",
                    "Circuit.Cable.ta", "Circuit.Cable.Zs", "Circuit.Cable.Ia", "Circuit.Load.Diversity",
                    "Circuit.Load.NoOfDistributedLoads", "Circuit.Cable.No", "Circuit.SingleLineNoFinal"})
                Return t
            End Get
        End Property


#End Region

    End Class

End Namespace
