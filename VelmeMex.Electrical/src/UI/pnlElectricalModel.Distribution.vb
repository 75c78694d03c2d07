' Builds and removes the parts of an electrical distribution model: UPS units, inverters with
' their MPPT and PV string trees, batteries, transformers, circuits and busbars. Each change is
' recorded as UndoableChange entries. The Delete helpers only return change lists for a caller to
' combine. AddBattery and AddInverter build the element, wrap it in an ElementCommand, raise
' DataChanged and call HandleUndoRedo("AfterDo") themselves. The circuit and busbar functions
' return an ElementCommand that carries the active pinakas and busbar selection before and after,
' plus reload and recalculation flags; only the Move commands change the lists directly, and they
' mark the command Executed.
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree


Namespace UI
    Partial Public Class pnlDistribution
        Inherits System.Windows.Forms.UserControl
        Implements IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, ISetsHistoryCheckPoints, IPanelWithVdraw

#Region "Functions"

#Region "Delete"


#Region "UPS"

        ''' <summary>
        ''' If the UPS feeds a pinakas (Circuit is set), two changes are recorded first: one for its
        ''' Pinakas property, and one removing its circuit from that pinakas' ExtraIncomerCircuits.
        ''' Both read ups.Pinakas while it is still set. Removal of the UPS from
        ''' Project.UninterruptedPowerSources is always the last change in the list.
        ''' </summary>
        Private Function DeleteUPS(ups As UPS) As List(Of VelmeMex.Undo.UndoableChange)
            Dim UndoableChanges As New List(Of VelmeMex.Undo.UndoableChange)
            If ups.Circuit IsNot Nothing Then
                UndoableChanges.Add(New VelmeMex.Undo.UndoableChange(ups, "Pinakas", Nothing, ups.Pinakas, Nothing))
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(ups.Circuit, ups.Pinakas.ExtraIncomerCircuits, Nothing))
            End If
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(ups, Project.UninterruptedPowerSources, Nothing))
            Return UndoableChanges
        End Function

#End Region

#Region "Battery"

        ''' <summary>
        ''' Does nothing when no inverter is active. Battery numbers are scanned across every
        ''' inverter in the project, not only the active one, so the new short name does not repeat
        ''' one on another inverter.
        ''' </summary>
        Private Sub AddBattery()
            If ActiveInverter Is Nothing Then Return
            Dim i As Integer = 0
            For Each inverters As Elements.Inverter In Project.SolarPowerSources
                inverters.SubNodes.ToList().ForEach(Sub(x)
                                                        If x.GetType Is GetType(Elements.Battery) Then
                                                            ' This reads the number after "BAT" from
                                                            ' every battery on every inverter. For example, BAT1
                                                            ' and BAT3 give 3, so the new battery is BAT4. With
                                                            ' no batteries, i stays 0 and the first one is BAT1.
                                                            ' Only the exact Battery type is matched.
                                                            i = CInt(System.Math.Max(i, CInt(CType(x, Elements.Battery).ShortName.Substring(3))))
                                                        End If
                                                    End Sub)
            Next
            ' The short name and the display name share the same number.
            Dim Bat As New Elements.Battery(Project.ElectricalSettings, Nothing, $"BAT{i + 1}", $"Μπαταρία  BAT{i + 1}")
            ' The battery is attached to ActiveInverter.SubNodes here, and an AddToList change for
            ' that same list is recorded below.
            ActiveInverter.SubNodes.Add(Bat)
            Dim UndoableChanges As New List(Of UndoableChange)
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(Bat, ActiveInverter.SubNodes, Nothing))
            ' The command takes the current active element, the new battery and the busbar
            ' selection. ReloadPanels is set, and the command then goes out through DataChanged
            ' and HandleUndoRedo.
            Dim command = New ElementCommand(UndoableChanges, $"UndoAddBattery {Bat.Name}", ActiveElement, Bat, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
            command.ActiveInterface = ActiveIDistributionControl
            command.ReloadPanels = True
            RaiseEvent DataChanged(command, Me)
            HandleUndoRedo("AfterDo", command)
        End Sub

#End Region


#Region "Inverter"
        ''' <summary>
        ''' The license limit on inverters applies only when neither the photovoltaic park module
        ''' nor the net-metering module is licensed. For example, with a limit of 2 and two
        ''' inverters present, the restriction message is shown and nothing is added.
        ''' </summary>
        Private Sub AddInverter()
            If Not LicensingUtils.HasPhotoVoltaicParkDesignerModule And Not LicensingUtils.HasNetMeteringFloorPlanDesignerModule Then
                If Project.SolarPowerSources.Count >= VelmeMex.Licensing.License.Instance.Restrictions.MaxInvertersPerProject Then
                    ShowRestrictionsMessage(RestrictionTypes.Inverters)
                    Return
                End If
            End If
            ' The name comes from the count. For example, with two inverters the new one is INV3.
            ' If that name is already taken, the next free number is used.
            Dim INVCount As Integer = Project.SolarPowerSources.Count + 1
            Do While Project.SolarPowerSources.Cast(Of Elements.Inverter)().Any(Function(s) s.ShortName = $"INV{INVCount}")
                INVCount += 1
            Loop
            Dim INVName As String = $"INV{INVCount}"
            Dim InverterName As String = $"{Me("Inverter")} {INVName}"
            Dim inverter As New Elements.Inverter(Project.ElectricalSettings, Nothing, INVName, InverterName)
            Project.SolarPowerSources.Add(inverter)
            ' The inverter's internal pinakas is calculated as soon as the inverter joins the
            ' project, before any MPPT is attached: first kW and incomer cable, then circuits,
            ' then materials.
            inverter.InternalPinakas.CalculatekWAndIncomerCable()
            inverter.InternalPinakas.CalculateCircuits(True)
            inverter.InternalPinakas.CalculateMaterials()
            'Connection of MPPT devices
            'inputs per mppt
            Dim pvstringtypes As String() = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S"}
            For mppt As Integer = 1 To inverter.NumberOfMPPTs
                ' MPPT names embed the inverter's short name. For example, INV3 and mppt 2 give
                ' INV3.MPPT-2.
                Dim mpptName As String = $"{INVName}.MPPT-{mppt}"
                Dim mpptDevice As New Elements.MPPT(Project.ElectricalSettings, Nothing, mpptName, $"{Me("MPPTString")} MPPT-{mppt}")
                inverter.SubNodes.Add(mpptDevice)
                For ipm As Integer = 1 To inverter.InputsPerMPPT
                    ' The inverter number, MPPT number and letter are joined without separators.
                    ' For example, INVCount 3, mppt 2 and ipm 1 give PVS-32A.
                    Dim PVSName As String = $"PVS-{INVCount}{mppt}{pvstringtypes(ipm - 1)}"

                    Dim PVString As New Elements.PVString(Project, Nothing, PVSName, $"{Me("PVString")} {PVSName}")
                    mpptDevice.SubNodes.Add(PVString)
                    ' Each PV string gets its own feeder on the MPPT's internal pinakas. Its load
                    ' takes the string's short name and its kWp as kW, with CosF 1 and Phases 0.
                    Dim PVSCircuit As Elements.Circuit = Elements.Circuit.NewFeeder(mpptDevice.InternalPinakas, Project.ElectricalSettings)
                    PVSCircuit.Load.Name = PVString.ShortName
                    PVSCircuit.Load.kW = PVString.kWp
                    PVSCircuit.Load.CosF = 1
                    PVSCircuit.Load.Phases = 0
                    ' The busbar's pinakas is set before the feeder is added. The pinakas is
                    ' recalculated after every string, so its totals cover all strings added so
                    ' far.
                    mpptDevice.InternalPinakas.MainBusbar.SetPinakas(mpptDevice.InternalPinakas)
                    mpptDevice.InternalPinakas.MainBusbar.BusBarElements.Add(PVSCircuit)
                    mpptDevice.InternalPinakas.CalculatekWAndIncomerCable()
                    mpptDevice.InternalPinakas.CalculateCircuits(True)
                    mpptDevice.InternalPinakas.CalculateMaterials()
                    ' The feeder's guid is stored on the string as text, which links the string to
                    ' its circuit.
                    PVString.CircuitGUID = PVSCircuit.guid.ToString
                Next

            Next

            ' Only adding the inverter to SolarPowerSources is recorded. The MPPTs, strings and
            ' feeders built above get no changes of their own; they stay attached beneath the
            ' inverter object.
            Dim UndoableChanges As New List(Of UndoableChange)
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(inverter, Project.SolarPowerSources, Nothing))
            Dim command = New ElementCommand(UndoableChanges, $"UndoAddInverter {inverter.Name}", ActiveElement, inverter, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
            command.ActiveInterface = ActiveIDistributionControl
            command.ReloadPanels = True
            RaiseEvent DataChanged(command, Me)
            HandleUndoRedo("AfterDo", command)
        End Sub

        ''' <summary>
        ''' Changes are gathered in this order: unlink the inverter's own symbol, then the PV array
        ''' symbol of every PV string. Next, if the inverter feeds a pinakas, come the Pinakas
        ''' property change and removal of its circuit from ExtraIncomerCircuits. Last comes removal
        ''' from Project.SolarPowerSources.
        ''' </summary>
        Private Function DeleteInverter(inv As Inverter) As List(Of UndoableChange)
            'deactivate array symbols as well as connections
            Dim UndoableChanges As New List(Of UndoableChange)
            UndoableChanges.AddRange(UnlinkInverterSymbol(inv))


            For Each pvs As PVString In inv.GetPVStrings
                UndoableChanges.AddRange(UnlinkPVArraySymbol(pvs))
            Next
            If inv.Circuit IsNot Nothing Then

                UndoableChanges.Add(New VelmeMex.Undo.UndoableChange(inv, "Pinakas", Nothing, inv.Pinakas, Nothing))
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(inv.Circuit, inv.Pinakas.ExtraIncomerCircuits, Nothing))
            End If

            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(inv, Project.SolarPowerSources, Nothing))
            Return UndoableChanges
        End Function
#End Region

#Region "Battery"


        ''' <summary>
        ''' Symbol unlinking changes come before the removal from the owning inverter's SubNodes.
        ''' bat.Inverter must be set, because its SubNodes list is read.
        ''' </summary>
        Private Function DeleteBattery(bat As Battery) As List(Of UndoableChange)
            Dim UndoableChanges As New List(Of UndoableChange)
            UndoableChanges.AddRange(UnlinkBatterySymbol(bat))
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(bat, bat.Inverter.SubNodes, Nothing))
            Return UndoableChanges
        End Function
#End Region

#Region "Transformer"
        ''' <summary>
        ''' Only the incomer link is recorded, and only when Circuit is set; no project list removal
        ''' appears here. A transformer without a circuit therefore yields an empty list.
        ''' </summary>
        Private Function DeleteTransformer(trafo As Transformer) As List(Of UndoableChange)
            Dim UndoableChanges As New List(Of UndoableChange)
            If trafo.Circuit IsNot Nothing Then
                UndoableChanges.Add(New VelmeMex.Undo.UndoableChange(trafo, "Pinakas", Nothing, trafo.Pinakas, Nothing))
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(trafo.Circuit, trafo.Pinakas.ExtraIncomerCircuits, Nothing))
            End If
            Return UndoableChanges
        End Function
#End Region

#Region "Power_Sources"
        ''' <summary>
        ''' Unlinks the symbol cables of the pinakas, then records a Pinakas property change for
        ''' every extra source attached to it. The pinakas itself is not removed from any list by
        ''' this function.
        ''' </summary>
        Private Function DeletePinakas(pin As Electrical.Elements.Pinakas) As List(Of VelmeMex.Undo.UndoableChange)
            Dim UndoableChanges As New List(Of VelmeMex.Undo.UndoableChange)
            'remove symbols
            UndoableChanges.AddRange(UnlinkSymbolCables(pin))
            For Each PS As Elements.Source In pin.ExtraSources
                UndoableChanges.Add(New VelmeMex.Undo.UndoableChange(PS, "Pinakas", Nothing, PS.Pinakas, Nothing))
            Next
            Return UndoableChanges
        End Function
#End Region

#End Region

#Region "Add"

        ''' <summary>
        ''' Returns Nothing when no pinakas is active, or when it already holds MaxFortiaPerPanel
        ''' circuits, in which case a message is shown. On a medium-voltage pinakas the feeder
        ''' becomes a three-phase SubPanel load. When the project defines a Normal_Loads
        ''' criticality, the first one is used.
        ''' </summary>
        Public Function AddCircuitCommand() As ElementCommand

            If ActivePinakas Is Nothing Then Return Nothing
            If ActivePinakas.AllCircuits.Count >= VelmeMex.Licensing.License.Instance.Restrictions.MaxFortiaPerPanel Then
                ShowRestrictionsMessage(RestrictionTypes.Circuits)
                Return Nothing
            End If
            Dim UndoableChanges As New List(Of UndoableChange)
            Dim Circuit As Elements.Circuit = Elements.Circuit.NewFeeder(ActivePinakas, Project.ElectricalSettings)

            If Project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads).Count > 0 Then
                Circuit.Load.Criticality = Project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)(0)
            End If
            If ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                Circuit.Phases = 3
                Circuit.Load.LoadType = LoadTypes.SubPanel
            End If
            ' The suffix is the count before the new circuit is added, with no space. For example,
            ' four existing circuits give a suffix of 4.
            Circuit.Load.Name = $"{Me("NewCircuitName")}{ActivePinakas.AllCircuits.Count}"
            ' The circuit is appended at the end of the main busbar. After execution it becomes
            ' the active busbar element and the selection is cleared.
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(Circuit, ActivePinakas.MainBusbar.BusBarElements, Nothing))
            Dim command = New ElementCommand(UndoableChanges, Me("UndoAddCircuit"))
            command.ActiveNodeBeforeExecution = ActivePinakas
            command.ActiveNodeAfterExecution = ActivePinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = Circuit
            command.SelectedBusBarElementAfterExecution = Nothing
            command.ReloadBusBarElements = True
            command.RecalculatePinakas = True
            Return command
        End Function
        ''' <summary>
        ''' Unlike AddCircuitCommand, ActivePinakas is read without a Nothing check, so the caller
        ''' must have an active pinakas.
        ''' </summary>
        Public Function InsertCircuitCommand(ParentBusBar As Elements.BusBar, ActiveBusbarElement As Elements.BusbarElement) As ElementCommand
            If ActivePinakas.AllCircuits.Count >= VelmeMex.Licensing.License.Instance.Restrictions.MaxFortiaPerPanel Then
                ShowRestrictionsMessage(RestrictionTypes.Circuits)
                Return Nothing
            End If
            Dim Circuit As Elements.Circuit = Elements.Circuit.NewFeeder(ActivePinakas, Project.ElectricalSettings)
            ' This name uses count + 1 after a space. For example, four existing circuits give the
            ' suffix " 5".
            Circuit.Load.Name = $"{Me("NewCircuitName")} {ActivePinakas.AllCircuits.Count + 1}"
            Circuit.CalculateCable(True)

            'metering cubicle
            Select Case ActivePinakas.NodeVoltageType
                Case NodeTypeID.MediumVoltage
                    Dim slib As Libraries.SwitchgearMaterials = Libraries.SwitchgearMaterials.SharedLib
                    Circuit.Load.Name = Me("MeteringCubicle")
                    Circuit.Load.LoadType = LoadTypes.Metering_Devices
                    For Each switch As Elements.SwitchgearMaterial In Circuit.Materials
                        If switch.LibMaterial.guid.ToString = "a0c00c0a-7723-41a5-9700-6af2a5cc0b5e" Then
                            switch.LibMaterial = slib.GetMaterial(New Guid("a3b4ba14-4689-498c-adbb-b9501f5dd6a4"))
                        End If
                    Next
            End Select

            If Project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads).Count > 0 Then
                Circuit.Load.Criticality = Project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)(0)
            End If
            ' The new circuit goes directly after ActiveBusbarElement, or at position 0 when there
            ' is none. If the element is not in ParentBusBar, IndexOf returns -1 and the index is
            ' also 0.
            Dim index As Integer = 0
            If ActiveBusbarElement IsNot Nothing Then
                index = ParentBusBar.BusBarElements.IndexOf(ActiveBusbarElement) + 1
            End If

            Dim UndoableChanges As New List(Of UndoableChange)
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(Circuit, ParentBusBar.BusBarElements, Nothing, "", index))
            Dim command = New ElementCommand(UndoableChanges, "UndoInsertCircuit")
            command.ActiveNodeBeforeExecution = ActivePinakas
            command.ActiveNodeAfterExecution = ActivePinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusbarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = Circuit
            command.SelectedBusBarElementAfterExecution = Nothing
            command.ReloadBusBarElements = True
            command.RecalculatePinakas = True
            Return command
        End Function
#End Region

#Region "Delete"
        ''' <summary>
        ''' Chooses which element becomes active after the delete and records one removal per
        ''' circuit. An empty list leaves nothing active afterwards.
        ''' </summary>
        Public Function DeleteCircuitsCommand(Circuits As List(Of Elements.Circuit)) As ElementCommand
            Dim UndoableChanges As New List(Of UndoableChange)
            Dim ActiveBusbarElementAfterExecution As Elements.BusbarElement = Nothing

            ' For one circuit, the next circuit in AllCircuits is chosen. If it was the last, the
            ' one before it is chosen: deleting the 5th of 5 selects the 4th. If it was the only
            ' circuit, the main busbar is chosen.
            If Circuits.Count = 1 Then
                Dim ActiveCircuit As Elements.Circuit
                Dim CircuitsList As List(Of Elements.Circuit) = ActivePinakas.AllCircuits
                ActiveCircuit = Circuits(0)
                Dim index As Integer = CircuitsList.IndexOf(ActiveCircuit)
                If index + 1 < CircuitsList.Count Then ActiveBusbarElementAfterExecution = CircuitsList(index + 1)
                If index + 1 >= CircuitsList.Count AndAlso CircuitsList.Count > 1 Then ActiveBusbarElementAfterExecution = CircuitsList(CircuitsList.Count - 2)
                If index + 1 >= CircuitsList.Count AndAlso CircuitsList.Count <= 1 Then ActiveBusbarElementAfterExecution = ActivePinakas.MainBusbar
            ElseIf Circuits.Count > 1 Then
                ' With several circuits, the parent busbar of the first one in the list becomes
                ' active.
                ActiveBusbarElementAfterExecution = Circuits(0).ParentBusBar
            End If
            Dim ExtendedCircuits As New TSystem.ComponentModel.ExtendedList(Of Elements.Circuit)
            ExtendedCircuits.AddRange(Circuits)
            ' Circuits are sorted so their changes are recorded from the highest SingleLineNo
            ' down.
            ExtendedCircuits.Sort("SingleLineNo", System.ComponentModel.ListSortDirection.Descending)
            For Each c As Elements.Circuit In ExtendedCircuits
                ' Each removal is followed by the symbol cable unlink changes for that circuit,
                ' with False passed to UnlinkSymbolCables.
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(c, c.ParentBusBar.BusBarElements, Nothing))
                UndoableChanges.AddRange(UnlinkSymbolCables(c, False))
            Next
            Dim command = New ElementCommand(UndoableChanges, "UndoDeleteCircuit")
            command.ActiveNodeBeforeExecution = ActivePinakas
            command.ActiveNodeAfterExecution = ActivePinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = ActiveBusbarElementAfterExecution
            command.SelectedBusBarElementAfterExecution = Nothing
            command.ReloadBusBarElements = True
            command.RecalculatePinakas = True
            Return command
        End Function
#End Region

#Region "Move"

        ''' <summary>
        ''' The lists are changed here while the changes are recorded, so the command is returned
        ''' with Executed already True. The active and selected elements stay the same before and
        ''' after.
        ''' </summary>
        Public Function MoveCircuitsCommand(CircuitsToMove As Tsystem.ComponentModel.ExtendedList(Of Elements.Circuit), NewParentBusBar As Elements.BusBar, NewParentBusBarIndex As Integer, Optional NewItemIndexIncrement As Boolean = True) As ElementCommand
            Dim UndoableChanges As New List(Of UndoableChange)
            For Each c As Elements.Circuit In CircuitsToMove
                ' When the target is the end of the circuit's own busbar, the index equals Count,
                ' but removing the circuit shortens the list by one. For example, with five
                ' elements a target of 5 becomes 4.
                If c.ParentBusBar Is NewParentBusBar AndAlso NewParentBusBarIndex = NewParentBusBar.BusBarElements.Count Then NewParentBusBarIndex -= 1
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(c, c.ParentBusBar.BusBarElements, Nothing))
                UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(c, NewParentBusBar.BusBarElements, Nothing, "", NewParentBusBarIndex))
                c.ParentBusBar.BusBarElements.Remove(c)
                NewParentBusBar.BusBarElements.Insert(NewParentBusBarIndex, c)
                ' With NewItemIndexIncrement, the circuits land one after another in the order
                ' given. Without it, each is inserted at the same index, so they end up in reverse
                ' order.
                If NewItemIndexIncrement Then NewParentBusBarIndex += 1
            Next
            Dim command = New ElementCommand(UndoableChanges, "UndoMoveCircuit")
            command.ActiveNodeBeforeExecution = ActivePinakas
            command.ActiveNodeAfterExecution = ActivePinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = ActiveBusBarElement
            command.SelectedBusBarElementAfterExecution = SelectedBusBarElements
            command.ReloadBusBarElements = True
            command.RecalculatePinakas = True
            command.Executed = True

            Return command
        End Function
        ''' <summary>
        ''' Works like MoveCircuitsCommand but silently skips the main busbar and couplers.
        ''' RecalculatePinakas is not set on this command.
        ''' </summary>
        Public Function MoveBusBarsCommand(BusBarsToMove As Tsystem.ComponentModel.ExtendedList(Of Elements.BusBar), NewParentBusBar As Elements.BusBar, NewParentBusBarIndex As Integer, Optional NewItemIndexIncrement As Boolean = True) As ElementCommand
            Dim UndoableChanges As New List(Of UndoableChange)
            For Each sbb As Elements.BusBar In BusBarsToMove
                If Not sbb.IsMainBusBar AndAlso Not sbb.IsCoupler Then
                    If sbb.ParentBusBar Is NewParentBusBar AndAlso NewParentBusBarIndex = NewParentBusBar.BusBarElements.Count Then NewParentBusBarIndex -= 1
                    UndoableChanges.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(sbb, sbb.ParentBusBar.BusBarElements, Nothing))
                    UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(sbb, NewParentBusBar.BusBarElements, Nothing, "", NewParentBusBarIndex))
                    sbb.ParentBusBar.BusBarElements.Remove(sbb)
                    NewParentBusBar.BusBarElements.Insert(NewParentBusBarIndex, sbb)
                    If NewItemIndexIncrement Then NewParentBusBarIndex += 1
                End If
            Next
            Dim command = New ElementCommand(UndoableChanges, "MoveBusBar")
            command.ActiveNodeBeforeExecution = ActivePinakas
            command.ActiveNodeAfterExecution = ActivePinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = ActiveBusBarElement
            command.SelectedBusBarElementAfterExecution = SelectedBusBarElements
            command.ReloadBusBarElements = True
            command.Executed = True
            Return command
        End Function

        ''' <summary>
        ''' The name is numbered from the main busbar's sub-busbar count plus one. The new busbar
        ''' takes its phases and pinakas from ParentBusBar and is inserted at Index; it becomes the
        ''' active element after execution.
        ''' </summary>
        Public Function InsertBusBarCommand(Index As Integer, ParentBusBar As Elements.BusBar) As ElementCommand
            Dim UndoableChanges As New List(Of UndoableChange)
            Dim SubBusBar As New Elements.BusBar(ParentBusBar, Project.ElectricalSettings)
            SubBusBar.Name = $"{Me("NewBusBarName")} {ActivePinakas.MainBusbar.GetSubBusBars.Count + 1}"
            SubBusBar.Phases = ParentBusBar.Phases
            SubBusBar.SetPinakas(ParentBusBar.Pinakas)
            UndoableChanges.Add(VelmeMex.Undo.UndoableChange.AddToList(SubBusBar, ParentBusBar.BusBarElements, Nothing, "", Index))
            Dim command = New ElementCommand(UndoableChanges, "UndoInsertBusBar")
            command.ActiveNodeBeforeExecution = ParentBusBar.Pinakas
            command.ActiveNodeAfterExecution = ParentBusBar.Pinakas
            command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
            command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            command.ActiveBusbarElementAfterExecution = SubBusBar
            command.ReloadBusBarElements = True
            Return command
        End Function

#End Region

#End Region

    End Class
End Namespace
