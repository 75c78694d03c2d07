' Fills and shows or hides the controls of the node-data panel for whichever distribution node,
' source or solar element is active in the owning distribution view held in _pnlDistribution.
' FillComboBoxes and UpdateComboWithPinakes build selector lists from the project's node tree, the
' building's floors and the shared description library. EnableDisableControls reads the selected
' tree node and the Active* properties and picks one of three layouts: the PV string grid, the
' panels grid, or the per-element group boxes with their warning panels. EnableDisableTools
' enables the material buttons of the ribbon that ToolSet builds once on first use. The two grid
' initialisers lay out column groups, and the two drawing methods blank the shared drawing and
' show the model's table image. The _lChangeByCode field is True only while code itself assigns a
' combo selection.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Data
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Math.Util
Imports VelmeMex.NationalStandards
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets


Namespace UI

Partial Public Class pnlNodeData
    Inherits UserControl
    Implements IDistributionControl
    Implements VelmeMex.Undo.IDataChanger
    Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements VelmeMex.WindowsForms.IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.IReceivesActions

#Region "Methods: Fill Combo Boxes"


    ''' <summary>
    ''' The parent panel combo is rebuilt only when ActiveNode is set. The floor, panel-type and
    ''' solar description combos are rebuilt on every call, whatever node is active.
    ''' </summary>
    Private Sub FillComboBoxes()
        If ActiveNode IsNot Nothing Then
            ' A node with no parent gets a list holding only the "-" placeholder bound to Nothing,
            ' and that placeholder is selected.
            If ActiveNode.ParentNode Is Nothing Then
                cbParentPanel.Items.Clear()
                cbParentPanel.Items.Add(New XComboItem("-", Nothing))
                ' The flag is raised just around the assignment and lowered right after it, so it
                ' is True only for this code-made selection.
                _lChangeByCode = True
                cbParentPanel.SelectedItem = cbParentPanel.Items(0)
                _lChangeByCode = False
            Else
                Dim activeItem As XComboItem = Nothing
                cbParentPanel.Items.Clear()
                ' The project's PPC node always comes first, because the loop below only walks its
                ' descendants and would not list it.
                cbParentPanel.Items.Add(New XComboItem(_pnlDistribution.Project.PPCNode.ShortName, _pnlDistribution.Project.PPCNode))
                If ActiveNode.ParentNode.Equals(_pnlDistribution.Project.PPCNode) Then
                    activeItem = cbParentPanel.Items(0)
                End If
                ' The active node's whole subtree is collected first so that none of its
                ' descendants can be offered as its new parent, which would make a cycle in the
                ' tree.
                Dim lAllSubPanels As IList(Of DistributionNode) = ActiveNode.GetSubNodesRecursive
                For Each node As DistributionNode In _pnlDistribution.Project.PPCNode.GetSubNodesRecursiveAlphabeticallySorted
                    ' Each candidate is dropped if it is the active node or one of its
                    ' descendants. Example: with PPC > A > B > C and A active, the list holds PPC
                    ' plus every sorted node other than A, B and C.
                    If (Not lAllSubPanels.Contains(node)) And Not node.Equals(ActiveNode) Then
                        ' GetType Is compares exact types, so this only applies when the current
                        ' parent is exactly Transformer. Then medium-voltage Pinakas candidates
                        ' are skipped, leaving low-voltage pinakes and other node types.
                        If ActiveNode.ParentNode.GetType Is GetType(Elements.Transformer) AndAlso
                            node.GetType Is GetType(Pinakas) AndAlso
                            DirectCast(node, Pinakas).NodeVoltageType = NodeTypeID.MediumVoltage Then Continue For
                        Dim item As New XComboItem(node.ShortName, node)
                        cbParentPanel.Items.Add(item)
                        ' The entry for the current parent is remembered. If that parent was
                        ' filtered out, activeItem stays Nothing and no selection is assigned
                        ' below.
                        If ActiveNode.ParentNode.Equals(node) Then
                            activeItem = item
                        End If
                    End If
                Next
                If Not activeItem Is Nothing Then
                    _lChangeByCode = True
                    cbParentPanel.SelectedItem = activeItem
                    _lChangeByCode = False
                End If
            End If
        End If
        ' The floor list starts with the "-" placeholder bound to Nothing, then one entry per
        ' floor in the building's own order.
        With CbInstLEVELID
            .Items.Clear()
            .Items.Add(New XComboItem("-", Nothing))
            Dim myFloors As List(Of Floor) = _pnlDistribution.Project.Building.Floors.ToList
            myFloors.ForEach(Sub(f As Floor) .Items.Add(New XComboItem(f.ShortName, f)))
        End With

        CbInstType.Items.Clear()
        ' Panel types are added as plain text strings, not XComboItem, so this combo's choice
        ' comes back as text rather than as a Description object.
        Dim lDescriptions = Descriptions.SharedLib.GetDescriptions(Descriptions.CategorySelectors.PanelTypes).ToList
        lDescriptions.ForEach(Sub(d As Description) CbInstType.Items.Add(d.Text))

        CbNodeDescription.Items.Clear()
        ' The node description combo is filled from the Solar category, also as plain text.
        Dim lDesc = Descriptions.SharedLib.GetDescriptions(Descriptions.CategorySelectors.Solar).ToList
        lDesc.ForEach(Sub(d As Description) CbNodeDescription.Items.Add(d.Text))

    End Sub


    ''' <summary>
    ''' The user selects the source from which the cable will feed the 
    ''' current active node. If that source has an incomer pinakas, the must be selected
    ''' as the active node's parent. This method decides which pinakes of the source
    ''' will be visible or not
    ''' </summary>
    Private Sub UpdateComboWithPinakes(mySource As Source)
        ' The list always starts with the "-" placeholder bound to Nothing, so "no source pinakas"
        ' can be chosen for any source.
        With cbSourcePinakas.Items
            .Clear()
            .Add(New XComboItem("-", Nothing))
            ' Medium-voltage generators get the medium-voltage pinakes of the whole PPC tree,
            ' sorted by ShortName.
            If TypeOf mySource Is MVGenerator Then
                'Αν π.χ. αφετηριακό σημείο είναι η ΔΕΗ, είναι πιθανόν το ΜΟΓΥ να τροφοδοτεί
                'απευθείας τον ΓΠΑ του έργου
                Dim lAlreadConnectedSources As IEnumerable(Of Pinakas) = _pnlDistribution.Project.PPCNode.GetMediumVoltagePinakesRecursive.Sort("ShortName", ListSortDirection.Ascending)
                lAlreadConnectedSources.ToList.ForEach(Sub(p As Pinakas) .Add(New XComboItem(p.ShortName, p)))
            Else
                ' Every other source type gets the low-voltage pinakes of the PPC tree, sorted the
                ' same way.
                Dim lAlreadConnectedSources As IEnumerable(Of Pinakas) = _pnlDistribution.Project.PPCNode.GetLowVoltagePinakesRecursive.Sort("ShortName", ListSortDirection.Ascending)
                lAlreadConnectedSources.ToList.ForEach(Sub(p As Pinakas)
                                                           ' Null entries in the list are skipped rather than
                                                           ' added.
                                                           If p Is Nothing Then Return
                                                           ' An internal pinakas is labelled with its parent's
                                                           ' short name first. For example, "P1, INT" and "P2,
                                                           ' INT" can then be told apart even when both
                                                           ' internal pinakes share the short name INT.
                                                           If p.IsInteralPinakas Then
                                                               Dim d1 As String = p.ParentNode.ShortName & ", " & p.ShortName
                                                               .Add(New XComboItem(d1, p))
                                                           Else
                                                               Dim d2 As String = p.ShortName
                                                               .Add(New XComboItem(d2, p))
                                                           End If
                                                       End Sub)
            End If
        End With

        ' The enum type is held once so that all of its values can be listed below.
        Dim connectionModesType = GetType(Source.SouceConnectionModes)

        With cbConnectionMethodMode.Items
            .Clear()
            ' A medium-voltage generator is offered only the None mode. Every other source gets
            ' all SouceConnectionModes values in ascending value order. Captions come from
            ' resource keys built as "ConnectionModes_" plus the enum name, for example
            ' ConnectionModes_None.
            If TypeOf mySource Is MVGenerator Then
                .Add(New XComboItem(Me("ConnectionModes_" & Source.SouceConnectionModes.None.ToString), Source.SouceConnectionModes.None))
            Else
                For Each item In [Enum].GetValues(connectionModesType)
                    ' This adds straight to cbConnectionMethodMode.Items, the same collection the
                    ' With block cleared.
                    cbConnectionMethodMode.Items.Add(New XComboItem(Me("ConnectionModes_" & item.ToString), item))
                Next
            End If
        End With

    End Sub


#End Region


#Region "Methods: Enable Disable Controls"
    ''' <summary>
    ''' Shows one of three layouts: the PV string grid, the panels grid, or the element group boxes.
    ''' Only the third layout touches the groups, combos and warnings below.
    ''' </summary>
    Private Sub EnableDisableControls()
        ' The print-comments checkbox is visible only when the running application is
        ' ElectricalDesign.
        checkPrintCommentsFlag.Visible = Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign


        'Εδώ είναι η άθλια λογική αποφάσεων στα πεδία δεδομένων ανάλογα με το τι έχει επιλεγεί:
        'Αν είναι ο ΕΠΕΙΓΟΥΣΑ ΚΑΤΗΓΟΡΙΑ ΦΟΡΤΙΩΝ >υποχρεωτικά επιλεγμένη σε Φορτίο Παροχής ΓΠΓΠ<: 
        Dim lCriticality As Integer = -1
        ' lCriticality keeps -1 unless the selected tree node's Tag is a LoadCriticalities value.
        ' The grid test below treats -1 as "no criticality category selected".
        If _pnlDistribution.MyTree.SelectedNode IsNot Nothing Then
            If TypeOf _pnlDistribution.MyTree.SelectedNode.Tag Is Elements.LoadCriticality.LoadCriticalities Then
                lCriticality = CInt(_pnlDistribution.MyTree.SelectedNode.Tag)
            End If
        End If
        '---------------------------------------------------------------------------------

        'Εμφανίζω το Grid Των πινάκων αν είμαι 
        '1. Είτε στην κατηγορία ΦΩΤΙΣΜΟΣ 
        '2. Είτε στην κατηγορία ΠΡΙΖΕΣ 
        '3. Είτε στην κατηγορία ΚΙΝΗΤΗΡΕΣ 
        '4. Είτε στην κατηγορία ΥΠΟΠΙΝΑΚΕΣ
        '5. Είτε στην κατηγορία ΓΠΑ
        '6. Είτε στην κατηγορία ΑΔΙΑΚΟΠΤΟΣ.
        '
        'Έστω και αν έχει επιλεγεί ΑΝΕΣΤΡΕΓΜΕΝΗ UPS,
        'Εμφανίζω το Grid των πινάκων αν είμαι στις κατηγορίες Φορτίου 
        '1. Παροχής ΒΟΗΘΗΤΙΚΩΝ (αλλιώς θα ενεργοποιώ UPS)
        '2. Παροχής ΑΣΦΑΛΕΙΑΣ (αλλιώς θα ενεργοποιώ Γεννήτρια)
        '
        'Σε ΕΠΕΙΓΟΥΣΑ ΚΑΤΗΓΟΡΙΑ, η επιλογή ΠΑΡΟΧΗΣ ΓΠΓΠ είναι υποχρεωτική. 
        '-------------------------------------------------------------------------------
        If _pnlDistribution.IsSolarPowerPowerNodeActive Or TypeOf _pnlDistribution.MyTree.SelectedNode?.Tag Is MPPT Then
            ' A solar power node, or a selected tree node tagged with an MPPT, puts the PV string
            ' grid in front and hides the panels grid. With no selected node, ?. yields Nothing,
            ' and a TypeOf test on Nothing is False.
            Me.GridPVStrings.Visible = True
            Me.GridPVStrings.BringToFront()
            Me.GridPanels.Visible = False

        ElseIf (_pnlDistribution.IsEmergencyPowerNodeActive OrElse
                _pnlDistribution.IsUninterruptedPowerNodeActive OrElse
                _pnlDistribution.IsPPCNodeActive OrElse
                (_pnlDistribution.MyTree.SelectedNode IsNot Nothing AndAlso _pnlDistribution.MyTree.SelectedNode.Tag Is Nothing) OrElse
                (_pnlDistribution.MyTree.SelectedNode IsNot Nothing AndAlso TypeOf _pnlDistribution.MyTree.SelectedNode.Tag Is Floor) OrElse
            lCriticality <> -1) Then
            ' The panels grid is used for the emergency, uninterrupted and PPC category nodes, for
            ' a selected node with no Tag, for a floor node and for any load-criticality node.
            Me.GridPanels.Visible = True
            Me.GridPanels.BringToFront()
            Me.GridPVStrings.Visible = False
        Else
            ' Otherwise a single element is active. Both grids are hidden, and each group box
            ' follows whether its matching Active* property is set.
            Me.GridPanels.Visible = False
            Me.GridPVStrings.Visible = False

            GroupTransformer.Visible = ActiveTransformer IsNot Nothing

            GroupGenerator.Visible = ActiveGenerator IsNot Nothing

            GroupMVGenerator.Visible = ActiveMVGenerator IsNot Nothing

            GroupUPS.Visible = ActiveUPS IsNot Nothing

            GroupPVString.Visible = ActivePVString IsNot Nothing
            ' The PV module group is tied to the PV string, because the module data belongs to the
            ' active string.
            GroupPVStringPVModule.Visible = ActivePVString IsNot Nothing

            ' The label text is set on every call before the panel's visibility is decided, so it
            ' holds whether or not the panel ends up shown.
            Label42.Text = L("The selected inverter is not Hybrid and cannot operates with batteries." &
                                      vbCrLf &
                                      "Select a hybdrid inverter model",
                                      "Ο επιλεγμένος αντιστροφέας δεν είναι υβριδικός και δεν μπορεί να συνεργαστεί με μπαταρίες." &
                                      vbCrLf &
                                      "Επιλέξτε ένα υβριδικό μοντέλο αντιστροφέα")


            ' The warning appears only for a non-hybrid inverter that already has at least one
            ' battery. Example: two batteries and IsHybrid False shows it, while zero batteries
            ' hides it. AndAlso stops GetBatteries from being called when no inverter is active.
            PanelInverterIsNotHybrid.Visible = ActiveInverter IsNot Nothing AndAlso ActiveInverter.GetBatteries.Count > 0 AndAlso Not ActiveInverter.IsHybrid

            GroupInverter.Visible = ActiveInverter IsNot Nothing

            GroupBattery.Visible = ActiveBattery IsNot Nothing

            GroupPVArrayBox.Visible = ActiveMPPTDCPanel IsNot Nothing
            ' For a non-transformer source, the secondary connection group shows whenever a source
            ' is active. For a transformer, it shows only if the transformer is not low-voltage
            ' and has no sub nodes yet, so a medium-voltage transformer with one sub node hides
            ' it.
            GroupSecondaryConnection.Visible = (ActiveTransformer Is Nothing AndAlso _pnlDistribution.ActiveSource IsNot Nothing) OrElse
                    (ActiveTransformer IsNot Nothing AndAlso Not ActiveTransformer.IsLowVoltage AndAlso ActiveTransformer.SubNodes.Count = 0)

            ' The phase and low-voltage groups show only for a low-voltage pinakas. A
            ' medium-voltage pinakas hides both.
            GroupPhases.Visible = ActivePinakas IsNot Nothing AndAlso ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage

            GroupLowVoltPinakas.Visible = ActivePinakas IsNot Nothing AndAlso ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage

            ' The parent combo and its label share one condition: a non-internal pinakas or any
            ' transformer.
            cbParentPanel.Visible = (ActivePinakas IsNot Nothing AndAlso Not ActivePinakas.IsInteralPinakas) OrElse ActiveTransformer IsNot Nothing

            LabelParentNode.Visible = (ActivePinakas IsNot Nothing AndAlso Not ActivePinakas.IsInteralPinakas) OrElse ActiveTransformer IsNot Nothing

            ' The source pinakas combo is enabled only for the source-like elements (generator,
            ' UPS, transformer, MV generator or inverter). For a plain pinakas it is disabled.
            cbSourcePinakas.Enabled = (ActiveGenerator IsNot Nothing OrElse ActiveUPS IsNot Nothing OrElse ActiveTransformer IsNot Nothing OrElse ActiveMVGenerator IsNot Nothing) OrElse ActiveInverter IsNot Nothing


            'Panel So far WARNINGS
            '_________________________________________________________________________________________
            panelWarningMaterialMissing.Visible = False
            ' Both warning panels are reset first, so a warning shown for the previous node does
            ' not carry over. Only the low-voltage pinakas branch can turn them back on.
            PanelSecondSourceMissing.Visible = False
            If ActivePinakas IsNot Nothing AndAlso ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                ' The three material checks are tested in order and share one label, so at most
                ' one message shows. This first case is current transformers at the incomer with
                ' no EV charger peak controller on any feeder.
                If ActivePinakas.HasCurrentTransformersForAntiTrippingPeakController AndAlso Not ActivePinakas.HasAntiTrippingPeakController Then
                    LabelChangeOverSwitchMissing.Text = L("At incomer materials you set current transformers for Peak Controler" &
                                          vbCrLf &
                                          "But at none feeder you set the EV Charger Peak Controller" &
                                          vbCrLf &
                                          "Please correct it",
                                 "Στην άφιξη ορίσατε τους μετασχηματιστές έντασης για τον Επιτηρητή Κορυφής" _
                        & vbCrLf _
                        & "Αλλά σε καμμία αναχώρηση δεν έχετε ορίσει τον Επιτηρητή Κορυφής του φορτιστή EV" _
                        & vbCrLf _
                        & "Παρακαλώ διορθώστε το")
                    panelWarningMaterialMissing.Visible = True
                ElseIf Not ActivePinakas.HasCurrentTransformersForAntiTrippingPeakController AndAlso ActivePinakas.HasAntiTrippingPeakController Then
                    'Warning for Anti - tripping Peak controler
                    LabelChangeOverSwitchMissing.Text = L("Οne feeder materials you set the EV Charger Peak Controller" &
                                          vbCrLf &
                                          "But at incomers materials the current transformers are missing" &
                                          vbCrLf &
                                          "Please correct it",
                                 "Σε μία αναχώρηση ορίσατε τον Επιτηρητή Κορυφής του φορτιστή EV" _
                        & vbCrLf _
                        & "Αλλά στην άφιξη λείπουν οι μετασχηματιστές έντασης του Επιτηρητή" _
                        & vbCrLf _
                        & "Παρακαλώ διορθώστε το")
                    ' This second case is the reverse: a peak controller on a feeder but no
                    ' current transformers at the incomer.
                    panelWarningMaterialMissing.Visible = True
                ElseIf ActivePinakas.HasExtraSourceConnectedByChangeOverSwitch AndAlso Not ActivePinakas.HasChangeOverSwitch Then
                    'Warning for Change over switch missing from incomer
                    LabelChangeOverSwitchMissing.Text = L("Changeover switch is missing from the incomer circuit's materials." &
                                vbCrLf &
                                "Please correct it",
                                 "Δεν βρίσκω διακόπτη μεταγωγής στα υλικά της άφιξης. Παρακαλώ διορθώστε το." _
                        & vbCrLf _
                        & "Παρακαλώ διορθώστε το")
                    ' This third case is an extra source connected by changeover switch while the
                    ' incomer's materials hold no changeover switch.
                    panelWarningMaterialMissing.Visible = True
                End If

                '________________________________________________________________________________________
                Dim lNewPhaseRestriction As DistributionNode.PhaseRestriction = DistributionNode.PhaseRestriction.NoRestriction
                ' This panel covers the opposite case: a changeover switch is present but no
                ' second source is connected.
                PanelSecondSourceMissing.Visible = Not ActivePinakas.HasExtraSourceConnectedByChangeOverSwitch AndAlso ActivePinakas.HasChangeOverSwitch
                ' lNewPhaseRestriction starts as NoRestriction and is read after this call, so the
                ' Select below shows whichever restriction the check reports. The check is made on
                ' ActiveNode, not ActivePinakas.
                If ActiveNode.CanChangePhases(lNewPhaseRestriction) Then
                    Me.Opt1phase.Enabled = True
                    Me.Opt3phase.Enabled = True
                    LabelPhasesWarning.Visible = False
                    PicturePhasesWarning.Visible = False
                Else
                    Me.Opt1phase.Enabled = False
                    Me.Opt3phase.Enabled = False
                    LabelPhasesWarning.Visible = True
                    PicturePhasesWarning.Visible = True
                    ' Each restriction maps to a localized resource key. A value with no Case,
                    ' such as NoRestriction, leaves the label's earlier text in place.
                    Select Case lNewPhaseRestriction
                        Case DistributionNode.PhaseRestriction.Has3PhasedBusBars
                            LabelPhasesWarning.Text = Me("Warning1Has3PhasedBusBars")
                        Case DistributionNode.PhaseRestriction.Has3PhasedCircuits
                            LabelPhasesWarning.Text = Me("Warning2Has3PhasedCircuits")
                        Case DistributionNode.PhaseRestriction.Has3PhasedSubNodes
                            LabelPhasesWarning.Text = Me("Warning3Has3PhasedSubNodes")
                        Case DistributionNode.PhaseRestriction.ParentIs1Phased
                            LabelPhasesWarning.Text = Me("Warning4ParentIs1Phased")
                    End Select
                End If
            ElseIf ActiveTransformer IsNot Nothing Then
                ' For a transformer, only the inverter panel is set, following HasInverter. In
                ' every other case it keeps its previous visibility.
                PanelInverter.Visible = ActiveTransformer.HasInverter
            End If

        End If

    End Sub

#End Region

#Region "Methods: Set Icons"

    ''' <summary>
    ''' Images are loaded by path relative to the image folder. The same exclamation icon serves
    ''' both "missing" warnings, and the same PDF icon serves all three data sheet buttons.
    ''' </summary>
    Private Sub SetIcons()
        PictureBox1.Image = Utils.GetImage("Common\note_write.png")
        ButtonGeneratorGoTo.Image = Utils.GetImage("Common\ArrowNext_16x16.png")
        PictureSecondSourceMissing.Image = Utils.GetImage("Common\exclamation_32.png")
        PictureChangeOverSwitchMissing.Image = Utils.GetImage("Common\exclamation_32.png")
        PictureInverterIsNotHybrid.Image = Utils.GetImage("Common\critical_32.png")
        PicturePhasesWarning.Image = Utils.GetImage("Common\information_32.png")
        ButtonInverterDataSheet.Image = Utils.GetImage("Common\PDF.png")
        ButtonPVModuleDataSheet.Image = Utils.GetImage("Common\PDF.png")
        ButtonBatteryDataSheet.Image = Utils.GetImage("Common\PDF.png")
    End Sub

#End Region

#Region "Methods: ToolSet"

    ''' <summary>
    ''' The toolset is built once and cached in _toolSet, so every later call returns the same
    ''' instance. That lets EnableDisableTools look tools up by key.
    ''' </summary>
    ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset
                With _toolSet
                    ' The ribbon has a single tab, and the Materials group is later attached by
                    ' looking up this tab's key, so the two keys must match.
                    .Ribbon.AddTabs(New RibbonTab() _
                                    {New RibbonTab("TabElectricalDistribution", "", "", True)})

                    'Materials
                    Dim lGroupMaterials As New RibbonGroup("Materials", Me("ToolMaterials"))
                    ' The tool keys here are the strings EnableDisableTools passes to GetTool, so
                    ' renaming one means changing both places.
                    lGroupMaterials.AddTool(New Button("AddMaterial", "", Me("ToolTipAddMaterial"), "Common\Add.png", "Common\Add.png", Tool.ToolSize.Medium, "", True, True))
                    lGroupMaterials.AddTool(New Button("EditMaterial", "", Me("ToolTipEditMaterial"), "Common\pencil_16.png", "Common\pencil_16.png", Tool.ToolSize.Medium, "", True, True))
                    lGroupMaterials.AddTool(New Button("DeleteMaterial", "", Me("ToolTipDeleteMaterial"), "Common\Delete.png", "Common\Delete.png", Tool.ToolSize.Medium, "", True, True))
                    lGroupMaterials.AddTool(New Button("MoveMaterialUp", "", Me("ToolTipMaterialMoveUp"), "Common\ArrowBlueUp16.png", "Common\ArrowBlueUp16.png", Tool.ToolSize.Medium, "", True, True))
                    lGroupMaterials.AddTool(New Button("MoveMaterialDown", "", Me("ToolTipMaterialMoveDown"), "Common\ArrowBlueDown16.png", "Common\ArrowBlueDown16.png", Tool.ToolSize.Medium, "", True, True))
                    ' IsFirstInGroup starts the library subset of the group, setting the two
                    ' library buttons and the properties button apart from the editing buttons.
                    Dim btnMaterialsFromLib As New Button("MaterialsFromLib", "", Me("ToolTipMaterialsFromLib"), "Common\LibraryBrowse16.png", "Common\LibraryBrowse16.png", Tool.ToolSize.Medium, "", True, True) With {.IsFirstInGroup = True}
                    lGroupMaterials.AddTool(btnMaterialsFromLib)
                    lGroupMaterials.AddTool(New Button("MaterialsToLib", "", Me("ToolTipMaterialsToLib"), "Common\LibrarySave16.png", "Common\LibrarySave16.png", Tool.ToolSize.Medium, "", True, True))
                    lGroupMaterials.AddTool(New Button("MaterialProperties", "", Me("ToolTipMaterialProperties"), "Common\property_hand_16.png", "Common\property_hand_16.png", Tool.ToolSize.Medium, "", True, True))

                    'Add Groups To TabElectricalDistribution
                    .Ribbon.Tab("TabElectricalDistribution").AddGroups _
                        (New RibbonGroup() {lGroupMaterials})


                End With
            End If
            ' Every caller gets the same cached instance.
            Return _toolSet
        End Get
    End Property

    ''' <summary>
    ''' The owning distribution view updates its own tools first. The Materials group is then shown
    ''' only for a pinakas.
    ''' </summary>
    Private Sub EnableDisableTools()
        _pnlDistribution.EnableDisableTools()
        ToolSet.GetGroup("Materials").Visible = ActivePinakas IsNot Nothing
        Dim lMaterial As SwitchgearMaterial = _pnlDistribution.ActiveMaterial
        ' Add, edit and properties need both an active pinakas and an active material.
        ToolSet.GetTool("AddMaterial").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing
        ToolSet.GetTool("EditMaterial").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing
        ToolSet.GetTool("MaterialProperties").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing
        ' Delete also needs the owning item to have more than one material, so its last material
        ' cannot be removed. Example: one material keeps the button disabled.
        ToolSet.GetTool("DeleteMaterial").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing AndAlso lMaterial.ItemWithMaterials IsNot Nothing AndAlso lMaterial.ItemWithMaterials.Materials.Count > 1
        ' Move up is disabled only when the active material is already at index 0 of its owner's
        ' list.
        ToolSet.GetTool("MoveMaterialUp").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing AndAlso lMaterial.ItemWithMaterials IsNot Nothing AndAlso lMaterial.ItemWithMaterials.Materials.IndexOf(_pnlDistribution.ActiveMaterial) <> 0
        ' Move down is disabled when the active material is the last item of the list.
        ToolSet.GetTool("MoveMaterialDown").Enabled = ActivePinakas IsNot Nothing AndAlso lMaterial IsNot Nothing AndAlso lMaterial.ItemWithMaterials IsNot Nothing AndAlso lMaterial.ItemWithMaterials.Materials.LastItem IsNot _pnlDistribution.ActiveMaterial
        ' The event is raised only after every Enabled flag has been set, so listeners receive the
        ' ribbon in its final state.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#End Region

#Region "Methods: Initiate Grids"

    ' Προσθήκη Groups στο grid: Προσοχή να προστεθούν με σειρά όπως τα θέλω
    Private Sub InitiateGridPanels(layout As UltraGridLayout)
        'Να επιτρέπεται η αύξηση της επικεφαλίδας στο Grid 
        With layout
            ' Row selectors show sequence numbers, and column headers get three lines so that long
            ' localized captions can wrap.
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.SequenceNumber
            .Bands(0).ColHeaderLines = 3
        End With


        'Ομάδα Groups 1
        Grids.AddGroup(layout, "Group_General", Me("Group_General"),
                               New String() {
                                             "ShortName",
                                             "ParentNode.ShortName",
                                             "WorkingVoltage"
                                             },
                               Color.Aquamarine, Nothing)


        'Ομάδα Groups 2
        If Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then
            ' ElectricalDesign shows one subpanel total per power group. Other applications split
            ' subpanel power into lights, sockets and motors, for both installed and absorbed
            ' power.
            Grids.AddGroup(layout, "Group_InstalledPower", Me("Group_InstalledPower"),
                                   New String() {"kWOfLights",
                                                 "kWOfSockets",
                                                 "kWOfMotors",
                                                 "kWOfSubpanels",
                                                 "kWInstalled"},
                                   Color.Azure, Nothing)
            Grids.AddGroup(layout, "Group_AbsorbedPower", Me("Group_AbsorbedPower"),
                                   New String() {
                                                 "kWOfLightsAbsorbed",
                                                 "kWOfSocketsAbsorbed",
                                                 "kWOfMotorsAbsorbed",
                                                 "kWOfSubpanelsAbsorbed",
                                                 "kWFinalAbsorbed",
                                                 "cosf"},
                                   Color.Bisque, Nothing)
        Else
            ' Outside ElectricalDesign, these group and column keys stay the same but subpanel
            ' power is broken down by load type.
            Grids.AddGroup(layout, "Group_InstalledPower", Me("Group_InstalledPower"),
                                   New String() {"kWOfLights",
                                                 "kWOfSockets",
                                                 "kWOfMotors",
                                                 "kWOfLightsFromSubpanel",
                                                 "kWOfSocketsFromSubpanel",
                                                 "kWOfMotorsFromSubpanel",
                                                 "kWInstalled"},
                                   Color.Azure, Nothing)
            Grids.AddGroup(layout, "Group_AbsorbedPower", Me("Group_AbsorbedPower"),
                                   New String() {
                                                 "kWOfLightsAbsorbed",
                                                 "kWOfSocketsAbsorbed",
                                                 "kWOfMotorsAbsorbed",
                                                 "kWOfLightsFromSubpanelAbsorbed",
                                                 "kWOfSocketsFromSubpanelAbsorbed",
                                                 "kWOfMotorsFromSubpanelAbsorbed",
                                                 "kWFinalAbsorbed",
                                                 "cosf"},
                                   Color.Bisque, Nothing)
        End If

        'Ομάδα Groups 3
        Grids.AddGroup(layout, "Group_IncomerCable", Me("Group_IncomerCable"),
                               New String() {"IncomerCircuit.Cable.Form",
                                             "IncomerCircuit.Cable.Length",
                                             "Ib",
                                             "IncomerCircuit.Cable.DUmax",
                                             "IncomerCircuit.Cable.DU",
                                             "DUTotal"},
                               Color.LightYellow, Nothing)

        'Ομάδα Groups 5
        Grids.AddGroup(layout, "Group_Dimensions", Me("Group_Dimensions"),
                               New String() {"Dimensions.Width",
                                             "Dimensions.Height",
                                             "Dimensions.Rows",
                                             "Dimensions.MWPerRow"},
                               Color.Bisque, Nothing)
    End Sub

    ''' <summary>
    ''' Lists the same fields as the PV string grid groups, except that it names MPPTName where the
    ''' General group uses ParentNode.ShortName, and it places Area after the electrical values.
    ''' </summary>
    Private Function GridPVStringsVisibleColumns() As String()
        Return New String() {
                                 "InverterName",
                                 "MPPTName",
                                 "ShortName",
                                 "NoOfModulesFinal",
                                 "ModelName",
                                 "kWp",
                                 "Ump",
                                 "Imp",
                                 "Area",
                                 "CableForm",
                                 "CableLength",
                                 "CableDu",
                                 "CableDuVolts",
                                 "CablePowerLossPercent",
                                 "PVArray1Name",
                                 "PVArray1Row1ModuleNos",
                                 "PVArray1Row2ModuleNos",
                                 "PVArray1Row3ModuleNos",
                                 "PVArray2Name",
                                 "PVArray2Row1ModuleNos",
                                 "PVArray2Row2ModuleNos",
                                 "PVArray2Row3ModuleNos"
                                }
    End Function

    ' Προσθήκη Groups στο grid: Προσοχή να προστεθούν με σειρά όπως τα θέλω
    Private Sub InitiateGridPVStrings(layout As UltraGridLayout)
        'Να επιτρέπεται η αύξηση της επικεφαλίδας στο Grid 
        With layout
            ' Uses the same row selector and header settings as the panels grid.
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.SequenceNumber
            .Bands(0).ColHeaderLines = 3
        End With


        'Ομάδα Groups 1
        Grids.AddGroup(layout, "Group_General", Me("Group_General"),
                               New String() {
                                             "InverterName",
                                             "ParentNode.ShortName",
                                             "ShortName",
                                             "NoOfModulesFinal",
                                             "ModelName",
                                             "Area"
                                             },
                               Color.Azure, Nothing)


        'Ομάδα Groups 2
        Grids.AddGroup(layout, "Group_ElectricalData", Me("Group_ElectricalData"),
                       New String() {
                                     "kWp",
                                     "Ump",
                                     "Imp"
                                     },
                       Color.Bisque, Nothing)


        'Ομάδα Groups 3
        Grids.AddGroup(layout, "Group_Cable", Me("Group_Cable"),
                       New String() {
                                     "CableForm",
                                     "CableLength",
                                     "CableDu",
                                     "CableDuVolts",
                                     "CablePowerLossPercent"
                                     },
                       Color.LightYellow, Nothing)

        'Ομάδα Groups 4
        Grids.AddGroup(layout, "Group_InstalledPower", Me("Group_FirstPVArray"),
                                   New String() {"PVArray1Name",
                                                 "PVArray1Row1ModuleNos",
                                                 "PVArray1Row2ModuleNos",
                                                 "PVArray1Row3ModuleNos"},
                                   Color.Azure, Nothing)

        ' Ομάδα Groups 5
        Grids.AddGroup(layout, "Group_AbsorbedPower", Me("Group_SecondPVArray"),
                                   New String() {
                                                 "PVArray2Name",
                                                 "PVArray2Row1ModuleNos",
                                                 "PVArray2Row2ModuleNos",
                                                 "PVArray2Row3ModuleNos"},
                                   Color.Bisque, Nothing)
        ' The module count, kWp, area and cable length are summed over all strings. The two PV
        ' array groups above reuse the panels grid's group keys Group_InstalledPower and
        ' Group_AbsorbedPower, with PV-array captions.
        Grids.AddSummaries(layout, New String() {
                             "NoOfModulesFinal",
                             "kWp",
                             "Area",
                             "CableLength"
                             }, SummaryType.Sum, Nothing)

    End Sub
#End Region

#Region "Methods: Battery & PV string Drawings"

    ''' <summary>
    ''' Removes every entity from the shared drawing, sets a white background, zooms to extents and
    ''' then by 1.2, and redraws, which leaves the drawing area blank. The image strip then holds
    ''' only the battery table bitmap, or nothing if the battery has no model, and its tooltips are
    ''' cleared.
    ''' </summary>
    Public Sub UpdateBatteryDrawingAndPicture(myBattery As Battery)
        Dim lVdDocument = _pnlDistribution.VdDocument
        lVdDocument.Model.Entities.RemoveAll()
        lVdDocument.ActiveLayOut.BkColorEx = Color.White
        lVdDocument.ZoomExtents()
        lVdDocument.ZoomScale(1.2)
        lVdDocument.Redraw(True)
        _pnlDistribution.ImageStrip.ClearImages()
        Dim lImageList As New List(Of Image)
        If myBattery.Model IsNot Nothing Then
            lImageList.Add(myBattery.Model.BatteryTable.ImageBitmap)
        End If
        _pnlDistribution.ImageStrip.SetImages(lImageList)

        'Clear tooltips
        _pnlDistribution.ImageStrip.ClearTooltips()
    End Sub
    ''' <summary>
    ''' Uses the same steps as the battery version. The drawing is blanked and the image strip shows
    ''' only the PV module table bitmap, or stays empty if the string has no model.
    ''' </summary>
    Public Sub UpdatePVStringDrawingAndPicture(myPVString As PVString)
        Dim lVdDocument = _pnlDistribution.VdDocument
        lVdDocument.Model.Entities.RemoveAll()
        lVdDocument.ActiveLayOut.BkColorEx = Color.White
        lVdDocument.ZoomExtents()
        lVdDocument.ZoomScale(1.2)
        lVdDocument.Redraw(True)
        _pnlDistribution.ImageStrip.ClearImages()
        Dim lImageList As New List(Of Image)
        If myPVString.Model IsNot Nothing Then
            lImageList.Add(myPVString.Model.PVModuleTable.ImageBitmap)
        End If
        _pnlDistribution.ImageStrip.SetImages(lImageList)

        'Clear tooltips
        _pnlDistribution.ImageStrip.ClearTooltips()
    End Sub

#End Region

End Class

End Namespace
