' Formats and responds to the circuits grid of the panel and its two small auxiliary grids. The
' circuits grid mixes bus bar group rows (CircuitGroupRow) with circuit rows (CircuitRow). Each
' circuit row is coloured, locked or hidden from the circuit's load type and from its cable
' checks. Row activation and selection changes feed the active and selected circuits and bus bars
' into _Controls and _pnlDistribution. Double-clicking a cable type in DBGrid2Aux applies it to
' the active circuit as an undoable ElementCommand. The "Active objects" properties read the
' current grid state on every call, so the event handlers see the latest rows without keeping any
' state of their own.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.Physics
Imports VelmeMex.Math
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Imaging
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Render


Namespace UI

Partial Public Class pnlCircuits
    Inherits System.Windows.Forms.UserControl

#Region " Variables "

#End Region

#Region " Events Handling "

    Private Sub GridCircuits_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridCircuits.InitializeRow
        ' Rows initialised while the panel is hidden are left as they are, so their colours and
        ' locks can be out of date until InitializeRow runs again while the panel is visible.
        If Not Visible Then Return
        Select Case True
            ' Case True with TypeOf tests picks the branch from the kind of object bound to the
            ' row; rows bound to any other type get no formatting.
            Case TypeOf e.Row.ListObject Is CircuitRow
                Dim ckt = (DirectCast(e.Row.ListObject, CircuitRow)).Circuit
                ' The row background is settled first, because every later check resets its cells
                ' to e.Row.Appearance.BackColor when the check passes.
                If ckt.Load.LoadType = LoadTypes.SubPanel Then
                    If ckt.Load.SubNode IsNot Nothing Then
                        ' GetType Is compares exact types, so a sub node of a type derived from
                        ' Pinakas is coloured but not locked. For a single-phase sub panel, only
                        ' the phase cell stays editable.
                        If ckt.Load.SubNode.GetType Is GetType(Pinakas) Then
                            For Each o In e.Row.Cells
                                o.Activation = Activation.Disabled
                                If (DirectCast(ckt.Load.SubNode, Pinakas)).Phases = 1 AndAlso o.Column.Key = "Circuit.Load.PhaseNo" Then
                                    o.Activation = Activation.AllowEdit
                                End If
                            Next
                        End If
                        e.Row.Appearance.BackColor = Color.AntiqueWhite
                        e.Row.Cells("Circuit.Load.Name").Appearance.BackColor = e.Row.Appearance.BackColor
                    Else
                        ' A sub panel load with no sub node attached stays editable, and its name
                        ' is marked gold instead of colouring the whole row.
                        e.Row.Activation = Activation.AllowEdit
                        e.Row.Cells("Circuit.Load.Name").Appearance.BackColor = Color.Gold
                    End If
                Else
                    e.Row.Activation = Activation.AllowEdit
                    e.Row.Appearance.BackColor = Color.Transparent
                    e.Row.Cells("Circuit.Load.Name").Appearance.BackColor = e.Row.Appearance.BackColor
                End If

                'CABLE FORM MANUALLY OVERRIDDEN
                If ckt.Cable.ManuallyFlag Then
                    e.Row.Cells("Circuit.Cable.Form").Activation = Activation.Disabled
                    e.Row.Cells("Circuit.Cable.Form").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.Cable.Form").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.Cable.Form").Activation = Activation.AllowEdit
                    e.Row.Cells("Circuit.Cable.Form").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Form").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' With a user-set In, I1 is always yellow. Ib turns green when Ib > I1; only if
                ' that fails, Iz turns green when Iz < InUser. At most one of the two is green.
                If ckt.Cable.InManuallyFlag Then
                    e.Row.Cells("Circuit.I1").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.I1").ActiveAppearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.Cable.Ib").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Ib").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Iz").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Iz").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                    If ckt.Cable.Ib > ckt.I1 Then
                        e.Row.Cells("Circuit.Cable.Ib").Appearance.BackColor = Color.LightGreen
                        e.Row.Cells("Circuit.Cable.Ib").ActiveAppearance.BackColor = Color.LightGreen
                    ElseIf ckt.Cable.Iz < ckt.Cable.InUser Then
                        e.Row.Cells("Circuit.Cable.Iz").Appearance.BackColor = Color.LightGreen
                        e.Row.Cells("Circuit.Cable.Iz").ActiveAppearance.BackColor = Color.LightGreen
                    End If
                Else
                    e.Row.Cells("Circuit.I1").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.I1").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Ib").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Ib").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Iz").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.Iz").ActiveAppearance.BackColor = e.Row.Appearance.BackColor

                    ' Example: with Ib = 20 and I1 = 16, both I1 and Ib turn yellow. Star-delta
                    ' motors skip the following Iz < I1 check, so they are never flagged for it.
                    If ckt.Cable.Ib > ckt.I1 Then
                        e.Row.Cells("Circuit.I1").Appearance.BackColor = Color.Yellow
                        e.Row.Cells("Circuit.I1").ActiveAppearance.BackColor = Color.Yellow
                        e.Row.Cells("Circuit.Cable.Ib").Appearance.BackColor = Color.Yellow
                        e.Row.Cells("Circuit.Cable.Ib").ActiveAppearance.BackColor = Color.Yellow
                    End If
                    If Not (ckt.Load.LoadType = LoadTypes.Motor And ckt.Load.StarterIndex = Starters.StarDelta) Then
                        If ckt.Cable.Iz < ckt.I1 Then
                            e.Row.Cells("Circuit.I1").Appearance.BackColor = Color.Yellow
                            e.Row.Cells("Circuit.I1").ActiveAppearance.BackColor = Color.Yellow
                            e.Row.Cells("Circuit.Cable.Iz").Appearance.BackColor = Color.Yellow
                            e.Row.Cells("Circuit.Cable.Iz").ActiveAppearance.BackColor = Color.Yellow
                        End If
                    End If
                End If

                If ckt.ContainsManualMaterials Then
                    e.Row.Cells("Circuit.SingleLineNo").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.SingleLineNo").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.SingleLineNo").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.SingleLineNo").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' The voltage drop limit depends on the load: lighting loads use DUmaxTotal_light
                ' and all others use DUmaxTotal_other. For example, with a limit of 3 and DUtotal
                ' = 3.5, the cell turns yellow.
                Dim dUmaxTotal = _ES.DUmaxTotal_other
                If ckt.Load.LoadType = LoadTypes.Lighting Then
                    dUmaxTotal = _ES.DUmaxTotal_light
                End If
                If ckt.Cable.DUtotal > dUmaxTotal Then
                    e.Row.Cells("Circuit.Cable.DUtotal").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.Cable.DUtotal").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.Cable.DUtotal").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.DUtotal").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' The phase cell is hidden when the load is on L123, when it is a capacitor, or
                ' when it is a metering device. A single-phase load on L1 shows it, and it is
                ' locked only if the parent bus bar has one phase.
                If Not (ckt.Load.PhaseNo <> PhaseNos.L123 AndAlso ckt.Load.LoadType <> LoadTypes.Capacitor) OrElse ckt.Load.LoadType = LoadTypes.Metering_Devices Then
                    e.Row.Cells("Circuit.Load.PhaseNo").Hidden = True
                Else
                    e.Row.Cells("Circuit.Load.PhaseNo").Hidden = False

                    If ckt.ParentBusBar IsNot Nothing AndAlso ckt.ParentBusBar.Phases = 1 Then
                        e.Row.Cells("Circuit.Load.PhaseNo").Activation = Activation.Disabled
                    Else
                        e.Row.Cells("Circuit.Load.PhaseNo").Activation = Activation.AllowEdit
                    End If
                End If

                ' Three-phase loads get a locked phase cell even when the checks above left it
                ' editable.
                If ckt.Load.Phases = 3 Then
                    e.Row.Cells("Circuit.Load.PhaseNo").Activation = Activation.Disabled
                End If

                ' A negative ta counts as a failure in the same way as ta above tmax.
                If ckt.Cable.ta > ckt.Cable.tmax Or ckt.Cable.ta < 0 Then
                    e.Row.Cells("Circuit.cable.ta").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.cable.ta").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.cable.ta").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.cable.ta").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' A cpc_min_mm2 of zero is flagged even when the cpc section is larger.
                If ckt.Cable.Cpc_mm2 < ckt.Cable.cpc_min_mm2 Or ckt.Cable.cpc_min_mm2 = 0 Then
                    e.Row.Cells("Circuit.Cable.cpc_mm2").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.Cable.cpc_mm2").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.Cable.cpc_mm2").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.cpc_mm2").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' The I2t cell is flagged when k2s2 is below I2t.
                If ckt.Cable.k2s2 < ckt.Cable.I2t Then
                    e.Row.Cells("Circuit.Cable.I2t").Appearance.BackColor = Color.Yellow
                    e.Row.Cells("Circuit.Cable.I2t").ActiveAppearance.BackColor = Color.Yellow
                Else
                    e.Row.Cells("Circuit.Cable.I2t").Appearance.BackColor = e.Row.Appearance.BackColor
                    e.Row.Cells("Circuit.Cable.I2t").ActiveAppearance.BackColor = e.Row.Appearance.BackColor
                End If

                ' Sets which cells show for the load type. SingleLineNo, Load.Name and the load
                ' type image keep their visibility. Ib and I1 are hidden only for metering
                ' devices. Every other column is hidden for both capacitors and metering devices.
                For Each c As UltraGridCell In e.Row.Cells
                    Select Case c.Column.Key
                        Case "Circuit.SingleLineNo"
                        Case "Circuit.Load.Name"
                        Case "UNBOUND_LoadTypeImage"
                        Case "Circuit.Cable.Ib", "Circuit.I1"
                            c.Hidden = (ckt.Load.LoadType = LoadTypes.Metering_Devices)
                        Case Else
                            c.Hidden = (ckt.Load.LoadType = LoadTypes.Capacitor OrElse ckt.Load.LoadType = LoadTypes.Metering_Devices)
                    End Select
                Next
            Case TypeOf e.Row.ListObject Is CircuitGroupRow
                Dim bb = (DirectCast(e.Row.ListObject, CircuitGroupRow)).BusBar
                ' A group row with no bus bar is left unformatted.
                If bb Is Nothing Then Return
                Select Case True
                    ' Main bus bars are tested before couplers, so a bus bar flagged as both gets
                    ' the main image and the grey row.
                    Case bb.IsMainBusBar
                        e.Row.Cells("UNBOUND_BusBarImage").Value = VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Main.png")
                        e.Row.Cells("UNBOUND_BusBarImage").Appearance.ImageHAlign = HAlign.Left
                        e.Row.Appearance.BackColor = Color.LightGray
                    Case bb.IsCoupler
                        e.Row.Cells("UNBOUND_BusBarImage").Value = VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Coupler.png")
                        e.Row.Cells("UNBOUND_BusBarImage").Appearance.ImageHAlign = HAlign.Left
                    Case Else
                        e.Row.Cells("UNBOUND_BusBarImage").Value = VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Start.png")
                        e.Row.Cells("UNBOUND_BusBarImage").Appearance.ImageHAlign = HAlign.Left
                End Select
        End Select
    End Sub

    Private Sub GridCircuits_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles GridCircuits.AfterCellUpdate
        ' When SelfUpdate or _ChangeByCode is set, the edit is not committed.
        If _xCircuits.SelfUpdate Or _ChangeByCode Then Return
        ' Name and display-only columns are not committed here. Every other edited cell is written
        ' to the bound object at once through UpdateData, which commits the grid's pending edits
        ' to its data source.
        If TypeOf e.Cell.Row.ListObject Is CircuitGroupRow Then
            If e.Cell.Column.Key = "BusBar.Name" Then Return
        Else
            Select Case e.Cell.Column.Key
                Case "Circuit.Load.Name", "UNBOUND_LoadTypeImage", "Circuit.I1", "Circuit.In"
                    Return
            End Select
        End If

        GridCircuits.UpdateData()
    End Sub

    Private Sub GridCircuits_AfterRowActivate(sender As Object, e As EventArgs) Handles GridCircuits.AfterRowActivate
        ' Skipped during code-driven updates. Otherwise, activating a row rebinds the option
        ' controls and the drawing to the new row.
        If _xCircuits.SelfUpdate Or _ChangeByCode Then Return
        If CType(sender, UltraGrid).ActiveRow.ListObject IsNot Nothing Then
            Select Case True
                ' For a circuit row, _Controls gets the circuit list under "Circuits" and the list
                ' of bus bar elements under "BusBars". The circuit options panel is brought to the
                ' front, and the drawing, the photos and the tab text (localised through the
                ' default _strings property) follow ActiveCircuit.
                Case TypeOf CType(sender, UltraGrid).ActiveRow.ListObject Is CircuitRow
                    _Controls.SetDatasource(ActiveAndSelectedCircuits, "Circuits")
                    _Controls.SetDatasource(ActiveAndSelectedBusBarElement, "BusBars")
                    pnlCircuitOptions.BringToFront()
                    _pnlDistribution.UpdateCircuitDrawing(ActiveCircuit)
                    _pnlDistribution.UpdateBusbarElementPhotos(ActiveCircuit)
                    _pnlDistribution.miniVD.TabText = String.Format("{0}, {1}", ActiveCircuit, Me("MiniVDTabText"))
                    If ActiveCircuit IsNot Nothing Then
                        ' Under any standard other than ELOT60364, or when the grouping is not
                        ' GroupingIEC60364, Label1 shows the grouping's ReferenceMethod. Otherwise
                        ' it shows a localised label followed by the installation method letter.
                        If Not _ES.Standard = ElectricalStandard.ELOT60364 OrElse Not TypeOf ActiveCircuit.Cable.Grouping Is GroupingIEC60364 Then
                            Label1.Text = ActiveCircuit.Cable.Grouping.ReferenceMethod
                        Else
                            Dim grp = CType(ActiveCircuit.Cable.Grouping, GroupingIEC60364)
                            Dim installationMethod As String = GroupingIEC60364.GetInstallationMethodGreekLetter(grp.InstallationMethod)
                            Label1.Text = String.Format("{0} : {1}", SimpleLocalization.L("Reference Method", "Πρότυπη μέθοδος"), installationMethod)
                        End If
                    End If
                ' A group row binds the selected bus bars instead of bus bar elements and shows
                ' the bus bar options panel.
                Case TypeOf CType(sender, UltraGrid).ActiveRow.ListObject Is CircuitGroupRow
                    _Controls.SetDatasource(ActiveAndSelectedCircuits, "Circuits")
                    _Controls.SetDatasource(ActiveAndSelectedBusBars, "BusBars")
                    _pnlDistribution.UpdateCircuitDrawing(ActiveBusBar)
                    _pnlDistribution.UpdateBusbarElementPhotos(ActiveBusBar)
                    pnlBusBarOptions.BringToFront()
            End Select
        End If
        ' Tools and controls are re-evaluated after every activation, including when the active
        ' row has no bound object.
        EnableDisableTools()
        EnableDisableControls()
    End Sub

    Private Sub GridCircuits_AfterSelectChange(sender As Object, e As EventArgs) Handles GridCircuits.AfterSelectChange
        If _xCircuits.SelfUpdate Or _ChangeByCode Then Return
        ' Only non-empty lists are pushed. When nothing of a kind is selected, the controls stay
        ' bound to the previous list of that kind.
        Dim lstSelectedBusBars = ActiveAndSelectedBusBars
        If lstSelectedBusBars.Count > 0 Then _Controls.SetDatasource(lstSelectedBusBars, "BusBars")
        Dim lstSelectedCircuits = ActiveAndSelectedCircuits
        If lstSelectedCircuits.Count > 0 Then _Controls.SetDatasource(lstSelectedCircuits, "Circuits")
        EnableDisableTools()
        EnableDisableControls()
    End Sub

    Private Sub GridCircuits_OnMouseDown(sender As Object, e As MouseEventArgs) Handles GridCircuits.MouseDown
        ' Any mouse press on the main grid closes the auto-suggest list.
        If DBGrid2Aux.Visible = True Then
            DBGrid2Aux.Visible = False
        End If

        ' On a right click, the cell or row under the cursor is activated before the context menu
        ' opens, so the menu acts on what was clicked even if it was not active.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' cursor is over the grid at current (x,y) 
            ContextMenuCircuits.Visible = False
            Dim ue As UIElement = GridCircuits.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If ue Is Nothing Then Return
            Dim selectableItem As Infragistics.Shared.ISelectableItem = ue.SelectableItem
            ' These are exact type comparisons, so selectable items of types derived from
            ' UltraGridCell or UltraGridRow are not activated.
            If selectableItem IsNot Nothing AndAlso selectableItem.GetType Is GetType(UltraGridCell) Then
                ' the selectable item corresponds to a cell: retreive a pointer to the cell
                GridCircuits.ActiveCell = selectableItem
            ElseIf selectableItem IsNot Nothing AndAlso selectableItem.GetType Is GetType(UltraGridRow) Then
                GridCircuits.ActiveRow = selectableItem
            End If
        End If
    End Sub

    Private Sub GridCircuits_LostFocus(sender As Object, e As System.EventArgs) Handles GridCircuits.LostFocus
        ContextMenuCircuits.Close()
    End Sub

    Private Sub DBGrid1Aux_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles DBGrid1Aux.InitializeLayout
        ' The grid is set up as a single headerless "Name" column without borders, 220 pixels
        ' wide, for use as a plain list.
        Dim colKeys = {"Name"}
        Dim columns As List(Of Grids.Column) = Grids.GetColumns(DBGrid1Aux.Name, colKeys)
        e.Layout.Bands(0).ColHeadersVisible = False

        Grids.InitiateDisplayedColumns(DBGrid1Aux.DisplayLayout, Grids.GridMode.ActiveRow, columns)

        e.Layout.Override.BorderStyleRow = UIElementBorderStyle.None
        e.Layout.Override.BorderStyleCell = UIElementBorderStyle.None
        e.Layout.Bands(0).Columns("Name").Width = 220
        e.Layout.Bands(0).Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        e.Layout.Appearance.BorderColor = Color.Gray
    End Sub

    Private Sub DBGrid2Aux_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles DBGrid2Aux.InitializeLayout
        Dim colKeys = {"AUX_Name"}
        Dim columns As List(Of Grids.Column) = Grids.GetColumns(DBGrid2Aux.Name, colKeys)
        e.Layout.Bands(0).ColHeadersVisible = False

        Grids.InitiateDisplayedColumns(DBGrid2Aux.DisplayLayout, Grids.GridMode.ActiveRow, columns)

        e.Layout.Override.BorderStyleRow = UIElementBorderStyle.None
        e.Layout.Override.BorderStyleCell = UIElementBorderStyle.None

        ' AUX_Name is an unbound column. It is added only when it is missing, which keeps repeated
        ' layout initialisation from failing on a duplicate key, and it is filled per row in
        ' DBGrid2Aux_InitializeRow.
        If Not e.Layout.Bands(0).Columns.Exists("AUX_Name") Then
            e.Layout.Bands(0).Columns.Add("AUX_Name", "")
        End If

        e.Layout.Bands(0).Columns("AUX_Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        e.Layout.Appearance.BorderColor = Color.Gray

        e.Layout.Scrollbars = Scrollbars.Vertical
    End Sub

    Private Sub DBGrid2Aux_DoubleClick(sender As Object, e As EventArgs) Handles DBGrid2Aux.DoubleClick

        ' Each failed guard jumps to Tendx. That way the list is still hidden and focus still
        ' returns to the main grid when nothing is applied.
        If GridCircuits.ActiveRow Is Nothing Then GoTo Tendx
        If GridCircuits.ActiveRow.IsDataRow = False Then GoTo Tendx
        If DBGrid2Aux.ActiveRow Is Nothing Then GoTo Tendx
        If ActiveCircuit Is Nothing Then GoTo Tendx

        ' An entry is being used from the autosuggest list for the active column

        Dim propertyName As String = "CableType"
        Dim lstChanges As New List(Of UndoableChange)

        ' Each UndoableChange names the target, the property path, the new value and then the old
        ' value. The cable type change is always recorded, even when the same type is picked
        ' again.
        lstChanges.Add(New UndoableChange(ActiveCircuit, "Cable.Type", DBGrid2Aux.SelectedRow.ListObject, ActiveCircuit.Cable.Type, Nothing, ""))
        ' Picking a different type clears the manual cable override, and that change is recorded
        ' in the same command so undo restores it.
        If DBGrid2Aux.SelectedRow.ListObject IsNot ActiveCircuit.Cable.Type Then
            lstChanges.Add(New UndoableChange(ActiveCircuit, "Cable.ManuallyFlag", False, ActiveCircuit.Cable.ManuallyFlag, Nothing, ""))
        End If

        Dim aCable As CableType = DirectCast(DBGrid2Aux.SelectedRow.ListObject, CableType)

        ' The cable type's indexer gives the pole count for the circuit's phase count, and the
        ' result is recorded as a Cable.Poles change.
        Dim NewPoles = aCable(ActiveCircuit.Phases)
        lstChanges.Add(New UndoableChange(ActiveCircuit, "Cable.Poles", NewPoles, ActiveCircuit.Cable.Poles, Nothing, ""))

        Dim cmd As New ElementCommand(lstChanges, propertyName, ActivePinakas, ActivePinakas, ActiveBusBarElement, ActiveAndSelectedBusBarElement, ActiveBusBarElement, False)

        ' Listeners get DataChanged before the command goes to HandleUndoRedo with "afterdo".
        RaiseEvent DataChanged(cmd, Me)

        HandleUndoRedo("afterdo", cmd)

        ' In ImprintOnly projects, libCable becomes the first cable of the new type, in
        ' enumeration order, whose section is at least the current one. Example: with 2.5, 4 and 6
        ' mm2 and a current 4 mm2, 4 mm2 is chosen. If none is large enough, libCable is
        ' unchanged. The assignment is direct, so it is not part of the undo command.
        If _ES.ProjectScope = ScopeOfProject.ImprintOnly Then

            For Each Cable As VelmeMex.Electrical.Libraries.Cable In aCable.GetCables(NewPoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                If Cable.mm2 >= ActiveCircuit.Cable.mm2 Then
                    ActiveCircuit.Cable.Grouping.libCable = Cable
                    Exit For
                End If
            Next
        End If

        ' The grid rows, tool states and tree nodes are refreshed only after the command and any
        ' libCable change, so they show the final values.
        UpdateActiveAndSelectedCircuitRows(cmd)
        EnableDisableTools()
        EnableDisableControls()
        UpdateActiveNodeAndParentNodesInMytree()

Tendx:

        DBGrid2Aux.Visible = False
        GridCircuits.Select()

    End Sub

    Private Sub DBGrid2Aux_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles DBGrid2Aux.InitializeRow
        ' CType returns Nothing for a row with no bound object, and such rows keep an empty
        ' AUX_Name.
        Dim Ct As CableType = CType(e.Row.ListObject, CableType)

        If Ct Is Nothing Then Return

        e.Row.Cells("AUX_Name").Value = Ct.ToString
    End Sub

#End Region

#Region " Private Properties "

    ''' <summary>
    ''' Default property, so Me(key, args) gets the merged string from _Controls. With no _Controls
    ''' it returns a placeholder such as "X not found" instead of failing.
    ''' </summary>
    Default Protected Overloads ReadOnly Property _strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' _ES, ActiveProject and ActivePinakas all go through _pnlDistribution, which must be set
    ''' before any handler uses them.
    ''' </summary>
    Protected ReadOnly Property _ES As Settings
        Get
            Return _pnlDistribution.Project.ElectricalSettings
        End Get
    End Property
    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property
    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            Return _pnlDistribution.ActivePinakas
        End Get
    End Property

#End Region

#Region " Active objects "
    ''' <summary>
    ''' Returns Nothing unless the active row is a circuit row whose circuit belongs to a Pinakas.
    ''' Detached circuits therefore count as no active circuit.
    ''' </summary>
    Private ReadOnly Property ActiveCircuit As Circuit
        Get
            If GridCircuits.ActiveRow Is Nothing Then
                Return Nothing
            ElseIf GridCircuits.ActiveRow.ListObject Is Nothing Then
                Return Nothing
            ElseIf Not TypeOf GridCircuits.ActiveRow.ListObject Is CircuitRow Then
                Return Nothing
            ElseIf DirectCast(GridCircuits.ActiveRow.ListObject, CircuitRow).Circuit.Pinakas Is Nothing Then
                Return Nothing
            Else
                Return (DirectCast(GridCircuits.ActiveRow.ListObject, CircuitRow)).Circuit
            End If
        End Get
    End Property
    ''' <summary>
    ''' Collects the selected circuit rows in AllCircuitRows order and skips circuits without a
    ''' Pinakas. The active circuit is then put first if it was not selected. Example: A and B
    ''' selected with C active gives [C, A, B].
    ''' </summary>
    Private ReadOnly Property ActiveAndSelectedCircuits As List(Of Circuit)
        Get
            Dim lstAsVeCircuits As New List(Of Circuit)

            Dim selected = GridCircuits.Selected.Rows
            For Each row As UltraGridRow In AllCircuitRows
                If row.Selected AndAlso TypeOf row.ListObject Is CircuitRow Then
                    If (DirectCast(row.ListObject, CircuitRow)).Circuit.Pinakas Is Nothing Then Continue For
                    lstAsVeCircuits.Add((DirectCast(row.ListObject, CircuitRow)).Circuit)
                End If
            Next

            If ActiveCircuit IsNot Nothing AndAlso Not lstAsVeCircuits.Contains(ActiveCircuit) Then
                lstAsVeCircuits.Insert(0, ActiveCircuit)
            End If

            Return lstAsVeCircuits
        End Get
    End Property

    ''' <summary>
    ''' Collects the bus bars of the selected group rows, then puts ActiveBusBar first if it is
    ''' missing. Because ActiveBusBar has fallbacks, the list can be non-empty even when no group
    ''' row is selected.
    ''' </summary>
    Private ReadOnly Property ActiveAndSelectedBusBars As List(Of BusBar)
        Get

            Dim lstAsVeBusBars As New List(Of BusBar)

            Dim VeRowEnumerator As RowEnumerator = GridCircuits.Selected.Rows.GetEnumerator
            While VeRowEnumerator.MoveNext
                Dim SelectedRow As UltraGridRow = VeRowEnumerator.Current
                If TypeOf SelectedRow.ListObject Is CircuitGroupRow Then
                    lstAsVeBusBars.Add(DirectCast(SelectedRow.ListObject, CircuitGroupRow).BusBar)
                End If
            End While

            If ActiveBusBar IsNot Nothing AndAlso Not lstAsVeBusBars.Contains(ActiveBusBar) Then
                lstAsVeBusBars.Insert(0, ActiveBusBar)
            End If

            Return lstAsVeBusBars

        End Get
    End Property

    ''' <summary>
    ''' Resolution order: the active circuit's parent bus bar, then the bus bar of an active group
    ''' row, then the main bus bar of the active Pinakas.
    ''' </summary>
    Private ReadOnly Property ActiveBusBar As BusBar
        Get
            If ActiveCircuit IsNot Nothing _
                AndAlso ActiveCircuit.ParentBusBar IsNot Nothing Then
                Return ActiveCircuit.ParentBusBar
            ElseIf GridCircuits.ActiveRow IsNot Nothing _
                AndAlso GridCircuits.ActiveRow.ListObject IsNot Nothing _
                AndAlso TypeOf GridCircuits.ActiveRow.ListObject Is CircuitGroupRow Then
                Return DirectCast(GridCircuits.ActiveRow.ListObject, CircuitGroupRow).BusBar
            Else
                Return ActivePinakas.MainBusbar
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the bus bar of an active group row. For any other active row it casts to CircuitRow
    ''' and returns the circuit, with no Pinakas check, unlike ActiveCircuit.
    ''' </summary>
    Public ReadOnly Property ActiveBusBarElement As BusbarElement
        Get
            If GridCircuits.ActiveRow Is Nothing Then
                Return Nothing
            ElseIf TypeOf GridCircuits.ActiveRow.ListObject Is CircuitGroupRow Then
                Return DirectCast(GridCircuits.ActiveRow.ListObject, CircuitGroupRow).BusBar
            Else
                Return DirectCast(GridCircuits.ActiveRow.ListObject, CircuitRow).Circuit
            End If
        End Get
    End Property

#End Region

End Class
End Namespace
