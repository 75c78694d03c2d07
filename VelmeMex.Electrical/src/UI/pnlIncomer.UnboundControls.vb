' Populates and refreshes the unbound controls of the incomer panel for the pinakas currently
' active in the owning distribution panel. Every value is read live through _pnlDistribution, so
' each refresh reflects the current project and pinakas. UpdateUnboundControls drives the
' surge-protection (SPD) checks and labels and calls IncomerCircuitProtectiveDeviceFullName for
' the backup-protection text. UpdateTabSecondaryIncomer fills the extra-incomer selector and then
' rebuilds the list of insertion points. RefreshFeederCircuitProtectiveDevice describes the device
' feeding the incomer cable. The ribbon toolset is built lazily on first access, and every UI text
' passes through Strings.
Imports PowerTools
Imports VelmeMex.Data
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.PowerTools
Imports VelmeMex.Geometry.Extensions
Imports VelmeMex.Localization
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Economy
Imports VelmeMex.TSystem
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.Models
Imports VelmeMex.FileSystem
Imports VectorDraw.Geometry

Namespace UI
    Partial Public Class pnlIncomer
        Inherits System.Windows.Forms.UserControl
        Implements IDistributionControl, VelmeMex.Undo.IDataChanger, VelmeMex.WindowsForms.Toolsets.IHasToolSet, VelmeMex.WindowsForms.ILocalizable, VelmeMex.WindowsForms.IRaisesGenericEvent, VelmeMex.WindowsForms.IReceivesActions

        ''' <summary>
        ''' Raised by UpdateMyToolset so that the host redraws this control's ribbon.
        ''' </summary>
        Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

        ''' <summary>
        ''' The ToolSet of this form
        ''' </summary>
        ''' <remarks></remarks>
        Private WithEvents _toolSet As VelmeMex.WindowsForms.Toolsets.Toolset

#Region "Construction & Dispose"


        ''' <summary>
        ''' Explicit reference to Settings
        ''' </summary>
        ''' <remarks></remarks>
        Protected ReadOnly Property _ES As Settings
            Get
                ' Not cached: each access reads the project's settings afresh, so a project change
                ' is picked up without resetting this control.
                Return _pnlDistribution.Project.ElectricalSettings
            End Get
        End Property

        ''' <summary>
        ''' Explicit reference to Surge Settings
        ''' </summary>
        ''' <remarks></remarks>
        Protected ReadOnly Property _SurgeSettings As SurgeProtectionSettings
            Get
                ' Read fresh on each access, as with _ES; UpdateUnboundControls reads
                ' IsSurgeProtectionMandatory through it many times in one pass.
                Return _pnlDistribution.Project.SurgeProtectionSettings
            End Get
        End Property

#End Region

        Private ReadOnly Property ActiveProject As ElectricalProject
            Get
                Return _pnlDistribution.Project
            End Get
        End Property

        Private ReadOnly Property ActivePinakas As VelmeMex.Electrical.Elements.Pinakas
            Get
                Return _pnlDistribution.ActivePinakas
            End Get
        End Property


        Private Property ActiveExtraCircuit As VelmeMex.Electrical.Elements.Circuit
            Get
                ' Each combo entry is an XComboItem wrapping the circuit, so the selected entry is
                ' unwrapped and cast back to Circuit; with no selection the result is Nothing.
                Return If(cbSelectExtraIncomer.SelectedItem Is Nothing, Nothing, CType(CType(cbSelectExtraIncomer.SelectedItem, XComboItem).Item, Elements.Circuit))
            End Get
            Set(value As VelmeMex.Electrical.Elements.Circuit)
                ' Matching uses reference identity (Is), not equality. If no entry wraps the given
                ' circuit, the current selection is left unchanged.
                For Each item As XComboItem In cbSelectExtraIncomer.Items
                    If value Is item.Item Then
                        cbSelectExtraIncomer.SelectedItem = item
                        Exit For
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Fills the Secondary Incomers Combo Box with the extra incomer circuits of this pinakas
        ''' and selects the first one if none is selected
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub UpdateTabSecondaryIncomer()
            ' The list is rebuilt from scratch each time, so circuits removed from the pinakas
            ' disappear and entry order follows ExtraIncomerCircuits.
            cbSelectExtraIncomer.Items.Clear()
            For Each c As Elements.Circuit In ActivePinakas.ExtraIncomerCircuits
                cbSelectExtraIncomer.Items.Add(New XComboItem(c.Load.FeedingSource.NameWithData, c))
            Next
            ' Selects the first extra incomer only when the list is non-empty and nothing is
            ' selected, so an empty list leaves the selection as Nothing.
            If ActivePinakas.ExtraIncomerCircuits.Count > 0 AndAlso cbSelectExtraIncomer.SelectedItem Is Nothing Then
                cbSelectExtraIncomer.SelectedItem = cbSelectExtraIncomer.Items(0)
            End If
            ' The insertion-point list depends on the current busbar layout, so it is rebuilt
            ' together with the incomer list.
            UpdateComboBoxes()
        End Sub

        ''' <summary>
        ''' Fills the combo box with the busbar elements after which an extra incomer can be placed
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub UpdateComboBoxes()
            cbExtraIncomerAfterSLNo.Items.Clear()
            ' The incomer circuit is inserted at index 0, so it is offered as the first possible
            ' insertion point, ahead of the recursive busbar walk order.
            Dim elements As ExtendedList(Of Elements.BusbarElement) = ActivePinakas.MainBusbar.GetBusBarElementsRecursive
            elements.Insert(0, ActivePinakas.IncomerCircuit)
            For Each element As Elements.BusbarElement In elements
                Dim circuit As Elements.Circuit = TryCast(element, Elements.Circuit)
                ' A circuit is skipped when it is not an incomer, sits on a busbar that is neither
                ' the main busbar nor a coupler, and is not the last circuit on its busbar. Every
                ' other circuit falls through to the Else branch and is listed.
                If circuit IsNot Nothing AndAlso Not circuit.IsIncomer AndAlso Not circuit.ParentBusBar.IsMainBusBar AndAlso Not circuit.ParentBusBar.IsCoupler AndAlso Not circuit.IsLastCircuitOnBusBar Then
                Else
                    Dim busBar As Elements.BusBar = TryCast(element, Elements.BusBar)
                    ' Busbars that are not couplers are never listed. A coupler busbar is listed
                    ' only while it has no circuits. Elements that are neither circuits nor
                    ' busbars are always listed.
                    If busBar IsNot Nothing AndAlso (Not busBar.IsCoupler OrElse busBar.GetCircuits.Count > 0) Then
                        Continue For
                    End If
                    Dim parentName As String = ""
                    If element.ParentBusBar IsNot Nothing Then parentName = String.Format(" ({0})", element.ParentBusBar.Name)
                    ' The item value is the element's SingleLineNo, not the element itself. For
                    ' example, element 5 named C1 on busbar B2 shows as "5 - C1 (B2)"; with no
                    ' parent busbar the suffix is omitted.
                    cbExtraIncomerAfterSLNo.Items.Add(New XComboItem(String.Format("{0} - {1}{2}", element.SingleLineNo, element.Name, parentName), element.SingleLineNo))
                End If
            Next
        End Sub

        Private Sub RefreshFeederCircuitProtectiveDevice()
            If ActivePinakas Is Nothing Then Return
            ' The feeder is the circuit at the supply end of this pinakas' incomer cable. A feeder
            ' whose role is Incomer means no outgoing circuit of another pinakas feeds the cable.
            Dim feeder As Elements.Circuit = ActivePinakas.IncomerCircuit.Cable.FeederCircuit
            If feeder.Role = Elements.Circuit.Roles.Incomer Then
                ' With no parent node, the exclamation picture and the unrecognised-source
                ' warning are shown.
                If ActivePinakas.ParentNode IsNot Nothing Then
                    ' A pinakas attached directly to the project's PPC node is fed by the supply;
                    ' the label lists the supply number, kVA, meter fuse, main-board fuse and
                    ' cable section from the electrical settings.
                    If ActivePinakas.ParentNode.Equals(ActiveProject.PPCNode) Then
                        Dim supply As PPCSupply = _ES.PPCSupply
                        LabelProtectiveDevice.Text = String.Format("{0} {1}{2}", Strings("LabelWarning1b"), vbCrLf, vbCrLf) &
                            String.Format("{0} : {1}{2} ", Strings("strPPC_No"), supply.No, vbCrLf) &
                            String.Format("{0} : P={1:N0} kVA {2}", Strings("strPower"), supply.kVA, vbCrLf) &
                            String.Format("{0} :  In = {1:N0} A{2}", Strings("strMeterFuse"), supply.PPC_In_FuseLink, vbCrLf) &
                            String.Format("{0} :  In = {1:N0} A{2}", Strings("strMainBoardFuse"), supply.CustomerIn, vbCrLf) &
                            String.Format("{0}:{1}mm2", Strings("strSupplyCable"), supply.Customer_Cable)
                        PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage("electrical\energymeter.png")
                    ElseIf ActivePinakas.ParentPinakas Is Nothing Then
                        Dim ratedValue As Double = 0
                        If ActivePinakas.IsParentNodeTransformer(ratedValue) Then
                            ' The transformer picture is copied from PictureBox4 rather than
                            ' loaded from a file.
                            PictureBox3.Image = PictureBox4.Image
                            LabelProtectiveDevice.Text = String.Format("Η αρχή του καλωδίου είναι το δευτερεύον του Μ/Σ{0}Η πρώτη Π.Δ. είναι ο Δ.Ι. στην άφιξη του παρόντος πίνακα{1}Η δεύτερη είναι η Π.Δ. στο πρωτεύον του Μ/Σ", vbCrLf, vbCrLf)
                        Else
                            PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_128.png")
                            LabelProtectiveDevice.Text = String.Format("{0}{1}{2}", Strings("LabelWarning2a"), vbCrLf, Strings("LabelWarning2b"))
                        End If
                    Else
                        ' A parent pinakas exists, yet the cable's feeder is still an incomer;
                        ' this case gets the red exclamation and its own warning.
                        PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_128_red.png")
                        LabelProtectiveDevice.Text = String.Format("{0}{1}{2}", Strings("LabelWarning3a"), vbCrLf, Strings("LabelWarning3b"))
                    End If
                Else
                    PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_128.png")
                    LabelProtectiveDevice.Text = String.Format("{0}{1}{2}", Strings("LabelWarning2a"), vbCrLf, Strings("LabelWarning2b"))
                End If
            Else
                ' Without overcurrent material, the picture and label fall back to the
                ' LabelWarning5 message.
                If feeder.OvercurrentMaterial IsNot Nothing Then
                    PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage(feeder.OvercurrentMaterial.ImageFileName)
                    ' Only Fuse, MCB, MCCB and ACB set label text. For any other device type, the
                    ' image is updated but the label keeps its previous text.
                    Select Case feeder.OvercurrentMaterial.ProtectiveDevice
                        Case Material.ProtectiveDeviceTypes.Fuse
                            LabelProtectiveDevice.Text = String.Format("{0}.{1}{2}", feeder.Pinakas.ShortName, feeder.OvercurrentMaterial.Attribute1, vbCrLf) &
                                String.Format("{0}", feeder.FuseFullName)
                        Case Material.ProtectiveDeviceTypes.MCB
                            LabelProtectiveDevice.Text = String.Format("{0}.{1}{2}", feeder.Pinakas.ShortName, feeder.OvercurrentMaterial.Attribute1, vbCrLf) &
                                String.Format("{0}", feeder.MCBFullName)
                        Case Material.ProtectiveDeviceTypes.MCCB, Material.ProtectiveDeviceTypes.ACB
                            LabelProtectiveDevice.Text = String.Format("{0}.{1}{2}", feeder.Pinakas.ShortName, feeder.OvercurrentMaterial.Attribute1, vbCrLf) &
                                String.Format("{0}{1}", feeder.MCCBFullName, vbCrLf) &
                                String.Format("{0}{1}", feeder.MCCBSettingCurrent, vbCrLf)
                            ' ACB devices are also cast to MCCBSettings, so both types need
                            ' settings of that class for the I1 comparison.
                            Dim switchSettings As Elements.MCCBSettings = CType(feeder.OvercurrentMaterial.Settings, Elements.MCCBSettings)
                            ' Compares the pinakas design current with the feeder's I1 setting.
                            ' For example, Ib 80 A against I1 100 A appends LabelWarning4a with a
                            ' green LED; Ib 100 A or more appends the two-part warning with a red
                            ' LED.
                            If ActivePinakas.Ib < switchSettings.I1 Then
                                LabelProtectiveDevice.Text &= String.Format("{0}", Strings("LabelWarning4a"))
                                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelProtectiveDevice, Color.Green, True, ContentAlignment.MiddleLeft)
                            Else
                                LabelProtectiveDevice.Text &= String.Format("{0}{1}{2}", Strings("LabelWarning4b"), vbCrLf, Strings("LabelWarning4c"))
                                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(LabelProtectiveDevice, Color.Red, True, ContentAlignment.MiddleLeft)
                            End If
                    End Select
                Else
                    PictureBox3.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_128.png")
                    LabelProtectiveDevice.Text = String.Format("{0}{1}{2}", Strings("LabelWarning5a"), vbCrLf, Strings("LabelWarning5b"))
                End If
            End If
        End Sub

        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
        End Sub

        Public ReadOnly Property IncomerCircuitProtectiveDeviceFullName As String
            Get
                Dim circuit As Elements.Circuit = ActivePinakas.IncomerCircuit
                Dim fullName As String = ""
                ' Callers must ensure OvercurrentMaterial is not Nothing; UpdateUnboundControls
                ' checks it before using this property.
                Select Case circuit.OvercurrentMaterial.ProtectiveDevice
                    Case Material.ProtectiveDeviceTypes.MCB
                        fullName = circuit.MCBFullName
                    Case Material.ProtectiveDeviceTypes.MCCB, Material.ProtectiveDeviceTypes.ACB
                        fullName = circuit.MCCBFullName
                    Case Material.ProtectiveDeviceTypes.Fuse
                        ' Fuses are described inline. For example, I_cu 50 and In 63 give
                        ' "<overcurrent>, 50 kA,  In = 63 A". Device types not listed give an
                        ' empty string.
                        fullName = String.Format("{0}, {1:N0} kA,  In = {2:N0} A", circuit.Overcurrent, circuit.OvercurrentMaterial.LibMaterial.I_cu, circuit.In)
                End Select
                Return fullName
            End Get
        End Property

        Public ReadOnly Property ActiveIncomerCircuit As Elements.Circuit
            Get
                ' The bottom tab decides the circuit: on the incomer tab it is the main incomer;
                ' otherwise it is the extra incomer selected in the combo, which may be Nothing.
                If UltraTabControlBottom.SelectedTab Is tabIncomer.Tab Then
                    Return ActivePinakas.IncomerCircuit
                Else
                    Return ActiveExtraCircuit
                End If
            End Get
        End Property

        Public ReadOnly Property ToolSet As VelmeMex.WindowsForms.Toolsets.Toolset Implements IHasToolSet.ToolSet
            Get
                ' Built once on first access and cached in _toolSet; later calls return the same
                ' instance with its tab and groups.
                If _toolSet Is Nothing Then
                    _toolSet = New VelmeMex.WindowsForms.Toolsets.Toolset(New VelmeMex.WindowsForms.Toolsets.Toolset() {})
                    _toolSet.Ribbon.AddTabs(New VelmeMex.WindowsForms.Toolsets.RibbonTab() {New VelmeMex.WindowsForms.Toolsets.RibbonTab("TabElectricalDistribution", "", "", True)})
                    Dim materialsGroup As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("Materials", Strings("ToolMaterials"))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("AddMaterial", "", Strings("ToolTipAddMaterial"), "Common\Add.png", "Common\Add.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("EditMaterial", "", Strings("ToolTipEditMaterial"), "Common\pencil_16.png", "Common\pencil_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("DeleteMaterial", "", Strings("ToolTipDeleteMaterial"), "Common\Delete.png", "Common\Delete.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("MoveMaterialUp", "", Strings("ToolTipMaterialMoveUp"), "Common\ArrowBlueUp16.png", "Common\ArrowBlueUp16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("MoveMaterialDown", "", Strings("ToolTipMaterialMoveDown"), "Common\ArrowBlueDown16.png", "Common\ArrowBlueDown16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    Dim fromLibButton As New VelmeMex.WindowsForms.Toolsets.Button("MaterialsFromLib", "", Strings("ToolTipMaterialsFromLib"), "Common\LibraryBrowse16.png", "Common\LibraryBrowse16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True)
                    ' Flagged as first in group, so the library tools start a new run within the
                    ' Materials group after the five editing buttons.
                    fromLibButton.IsFirstInGroup = True
                    materialsGroup.AddTool(fromLibButton)
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("MaterialsToLib", "", Strings("ToolTipMaterialsToLib"), "Common\LibrarySave16.png", "Common\LibrarySave16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    materialsGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("MaterialProperties", "", Strings("ToolTipMaterialProperties"), "Common\property_hand_16.png", "Common\property_hand_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    Dim cableGroup As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("CircuitCable", Strings("GroupCables"))
                    cableGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("CableProperties", Strings("ToolCableProperties"), Strings("ToolTipCableProperties"), "Common\cable16.png", "Common\cable32.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", True, True))
                    cableGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("CableData", Strings("ToolCableData"), Strings("ToolTipCableData"), "Common\application_form_16.png", "Common\application_form_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    cableGroup.AddTool(New VelmeMex.WindowsForms.Toolsets.Button("CableReport", Strings("ToolCableReport"), Strings("ToolTipCableReport"), "Common\document-view-plain.png", "Common\document-view-plain32.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Normal, "", True, True))
                    ' The keys given to each button ("AddMaterial", "CableProperties" and so on)
                    ' identify the tools; the Strings values supply only display text and
                    ' tooltips.
                    _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(New VelmeMex.WindowsForms.Toolsets.RibbonGroup() {materialsGroup, cableGroup})
                End If
                Return _toolSet
            End Get
        End Property

        Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            ' Whatever tool key and state change arrive, the host is asked to redraw the same
            ' toolset, passing False.
            RaiseEvent UpdateVisualisedToolset(ToolSet, False)
        End Sub

#Region "UpdateUnboundControls"
        ''' <summary>
        ''' Fills the Building Location combo box for the selection of SPD type (of main pinako) 
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub FillComboBoxes()

            ' Entries are added in a fixed order and each stores its enum value.
            ' UpdateUnboundControls treats the first three locations as low lightning risk (a T2
            ' arrester is acceptable) and every other location as needing Type1.
            With cbBuildingLocation.Items
                .Clear()
                .Add(New XComboItem(Strings("optBuildingLocation1"), Settings.BuilingLocationForSPDType.UrbanWithHighBuildings))
                .Add(New XComboItem(Strings("optBuildingLocation2"), Settings.BuilingLocationForSPDType.UrbanWithManySupplyPoints))
                .Add(New XComboItem(Strings("optBuildingLocation3"), Settings.BuilingLocationForSPDType.UrbanUnderGroundCable))
                .Add(New XComboItem(Strings("optBuildingLocation4"), Settings.BuilingLocationForSPDType.SemiUrbanWithFewConnections))
                .Add(New XComboItem(Strings("optBuildingLocation5"), Settings.BuilingLocationForSPDType.RuralWithFewConnections))
            End With
        End Sub

        Public Sub UpdateUnboundControls()
            ' The manual check box is offered only for three-phase pinakes.
            CheckManually1.Visible = ActivePinakas.Phases = 3
            ' The text box and the label are mutually exclusive: a user-set single-line number is
            ' edited in the box, otherwise it is shown in the label.
            TextSingleLineNoByUser.Visible = ActivePinakas.IncomerCircuit.SingleLineNoFlag
            LabelSingleLineNo.Visible = Not ActivePinakas.IncomerCircuit.SingleLineNoFlag
            ' All optional groups and warning labels are hidden first and then re-shown case by
            ' case below, so repeated calls never leave a stale warning visible.
            GroupSPDTypeMainPanel.Visible = False
            GroupSPDTypeSubPanel.Visible = False
            GroupSPDOptionalMainPanel.Visible = False
            LabelBoundInfoSubPanel.Visible = False
            LabelBoundExclamationSubPanel.Visible = False
            LabelErrorSPDTypeForMainPanel.Visible = False
            LabelErrorSPDTypeForSubPanel.Visible = False
            LabelErrorSPDConnection.Visible = False
            LabelSPDConnectionGreenLed.Visible = False
            LabelInfoSPDTypeForSubPanel.Visible = _SurgeSettings.IsSurgeProtectionMandatory
            LabelInfoDistanceOfSubPanel.Visible = _SurgeSettings.IsSurgeProtectionMandatory
            ' When surge protection is not mandatory, the optional-SPD group is shown; the
            ' mandatory-only info labels above are hidden in that case.
            If Not _SurgeSettings.IsSurgeProtectionMandatory Then GroupSPDOptionalMainPanel.Visible = True
            If VelmeMex.Applications.Application.Current.Language = "Greek" Then
                LabelInfoSPDConnection.Text = String.Format("Ο απαγωγέας πρέπει να συνδέεται μετά τον γενικό διακόπτη{0}μετά τις γενικές ασφάλειες (αν υπάρχουν){1}και πριν το ΔΔΡ (αν υπάρχει)", vbCrLf, vbCrLf)
            Else
                LabelInfoSPDConnection.Text = String.Format("The arrester must be connected after the main switch{0}after the general fuses (if any){1}and before the RCD (if any)", vbCrLf, vbCrLf)
            End If
            Dim hasSPD As Boolean = ActivePinakas.HasSPD
            ' The SPD data, installation and backup groups appear only when the pinakas has an
            ' SPD; later blocks fill their labels under the same condition.
            GroupSPDBasicData.Visible = hasSPD
            GroupSPDInstallation.Visible = hasSPD
            GroupSPDBackupProtection.Visible = hasSPD
            ' Nothing when there is no main low-voltage pinakas under PPCNode.
            Dim mainPinakas As Elements.Pinakas = If(ElectricalProject.GetMainLowVoltagePinakes(ActiveProject.PPCNode).Count > 0, ElectricalProject.GetMainLowVoltagePinakes(ActiveProject.PPCNode)(0), Nothing)
            ' A main low-voltage pinakas under the PPC node gets the main-panel checks. Any other
            ' pinakas, including one with no parent, is treated as a sub-panel.
            If ElectricalProject.GetMainLowVoltagePinakes(ActiveProject.PPCNode).Contains(ActivePinakas) Then
                ' The main-panel group is visible only when protection is mandatory, but the error
                ' label below is set in either case.
                GroupSPDTypeMainPanel.Visible = _SurgeSettings.IsSurgeProtectionMandatory
                Select Case _SurgeSettings.BuildingLocationEnum
                    ' Urban locations are low risk: the only error raised is a missing SPD, and
                    ' any installed SPD type is accepted.
                    Case Settings.BuilingLocationForSPDType.UrbanWithHighBuildings, Settings.BuilingLocationForSPDType.UrbanWithManySupplyPoints, Settings.BuilingLocationForSPDType.UrbanUnderGroundCable
                        If VelmeMex.Applications.Application.Current.Language = "Greek" Then
                            LabelInfoSPDTypeForMainPanel.Text = String.Format("Μικρός κίνδυνος από άμεσο κεραυνικό πλήγμα{0}Κατ'ελέχιστον  επιλέγεται Απαγωγός Τ2", vbCrLf)
                        Else
                            LabelInfoSPDTypeForMainPanel.Text = String.Format("Small risk of direct lightning strike{0}T2 arrester is best chosen", vbCrLf)
                        End If
                        If Not hasSPD Then
                            LabelErrorSPDTypeForMainPanel.Visible = True
                            LabelErrorSPDTypeForMainPanel.Text = String.Format("{0} : {1}", consWarning1a, ActivePinakas.ShortName)
                        End If
                    Case Else
                        If VelmeMex.Applications.Application.Current.Language = "Greek" Then
                            LabelInfoSPDTypeForMainPanel.Text = String.Format("Μεγάλος κίνδυνος από άμεσο κεραυνικό πλήγμα{0}Απαραίτητα επιλέγεται Απαγωγός Τ1", vbCrLf)
                        Else
                            LabelInfoSPDTypeForMainPanel.Text = String.Format("High risk of direct lightning strike{0}T1 arrester must be selected", vbCrLf)
                        End If
                        If Not hasSPD Then
                            LabelErrorSPDTypeForMainPanel.Visible = True
                            LabelErrorSPDTypeForMainPanel.Text = String.Format("{0} : {1}", consWarning1a, ActivePinakas.ShortName)
                        Else
                            ' For high-risk locations an installed SPD must be Type1; any other
                            ' type shows consWarning1b instead of the pinakas name.
                            If ActivePinakas.SPDType <> Material.SPDTypes.Type1 Then
                                LabelErrorSPDTypeForMainPanel.Visible = True
                                LabelErrorSPDTypeForMainPanel.Text = consWarning1b
                            End If
                        End If
                End Select
            Else
                GroupSPDTypeSubPanel.Visible = True
                LabelBoundInfoSubPanel.Visible = Not _SurgeSettings.IsSurgeProtectionMandatory
                LabelBoundExclamationSubPanel.Visible = _SurgeSettings.IsSurgeProtectionMandatory
                If ActivePinakas.ParentPinakas IsNot Nothing Then
                    ' Reports the incomer cable length as the sub-panel's distance from its
                    ' parent, with two decimals; for example, 12.345 shows as 12.35.
                    LabelInfoDistanceOfSubPanel.Text = String.Format("Απόσταση υποπίνακα : {0} από πίνακα παροχής : {1} είναι {2:N2} m", ActivePinakas.ShortName, ActivePinakas.ParentPinakas.ShortName, ActivePinakas.IncomerCable.Length)
                Else
                    LabelInfoDistanceOfSubPanel.Text = "Δεν βρέθηκε πατέρας πίνακας !!!"
                End If
                ' Type checks for sub-panels run only when protection is mandatory; an installed
                ' SPD must then be Type2.
                If _SurgeSettings.IsSurgeProtectionMandatory Then
                    If VelmeMex.Applications.Application.Current.Language = "Greek" Then
                        LabelInfoSPDTypeForSubPanel.Text = String.Format("ΕΛΟΤ 60364.534.4.1{0}Σε δευτερεύοντα κυκλώματα διαναμής π.χ υποπίνακες{1}Απαραίτητα επιλέγεται Απαγωγός Τ2", vbCrLf, vbCrLf)
                    Else
                        LabelInfoSPDTypeForSubPanel.Text = String.Format("ELOT 60364.534.4.1{0}In secondary distribution circuits e.g. subpanels{1}A T2 arrester must be selected", vbCrLf, vbCrLf)
                    End If
                    If Not hasSPD Then
                        LabelErrorSPDTypeForSubPanel.Visible = True
                        LabelErrorSPDTypeForSubPanel.Text = String.Format("{0} : {1}", consWarning2a, ActivePinakas.ShortName)
                    Else
                        If ActivePinakas.SPDType <> Material.SPDTypes.Type2 Then
                            LabelErrorSPDTypeForSubPanel.Visible = True
                            LabelErrorSPDTypeForSubPanel.Text = consWarning2b
                        End If
                    End If
                End If
            End If
            If hasSPD Then
                ' The connection rule is checked by the pinakas; success shows the green-LED
                ' label, failure the error label.
                If ActivePinakas.HasSPDConnectedAfterMainSwitchAndFuses Then
                    LabelSPDConnectionGreenLed.Text = "Ισχύει, βλέπε μονογραμμικό άφιξης"
                    LabelSPDConnectionGreenLed.Visible = True
                Else
                    LabelErrorSPDConnection.Visible = True
                End If
            End If
            If hasSPD Then
                ' Guards IncomerCircuitProtectiveDeviceFullName, which needs the incomer's
                ' overcurrent material; without it the label shows only "!!!".
                If ActivePinakas.IncomerCircuit.OvercurrentMaterial IsNot Nothing Then
                    LabelInfoSPDBackupOCPD.Text = String.Format("Η backup προστασία του απαγωγού από υπερένταση γίνεται{0} από την προστατευτική διάταξη στην άφιξη του πίνακα : {1}", vbCrLf, IncomerCircuitProtectiveDeviceFullName)
                Else
                    LabelInfoSPDBackupOCPD.Text = "!!!"
                End If
            End If
            If hasSPD Then
                ' The rating labels are cleared first, so an SPD without library details shows
                ' blanks rather than values from a previous pinakas.
                LabelSPDImax.Text = ""
                LabelSPDIimp.Text = ""
                LabelSPDUp.Text = ""
                LabelSPDUc.Text = ""
                Dim spd As Elements.SwitchgearMaterial = ActivePinakas.SPDObject
                If spd IsNot Nothing Then
                    If spd.LibMaterialDetails IsNot Nothing Then
                        LabelSPDImax.Text = String.Format("Imax={0:N0} kA", spd.LibMaterialDetails.RatedValue)
                        LabelSPDIimp.Text = String.Format("Iimp={0:N0} kA", spd.LibMaterialDetails.RatedValue)
                    End If
                    If spd.LibMaterial IsNot Nothing Then
                        LabelSPDUp.Text = String.Format("Up={0:N0} V", spd.LibMaterial.SPD_Up)
                        LabelSPDUc.Text = String.Format("Uc={0:N0} V", spd.LibMaterial.SPD_Uc)
                        ' The choice uses the enum name: any SPD type whose name contains "Type1"
                        ' shows Iimp and hides Imax, and every other type does the reverse.
                        ' Without LibMaterial these visibilities keep their previous state.
                        LabelSPDIimp.Visible = spd.LibMaterial.SPDType.ToString().Contains("Type1")
                        LabelSPDIimp0.Visible = spd.LibMaterial.SPDType.ToString().Contains("Type1")
                        LabelSPDImax.Visible = Not spd.LibMaterial.SPDType.ToString().Contains("Type1")
                        LabelSPDImax0.Visible = Not spd.LibMaterial.SPDType.ToString().Contains("Type1")
                    End If
                End If
            End If
            ShowHide_Ib_Imax_Labels()
        End Sub

#End Region

#Region "File Names"

        Default Public ReadOnly Property ReportFileName(ByVal title As String) As String
            Get
                ' Default indexed property. Project code P01, pinakas DB1 and title Cables give
                ' "P01_DB1_Cables", which is then passed through RemoveBadCharactersFromFileName.
                Return RemoveBadCharactersFromFileName(String.Format("{0}_{1}_{2}", ActiveProject.Code, ActivePinakas.ShortName, title))
            End Get
        End Property

#End Region

#Region "Strings"

        Private ReadOnly Property Strings(ByVal name As String, ByVal ParamArray param() As String) As String
            Get
                ' Without _Controls, the lookup does not fail; the key is echoed, so
                ' Strings("ToolMaterials") returns "ToolMaterials not found" and the missing entry
                ' shows up in the UI.
                If _Controls IsNot Nothing Then
                    Return _Controls.GetMergedString(name, param)
                Else
                    Return String.Format("{0} not found", name)
                End If
            End Get
        End Property

#End Region

    End Class
End Namespace
