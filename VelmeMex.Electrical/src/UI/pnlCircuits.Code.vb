Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI

    Partial Public Class pnlCircuits
        Inherits System.Windows.Forms.UserControl

#Region " Grid rows "

        ''' <summary>
        ''' The rows of the circuits grid for the active board: one group per busbar (the main
        ''' busbar first, then its sub-busbars and couplers depth-first), each with its circuits.
        ''' With a root busbar given, only that busbar and the ones under it are listed.
        ''' </summary>
        Private Function CircuitGroups(root As BusBar) As ExtendedList(Of CircuitGroupRow)
            Dim groups As New ExtendedList(Of CircuitGroupRow)
            If ActivePinakas Is Nothing Then Return groups
            If root Is Nothing Then root = ActivePinakas.MainBusbar
            groups.Add(New CircuitGroupRow(root))
            For Each bb As BusBar In ActivePinakas.BusBarsRecursive(root)
                groups.Add(New CircuitGroupRow(bb))
            Next
            Return groups
        End Function

        ''' <summary>
        ''' Every grid row in display order: each busbar row followed by its circuit rows.
        ''' </summary>
        Private ReadOnly Property AllCircuitRows As List(Of UltraGridRow)
            Get
                Dim rows As New List(Of UltraGridRow)
                For Each groupRow As UltraGridRow In GridCircuits.Rows
                    rows.Add(groupRow)
                    For Each cb As UltraGridChildBand In groupRow.ChildBands
                        For Each circuitRow As UltraGridRow In cb.Rows
                            rows.Add(circuitRow)
                        Next
                    Next
                Next
                Return rows
            End Get
        End Property

        ''' <summary>
        ''' The active element first, then every other selected circuit or busbar, in grid order.
        ''' Empty when nothing is active or selected.
        ''' </summary>
        Public ReadOnly Property ActiveAndSelectedBusBarElement As List(Of BusbarElement)
            Get
                Dim lst As New List(Of BusbarElement)
                Dim active As BusbarElement = ActiveBusBarElement
                If active IsNot Nothing Then lst.Add(active)
                For Each row As UltraGridRow In AllCircuitRows
                    If Not row.Selected Then Continue For
                    Dim el As BusbarElement = RowElement(row)
                    If el IsNot Nothing AndAlso Not lst.Contains(el) Then lst.Add(el)
                Next
                Return lst
            End Get
        End Property

        ''' <summary>The busbar or circuit a grid row stands for.</summary>
        Private Shared Function RowElement(row As UltraGridRow) As BusbarElement
            If row Is Nothing OrElse row.ListObject Is Nothing Then Return Nothing
            If TypeOf row.ListObject Is CircuitRow Then Return DirectCast(row.ListObject, CircuitRow).Circuit
            If TypeOf row.ListObject Is CircuitGroupRow Then Return DirectCast(row.ListObject, CircuitGroupRow).BusBar
            Return Nothing
        End Function

        ''' <summary>
        ''' Makes the row of the active element the grid's active row and selects the rows of the
        ''' other elements given. Elements no longer in the grid are skipped.
        ''' </summary>
        Public Sub SelectBusBarElement(active As BusbarElement, selected As List(Of BusbarElement))
            If active Is Nothing AndAlso (selected Is Nothing OrElse selected.Count = 0) Then Return
            _ChangeByCode = True
            Try
                GridCircuits.Selected.Rows.Clear()
                For Each row As UltraGridRow In AllCircuitRows
                    Dim el As BusbarElement = RowElement(row)
                    If el Is Nothing Then Continue For
                    If el Is active Then GridCircuits.ActiveRow = row
                    If selected IsNot Nothing AndAlso selected.Contains(el) Then row.Selected = True
                Next
            Finally
                _ChangeByCode = False
            End Try
            ' The editors and the drawing follow the new active row.
            If GridCircuits.ActiveRow IsNot Nothing Then GridCircuits_AfterRowActivate(GridCircuits, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Redraws the rows of the elements the command touched (the active and selected ones
        ''' before and after it, and the circuits whose values or loads it changed), so their cells
        ''' show the recalculated values.
        ''' </summary>
        Private Sub UpdateActiveAndSelectedCircuitRows(cmd As Command)
            Dim touched As New List(Of BusbarElement)(ActiveAndSelectedBusBarElement)
            Dim ec = TryCast(cmd, ElementCommand)
            If ec IsNot Nothing Then
                If ec.ActiveBusbarElementAfterExecution IsNot Nothing Then touched.Add(ec.ActiveBusbarElementAfterExecution)
                If ec.SelectedBusBarElementAfterExecution IsNot Nothing Then touched.AddRange(ec.SelectedBusBarElementAfterExecution)
            End If
            If cmd IsNot Nothing Then touched.AddRange(cmd.Changes.Select(Function(ch) If(TryCast(ch.DataObject, Elements.Load)?.Circuit, ch.DataObject)).OfType(Of BusbarElement))
            _ChangeByCode = True
            For Each row As UltraGridRow In AllCircuitRows
                If touched.Contains(RowElement(row)) Then row.Refresh(RefreshRow.FireInitializeRow)
            Next
            _ChangeByCode = False
        End Sub

        ''' <summary>
        ''' Refreshes the tree nodes of the active board, its sub-nodes and the boards above it,
        ''' whose loads change with its circuits.
        ''' </summary>
        Private Sub UpdateActiveNodeAndParentNodesInMytree()
            Dim selectedNode As TreeNode = _pnlDistribution.MyTree.SelectedNode
            If selectedNode Is Nothing Then Return
            Dim nodes As New List(Of TreeNode) From {selectedNode}
            For Each n As TreeNode In selectedNode.Nodes
                nodes.Add(n)
            Next
            Dim parent As TreeNode = selectedNode.Parent
            While parent IsNot Nothing AndAlso parent.Tag IsNot Nothing AndAlso TypeOf parent.Tag Is Pinakas
                nodes.Add(parent)
                parent = parent.Parent
            End While
            _pnlDistribution.UpdateTreeNodeInfo(nodes)
        End Sub

#End Region

#Region " Controls "

        Private Sub SetIcons()
            ButtonMotorProperties.Image = VelmeMex.Imaging.Utils.GetImage("Common\property_hand_16.png")
            ButtonCableDataSheet.Image = VelmeMex.Imaging.Utils.GetImage("Common\cable16.png")
            ButtonCapacitoryMaterials.Image = VelmeMex.Imaging.Utils.GetImage("Common\LibraryBrowse16.png")
            cmnuInsertCircuit.Image = VelmeMex.Imaging.Utils.GetImage("Common/plug-plus.png")
            cmnuDeleteCircuit.Image = VelmeMex.Imaging.Utils.GetImage("Common/plug-delete.png")
            cmnuInsertBusBar.Image = VelmeMex.Imaging.Utils.GetImage("electrical/BusBars_Sub_Add.png")
            cmnuAddCoupler.Image = VelmeMex.Imaging.Utils.GetImage("electrical/BusBars_Coupler_add.png")
            cmnuDeleteBusBar.Image = VelmeMex.Imaging.Utils.GetImage("electrical/BusBars_Remove.png")
            cmnuCableProperies.Image = VelmeMex.Imaging.Utils.GetImage("Common\cable16.png")
            cmnuImgCableProperties.Image = VelmeMex.Imaging.Utils.GetImage("Common\cable16.png")
            cmnuImgCableData.Image = VelmeMex.Imaging.Utils.GetImage("Common\property_hand_16.png")
            cmnuImgCableReport.Image = VelmeMex.Imaging.Utils.GetImage("Common\PDF.png")
        End Sub

        ''' <summary>
        ''' Standard capacitor bank ratings (kVAr) offered for capacitor loads.
        ''' </summary>
        Private Shared ReadOnly CapacitorRatings As Double() = {2.5, 5, 6.25, 7.5, 10, 12.5, 15, 20, 25, 30, 40, 50, 60, 75, 100}

        ''' <summary>
        ''' Fills the lists whose items are not an enum of the bound property (enum lists fill
        ''' themselves): criticalities, sub-nodes, phases and capacitor ratings.
        ''' </summary>
        Private Sub FillComboBoxes()
            If ActivePinakas Is Nothing Then Return

            CbKIND_ID.Items.Clear()
            For Each lc As LoadCriticality In ActiveProject.AbsorbedPower.LoadCriticalities
                CbKIND_ID.Items.Add(New XComboItem(lc.Name, lc))
            Next

            For Each cb As System.Windows.Forms.ComboBox In {cbSubpanelID, CbMediumVoltageSubNode}
                cb.Items.Clear()
                cb.Items.Add(New XComboItem("-", Nothing))
                For Each sn As DistributionNode In ActivePinakas.SubNodes
                    cb.Items.Add(New XComboItem(sn.ToString, sn))
                Next
            Next

            For Each cb As System.Windows.Forms.ComboBox In {cbLoadPhases, cbBusbarPhases}
                cb.Items.Clear()
                cb.Items.Add(New XComboItem("1", 1))
                ' A single-phase board feeds only single-phase loads and busbars.
                If ActivePinakas.Phases <> 1 Then cb.Items.Add(New XComboItem("3", 3))
            Next

            cbkVAr.Items.Clear()
            Dim ratings As New List(Of Double)(CapacitorRatings)
            If ActiveCircuit IsNot Nothing AndAlso Not ratings.Contains(ActiveCircuit.Load.Capacitor_kVAr) Then
                ratings.Add(ActiveCircuit.Load.Capacitor_kVAr)
                ratings.Sort()
            End If
            For Each q As Double In ratings
                cbkVAr.Items.Add(New XComboItem(String.Format("{0:0.##} kVAr", q), q))
            Next
        End Sub

        ''' <summary>
        ''' Shows the option groups that fit the active circuit (its load type and the board's
        ''' voltage) or busbar.
        ''' </summary>
        Private Sub EnableDisableControls()
            If ActivePinakas Is Nothing Then Return
            Dim isMedium As Boolean = ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage
            GroupMediumVoltageCircuit.Visible = isMedium
            GroupLoadProperties.Visible = Not isMedium
            GroupPVStringProperties.Visible = ActivePinakas.IsInteralPinakas
            GroupExtraProperties.Visible = Not isMedium AndAlso Not ActivePinakas.IsInteralPinakas

            Dim c As Circuit = ActiveCircuit
            If c IsNot Nothing Then
                Dim isCapacitor As Boolean = c.Load.LoadType = LoadTypes.Capacitor
                GroupCapacitors.Visible = isCapacitor
                ' Without a capacitor unit among its materials the circuit's rating is not met.
                LabelCapacitorWarning.Visible = isCapacitor AndAlso Not c.Materials.Any(Function(m) m.ApplicationField = Libraries.Material.ApplicationsField.CapacitorUnit)
                ButtonMotorProperties.Enabled = c.Load.LoadType = LoadTypes.Motor
                ButtonCableDataSheet.Enabled = Not TypeOf c.Cable.Grouping Is GroupingIEC60502_2
                ButtonCapacitoryMaterials.Enabled = isCapacitor
                GroupCableImage.Visible = True
                GroupInstallationMethod.Visible = True
            Else
                GroupCapacitors.Visible = False
                ButtonMotorProperties.Enabled = False
                ButtonCableDataSheet.Enabled = False
                ButtonCapacitoryMaterials.Enabled = False
            End If

            Dim bb As BusBar = ActiveBusBar
            If bb IsNot Nothing Then
                ' The phase of a busbar is chosen only when it carries one phase; the main busbar
                ' takes the board's phases.
                cbBusbarPhaseNo.Enabled = bb.Phases = 1
                cbBusbarPhases.Enabled = Not bb.IsMainBusBar
                TextBoxBusbarName.Enabled = Not bb.IsMainBusBar
            End If
        End Sub

        ''' <summary>
        ''' Opens the cable selection dialog of the active circuit's grouping standard and records
        ''' the choice as one undoable command.
        ''' </summary>
        Private Sub EditActiveCircuitCable()
            Dim c As Circuit = ActiveCircuit
            If c Is Nothing Then Return
            Dim cable As Cable = c.Cable
            Dim changes As List(Of UndoableChange) = Nothing

            Select Case True
                Case TypeOf cable.Grouping Is GroupingIEC60502_2
                    Dim sc As New frmIEC60502_2_SelectCable(cable, _ES)
                    If sc.ShowDialog = DialogResult.OK Then changes = sc.GetChanges
                    sc.Dispose()
                Case TypeOf cable.Grouping Is GroupingHD384
                    Dim sc As New frmHD384SelectCable(cable, _ES)
                    If sc.ShowDialog = DialogResult.OK Then changes = sc.GetChanges
                    sc.Dispose()
                Case TypeOf cable.Grouping Is GroupingIEC60364
                    Dim sc As New frmIEC60364SelectCable(cable, _ES)
                    If sc.ShowDialog = DialogResult.OK Then changes = sc.GetChanges
                    sc.Dispose()
                Case TypeOf cable.Grouping Is GroupingBS7671
                    Dim sc As New frmBS7671SelectCable(cable, _ES)
                    If sc.ShowDialog = DialogResult.OK Then changes = sc.GetChanges
                    sc.Dispose()
            End Select

            If changes IsNot Nothing Then
                Dim cmd As New ElementCommand(changes, "MsgCableGrouping",
                                              ExecuteBeforeNode:=ActivePinakas, executeAfterNode:=ActivePinakas,
                                              executeAfterBusbarElement:=c, LoadDistributionNodes:=Nothing,
                                              ActiveBusbarElement:=c, AskUser:=False)
                cmd.SelectedBusBarElementAfterExecution = ActiveAndSelectedBusBarElement
                cmd.ReloadBusBarElements = False
                cmd.ReloadPanels = False
                RaiseEvent DataChanged(cmd, Me)
                HandleUndoRedo("afterdo", cmd)
            End If

            ' The cable is recalculated whatever the dialog result, as the incomer panel does.
            cable.CalculateCable(True, False)
            ActivePinakas.CalculateLowVoltagePinakesDUTotal()
            UpdateActiveAndSelectedCircuitRows(Nothing)
            _pnlDistribution.UpdateCircuitDrawing(c)
            _Controls.Update("Circuits")
        End Sub

#End Region

#Region " Undo / Redo "

        ''' <summary>
        ''' After a command, its undo or its redo: recalculates the board (its circuits' cables,
        ''' then its totals) and reloads the rows when the command asks for it, then selects the
        ''' elements that were active before (undo) or after it (do, redo).
        ''' </summary>
        Private Sub HandleUndoRedo(cmd As String, arg As Object)
            If ActivePinakas Is Nothing Then Return
            Dim ec = TryCast(arg, ElementCommand)

            If ec IsNot Nothing AndAlso ec.RecalculatePinakas Then
                ActivePinakas.CalculateCircuits(True)
                ActivePinakas.CalculatekWAndIncomerCable(True)
                ActivePinakas.CalculateLowVoltagePinakesDUTotal()
            End If

            If ec Is Nothing OrElse ec.ReloadBusBarElements OrElse ec.ReloadPanels OrElse
               String.Equals(cmd, "afterundo", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(cmd, "afterredo", StringComparison.OrdinalIgnoreCase) Then
                UpdateControls()
            Else
                UpdateActiveAndSelectedCircuitRows(ec)
            End If

            If ec IsNot Nothing Then
                If String.Equals(cmd, "afterundo", StringComparison.OrdinalIgnoreCase) Then
                    SelectBusBarElement(ec.ActiveBusbarElementBeforeExecution, ec.SelectedBusbarElementBeforeExecution)
                    If ec.ActiveMaterialBeforeExecution IsNot Nothing Then _pnlDistribution.ActiveMaterial = ec.ActiveMaterialBeforeExecution
                Else
                    SelectBusBarElement(ec.ActiveBusbarElementAfterExecution, ec.SelectedBusBarElementAfterExecution)
                    If ec.ActiveMaterialAfterExecution IsNot Nothing Then _pnlDistribution.ActiveMaterial = ec.ActiveMaterialAfterExecution
                End If
            End If

            If ActiveBusBarElement IsNot Nothing Then
                _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                _pnlDistribution.UpdateBusbarElementPhotos(ActiveBusBarElement)
            End If
            _Controls.Update("")
            EnableDisableTools()
            EnableDisableControls()
            UpdateActiveNodeAndParentNodesInMytree()
        End Sub

#End Region

#Region " Events "

        Private Sub cmnuItem_Click(sender As Object, e As EventArgs)
            ' The menu item's Tag holds the action name.
            Action(CStr(DirectCast(sender, ToolStripMenuItem).Tag), Nothing)
        End Sub

        ''' <summary>
        ''' Rows dropped in the grid: circuits move before the circuit they are dropped on (or to
        ''' the start of the busbar they are dropped on); busbars move before the busbar dropped on.
        ''' </summary>
        Private Sub GridCircuits_DragDrop(sender As Object, e As DragEventArgs)
            Dim dragged As List(Of UltraGridRow) = TryCast(e.Data.GetData(GetType(List(Of UltraGridRow))), List(Of UltraGridRow))
            If dragged Is Nothing OrElse dragged.Count = 0 OrElse ActivePinakas Is Nothing Then Return
            Dim hitPoint As Point = GridCircuits.PointToClient(New Point(e.X, e.Y))
            Dim uie = GridCircuits.DisplayLayout.UIElement.ElementFromPoint(hitPoint)
            If uie Is Nothing Then Return
            Dim target As UltraGridRow = TryCast(uie.GetContext(GetType(UltraGridRow), True), UltraGridRow)
            Dim targetElement As BusbarElement = RowElement(target)
            If targetElement Is Nothing Then Return

            Dim cmd As ElementCommand = Nothing
            If TypeOf dragged(0).ListObject Is CircuitRow Then
                Dim circuits As New ExtendedList(Of Circuit)
                For Each r As UltraGridRow In dragged
                    If TypeOf r.ListObject Is CircuitRow Then circuits.Add(DirectCast(r.ListObject, CircuitRow).Circuit)
                Next
                circuits.Sort("SingleLineNo", System.ComponentModel.ListSortDirection.Ascending)
                If circuits.Contains(targetElement) Then Return
                Dim bus As BusBar
                Dim index As Integer
                If TypeOf targetElement Is BusBar Then
                    bus = DirectCast(targetElement, BusBar)
                    index = 0
                Else
                    bus = targetElement.ParentBusBar
                    index = targetElement.SortNo
                End If
                cmd = _pnlDistribution.MoveCircuitsCommand(circuits, bus, index, True)
            ElseIf TypeOf dragged(0).ListObject Is CircuitGroupRow Then
                Dim bars As New ExtendedList(Of BusBar)
                For Each r As UltraGridRow In dragged
                    Dim bb = TryCast(RowElement(r), BusBar)
                    ' The main busbar never moves.
                    If bb IsNot Nothing AndAlso Not bb.IsMainBusBar Then bars.Add(bb)
                Next
                If bars.Count = 0 OrElse bars.Contains(targetElement) Then Return
                Dim parent As BusBar = If(targetElement.ParentBusBar, ActivePinakas.MainBusbar)
                Dim index As Integer = If(targetElement.ParentBusBar Is Nothing, 0, targetElement.SortNo)
                cmd = _pnlDistribution.MoveBusBarsCommand(bars, parent, index, True)
            End If

            If cmd IsNot Nothing Then
                RaiseEvent DataChanged(cmd, Me)
                HandleUndoRedo("afterdo", cmd)
            End If
        End Sub

        Private Sub ButtonCableDataSheet_Click(sender As Object, e As EventArgs) Handles ButtonCableDataSheet.Click
            Action("cabledata", Nothing)
        End Sub

        ''' <summary>
        ''' Adds a capacitor unit from the materials library to the active capacitor circuit.
        ''' </summary>
        Private Sub ButtonCapacitoryMaterials_Click(sender As Object, e As EventArgs) Handles ButtonCapacitoryMaterials.Click
            Dim c As Circuit = ActiveCircuit
            If c Is Nothing OrElse c.Load.LoadType <> LoadTypes.Capacitor Then Return
            If _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, Nothing, Libraries.Material.ApplicationsField.CapacitorUnit, True, False, Nothing, Libraries.MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = DialogResult.OK Then
                Dim ncmd As ElementCommand = _pnlDistribution.AddMaterialCommand(c, New SwitchgearMaterial(c, _pnlDistribution.frmLSM.Material, _ES))
                If ncmd IsNot Nothing Then
                    RaiseEvent DataChanged(ncmd, Me)
                    HandleUndoRedo("afterdo", ncmd)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Edits the motor data of the active motor load (start current ratio, starting voltage
        ''' drop) as one undoable command.
        ''' </summary>
        Private Sub ButtonMotorProperties_Click(sender As Object, e As EventArgs) Handles ButtonMotorProperties.Click
            Dim c As Circuit = ActiveCircuit
            If c Is Nothing OrElse c.Load.LoadType <> LoadTypes.Motor Then Return
            Dim frm As New frmObjectProperties(String.Format("{0} - {1}", c, Me("MotorProperties")), c.Load,
                                               "StarterIndex", "MotorStartupFlag", "MotorIStartToInRatio", "MotorStartupMaxDUPercent")
            If frm.ShowDialog(Me) = DialogResult.OK AndAlso frm.Changes.Changes.Count > 0 Then
                Dim cmd As New ElementCommand(frm.Changes.Changes, frm.Text, ActivePinakas, ActivePinakas, c, ActiveAndSelectedBusBarElement, c, False)
                cmd.RecalculatePinakas = True
                ' The values are already set; the command is recorded, not run again.
                RaiseEvent DataChanged(cmd, Me)
                HandleUndoRedo("afterdo", cmd)
            End If
        End Sub

        Private Sub ContextMenuCircuits_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuCircuits.Opening
            ' Nothing to act on without a board.
            If ActivePinakas Is Nothing Then
                e.Cancel = True
                Return
            End If
            EnableDisableTools()
        End Sub

        Private Sub pnlCircuits_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
            If Visible AndAlso ActivePinakas IsNot Nothing Then
                UpdateControls()
            End If
        End Sub

        ''' <summary>
        ''' An edit in the option controls (circuits or busbars): recorded with the current
        ''' selection, then the board is recalculated and the rows redrawn.
        ''' </summary>
        Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
            If cmd Is Nothing OrElse ActivePinakas Is Nothing Then Return
            RecordEdit(sender, cmd)
        End Sub

        Private Sub _xCircuits_ChangedData(sender As XControl, cmd As Command) Handles _xCircuits.ChangedData
            If cmd Is Nothing OrElse ActivePinakas Is Nothing OrElse _ChangeByCode Then Return
            RecordEdit(sender, cmd)
        End Sub

        Private Sub RecordEdit(sender As Object, cmd As Command)
            Dim ec As New ElementCommand(cmd.Changes, cmd.Description)
            ec.ActiveNodeBeforeExecution = ActivePinakas
            ec.ActiveNodeAfterExecution = ActivePinakas
            ec.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            ec.ActiveBusbarElementAfterExecution = ActiveBusBarElement
            ec.SelectedBusbarElementBeforeExecution = ActiveAndSelectedBusBarElement
            ec.SelectedBusBarElementAfterExecution = ActiveAndSelectedBusBarElement
            ec.RecalculatePinakas = True
            RaiseEvent DataChanged(ec, sender)
            ActivePinakas.CalculateCircuits(True)
            HandleUndoRedo("afterdo", ec)
        End Sub

        Private Sub _pnlDistribution_MaterialActivated(material As SwitchgearMaterial, activeControl As IDistributionControl) Handles _pnlDistribution.MaterialActivated
            If activeControl Is Me Then EnableDisableTools()
        End Sub

#End Region

    End Class

End Namespace
