' Sets up and drives the two-band circuit grid. Band 0 holds bus-bar rows and band 1 holds circuit
' rows bound through CircuitRow objects. InitiateGridCircuits applies layout defaults, then picks
' which band-1 columns are visible or editable from the running application type, the active panel
' and the electrical standard, then sets captions, order and pinned columns, and finally expands
' the rows. Cell buttons built there are handled in GridCircuits_ClickCellButton. It either drops
' down the DBGrid2Aux cable-type picker under the cell, or opens a tripping-curve dialog whose
' accepted settings become an undo command, are announced through DataChanged and HandleUndoRedo,
' and are redrawn. Group-by rows take their caption from the bus bar of their first circuit.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Electrical.Libraries.CatalogueProducts
Imports VelmeMex.Electrical.Elements

Namespace UI
Partial Public Class pnlCircuits
    Inherits System.Windows.Forms.UserControl


#Region "Grid Presentation"

    ''' <summary>
    ''' Setups the display layout for the grid
    ''' </summary>
    Private Sub InitiateGridCircuits(ByVal layout As UltraGridLayout)

        ' These layout-wide defaults show row numbers in the row selectors, block deletion from
        ' the grid and let header clicks sort on several columns. Bands 0 and 1 repeat most of
        ' them below, so a band-level change must be made there too.
        With layout
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowNumber

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            .Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop
        End With

        GridCircuits.AllowDrop = True

        With layout.Bands(0)

            .ColHeaderLines = 1
            ' Band 0 has its column headers hidden, so only the circuit band shows a header.
            .ColHeadersVisible = False

            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowNumber
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

            ' The Exists test lets this method run again on the same layout without adding the
            ' unbound image column a second time. The column is typed as Image so its cells render
            ' pictures. The NoEdit setting sits outside the If so it is applied on every call.
            If Not .Columns.Exists("UNBOUND_BusBarImage") Then
                .Columns.Add("UNBOUND_BusBarImage", "")
                .Columns("UNBOUND_BusBarImage").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
                .Columns("UNBOUND_BusBarImage").DataType = GetType(System.Drawing.Image)

            End If

            .Columns("UNBOUND_BusBarImage").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

        End With

        With layout.Bands(1)
            ' Three header lines fit the captions built below, which take the form "group / symbol
            ' / unit" joined by vbNewLine.
            .ColHeaderLines = 3

            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowNumber


            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

            ' In the ElectricalInst application, eight protective-conductor and fault-loop columns
            ' are hidden. Their captions are still assigned further down, so the code does not
            ' depend on them being visible.
            If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalInst Then
                .Columns("Circuit.Cable.I2t").Hidden = True
                .Columns("Circuit.Cable.k2S2").Hidden = True
                .Columns("Circuit.Cable.cpc_min_mm2").Hidden = True
                .Columns("Circuit.Cable.cpc_mm2").Hidden = True
                .Columns("Circuit.cable.tmax").Hidden = True
                .Columns("Circuit.cable.ta").Hidden = True
                .Columns("Circuit.cable.Zs").Hidden = True
                .Columns("Circuit.Cable.Ia").Hidden = True
            End If

            ' For an internal panel, the power-loss percentage columns replace the voltage-drop
            ' ones. Otherwise the reverse applies. In each branch exactly one column of each pair
            ' (limit and actual) is visible.
            If ActivePinakas IsNot Nothing AndAlso ActivePinakas.IsInteralPinakas Then
                .Columns("Circuit.Cable.Dumax").Hidden = True
                .Columns("Circuit.Cable.PowerLossPercentMax").Hidden = False
                .Columns("Circuit.Cable.Dutotal").Hidden = True
                .Columns("Circuit.Cable.PowerLossPercent").Hidden = False
            Else
                .Columns("Circuit.Cable.Dumax").Hidden = False
                .Columns("Circuit.Cable.PowerLossPercentMax").Hidden = True
                .Columns("Circuit.Cable.Dutotal").Hidden = False
                .Columns("Circuit.Cable.PowerLossPercent").Hidden = True
            End If
            Dim VList As Infragistics.Win.ValueList
            ' PhaseNo is read-only when a panel is active and either manual phase sharing is off
            ' or the panel has one phase. Or is not short-circuiting, so both operands are
            ' evaluated. For example, a three-phase panel with the manual flag set, or no active
            ' panel at all, takes the Else branch and gets an editable L1/L2/L3 drop-down list.
            If ActivePinakas IsNot Nothing AndAlso (Not ActivePinakas.PhaseShareManuallyFlag Or ActivePinakas.Phases = 1) Then
                .Columns("Circuit.Load.PhaseNo").CellActivation = Activation.NoEdit
            Else
                .Columns("Circuit.Load.PhaseNo").CellActivation = Activation.AllowEdit


                ' The PhaseNo value list is stored on GridCircuits.DisplayLayout, not on the
                ' layout parameter. It is created only once and reused on later calls.
                If Not GridCircuits.DisplayLayout.ValueLists.Exists("PhaseNo") Then
                    VList = GridCircuits.DisplayLayout.ValueLists.Add("PhaseNo")
                    VList.ValueListItems.Add(New Infragistics.Win.ValueListItem(PhaseNos.L1, "L1"))
                    VList.ValueListItems.Add(New Infragistics.Win.ValueListItem(PhaseNos.L2, "L2"))
                    VList.ValueListItems.Add(New Infragistics.Win.ValueListItem(PhaseNos.L3, "L3"))
                End If
                .Columns("Circuit.Load.PhaseNo").ValueList = GridCircuits.DisplayLayout.ValueLists("PhaseNo")
                .Columns("Circuit.Load.PhaseNo").Style = ColumnStyle.DropDownList
            End If

            .Columns("Circuit.SingleLineNo").CellActivation = Activation.NoEdit
            .Columns("Circuit.SingleLineNoFinal").CellActivation = Activation.NoEdit

            ' The load name cell uses DBGrid1Aux as a suggestion list. Because the style is
            ' DropDown rather than DropDownList, typed names outside that list are still accepted.
            .Columns("Circuit.Load.Name").Style = ColumnStyle.DropDown
            .Columns("Circuit.Load.Name").ValueList = DBGrid1Aux
            .Columns("Circuit.Load.Name").AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
            .Columns("Circuit.Load.Name").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always


            ' The cell is read-only but its button stays live. A click is routed to
            ' GridCircuits_ClickCellButton, which shows the DBGrid2Aux cable-type picker.
            .Columns("Circuit.Cable.Form").Style = ColumnStyle.EditButton
            .Columns("Circuit.Cable.Form").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("Circuit.Cable.Form").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\dropdown16.png")
            .Columns("Circuit.Cable.Form").CellActivation = Activation.NoEdit

            .Columns("Circuit.Load.LoadTypeImage").CellActivation = Activation.NoEdit


            .Columns("Circuit.Load.LoadTypeImage").Header.Caption = ""




            ' The first caption line comes from the control's default indexer, called with a word
            ' key. The second line is the symbol and the third is the unit.
            .Columns("Circuit.Load.kW").Header.Caption = Me("Load") & vbNewLine & "P" & vbNewLine & "(kW)"
            .Columns("Circuit.Cable.Length").Header.Caption = Me("Cable") & vbNewLine & "L" & vbNewLine & "(m)"
            .Columns("Circuit.Cable.MinMm2").Header.Caption = Me("Cable") & vbNewLine & "Smin" & vbNewLine & "(mm²)"


            .Columns("Circuit.Cable.Ib").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Ib").Header.Caption = Me("Load") & vbNewLine & "Ib" & vbNewLine & "(A)"


            .Columns("Circuit.In").Header.Caption = "PD" & vbNewLine & "In" & vbNewLine & "(A)"
            .Columns("Circuit.I1").Header.Caption = "PD" & vbNewLine & "I1" & vbNewLine & "(A)"


            .Columns("Circuit.Cable.Iz").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Iz").Header.Caption = Me("Cable") & vbNewLine & "Iz" & vbNewLine & "(A)"
            .Columns("Circuit.Cable.Ir").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Ir").Header.Caption = Me("Cable") & vbNewLine & "Ir" & vbNewLine & "(A)"

            ' Only in the ElectricalDesign application does Ir get a button. Clicking it calls
            ' EditActiveCircuitCable, while the cell text itself stays NoEdit.
            If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then 'Allow grid changes to cable current.
                .Columns("Circuit.Cable.Ir").Style = ColumnStyle.EditButton
                .Columns("Circuit.Cable.Ir").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns("Circuit.Cable.Ir").CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\cable16.png")

            End If
            .Columns("Circuit.Cable.Grouping.fTheta").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Grouping.fH").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Grouping.fG").CellActivation = Activation.NoEdit
            ' The three correction-factor columns take the symbols of the selected standard:
            ' Ca/Cg/Cs for BS7671, k1/k2/k3 for IEC60364 and ELOT60364, and fθ/fH/fG for any other
            ' value.
            Select Case _ES.Standard
                Case ElectricalStandard.BS7671
                    .Columns("Circuit.Cable.Grouping.fTheta").Header.Caption = Me("Cable") & vbNewLine & "Ca"
                    .Columns("Circuit.Cable.Grouping.fH").Header.Caption = Me("Cable") & vbNewLine & "Cg"
                    .Columns("Circuit.Cable.Grouping.fG").Header.Caption = Me("Cable") & vbNewLine & "Cs"
                Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                    .Columns("Circuit.Cable.Grouping.fTheta").Header.Caption = Me("Cable") & vbNewLine & "k1"
                    .Columns("Circuit.Cable.Grouping.fH").Header.Caption = Me("Cable") & vbNewLine & "k2"
                    .Columns("Circuit.Cable.Grouping.fG").Header.Caption = Me("Cable") & vbNewLine & "k3"
                Case Else
                    .Columns("Circuit.Cable.Grouping.fTheta").Header.Caption = Me("Cable") & vbNewLine & "fθ"
                    .Columns("Circuit.Cable.Grouping.fH").Header.Caption = Me("Cable") & vbNewLine & "fH"
                    .Columns("Circuit.Cable.Grouping.fG").Header.Caption = Me("Cable") & vbNewLine & "fG"
            End Select


            ' Captions are set for both columns of each voltage-drop/power-loss pair, whichever
            ' one the internal-panel test left visible.
            .Columns("Circuit.Cable.DUmax").Header.Caption = Me("Cable") & vbNewLine & "ΔUmax" & vbNewLine & "(%)"
            .Columns("Circuit.Cable.PowerLossPercentMax").Header.Caption = Me("Cable") & vbNewLine & "Ploss,max" & vbNewLine & "(%)"

            .Columns("Circuit.Cable.PowerLossPercent").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.PowerLossPercent").Header.Caption = Me("Cable") & vbNewLine & "Ploss" & vbNewLine & "(%)"

            .Columns("Circuit.Cable.DU").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.DU").Header.Caption = Me("Cable") & vbNewLine & "ΔU" & vbNewLine & "(%)"

            .Columns("Circuit.Cable.DUTotal").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.DUTotal").Header.Caption = Me("Load") & vbNewLine & "ΔU" & vbNewLine & "(%)"


            .Columns("Circuit.Cable.I2t").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.I2t").Header.Caption = "PD" & vbNewLine & "I²·t" & vbNewLine & "(kA²·s)"


            .Columns("Circuit.Cable.k2s2").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.k2s2").Header.Caption = Me("Cable") & vbNewLine & "k²·S²" & vbNewLine & "(kA²·s)"


            .Columns("Circuit.Cable.cpc_min_mm2").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.cpc_min_mm2").Header.Caption = "PE" & vbNewLine & "Smin" & vbNewLine & "(mm²)"


            .Columns("Circuit.Cable.cpc_mm2").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.cpc_mm2").Header.Caption = "PE" & vbNewLine & "S" & vbNewLine & "(mm²)"


            .Columns("Circuit.cable.tmax").CellActivation = Activation.NoEdit
            .Columns("Circuit.cable.tmax").Header.Caption = "PE" & vbNewLine & "ta,max" & vbNewLine & "(s)"


            .Columns("Circuit.cable.ta").CellActivation = Activation.NoEdit
            .Columns("Circuit.cable.ta").Header.Caption = "PE" & vbNewLine & "ta" & vbNewLine & "(s)"


            .Columns("Circuit.cable.Zs").CellActivation = Activation.NoEdit
            .Columns("Circuit.cable.Zs").Header.Caption = "PE" & vbNewLine & "Zs" & vbNewLine & "(Ohm)"


            .Columns("Circuit.Cable.Ia").CellActivation = Activation.NoEdit
            .Columns("Circuit.Cable.Ia").Header.Caption = "PE" & vbNewLine & "Ia" & vbNewLine & "(A)"

        End With


        ' New rows cannot be added through the grid. Rows only come from the bound data.
        layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No

        With layout.Bands(0)
            ' The bus-bar image column is pinned to position 0 as an 18-pixel centred icon.
            .Columns("UNBOUND_BusBarImage").Width = 18
            .Columns("UNBOUND_BusBarImage").Header.VisiblePosition = 0
            .Columns("UNBOUND_BusBarImage").CellAppearance.ImageHAlign = HAlign.Center

            .Columns("BusBar.Name").CellAppearance.TextHAlign = HAlign.Left

        End With

        With layout.Bands(1)
            ' The leading circuit columns are ordered as SingleLineNo, kW, CosF, Length, then
            ' Name. The load-type image is placed right after Name, so with Name at position 4 the
            ' image lands at 5.
            .Columns("Circuit.SingleLineNo").Width = 18
            .Columns("Circuit.SingleLineNo").Header.VisiblePosition = 0
            .Columns("Circuit.Load.kW").Header.VisiblePosition = 1
            .Columns("Circuit.Load.CosF").Header.VisiblePosition = 2
            .Columns("Circuit.Cable.Length").Header.VisiblePosition = 3
            .Columns("Circuit.Load.Name").Header.VisiblePosition = 4
            .Columns("Circuit.Load.LoadTypeImage").Width = 18
            .Columns("Circuit.Load.LoadTypeImage").CellAppearance.ImageHAlign = HAlign.Center
            .Columns("Circuit.Load.LoadTypeImage").Header.VisiblePosition = .Columns("Circuit.Load.Name").Header.VisiblePosition + 1
            .Columns("Circuit.Load.PhaseNo").CellAppearance.TextHAlign = HAlign.Center
            ' PhaseNo is hidden for medium-voltage and DC-box panels and stays visible when no
            ' panel is active. This overrides any visibility left from earlier calls.
            .Columns("Circuit.Load.PhaseNo").Hidden = ActivePinakas IsNot Nothing AndAlso (ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage Or ActivePinakas.NodeVoltageType = NodeTypeID.DCBox)
            .Columns("Circuit.Load.Name").Width = 180
            .Columns("Circuit.In").CellActivation = Activation.NoEdit

            ' I1, ta and k2s2 each get a curve-icon button over a read-only cell. Each opens
            ' frmTrippingCurve in a different mode, as handled in GridCircuits_ClickCellButton.
            .Columns("Circuit.I1").Style = ColumnStyle.EditButton
            .Columns("Circuit.I1").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("Circuit.I1").CellButtonAppearance.Image = Imaging.Utils.GetImage("Electrical\Curves16.png")
            .Columns("Circuit.I1").CellActivation = Activation.NoEdit

            .Columns("Circuit.cable.ta").Style = ColumnStyle.EditButton
            .Columns("Circuit.cable.ta").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("Circuit.cable.ta").CellButtonAppearance.Image = Imaging.Utils.GetImage("Electrical\Curves16.png")
            .Columns("Circuit.cable.ta").CellActivation = Activation.NoEdit

            .Columns("Circuit.cable.k2s2").Style = ColumnStyle.EditButton
            .Columns("Circuit.cable.k2s2").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("Circuit.cable.k2s2").CellButtonAppearance.Image = Imaging.Utils.GetImage("Electrical\Curves16.png")
            .Columns("Circuit.cable.k2s2").CellActivation = Activation.NoEdit

            ' Fixing these six headers keeps the identifying and load columns in view while the
            ' many cable columns scroll horizontally.
            .Columns("Circuit.SingleLineNo").Header.Fixed = True
            .Columns("Circuit.Load.kW").Header.Fixed = True
            .Columns("Circuit.Load.CosF").Header.Fixed = True
            .Columns("Circuit.Cable.Length").Header.Fixed = True
            .Columns("Circuit.Load.Name").Header.Fixed = True
            .Columns("Circuit.Load.LoadTypeImage").Header.Fixed = True
        End With

        ' Expands the top-level bus-bar rows so their circuit rows show. The False argument keeps
        ' the expansion from recursing further.
        GridCircuits.Rows.ExpandAll(False)


    End Sub

#End Region


#Region "GridCircuits_ClickCellButton"

    ''' <summary>
    ''' Dispatches on the clicked column's key. Only the button columns configured in
    ''' InitiateGridCircuits reach a branch, and any other key does nothing.
    ''' </summary>
    Private Sub GridCircuits_ClickCellButton(ByVal sender As Object, ByVal e As CellEventArgs) Handles GridCircuits.ClickCellButton
        Select Case e.Cell.Column.Key
            Case "Circuit.Cable.Form"
                ' The row's list object must be a CircuitRow. Sub-panel loads get no cable-type
                ' picker.
                Dim C As Circuit = DirectCast(e.Cell.Row.ListObject, CircuitRow).Circuit
                If Not C.Load.LoadType = LoadTypes.SubPanel Then
                    ' The selection is cleared first, then the DBGrid2Aux row whose CableType ID
                    ' matches the active circuit's cable type is selected. If no ID matches,
                    ' nothing stays selected.
                    DBGrid2Aux.SelectedRow = Nothing
                    For Each GRW As UltraGridRow In DBGrid2Aux.Rows
                        If DirectCast(GRW.ListObject, Electrical.Libraries.CableType).ID = ActiveCircuit.Cable.Type.ID Then
                            DBGrid2Aux.SelectedRow = GRW
                            Exit For
                        End If
                    Next
                    Dim UIElem As Infragistics.Win.UIElement = e.Cell.GetUIElement()
                    ' The picker is placed with its right edge 3 pixels past the cell's right edge
                    ' and its top 3 pixels below the cell. For example, a cell with Right 400 and
                    ' Bottom 120 and a picker 250 wide gives location (153, 123).
                    Dim R As Drawing.Rectangle = UIElem.Rect
                    DBGrid2Aux.Location = New Point(R.Right - DBGrid2Aux.Width + 3, R.Bottom + 3)
                    DBGrid2Aux.BringToFront()
                    DBGrid2Aux.Visible = True
                    ' Pending edits in the row are committed and the row is made active before the
                    ' picker is auto-sized to its visible rows.
                    e.Cell.Row.Update()
                    GridCircuits.ActiveRow = e.Cell.Row
                    DBGrid2Aux.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                End If
            Case "Circuit.Cable.ta"
                ' The tripping-curve dialogs need both an active circuit and its overcurrent
                ' device. Without either, the click is ignored.
                If ActiveCircuit Is Nothing OrElse ActiveCircuit.OvercurrentMaterial Is Nothing Then Exit Sub
                ' The CPC mode is opened with the cable's Ia value. The other two curve buttons
                ' differ only in the mode passed.
                Dim F As New frmTrippingCurve(ActiveCircuit, ActiveCircuit.OvercurrentMaterial, _ES, ActiveCircuit.Cable.Ia, frmTrippingCurve.Modes.CPC)
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An accepted dialog becomes an undo command that records the active
                    ' distribution material's Settings property, with the dialog's settings as the
                    ' new value and the current ones as the old value. The command is raised
                    ' through DataChanged, then passed to HandleUndoRedo as "afterdo", and only
                    ' then is the bus-bar drawing refreshed. Cancelling leaves everything
                    ' untouched.
                    Dim C As New Undo.Command(New Undo.UndoableChange(_pnlDistribution.ActiveMaterial, "Settings", F.NewSettings, _pnlDistribution.ActiveMaterial.Settings), "")
                    RaiseEvent DataChanged(C, Me)
                    HandleUndoRedo("afterdo", C)
                    _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                End If

            Case "Circuit.Cable.k2s2"
                If ActiveCircuit Is Nothing OrElse ActiveCircuit.OvercurrentMaterial Is Nothing Then Exit Sub
                ' Same flow as the ta button, with the dialog opened in short-circuit protection
                ' mode.
                Dim F As New frmTrippingCurve(ActiveCircuit, ActiveCircuit.OvercurrentMaterial, _ES, ActiveCircuit.Cable.Ia, frmTrippingCurve.Modes.ProtectionAgainstShortCircuit)
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim C As New Undo.Command(New Undo.UndoableChange(_pnlDistribution.ActiveMaterial, "Settings", F.NewSettings, _pnlDistribution.ActiveMaterial.Settings), "")
                    RaiseEvent DataChanged(C, Me)
                    HandleUndoRedo("afterdo", C)
                    _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                End If

            Case "Circuit.I1"
                If ActiveCircuit Is Nothing OrElse ActiveCircuit.OvercurrentMaterial Is Nothing Then Exit Sub
                ' Same flow again, with the dialog opened in overload protection mode.
                Dim F As New frmTrippingCurve(ActiveCircuit, ActiveCircuit.OvercurrentMaterial, _ES, ActiveCircuit.Cable.Ia, frmTrippingCurve.Modes.ProtectionAgainstOverload)
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim C As New Undo.Command(New Undo.UndoableChange(_pnlDistribution.ActiveMaterial, "Settings", F.NewSettings, _pnlDistribution.ActiveMaterial.Settings), "")
                    RaiseEvent DataChanged(C, Me)
                    HandleUndoRedo("afterdo", C)
                    _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                End If
            Case "Circuit.Cable.Ir"
                ' This button exists only in the ElectricalDesign application, because
                ' InitiateGridCircuits adds it there alone.
                EditActiveCircuitCable()

        End Select
    End Sub

#End Region


    Private Sub GridCircuits_AfterCellListCloseUp(ByVal sender As Object, ByVal e As CellEventArgs) Handles GridCircuits.AfterCellListCloseUp
    End Sub

#Region "GridBig"

    Private Sub GridCircuits_InitializeGroupByRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeGroupByRowEventArgs) Handles GridCircuits.InitializeGroupByRow
        ' CheckOnExpand shows the expansion indicator only once the row is found to have children
        ' when expanded.
        e.Row.ExpansionIndicator = Infragistics.Win.UltraWinGrid.ShowExpansionIndicator.CheckOnExpand
        ' The group caption is the parent bus-bar name of the group's first row. This requires
        ' each group to contain at least one row whose list object is a CircuitRow.
        e.Row.Description = DirectCast(e.Row.Rows(0).ListObject, CircuitRow).Circuit.ParentBusBar.Name

    End Sub
#End Region
End Class
End Namespace
