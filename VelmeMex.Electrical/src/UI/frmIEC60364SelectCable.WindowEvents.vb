' The partial form fills its dropdowns with cable types and installation-condition choices, syncs
' control visibility, enabled state and pictures with the current grouping and active cable, and
' handles the OK, Cancel and table-label clicks. When a control edits data, ControlChangedData
' records the undo command and may rebind or restyle the cable grid. It then recalculates the
' active cable and calls UpdateControls to redraw everything. UpdateControls sets _lChangeByCode
' while it writes to controls, so changes it makes cannot start it again. Cancel rolls back every
' recorded command.
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Physics
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics

Namespace UI
Partial Public Class frmIEC60364SelectCable
    Inherits Form
    Implements ILocalizable

#Region "Window Events"

#Region "Load And Setup Form"


    ''' <summary>
    ''' Clears and refills every list, so calling it again does not duplicate items. For low-voltage
    ''' nodes the cable types come from the recent library's favorites. Otherwise they come from the
    ''' shared library's high-voltage list. If the grouping's current cable type was not listed, it
    ''' is appended at the end so the combo can still show it.
    ''' </summary>
    Private Sub FillComboBoxes()

        ' Set only when a listed cable type is the same object as the grouping's cable type
        ' (reference comparison with Is). An equal but distinct instance does not count.
        Dim lFound As Boolean = False


        If ActiveCable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then 'ΧΤ
            Dim lLibCables As New Libraries.Cables(VelmeMex.Libraries.LibraryType.Recent)

            ' Favorites are resolved against the shared library before the favorite check below
            ' runs on them.
            lLibCables.ResolveFavorites(Libraries.Cables.SharedLib())
            'Αν ο τύπος δεν ειναι συνδεδεμένος τον προσθέτω με ερώτηση
            If lLibCables.IsCableTypeFavorite(_Grouping.CableType) = False Then
                ' The dialog offers only OK, so the type is added as a favorite whatever the user
                ' does. The "@" in the localized message is replaced with the type's designation.
                MessageBox.Show(Me("CableTypePopUPMessage").Replace("@", _Grouping.CableType.Designation), Me("CableTypePopUPTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The new favorite is an Owner-library entry that points to the grouping's cable
                ' type by guid string and by reference. It is saved at once, so it persists even
                ' if the dialog is later cancelled.
                Dim lFav As New VelmeMex.Libraries.Favorite(Of Libraries.CableType)()
                lFav.LibType = VelmeMex.Libraries.LibraryType.Owner
                lFav.ReferenceGuid = _Grouping.CableType.guid.ToString
                lFav.Reference = _Grouping.CableType
                lFav.Description = _Grouping.CableType.Name
                lLibCables.Favorites.Add(lFav)
                lLibCables.Save()
            End If


            Dim lCableTypes As New TSystem.ComponentModel.ExtendedList(Of Libraries.CableType)

            For Each lFavorite In lLibCables.GetFavorites()
                lCableTypes.Add(lFavorite.Reference)
            Next
            ' Favorites are listed in ascending Designation order. The high-voltage branch keeps
            ' the shared library's own order.
            lCableTypes.Sort("Designation", System.ComponentModel.ListSortDirection.Ascending)

            CbCableTypes.Items.Clear()
            For Each lCableType As Libraries.CableType In lCableTypes
                ' Only types whose CableRatedVoltage.V2 is at most 3 are listed. If the current
                ' type fails this test, lFound stays False and the type is appended at the end
                ' anyway.
                If lCableType.CableRatedVoltage.V2 <= 3 Then
                    CbCableTypes.Items.Add(New XComboItem(lCableType.ToString, lCableType))
                    If lCableType Is _Grouping.CableType Then lFound = True
                End If

            Next
        Else
            CbCableTypes.Items.Clear()
            ' High-voltage types are added unfiltered.
            For Each lCableType As Libraries.CableType In Libraries.Cables.SharedLib().HighVoltageCableTypes
                CbCableTypes.Items.Add(New XComboItem(lCableType.ToString, lCableType))
                If lCableType Is _Grouping.CableType Then lFound = True
            Next
        End If

        'May be a not use table cable
        If lFound = False Then CbCableTypes.Items.Add(New XComboItem(_Grouping.CableType.ToString, _Grouping.CableType))

        'Void Heights
        cbVoidHeight.Items.Clear()
        ' The two void-height choices are fixed text labels; each carries its
        ' GroupingIEC60364.VoidHeights value as the item's value.
        With cbVoidHeight.Items
            .Add(New XComboItem("1.5*De < V < 20*De", GroupingIEC60364.VoidHeights.LessThan20De))
            .Add(New XComboItem("V > 20*De", GroupingIEC60364.VoidHeights.GeaterThan20De))


        End With

        'AirTemperature 
        cbAirTemperature1.Items.Clear()
        cbAirTemperature2.Items.Clear()
        cbAirTemperature3.Items.Clear()
        ' Each enum member name is shown without its first 7 characters, followed by °C, so every
        ' member name must be at least 7 characters long or Substring throws. The same text goes
        ' into all three air-temperature combos.
        Dim lType As Type = GetType(AmbientAirTemperatureIndex)
        For Each lval As Object In System.Enum.GetValues(lType)
            cbAirTemperature1.Items.Add(New XComboItem($"{lval.ToString.Substring(7)}°C", lval))
            cbAirTemperature2.Items.Add(New XComboItem($"{lval.ToString.Substring(7)}°C", lval))
            cbAirTemperature3.Items.Add(New XComboItem($"{lval.ToString.Substring(7)}°C", lval))
        Next

        '# Air Temperature for Solar Cables
        CbAirTemperatureSolarCable1.Items.Clear()
        CbAirTemperatureSolarCable2.Items.Clear()
        cbAirTemperatureSolarCable3.Items.Clear()
        Dim lAmbientAirTemperatureSolarIndexType As Type = GetType(AmbientTemperatureSolarCablesIndex)
        ' Solar members drop their first 11 characters and are prefixed "up to". For example, a
        ' name whose 12th character onward reads 90 displays as "up to 90°C".
        For Each lval As Object In System.Enum.GetValues(lAmbientAirTemperatureSolarIndexType)
            CbAirTemperatureSolarCable1.Items.Add(New XComboItem($"up to {lval.ToString.Substring(11)}°C", lval))
            CbAirTemperatureSolarCable2.Items.Add(New XComboItem($"up to {lval.ToString.Substring(11)}°C", lval))
            cbAirTemperatureSolarCable3.Items.Add(New XComboItem($"up to {lval.ToString.Substring(11)}°C", lval))
        Next

        'Soil Temperature
        cbSoilTemperature.Items.Clear()
        ' lType is reused for ground temperatures, with the same 7-character cut as the air
        ' temperatures.
        lType = GetType(AmbientGroundTemperatureIndex)
        For Each lval As Object In System.Enum.GetValues(lType)
            cbSoilTemperature.Items.Add(New XComboItem($"{lval.ToString.Substring(7)}°C", lval))
        Next

        '#Cable Formation for s.c. cables
        cbSingleCoreCableFormation.Items.Clear()
        With cbSingleCoreCableFormation.Items
            .Add(New XComboItem($"{Me("SingleCoreCableFormation_Line")}", SingleCoreCableFormations.Line))
            .Add(New XComboItem($"{Me("SingleCoreCableFormation_Trefoil")}", SingleCoreCableFormations.Trefoil))
        End With


        '# cbSoilThermalResistivity
        cbSoilThermalResistivity.Items.Clear()
        ' The first 5 characters are dropped and underscores become dots. For example, a name
        ' ending "2_5" after the cut shows as "2.5 K·m/W".
        lType = GetType(GroupingIEC60364.IEC60364SoilThermalResistivityIndex)
        For Each lval As Object In System.Enum.GetValues(lType)
            cbSoilThermalResistivity.Items.Add(New XComboItem($"{lval.ToString.Substring(5).Replace("_", ".")} K·m/W", lval))
        Next

        '# Cable tray's Running
        cbCableTraysRunning.Items.Clear()
        With cbCableTraysRunning.Items
            .Add(New XComboItem($"{Me("TraysHorizontal")}", CableTraysRunnings.Horizontal))
            .Add(New XComboItem($"{Me("TraysVertical")}", CableTraysRunnings.Vertical))
        End With

        ' # G
        cbMethod_G_spaced.Items.Clear()
        With cbMethod_G_spaced.Items
            .Add(New XComboItem($"{Me("SingleCoreFlatSpaced_Horizontal")}", SingleCoreFlatSpaced.Horizontal))
            .Add(New XComboItem($"{Me("SingleCoreFlatSpaced_Vertical")}", SingleCoreFlatSpaced.Vertical))
        End With

        '# Air Clearance 30/03/2023.
        cbAirClearance.Items.Clear()
        With cbAirClearance.Items
            .Add(New XComboItem($"{Me("AirClearances_Touching")}", AirClearances.Touching))
            .Add(New XComboItem($"{Me("AirClearances_Spaced")}", AirClearances.Spaced))
        End With

        '# Cable to cable clearance 03/03/2023.
        cbCableToCableClearance.Items.Clear()
        With cbCableToCableClearance.Items
            ' "Touching" is localized through SimpleLocalization with English and Greek text. The
            ' distance captions below are fixed metre strings and are not localized.
            .Add(New XComboItem(VelmeMex.Applications.SimpleLocalization.L("Touching", "Σε επαφή"), GroundCableToCableClearances.Touching))
            .Add(New XComboItem($"{Me("GroundCableToCableClearances_OneOutsideDiameter")}", GroundCableToCableClearances.OneOutsideDiameter))
            .Add(New XComboItem("0.125 m", GroundCableToCableClearances.Disctance12_5cm))
            .Add(New XComboItem("0.25 m", GroundCableToCableClearances.Disctance25cm))
            .Add(New XComboItem("0.5 m", GroundCableToCableClearances.Disctance50cm))
        End With

        '# DuctToDuct
        cbDuctToDuctClearance.Items.Clear()
        With cbDuctToDuctClearance.Items
            .Add(New XComboItem(VelmeMex.Applications.SimpleLocalization.L("Touching", "Σε επαφή"), GroundDuctToDuctClearances.Touching))
            .Add(New XComboItem("0.25 m", GroundDuctToDuctClearances.Disctance25cm))
            .Add(New XComboItem("0.5 m", GroundDuctToDuctClearances.Disctance50cm))
            .Add(New XComboItem("1.0 m", GroundDuctToDuctClearances.Disctance100cm))
        End With
    End Sub
    ''' <summary>
    ''' Assigns the binoculars icon to the installation-method button and an arrow icon to the nine
    ''' table labels that open standard tables on click.
    ''' </summary>
    Private Sub SetIcons()
        Me.btnSelectInstallationMethod.Image = Imaging.Utils.GetImage("Common\binoculars_16.png")
        Me.LabelTableFactorThita1.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorThita2.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorThita3.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorThita4.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorH1.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorH2.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorH3.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableFactorG1.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelTableImax.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
    End Sub
    ''' <summary>
    ''' Gives the same nine table labels a hand cursor, matching their role as click targets in
    ''' BtnSeetable_Click.
    ''' </summary>
    Private Sub SetLabelsCursors()
        Me.LabelTableFactorThita1.Cursor = Cursors.Hand
        Me.LabelTableFactorThita2.Cursor = Cursors.Hand
        Me.LabelTableFactorThita3.Cursor = Cursors.Hand
        Me.LabelTableFactorThita4.Cursor = Cursors.Hand
        Me.LabelTableFactorH1.Cursor = Cursors.Hand
        Me.LabelTableFactorH2.Cursor = Cursors.Hand
        Me.LabelTableFactorH3.Cursor = Cursors.Hand
        Me.LabelTableFactorG1.Cursor = Cursors.Hand
        Me.LabelTableImax.Cursor = Cursors.Hand
    End Sub
    Private Sub UpdateControls()
        ' Re-entry guard: control changes made below can raise events that lead back here, and
        ' those calls return immediately.
        If _lChangeByCode Then Return
        ' Everything up to the reset near the end runs with the flag set; if a step throws, the
        ' flag stays set and later calls return at once.
        Me._lChangeByCode = True


        '# Activate Grid Row
        If GridCables.ActiveRow Is Nothing OrElse GridCables.ActiveRow.ListObject IsNot _Grouping.libCable Then
            ' The flag is raised only for the duration of the programmatic activation.
            Me._lRowActivateByCode = True
            Grids.ActivateGridRow(Me.GridCables, _Grouping.libCable)
            Me._lRowActivateByCode = False
        End If

        ' Restyling runs only when ControlChangedData flagged it. The flag is cleared afterwards,
        ' so it happens once per request.
        If _lGridMustByVisuallyUpadated Then
            ' Only RowSelectors depends on the manual flag; SelectTypeRow is Default in both
            ' branches.
            If ActiveCable.ManuallyFlag Then
                Me.GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                Me.GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
            Else
                Me.GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                Me.GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
            End If

            ' Each row's InitializeRow handler is called again with reInitialize True, so per-row
            ' formatting is reapplied to match the new manual state.
            For Each lRow In Me.GridCables.Rows
                GridCables_InitializeRow(GridCables, New Infragistics.Win.UltraWinGrid.InitializeRowEventArgs(lRow, True))
            Next
            Me.GridCables.Update()
            _lGridMustByVisuallyUpadated = False
        End If

        '# Imax
        Me.GridCables.DisplayLayout.Bands(0).Columns("Imax").Header.Caption = _Grouping.TableNameUsedToGetImax & vbCrLf & "Ir (A)"

        If _Grouping.CableType IsNot Nothing Then
            '#Air Temperature
            Me.cbAirTemperature1.Visible = False
            Me.cbAirTemperature2.Visible = False
            Me.cbAirTemperature3.Visible = False

            ' Both temperature sets are hidden first and one is then shown, so exactly one trio of
            ' temperature combos is visible, depending on whether the cable type is solar.
            Me.CbAirTemperatureSolarCable1.Visible = False
            Me.CbAirTemperatureSolarCable2.Visible = False
            Me.cbAirTemperatureSolarCable3.Visible = False

            '# Cable type is solar cable
            If _Grouping.CableType.IsSolarCable Then
                Me.CbAirTemperatureSolarCable1.Visible = True
                Me.CbAirTemperatureSolarCable2.Visible = True
                Me.cbAirTemperatureSolarCable3.Visible = True
            Else
                Me.cbAirTemperature1.Visible = True
                Me.cbAirTemperature2.Visible = True
                Me.cbAirTemperature3.Visible = True
            End If


            ' Pole options are first disabled, then shown only if the cable type has that pole
            ' count, then enabled from PermittedNumberOfPoles for the grouping's phase count. That
            ' result is indexed 1 to 5 by pole count.
            Me.OptUnit_1poles.Enabled = False
            Me.OptUnit_2poles.Enabled = False
            Me.OptUnit_3poles.Enabled = False
            Me.optUnit_4poles.Enabled = False
            Me.optUnit_5poles.Enabled = False
            '#Visibility for Poles
            Me.OptUnit_1poles.Visible = _Grouping.CableType.Has1PoleCables
            Me.OptUnit_2poles.Visible = _Grouping.CableType.Has2PoleCables
            Me.OptUnit_3poles.Visible = _Grouping.CableType.Has3PoleCables
            Me.optUnit_4poles.Visible = _Grouping.CableType.Has4PoleCables
            Me.optUnit_5poles.Visible = _Grouping.CableType.Has5PoleCables

            '#Enabled for Poles
            Me.OptUnit_1poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(1)
            Me.OptUnit_2poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(2)
            Me.OptUnit_3poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(3)
            Me.optUnit_4poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(4)
            Me.optUnit_5poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(5)

            '# Visibility for Separate Neutral and Ground
            Me.CheckSeparateEarthing.Visible = False
            Me.CheckSeparateNeutral.Visible = False
            ' Both checkboxes start hidden and can appear only on low-voltage nodes. With 3
            ' phases, 1 or 3 poles show separate earthing, and 4 poles show it only when
            ' HasAllCablesYellowGreenConductor is False. With any other phase count, 1 or 2 poles
            ' show it. For example, 3 phases with 5 poles leave it hidden.
            If ActiveCable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then 'ΧΤ
                Select Case _Grouping.Phases
                    Case 3
                        'L1 Cables
                        Select Case _Grouping.CablePoles
                            Case 1  'Phase
                                Me.CheckSeparateEarthing.Visible = True
                            Case 3  'Phase L2,L3
                                Me.CheckSeparateEarthing.Visible = True
                            Case 4  'Phase L2,L3,N
                                Me.CheckSeparateEarthing.Visible = Not _Grouping.CableType.HasAllCablesYellowGreenConductor(_Grouping.CablePoles)
                        End Select
                    Case Else
                        Select Case _Grouping.CablePoles
                            Case 1, 2 'L,N
                                Me.CheckSeparateEarthing.Visible = True
                        End Select
                End Select

                'Here the neutral cable is visible
                Me.CheckSeparateNeutral.Visible = (_Grouping.Phases = 3) AndAlso ((_Grouping.CablePoles = 1) Or (_Grouping.CablePoles = 3))
            End If
            '#Install Method
            Me.CbInstallationMethod.Items.Clear()
            With CbInstallationMethod.Items
                ' The method list is rebuilt on every update from PermitedInstallationMethods.
                ' Under ELOT60364 the single-argument description is used; otherwise the IEC60364
                ' description is requested explicitly.
                If _settings.Standard = ElectricalStandard.ELOT60364 Then
                    _Grouping.PermitedInstallationMethods.ForEach(Sub(m) .Add(New XComboItem($"{GroupingIEC60364.GetInstallationMethodDescription(m)}", m)))
                Else
                    _Grouping.PermitedInstallationMethods.ForEach(Sub(m) .Add(New XComboItem($"{GroupingIEC60364.GetInstallationMethodDescription(ElectricalStandard.IEC60364, m)}", m)))
                End If
            End With

            '# Air Arrangement Touchings
            Me.cbAirArrangementCablesTouching.Items.Clear()
            ' The five air-arrangement choices are cleared and re-added on every update.
            With Me.cbAirArrangementCablesTouching.Items
                .Add(New XComboItem($"{Me("AirArrangmentCablesTouchings_BunchedInAir")}", AirArrangmentCablesTouchings.BunchedInAir))
                .Add(New XComboItem($"{Me("AirArrangmentCablesTouchings_SingleLayerOnWall")}", AirArrangmentCablesTouchings.SingleLayerOnWall))
                .Add(New XComboItem($"{Me("AirArrangmentCablesTouchings_SingleLayerUnderCeiling")}", AirArrangmentCablesTouchings.SingleLayerUnderCeiling))
                .Add(New XComboItem($"{Me("AirArrangmentCablesTouchings_SingleLayerOnCableTray")}", AirArrangmentCablesTouchings.SingleLayerOnCableTray))
                .Add(New XComboItem($"{Me("AirArrangmentCablesTouchings_SingleLayerOnLadder")}", AirArrangmentCablesTouchings.SingleLayerOnLadder))
            End With

            ' This text may be replaced by the four-pole warning further down.
            Me.Label3.Text = _Grouping.InstallationMethodItemNoName
        End If

        '#BtnSelectPE
        Me.BtnSelectPE.Visible = _Grouping.PESeparateConductorCheck

        '#BtnHarmonicCurrent
        Me.BtnHarmonicCurrent.Enabled = _Grouping.ThirdHarmonicCheckFlag
        Me.LabelThirdHarmonicPercent.Visible = _Grouping.ThirdHarmonicCheckFlag

        '#Installation Method_ABC
        Me.GroupInstallationMethod_A_B.Visible = _Grouping.IsInstallationMethod_ABC
        '#Installation Method_D
        Me.GroupInstallationMethod_D.Visible = _Grouping.IsInstallationMethod_D
        '#Installation Method_EF
        Me.GroupInstallationMethod_E_F.Visible = _Grouping.IsInstallationMethod_EF
        '#Installation Method_G
        Me.GroupInstallationMethod_G.Visible = _Grouping.IsInstallationMethod_G

        'Pipe clearance
        Me.pnlDuctToDuctClearance.Visible = _Grouping.IsPipeClearanceAvailable
        ' Each of these panels and combos is shown only when the grouping reports that setting
        ' applies to the current installation.
        Me.pnlCableToCableClearance.Visible = _Grouping.IsCableClearanceAvailable
        Me.cbSingleCoreCableFormation.Visible = _Grouping.IsCableFormationSinglePole
        Me.cbVoidHeight.Visible = _Grouping.IsVoidheightRequired
        Me.lblVoidDimension.Visible = _Grouping.IsVoidheightRequired

        '#Pictures
        Me.PictureCableImage.Image = _Grouping.CableTypeImage
        Me.PictureInstallationMethod.Image = _Grouping.InstallationMethodItemNoImage
        ' Only the picture for the current method family is refreshed: D1 and D2 use the ground
        ' picture, E and F the tray picture, G its own, and all others the air-arrangement
        ' picture. Pictures in hidden groups keep their previous image.
        Select Case _Grouping.InstallationMethod
            Case GroupingIEC60364.IEC60364_InstallationMethod.D1, GroupingIEC60364.IEC60364_InstallationMethod.D2
                PictureGround.Image = _Grouping.GetImageForInstallationMethod_D

            Case GroupingIEC60364.IEC60364_InstallationMethod.E
                PictureCableTrays.Image = _Grouping.GetImageForInstallationMethod_E


            Case GroupingIEC60364.IEC60364_InstallationMethod.F
                PictureCableTrays.Image = _Grouping.GetImageForInstallationMethod_F


            Case GroupingIEC60364.IEC60364_InstallationMethod.G
                Me.pictureInstallationMethod_G.Image = _Grouping.GetImageForInstallationMethod_G()

            Case Else
                PictureAirArrangment.Image = _Grouping.GetImageForAirArrangmentTouchingMethod_A_to_F
        End Select

        '# LabelLibCable
        Me.LabelLibCable.BackColor = If(ActiveCable.ManuallyFlag, System.Drawing.Color.Yellow, System.Drawing.Color.Transparent)

        '# Only four poles
        ' Label3
        If _Grouping.CableType.HasOnly4PoleCables And _Grouping.Phases = 1 Then
            ' Reached when the cable type has only 4-pole cables and the grouping is single-phase.
            ' Label3 is highlighted and its text becomes a warning, in Greek when the language
            ' name is "greek" (case-insensitive) and in English otherwise.
            Me.Label3.BackColor = System.Drawing.Color.Yellow
            Me.Label3.ForeColor = System.Drawing.Color.Red
            If VelmeMex.Applications.Application.Current.Language.ToLowerInvariant() = "greek" Then
                Me.Label3.Text = $"Το καλώδιο : {_Grouping.CableType}{vbCrLf}Να χρησιμοποιείται ΜΟΝΟ{vbCrLf} για τριφασικά φορτία και{vbCrLf}κατά προτίμηση κινητήρες "
            Else
                Me.Label3.Text = $"Cable : {_Grouping.CableType}{vbCrLf}To be used ONLY{vbCrLf} for three-phase loads and{vbCrLf}preferably motors"

            End If
        End If

        ' The reduced-neutral group is visible only for 3 phases with 4 or 1 poles. It is enabled
        ' only when settings apply the reduced neutral per circuit.
        Me.GroupReducedNeutral.Visible = (_Grouping.CablePoles = 4 Or _Grouping.CablePoles = 1) AndAlso _Grouping.Phases = 3
        Me.GroupReducedNeutral.Enabled = (_settings.ReducedNeutralConductorIndex = Settings.ReducedNeutralConductorIsAppliedTo.PerCircuit)

        Me._lChangeByCode = False
        ' Runs after the guard is cleared, so any changes it triggers are not blocked by
        ' _lChangeByCode.
        Me._Controls.Update("")
    End Sub
    Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Applies the application font to the form and its controls on load.
        WindowsForms.Fonts.SetFont(Me, True)
    End Sub

    ''' <summary>
    ''' Control settings are saved before DialogResult is set. Setting DialogResult closes a modal
    ''' dialog.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ControlsSettings.SaveSettings(Me)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        ' Reverts every command recorded in ControlChangedData during this session before
        ' reporting Cancel.
        Me._UndoController.UndoAll()

        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' One manager per form, rooted at the IEC 60364 standards path; it receives every table-label
    ''' click.
    ''' </summary>
    Private ReadOnly _SeetableManager As New SeetableManager("standards/iec60364")

    ''' <summary>
    ''' Handles all nine table labels. On each click, every one of the twenty table ids is passed to
    ''' Seetable with its relative path and the two parts of the label's Tag. The Tag is split at
    ''' "-" and each part trimmed; for example, "a - b" gives "a" and "b".
    ''' </summary>
    Private Sub BtnSeetable_Click(sender As Object, e As EventArgs) Handles _
                LabelTableImax.Click, LabelTableFactorThita3.Click, LabelTableFactorThita1.Click, LabelTableFactorThita2.Click, LabelTableFactorThita4.Click, LabelTableFactorH3.Click, LabelTableFactorH2.Click, LabelTableFactorH1.Click, LabelTableFactorG1.Click

        '# Handmade Table
        Dim lDict As New Dictionary(Of String, String) From {
            {"B.52.2", "current-carrying-capacity/table_b_52_2"},
            {"B.52.3", "current-carrying-capacity/table_b_52_3"},
            {"B.52.4", "current-carrying-capacity/table_b_52_4"},
            {"B.52.5", "current-carrying-capacity/table_b_52_5"},
            {"B.52.6", "current-carrying-capacity/table_b_52_6"},
            {"B.52.7", "current-carrying-capacity/table_b_52_7"},
            {"B.52.8", "current-carrying-capacity/table_b_52_8"},
            {"B.52.9", "current-carrying-capacity/table_b_52_9"},
            {"B.52.10", "current-carrying-capacity/table_b_52_10"},
            {"B.52.11", "current-carrying-capacity/table_b_52_11"},
            {"B.52.12", "current-carrying-capacity/table_b_52_12"},
            {"B.52.13", "current-carrying-capacity/table_b_52_13"},
            {"B.52.14", "cables-installed-in-air/table_b_52_14"},
            {"B.52.15", "cables-installed-in-ground/table_b_52_15"},
            {"B.52.16", "cables-installed-in-ground/table_b_52_16"},
            {"B.52.17", "cables-installed-in-air/table_b_52_17"},
            {"B.52.18", "cables-installed-in-ground/table_b_52_18"},
            {"B.52.19", "cables-installed-in-ground/table_b_52_19"},
            {"B.52.20", "cables-installed-in-air/table_b_52_20"},
            {"B.52.21", "cables-installed-in-air/table_b_52_21"}
        }

        ' Non-label senders are ignored. A label's Tag must be non-null and contain "-", or the
        ' split indexing throws.
        If TypeOf sender Is Label Then
            lDict.Keys.ToList.ForEach(Sub(key) _SeetableManager.Seetable(key, lDict(key), DirectCast(sender, Label).Tag.ToString.Split("-"c)(0).Trim, DirectCast(sender, Label).Tag.ToString.Split("-"c)(1).Trim))
        End If
    End Sub


#End Region

#End Region


#Region "Control Events"

    ''' <summary>
    ''' Runs for every data change made through the form's controls. The command is recorded first
    ''' so Cancel can undo it. Only the first change's property name, lowercased, selects the extra
    ''' work, so a command must carry at least one change.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData

        _UndoController.Add(cmd)

        Select Case cmd.Changes(0).PropertyName.ToLowerInvariant
            ' The cable type is matched but needs nothing beyond the common recalculation and
            ' refresh below.
            Case "cabletype"
            Case "reducedneutraloptionindex"
                ' A reduced-neutral change rebinds the grid and flags it for restyling; a
                ' manual-cable change only flags the restyle.
                Me.GridCablesSetDatasource()
                Me._lGridMustByVisuallyUpadated = True
            Case "cablemanuallyoptionindex"
                Me._lGridMustByVisuallyUpadated = True
        End Select


        ' Recalculation comes before UpdateControls so the refreshed controls read the new
        ' results.
        ActiveCable.CalculateCable(True, False)

        UpdateControls()

    End Sub
#End Region

End Class
End Namespace
