' Keeps the incomer editing panel in step with the active Pinakas and its incomer or extra incomer
' circuits. EnableDisableControls shows or hides groups by node voltage type, host application and
' circuit state, and EnableDisableTools sets the material tools from the distribution panel's
' active material. Each edit is wrapped in a Tools.ElementCommand, raised through DataChanged and
' then replayed here through HandleUndoRedo("AfterDo") to restore the tab, extra circuit and
' material selection. After that come recalculation, a refresh of the bound controls and updates
' to the tree and drawing. ActivePinakas, ActiveExtraCircuit and _pnlDistribution's ActiveMaterial
' are the state these handlers share.
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Electrical.Elements
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Infragistics.Win.UltraWinTree
Imports VectorDraw.Professional.vdCollections

Namespace UI
Partial Public Class pnlIncomer
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger, IDistributionControl

    Implements IReceivesActions, VelmeMex.WindowsForms.ILocalizable, IHasToolSet, IRaisesGenericEvent

    ''' <summary>
    ''' In this file, every RaiseEvent DataChanged is followed at once by HandleUndoRedo("AfterDo",
    ''' ...) with the same command, so listeners see the change before the panel restores its own
    ''' selection.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged


    ''' <summary>
    ''' Does nothing when no Pinakas is active. NodeVoltageType chooses the layout: medium voltage
    ''' hides the absorbed-power and protection groups, NotDefined and HighVoltage also hide the
    ''' bottom tab and installed power, and any other type shows the low-voltage editing groups.
    ''' </summary>
    Private Sub EnableDisableControls()

        If Me.ActivePinakas Is Nothing Then Exit Sub

        Me.ButtonSeeIncomerCable.Visible = (VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign)

        ' The Ib-from-transformer-kVA option appears only when IsParentNodeTransformer(0) is true.
        Me.CheckIbFromTrafoKVA.Visible = Me.ActivePinakas.IsParentNodeTransformer(0)

        ' The secondary incomer tab is offered only when at least one extra incomer circuit
        ' exists.
        Me.tabSecondaryIncomer.Tab.Visible = Me.ActivePinakas.ExtraIncomerCircuits.Count > 0

        ' Hidden first so that only the medium-voltage case turns it back on, and every other node
        ' type leaves it hidden.
        Me.GroupBoxMediumVoltageInstalledPower.Visible = False

        Select Case Me.ActivePinakas.NodeVoltageType

            ' This case does not set GroupInstalledPower or UltraTabControlBottom, so they keep
            ' the visibility a previous call gave them.
            Case NodeTypeID.MediumVoltage
                Me.GroupAbsorbedPower1.Visible = False
                Me.GroupAbsorbedPower2.Visible = False
                Me.GroupAbsorbedPower3.Visible = False
                Me.GroupBox1.Visible = False
                Me.GroupPhasesDistribution.Visible = False
                Me.GroupIncomerProtectiveDevice.Visible = False
                Me.CheckBox1.Visible = False

                If Me.ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    Me.GroupBoxMediumVoltageInstalledPower.Visible = True
                End If


            ' CheckBox1 is not touched here, so it keeps its earlier state.
            Case NodeTypeID.NotDefined, NodeTypeID.HighVoltage
                Me.GroupAbsorbedPower1.Visible = False
                Me.GroupAbsorbedPower2.Visible = False
                Me.GroupAbsorbedPower3.Visible = False
                Me.GroupInstalledPower.Visible = False
                Me.UltraTabControlBottom.Visible = False
                Me.GroupBox1.Visible = False
                Me.GroupPhasesDistribution.Visible = False
                Me.GroupIncomerProtectiveDevice.Visible = False

            Case Else

                Me.GroupInstalledPower.Visible = True
                Me.UltraTabControlBottom.Visible = True
                Me.CheckBox1.Visible = True
                Me.GroupBox1.Visible = True
                Me.GroupIncomerProtectiveDevice.Visible = True
                Me.GroupPhasesDistribution.Visible = (Me.ActivePinakas.Phases = 3)
                ' This is the final value: the group is hidden only when the parent is a
                ' transformer and IbFromTrafoPowerFlag is set. If either condition is false, it is
                ' shown.
                Me.GroupPhasesDistribution.Visible = Not Me.ActivePinakas.IsParentNodeTransformer(0) OrElse Not Me.ActivePinakas.IbFromTrafoPowerFlag

                ' A Pinakas with no circuits always shows group 3. Otherwise the host application
                ' picks group 1 (ElectricalDesign) or group 2.
                If Me.ActivePinakas.AllCircuits.Count = 0 Then

                    Me.GroupAbsorbedPower1.Visible = False
                    Me.GroupAbsorbedPower2.Visible = False
                    Me.GroupAbsorbedPower3.Visible = True
                Else
                    If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then
                        Me.GroupAbsorbedPower1.Visible = True
                        Me.GroupAbsorbedPower2.Visible = False
                        Me.GroupAbsorbedPower3.Visible = False
                    Else
                        Me.GroupAbsorbedPower1.Visible = False
                        Me.GroupAbsorbedPower2.Visible = True
                        Me.GroupAbsorbedPower3.Visible = False
                    End If
                End If

                ' Yellow marks a cable whose data was set manually.
                Me.Label_CableFormIncomer.BackColor =
                    If(Me.ActivePinakas.IncomerCircuit.Cable.ManuallyFlag, Drawing.Color.Yellow, Drawing.Color.Transparent)
                ' The secondary incomer controls change only while an extra circuit is selected.
                ' If none is selected, they keep their previous colour and visibility.
                If Me.ActiveExtraCircuit IsNot Nothing Then
                    Me.Label_CableFormSecIncomer.BackColor =
                        If(Me.ActiveExtraCircuit.Cable.ManuallyFlag, Drawing.Color.Yellow, Drawing.Color.Transparent)
                    ' The position group is hidden when the feeding source connects through one
                    ' change-over switch, and the "after" combo is shown only for the Other
                    ' position.
                    Me.GroupSecIncomerPosition.Visible = Not Me.ActiveExtraCircuit.Load.FeedingSource.ConnectionMode = Source.SouceConnectionModes.OneChangeOverSwitch
                    Me.cbExtraIncomerAfterSLNo.Visible = Me.ActiveExtraCircuit.ExtraIncomerPosition = Circuit.ExtraIncomerPositions.Other
                End If
                ' All three pairs of extra-inverter kVA labels are shown together, only when there
                ' is at least one such AC source and the installation kind is PhotoVoltaicPark.
                If Me.ActivePinakas.NumberExtraInvertersACSources > 0 AndAlso Me._ES.PhotoVoltaicInstallation = Settings.PhotoVoltaicInstallationKind.PhotoVoltaicPark Then
                    LabelkVAExtraInvertersACSources1.Visible = True
                    LabelTagkVAExtraInvertersACSources1.Visible = True

                    LabelkVAExtraInvertersACSources2.Visible = True
                    LabelTagkVAExtraInvertersACSources2.Visible = True

                    LabelkVAExtraInvertersACSources3.Visible = True
                    LabelTagkVAExtraInvertersACSources3.Visible = True
                Else
                    LabelkVAExtraInvertersACSources1.Visible = False
                    LabelTagkVAExtraInvertersACSources1.Visible = False

                    LabelkVAExtraInvertersACSources2.Visible = False
                    LabelTagkVAExtraInvertersACSources2.Visible = False

                    LabelkVAExtraInvertersACSources3.Visible = False
                    LabelTagkVAExtraInvertersACSources3.Visible = False
                End If

                ' The protective devices are refreshed only for the low-voltage layout.
                Me.RefreshFeederCircuitProtectiveDevice()
                Me.RefreshBackupProtectiveDevice()

        End Select

    End Sub

    ''' <summary>
    ''' cmd is compared case-insensitively. "afterundo" restores the selection recorded before
    ''' execution, and any other command, including "AfterDo", uses the after-execution state. The
    ''' type test is exact, so a subclass of ElementCommand skips the restore but still gets the
    ''' redraw and refresh below.
    ''' </summary>
    Private Sub HandleUndoRedo(ByVal cmd As String, ByVal arg As Object)

        If Me.ActivePinakas Is Nothing Then Exit Sub

        If arg.GetType Is GetType(Tools.ElementCommand) Then
            Dim ecmd As Tools.ElementCommand = TryCast(arg, Tools.ElementCommand)

            Select Case cmd.ToLowerInvariant
                Case "afterundo"
                    If Not ecmd.ActiveBusbarElementBeforeExecution Is Nothing Then
                        ' If the recorded element is the incomer circuit, the incomer tab is
                        ' selected. Otherwise it becomes ActiveExtraCircuit, and TryCast gives
                        ' Nothing when it is not a Circuit.
                        If ecmd.ActiveBusbarElementBeforeExecution Is Me.ActivePinakas.IncomerCircuit Then
                            Me.UltraTabControlBottom.SelectedTab = Me.tabIncomer.Tab
                        Else
                            ActiveExtraCircuit = TryCast(ecmd.ActiveBusbarElementBeforeExecution, Circuit)
                        End If
                    End If
                    If Not ecmd.ActiveMaterialBeforeExecution Is Nothing Then
                        Me._pnlDistribution.ActiveMaterial = ecmd.ActiveMaterialBeforeExecution
                    End If
                Case Else
                    If Not ecmd.ActiveBusbarElementAfterExecution Is Nothing Then
                        If ecmd.ActiveBusbarElementAfterExecution Is Me.ActivePinakas.IncomerCircuit Then
                            Me.UltraTabControlBottom.SelectedTab = Me.tabIncomer.Tab
                        Else
                            ActiveExtraCircuit = TryCast(ecmd.ActiveBusbarElementAfterExecution, Circuit)
                        End If
                    End If
                    If Not ecmd.ActiveMaterialAfterExecution Is Nothing Then
                        Me._pnlDistribution.ActiveMaterial = ecmd.ActiveMaterialAfterExecution
                    End If
            End Select

        End If
        ' The drawing, photos, tools and unbound controls are refreshed whatever the command type.
        _pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
        _pnlDistribution.UpdateBusbarElementPhotos(Me.ActiveIncomerCircuit)
        EnableDisableTools()

        UpdateUnboundControls()

    End Sub

    ''' <summary>
    ''' The distribution panel sets its tools first and this panel then overrides the material
    ''' tools, so these settings win.
    ''' </summary>
    Private Sub EnableDisableTools()
        Dim M As SwitchgearMaterial
        _pnlDistribution.EnableDisableTools()

        M = Me._pnlDistribution.ActiveMaterial

        'Enable-disable material tools
        ToolSet.GetTool("AddMaterial").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing
        ToolSet.GetTool("EditMaterial").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing
        ToolSet.GetTool("MaterialProperties").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing

        ' Delete needs more than one material so that at least one remains. For example, a list of
        ' 1 disables it and a list of 2 enables it.
        ToolSet.GetTool("DeleteMaterial").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing AndAlso M.ItemWithMaterials IsNot Nothing AndAlso M.ItemWithMaterials.Materials.Count > 1

        ' Up is disabled for the first material (index 0), and Down is disabled when the active
        ' material is LastItem.
        ToolSet.GetTool("MoveMaterialUp").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing AndAlso M.ItemWithMaterials IsNot Nothing AndAlso
            M.ItemWithMaterials.Materials.IndexOf(M) <> 0

        ToolSet.GetTool("MoveMaterialDown").Enabled = Me.ActivePinakas IsNot Nothing AndAlso M IsNot Nothing AndAlso M.ItemWithMaterials IsNot Nothing AndAlso
            M.ItemWithMaterials.Materials.LastItem IsNot M

        'Enable-disable other tools
        ToolSet.GetTool("CableData").Enabled = False

        ToolSet.GetGroup("CircuitCable").Visible = False

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

    End Sub

    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Dim c As Circuit

        ' Loads are shared across the three phases before UpdateControls so the shown values match
        ' that distribution. ActiveExtraCircuit is captured and assigned back so the chosen extra
        ' incomer stays selected after the refresh.
        If Me.Visible Then

            If Me.ActivePinakas IsNot Nothing Then
                Me.ActivePinakas.ShareLoadsToThreePhases()
                c = Me.ActiveExtraCircuit
                Me.UpdateControls()
                Me.ActiveExtraCircuit = c
            End If

            ' The user feeders library is recreated on every show, and its favorites are resolved
            ' against the shared library.
            Me._UserFeeders = New Libraries.Feeders(VelmeMex.Libraries.LibraryType.UserFeeders, Nothing)
            Me._UserFeeders.ResolveFavorites(Libraries.Feeders.SharedLib)

        Else
            ' When hidden, the panel remembers the node that was active.
            Me._LastSelectedNode = Me._pnlDistribution.ActiveNode

        End If
    End Sub

    ''' <summary>
    ''' Handles a change made through a bound control. The incomer circuit is recorded as both the
    ''' before and after element, so undo and redo return to the same circuit. The recalculation
    ''' runs before _Controls.Update so the controls show the new values.
    ''' </summary>
    Public Sub _Controls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _Controls.ControlChangedData
        Dim bb As Tools.ElementCommand
        Dim nd As Generic.List(Of TreeNode)
        Dim d As TreeNode

        bb = New Tools.ElementCommand(cmd.Changes, cmd.Description)
        bb.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit
        bb.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit

        RaiseEvent DataChanged(bb, sender)
        Me.HandleUndoRedo("AfterDo", bb)

        'Re-Calculate
        Me.ActivePinakas.CalculatekWAndIncomerCable(True)
        Me.ActivePinakas.CalculateLowVoltagePinakesDUTotal()

        'Update visual elements
        _Controls.Update("")
        Me.EnableDisableTools()
        Me.EnableDisableControls()

        'Update tree
        nd = New Generic.List(Of TreeNode)
        nd.Add(Me._pnlDistribution.MyTree.SelectedNode)
        For Each d In Me._pnlDistribution.MyTree.SelectedNode.Nodes
            nd.Add(d)
        Next
        d = Me._pnlDistribution.MyTree.SelectedNode.Parent
        Do While d.Tag.GetType Is GetType(Pinakas)
            nd.Add(d)
            d = d.Parent
        Loop

        Me._pnlDistribution.UpdateTreeNodeInfo(nd)

        ' For an extra incomer, the Source node on its load is refreshed as well.
        If Me.ActiveIncomerCircuit.Role = Circuit.Roles.ExtraIncomer Then
            Dim ss As Source = TryCast(Me.ActiveIncomerCircuit.Load.SubNode, Source)
            If Not ss Is Nothing Then
                Me._pnlDistribution.UpdateTreeNodeInfo(ss)
            End If
        End If

        ' Only the first change is inspected, case-insensitively. Name, type and cable number
        ' edits need no redraw, a building location edit refreshes the unbound controls, and
        ' anything else redraws the circuit.
        If (cmd.Changes.Count) > 0 AndAlso cmd.Changes(0).ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue Then
            Select Case cmd.Changes(0).PropertyName.ToLowerInvariant

                Case "name", "shortname", "type", "incomercircuit.cable.no"

                Case "buildinglocationenum"
                    Me.UpdateUnboundControls()

                Case Else
                    Me._pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
            End Select
        End If

    End Sub

    Private Sub cmnuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The menu item's Tag string is the action name passed to Action.
        Me.Action(CStr(DirectCast(sender, ToolStripMenuItem).Tag), Nothing)
    End Sub

    ''' <summary>
    ''' Both buttons edit ActiveIncomerCircuit.Cable. Select Case True takes the first matching
    ''' grouping type and opens that standard's selection dialog. On OK, its changes become a
    ''' command on the Pinakas and its IncomerCircuit with panel and busbar reloads turned off.
    ''' </summary>
    Private Sub ButtonSelectCircuitCable_Click(sender As Object, e As EventArgs) Handles ButtonSelectIncomerCable.Click, ButtonSelectIncomerCable2.Click
        Dim C As Cable = Me.ActiveIncomerCircuit.Cable
        Dim c2 As Circuit = ActiveExtraCircuit

        Select Case True
            Case TypeOf C.Grouping Is GroupingIEC60502_2
                'Cable type selection for incomer circuit of  INDUSTRIAL MV POWER DISTRIBUTION LINE
                Dim sc As New frmIEC60502_2_SelectCable(C, Me._ES)
                If sc.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim bb = New Tools.ElementCommand(sc.GetChanges, "MsgCableGrouping",
                                  ExecuteBeforeNode:=Me.ActivePinakas, executeAfterNode:=Me.ActivePinakas,
                                  executeAfterBusbarElement:=Me.ActivePinakas.IncomerCircuit, LoadDistributionNodes:=Nothing,
                                  ActiveBusbarElement:=Me.ActivePinakas.IncomerCircuit, AskUser:=False)
                    bb.ReloadBusBarElements = False
                    bb.ReloadPanels = False

                    RaiseEvent DataChanged(bb, Me)
                    Me.HandleUndoRedo("AfterDo", bb)
                End If
                sc.Dispose()

            Case TypeOf C.Grouping Is GroupingHD384
                Dim sc As New frmHD384SelectCable(C, Me._ES)
                If sc.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim bb = New Tools.ElementCommand(sc.GetChanges, "MsgCableGrouping",
                                  ExecuteBeforeNode:=Me.ActivePinakas, executeAfterNode:=Me.ActivePinakas,
                                  executeAfterBusbarElement:=Me.ActivePinakas.IncomerCircuit, LoadDistributionNodes:=Nothing,
                                  ActiveBusbarElement:=Me.ActivePinakas.IncomerCircuit, AskUser:=False)
                    bb.ReloadBusBarElements = False
                    bb.ReloadPanels = False

                    RaiseEvent DataChanged(bb, Me)
                    Me.HandleUndoRedo("AfterDo", bb)
                End If
                sc.Dispose()

            Case TypeOf C.Grouping Is GroupingIEC60364
                Dim sc As New frmIEC60364SelectCable(C, Me._ES)
                If sc.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim bb = New Tools.ElementCommand(sc.GetChanges, "MsgCableGrouping",
                                  ExecuteBeforeNode:=Me.ActivePinakas, executeAfterNode:=Me.ActivePinakas,
                                  executeAfterBusbarElement:=Me.ActivePinakas.IncomerCircuit, LoadDistributionNodes:=Nothing,
                                  ActiveBusbarElement:=Me.ActivePinakas.IncomerCircuit, AskUser:=False)
                    bb.ReloadBusBarElements = False
                    bb.ReloadPanels = False

                    RaiseEvent DataChanged(bb, Me)
                    Me.HandleUndoRedo("AfterDo", bb)
                End If
                sc.Dispose()

            Case TypeOf C.Grouping Is GroupingBS7671
                Dim sc As New frmBS7671SelectCable(C, Me._ES)
                If sc.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim bb = New Tools.ElementCommand(sc.GetChanges, "MsgCableGrouping",
                                  ExecuteBeforeNode:=Me.ActivePinakas, executeAfterNode:=Me.ActivePinakas,
                                  executeAfterBusbarElement:=Me.ActivePinakas.IncomerCircuit, LoadDistributionNodes:=Nothing,
                                  ActiveBusbarElement:=Me.ActivePinakas.IncomerCircuit, AskUser:=False)
                    bb.ReloadBusBarElements = False
                    bb.ReloadPanels = False

                    RaiseEvent DataChanged(bb, Me)
                    Me.HandleUndoRedo("AfterDo", bb)
                End If
                sc.Dispose()

        End Select

        ' The cable and DU totals are recalculated even after Cancel or an unmatched grouping.
        ' ActiveExtraCircuit is put back after UpdateControls so the selection survives.
        C.CalculateCable(True, False)
        Me.ActivePinakas.CalculateLowVoltagePinakesDUTotal()
        Me.UpdateControls()
        ActiveExtraCircuit = c2

        Me._Controls.Update("")

    End Sub

    Private Sub _pnlDistribution_MaterialActivated(ByVal Material As SwitchgearMaterial, ByVal ActiveInterface As IDistributionControl) Handles _pnlDistribution.MaterialActivated
        ' Tools are refreshed only when this panel is the interface that activated the material.
        If ActiveInterface Is Me Then
            Me.EnableDisableTools()
        End If
    End Sub


    Private Sub ButtonSeeIncomerCable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeeIncomerCable.Click
        Dim d As frmCableData

        ' Medium-voltage (IEC60502_2) cables get a localized message instead of the data dialog.
        If TypeOf Me.ActivePinakas.IncomerCircuit.Cable.Grouping Is GroupingIEC60502_2 Then
            MsgBox(SimpleLocalization.L("We can't see medium voltage cable data", "Δεν μπορούμε να δούμε στοιχεία για καλώδια μέσης τάσης"),
                   title:=SimpleLocalization.L("Cable data", "Στοιχεία καλωδίου"))
            Exit Sub
        End If

        ' The data dialog is read-only and uses _ES.Standard.
        d = New frmCableData(Me.ActivePinakas.IncomerCircuit.Cable, Me._ES.Standard)
        d.ShowDialog()
        d.Dispose()

    End Sub

    Private Sub ButtonSeeSecIncomerCable_Click(sender As Object, e As EventArgs) Handles ButtonSeeIncomerCable2.Click

        Dim d As frmCableData
        ' Expects an extra circuit to be selected, since its Cable is read directly.
        d = New frmCableData(Me.ActiveExtraCircuit.Cable, Me._ES.Standard)
        d.ShowDialog()
        d.Dispose()

    End Sub

    Private Sub cbSelectExtraIncomer_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbSelectExtraIncomer.SelectedValueChanged
        ' Binds the chosen combo item under the "SecIncomer" key, then redraws the circuit and
        ' photos.
        _Controls.SetDatasource(DirectCast(Me.cbSelectExtraIncomer.SelectedItem, XComboItem).Item, "SecIncomer")

        _pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
        _pnlDistribution.UpdateBusbarElementPhotos(Me.ActiveIncomerCircuit)

    End Sub

    Private Sub UltraTabControlBottom_SelectedTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControlBottom.SelectedTabChanged

        ' The mini drawing's tab text follows the selected tab: the incomer tab uses MiniVDTabText
        ' and any other uses ExtraMiniVDTabText.
        Me._pnlDistribution.miniVD.TabText = If(Me.UltraTabControlBottom.SelectedTab Is Me.tabIncomer.Tab,
                                                Me.Strings("MiniVDTabText"), Me.Strings("ExtraMiniVDTabText"))
        _pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
        _pnlDistribution.UpdateBusbarElementPhotos(Me.ActiveIncomerCircuit)

    End Sub

    Private Sub cbSelectExtraIncomer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectExtraIncomer.SelectedIndexChanged

        ' Rebinds the controls to the current extra circuit and reapplies visibility.
        _Controls.SetDatasource(Me.ActiveExtraCircuit, "ActiveExtraCircuit")

        Me.EnableDisableControls()
    End Sub

    Private Sub ButtonProductDataSheet_Click(sender As Object, e As EventArgs) Handles ButtonCableDataSheet.Click, ButtonExtraCableDataSheet.Click

        Select Case True

            Case sender Is Me.ButtonCableDataSheet Or sender Is Me.ButtonExtraCableDataSheet
                Try
                    ' The "?." gives Nothing when the cable has no library entry. Any exception
                    ' from Process.Start is caught and ignored, so the user sees no message.
                    Process.Start(Me.ActiveIncomerCircuit.Cable.libCable?.ProductDataSheet)
                Catch ex As Exception

                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Opens help by matching the clicked label's Name against the keys. For example, LabelSPDImax
    ''' contains "Imax" and opens what_is_imax. Each of the four label names contains exactly one
    ''' key.
    ''' </summary>
    Private Sub BtnSeetable_Click(sender As Object, e As EventArgs) Handles LabelSPDIimp.Click, LabelSPDImax.Click, LabelSPDUc.Click, LabelSPDUp.Click

        Dim ctrl As Control = TryCast(sender, Control)

        Dim dlg As New Dictionary(Of String, String) From {{"Imax", "what_is_imax"},
                                                           {"Iimp", "what_is_iimp"},
                                                           {"Uc", "what_is_uc"},
                                                           {"Up", "what_is_up"}}

        If TypeOf ctrl Is System.Windows.Forms.Label Then
            dlg.Keys.ToList().ForEach(Sub(key)
                                          If DirectCast(ctrl, System.Windows.Forms.Label).Name.Contains(key) Then
                                              VelmeMex.Applications.Application.Current.ShowHelp($"knowledgebase/lowvoltage/surge_arresters/spd_characteristics/{dlg(key)}")
                                          End If

                                      End Sub)
        End If

    End Sub

    Private Sub OptIn_grt_CheckedChanged(sender As Object, e As EventArgs) Handles OptIn_grt_Imax.CheckedChanged, OptIn_grt_Ib.CheckedChanged
    End Sub

    ''' <summary>
    ''' Shows the Ib label when InIsGreaterThanCurrent is Current_Ib, and the Imax label for any
    ''' other value.
    ''' </summary>
    Private Sub ShowHide_Ib_Imax_Labels()
        If Me.ActivePinakas.IncomerCircuit.InIsGreaterThanCurrent = Circuit.InIsGreaterThanCurrents.Current_Ib Then
            Me.LabelIncomer_Ib.Visible = True
            Me.LabelIcomer_Imax.Visible = False
        Else
            Me.LabelIncomer_Ib.Visible = False
            Me.LabelIcomer_Imax.Visible = True
        End If
    End Sub

End Class
End Namespace
