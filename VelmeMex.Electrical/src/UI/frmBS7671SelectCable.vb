' Dialog for choosing a BS 7671 cable and its installation conditions for one circuit cable. The
' constructor binds the cable to localized controls, fills the option combos and loads the library
' cables that match the grouping's cable type, poles and conductor filters into the grid. Each
' user edit becomes an undoable command: it is applied, the cable is recalculated with
' CalculateCable, and UpdateControls redraws the grid row, visibility and pictures. Changes to
' grouping properties reload the grid's cable list. OK keeps the recorded commands, which
' GetChanges returns; Cancel undoes all of them.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Libraries.Cable
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Libraries
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace UI
Public Class frmBS7671SelectCable
    Implements ILocalizable

#Region " GLOBALS "

    ''' <summary>
    ''' Localized, data-bound control list; its ControlChangedData event feeds every bound edit into
    ''' the undo controller.
    ''' </summary>
    Dim WithEvents _Controls As XControlList
    Dim WithEvents _xGridCables As XGrid
    ''' <summary>
    ''' Declared WithEvents so that GroupingChanged can reload the grid's cable list when a relevant
    ''' grouping property changes.
    ''' </summary>
    Private WithEvents _Grouping As GroupingBS7671

    ''' <summary>
    ''' Holds every command applied while the dialog is open, so that Cancel can undo them all and
    ''' GetChanges can report them.
    ''' </summary>
    Private _UndoController As New UndoController("", "")
    Private _Cable As Elements.Cable
    Private _settings As Settings

    Private _Initiallized As Boolean = False
    ''' <summary>
    ''' Set while code moves or rebinds the grid's active row, so that GridCable_AfterRowActivate
    ''' ignores that activation and does not treat it as a user choice.
    ''' </summary>
    Private _lRowActivateByCode As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for UpdateControls, also set by ButtonLib_Click while the combos are
    ''' refilled.
    ''' </summary>
    Private _lChangeByCode As Boolean = False
    ''' <summary>
    ''' Starts True so that the first UpdateControls styles the active row. It is set again when the
    ''' manual option changes or the grid gets a new data source.
    ''' </summary>
    Private _lGridMustByVisuallyUpadated As Boolean = True

    ''' <summary>
    ''' Filters passed to CableType.GetCables. The four-pole filter is recomputed in GroupingChanged
    ''' and may be relaxed when no cable matches; the three-pole filter keeps the value set from the
    ''' circuit phases.
    ''' </summary>
    Private _FourPolesFilter As FourPolesCablesFilter
    Private _ThreePolesFilter As ThreePolesCablesFilter

#End Region

#Region "CONSTRUCTOR "

    Public Sub New(cable As Elements.Cable, settings As Settings)
        MyBase.New()

        '-----------------------------------------------
        ' Required by the Windows Form Designer
        '-----------------------------------------------

        Me.InitializeComponent()

        '-----------------------------------------------
        ' localize component
        '------------------------------------------------
        _Controls = New XControlList(Me, $"electrical\{Me.Name}", False)
        ' Localizes the controls to the application's current language before any text is read
        ' through GetString below.
        _Controls.Localize(Applications.Application.Current.Language)

        Fonts.SetFont(Me, True)

        '-----------------------------------------------
        ' Variables
        '-----------------------------------------------
        _Cable = cable
        _settings = settings

        ' Assumes the cable's grouping is a GroupingBS7671. CType throws if it is another grouping
        ' type.
        _Grouping = CType(_Cable.Grouping, GroupingBS7671)

        Dim sTitle = $"BS 7671, {_Controls.GetString("Title")} , {cable.Circuit.Pinakas}"

        ' The title wording depends on the circuit role. Incomers show the panel's phases and
        ' voltage; extra incomers also name the feeding source; other circuits show the
        ' single-line number with the load phases and the cable voltage.
        Select Case cable.Circuit.Role

            Case Circuit.Roles.Incomer
                Me.Text = $"{sTitle} , {_Controls.GetString("SupplyCable")}, {cable.Circuit.Pinakas.Phases}~{cable.Circuit.Pinakas.Voltage:N0} V"

            Case Circuit.Roles.ExtraIncomer
                Me.Text = $"{sTitle} , {_Controls.GetString("SuplyCableFromACSource")} : {cable.Circuit.Load.FeedingSource.ShortName}, {cable.Circuit.Pinakas.Phases}~{cable.Circuit.Pinakas.Voltage:N0} V"

            Case Else
                Me.Text = $"{sTitle} , {_Controls.GetString("CircuitNo")} {cable.Circuit.SingleLineNo} , {cable.Circuit.Load.Phases}~{cable.Voltage:N0} V"

        End Select
        ' Appends the current I1 and the minimum cross-section so both stay visible while a cable
        ' is picked.
        Me.Text = Me.Text + $" , In/I1={_Cable.Circuit.I1:N0} A, Smin={_Cable.Minmm2:N1} mm²"

        ' Library Button
        ButtonLib.Image = Imaging.Utils.GetImage("common\LibraryBrowse16.png")

        ' GridCables 
        _xGridCables = New XGrid(GridCables,
                                 GridMode.Library,
                                 Applications.Application.Current.Language,
                                 _Controls.Translations,
                                 Me.Name,
                                 New String() {"ElotForm", "Imax", "Weight"},
                               1)

        ' Assign event grid initial layout method
        _xGridCables.SetInitiateGridMethod(New XGrid.InitiateGridLayout(AddressOf InitializeGridCables))

        ' Must run before UpdateControls and before any GroupingChanged, because GroupingChanged
        ' reads the cable type from CbCableTypes.SelectedItem.
        FillComboBoxes()

        _ThreePolesFilter = Libraries.Cable.GetThreePolesCablesFilter(cable.Circuit.Phases)
        ' The second argument is the negation of the separate-PE check, so a cable without a
        ' separate protective conductor asks for four-pole cables that carry one.
        _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(_settings.ReducedNeutralCheck, Not cable.Grouping.PESeparateConductorCheck)

        ' First attempt uses both filters. The block below only relaxes them for four-pole cables
        ' that return an empty list.
        Dim Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)
        If _Grouping.CablePoles = 4 AndAlso Cables.Count = 0 Then

            ' A reduced-neutral filter is swapped for its non-reduced twin, keeping the
            ' protective-conductor choice, and the three-pole filter is opened to All. Example:
            ' ReducedNeutralConductorWithProtectiveConductor with no match becomes
            ' NonReducedNeutralConductorWithProtectiveConductor. Any other filter value skips
            ' straight to the final fallback.
            Select Case _FourPolesFilter
                Case FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                    _FourPolesFilter = FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                    Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, ThreePolesCablesFilter.All)

                Case FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                    _FourPolesFilter = FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                    Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, ThreePolesCablesFilter.All)

            End Select

            ' Last resort when still empty: all four-pole cables of the type with no filtering.
            If Cables.Count = 0 Then
                Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, FourPolesCablesFilter.All, ThreePolesCablesFilter.All)
            End If

        End If
        ' Binds the localized controls to this cable object so their edits write to it and raise
        ' ControlChangedData.
        _Controls.SetDatasource(cable, "Cable")

        ' Binding a new data source can activate a row. The flag keeps that activation from being
        ' taken as a user choice.
        _lRowActivateByCode = True
        _xGridCables.Datasource = Cables
        _lRowActivateByCode = False

        ' Imprint-only projects bring the parallel-cables group to the front; every other scope
        ' brings the sizing group forward.
        If _settings.ProjectScope = ScopeOfProject.ImprintOnly Then
            Me.GroupCableNoOfParallel.BringToFront()
        Else
            Me.GroupCableSizing.BringToFront()
        End If

        ' Initial sync: selects the grouping's library cable in the grid and sets the visibility
        ' and images for the current grouping.
        UpdateControls()

    End Sub

    ''' <summary>
    ''' Layout callback handed to XGrid through SetInitiateGridMethod.
    ''' </summary>
    Private Sub InitializeGridCables(layout As UltraGridLayout)

        '______________________________________________
        ' Band Initialization
        Dim band = layout.Bands(0)
        ' Two header lines are needed because UpdateControls sets the Imax and Weight captions to
        ' a table name plus vbCrLf plus a unit.
        band.ColHeaderLines = 2

        band.Override.SelectTypeRow = SelectType.Default

        band.Columns("ElotForm").Width = 160

        band = Nothing

        ' localize component
        _xGridCables.Localize(Applications.Application.Current.Language, True)

    End Sub

#End Region

#Region "PROPERTIES "
    ''' <summary>
    ''' Flattens the changes of every recorded command into one list, in the order the commands were
    ''' recorded. It includes commands added with Add as well as with AddExecute.
    ''' </summary>
    Public ReadOnly Property GetChanges As List(Of UndoableChange)
        Get
            Dim list As New List(Of UndoableChange)
            _UndoController.Commands.ForEach(Sub(cmd) list.AddRange(cmd.Changes))
            Return list
        End Get
    End Property
#End Region

#Region " METHODS "

    ''' <summary>
    ''' Re-localizes only the bound control list. The grid is localized separately in
    ''' InitializeGridCables.
    ''' </summary>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Fills the combos from libraries and enum values. It is called from the constructor and again
    ''' after a library change in ButtonLib_Click, so every list is cleared before it is filled.
    ''' </summary>
    Private Sub FillComboBoxes()

        Dim bFound As Boolean = False

        ' Low-voltage nodes list the user's favourite cable types; other nodes list the shared
        ' library's high-voltage types.
        If _Cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            Dim LibCables As New Cables(LibraryType.User)
            LibCables.ResolveFavorites(Cables.SharedLib())

            ' When the current cable type is not a favourite, the user is told with a message
            ' whose "@" is replaced by the type designation. The type is then saved as a
            ' shared-library favourite so it appears in the list below.
            If Not LibCables.IsCableTypeFavorite(_Grouping.CableType) Then
                MessageBox.Show(_Controls.GetString("CableTypePopUPMessage").Replace("@", _Grouping.CableType.Designation), _
                                _Controls.GetString("CableTypePopUPTitle"), _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim fav As New Favorite(Of CableType)
                fav.LibType = LibraryType.Shared
                fav.ReferenceGuid = _Grouping.CableType.guid.ToString
                fav.Reference = _Grouping.CableType
                fav.Description = _Grouping.CableType.Name
                LibCables.Favorites.Add(fav)
                LibCables.Save()
            End If

            ' Favourite references are copied into a list that can be sorted, so the combo shows
            ' the types in ascending Designation order.
            Dim lst As New TSystem.ComponentModel.ExtendedList(Of CableType)
            For Each fav In LibCables.GetFavorites
                lst.Add(fav.Reference)
            Next
            lst.Sort("Designation", System.ComponentModel.ListSortDirection.Ascending)

            CbCableTypes.Items.Clear()
            For Each cblType In lst
                ' Types whose rated voltage V2 is greater than 3 are left out of the low-voltage
                ' list.
                If cblType.CableRatedVoltage.V2 <= 3 Then
                    CbCableTypes.Items.Add(New XComboItem(cblType.ToString, cblType))
                    If cblType Is _Grouping.CableType Then bFound = True
                End If
            Next
        Else
            CbCableTypes.Items.Clear()
            For Each cblType In Cables.SharedLib().HighVoltageCableTypes
                CbCableTypes.Items.Add(New XComboItem(cblType.ToString, cblType))
                If cblType Is _Grouping.CableType Then bFound = True
            Next
        End If

        ' Appends the current type when no listed item is the same object, for example one
        ' excluded by the V2 test, so the combo can still show the bound value.
        If Not bFound Then
            CbCableTypes.Items.Add(New XComboItem(_Grouping.CableType.ToString, _Grouping.CableType))
        End If

        ' Υποστήλο Ε
        cbAirTemperature1.Items.Clear()
        cbAirTemperature2.Items.Clear()
        cbAirTemperature3.Items.Clear()
        ' Each label is the enum member name after its first seven characters, followed by °C.
        ' Member names shorter than that would make Substring throw.
        Dim ens = GetType(AmbientAirTemperatureIndex)
        For Each en As Object In [Enum].GetValues(ens)
            cbAirTemperature1.Items.Add(New XComboItem($"{en.ToString.Substring(7)}°C", en))
            cbAirTemperature2.Items.Add(New XComboItem($"{en.ToString.Substring(7)}°C", en))
            cbAirTemperature3.Items.Add(New XComboItem($"{en.ToString.Substring(7)}°C", en))
        Next

        ' Ηλιακά καλώδια
        CbAirTemperatureSolarCable1.Items.Clear()
        CbAirTemperatureSolarCable2.Items.Clear()
        cbAirTemperatureSolarCable3.Items.Clear()
        Dim ens2 = GetType(AmbientTemperatureSolarCablesIndex)
        For Each en As Object In [Enum].GetValues(ens2)
            CbAirTemperatureSolarCable1.Items.Add(New XComboItem($"up to {en.ToString.Substring(11)}°C", en))
            CbAirTemperatureSolarCable2.Items.Add(New XComboItem($"up to {en.ToString.Substring(11)}°C", en))
            cbAirTemperatureSolarCable3.Items.Add(New XComboItem($"up to {en.ToString.Substring(11)}°C", en))
        Next

        ' Υποστήλο Δ
        cbSoilTemperature.Items.Clear()
        Dim ens3 = GetType(AmbientGroundTemperatureIndex)
        For Each en As Object In [Enum].GetValues(ens3)
            cbSoilTemperature.Items.Add(New XComboItem($"{en.ToString.Substring(7)}°C", en))
        Next

        ' cbSingleCoreCableFormation (Line - Trefoil - ...)
        cbSingleCoreCableFormation.Items.Clear()
        With cbSingleCoreCableFormation.Items
            .Add(New XComboItem(_Controls.GetString("SingleCoreCableFormation_Line"), SingleCoreCableFormations.Line))
            .Add(New XComboItem(_Controls.GetString("SingleCoreCableFormation_Trefoil"), SingleCoreCableFormations.Trefoil))
        End With

        ' Υποστήλο Δ
        cbSoilThermalResistivity.Items.Clear()
        ' Underscores in the remaining member text become decimal points. A member ending in "1_5"
        ' would show as "1.5 K·m/W".
        Dim ens4 = GetType(GroupingBS7671.BS7671SoilThermalResistivityIndex)
        For Each en As Object In [Enum].GetValues(ens4)
            cbSoilThermalResistivity.Items.Add(New XComboItem($"{en.ToString.Substring(5).Replace("_", ".")} K·m/W", en))
        Next
        ' Depth of laying
        cbDepthOfLaying.Items.Clear()
        ' Same naming rule as the soil resistivity combo, shown in metres.
        Dim ens5 = GetType(GroupingBS7671.BS7671DepthsOfLayingIndex)
        For Each en As Object In [Enum].GetValues(ens5)
            cbDepthOfLaying.Items.Add(New XComboItem($"{en.ToString.Substring(5).Replace("_", ".")} m", en))
        Next

        ' cbCableTraysRunning (Horizontal - Vertical)
        cbCableTraysRunning.Items.Clear()
        With cbCableTraysRunning.Items
            .Add(New XComboItem(_Controls.GetString("CableTrays_Horizontal_Perforated"), CableTraysRunnings.Horizontal))
            .Add(New XComboItem(_Controls.GetString("CableTrays_Vertical_Perforated"), CableTraysRunnings.Vertical))
        End With

        ' Method G (undistanced (Touching) - spaced )
        cbMethod_G_spaced.Items.Clear()
        With cbMethod_G_spaced.Items
            .Add(New XComboItem(_Controls.GetString("SingleCoreFlatSpaced_Horizontal"), SingleCoreFlatSpaced.Horizontal))
            .Add(New XComboItem(_Controls.GetString("SingleCoreFlatSpaced_Vertical"), SingleCoreFlatSpaced.Vertical))
        End With

        ' Air clearance (touching - spaced)
        cbAirClearance.Items.Clear()
        With cbAirClearance.Items
            .Add(New XComboItem(_Controls.GetString("AirClearances_Touching"), AirClearances.Touching))
            .Add(New XComboItem(_Controls.GetString("AirClearances_Spaced"), AirClearances.Spaced))
        End With

        ' GroundCableToCableClearance
        cbCableToCableClearance.Items.Clear()
        With cbCableToCableClearance.Items
            .Add(New XComboItem(_Controls.GetString("GroundCableToCableClearances_Touching"), GroundCableToCableClearances.Touching))
            .Add(New XComboItem(_Controls.GetString("GroundCableToCableClearances_OneOutsideDiameter"), GroundCableToCableClearances.OneOutsideDiameter))
            ' Fixed distances need no translation, so their labels are literal strings; only
            ' touching and one-diameter spacing come from the localized table.
            .Add(New XComboItem("0.125 m", GroundCableToCableClearances.Disctance12_5cm))
            .Add(New XComboItem("0.25 m", GroundCableToCableClearances.Disctance25cm))
            .Add(New XComboItem("0.5 m", GroundCableToCableClearances.Disctance50cm))
        End With

        ' GroundDuctToDuctClearance
        cbDuctToDuctClearance.Items.Clear()
        With cbDuctToDuctClearance.Items
            .Add(New XComboItem(_Controls.GetString("GroundDuctToDuctClearances_Touching"), GroundDuctToDuctClearances.Touching))
            .Add(New XComboItem("0.25 m", GroundDuctToDuctClearances.Disctance25cm))
            .Add(New XComboItem("0.5 m", GroundDuctToDuctClearances.Disctance50cm))
            .Add(New XComboItem("1.0 m", GroundDuctToDuctClearances.Disctance100cm))
        End With

    End Sub

    ''' <summary>
    ''' Synchronizes the grid and the option controls with the current grouping. It runs after each
    ''' recalculation and returns at once if a call is already in progress.
    ''' </summary>
    Private Sub UpdateControls()

        ' The guard also stops nested calls from row activation or combo changes raised by the
        ' updates below.
        If _lChangeByCode Then Return
        _lChangeByCode = True

        ' check if Datasource point to this cable
        If GridCables.ActiveRow Is Nothing OrElse
           Not (GridCables.ActiveRow.ListObject Is _Grouping.libCable) Then
            _lRowActivateByCode = True
            ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False
        End If

        ' επανασχεδιάζει το grid ,αλλάζοντας το επιλεγμένο χρώμα, μόνο αν αυτό δεν ισχύει
        If _lGridMustByVisuallyUpadated Then
            If _Cable.ManuallyFlag Then
                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.[True]
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Color.Yellow
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Color.Blue
            Else
                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.[False]
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Color.Blue
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Color.White
            End If
            GridCables.Update()
            _lGridMustByVisuallyUpadated = False
        End If

        ' Column captions name the tables that the current grouping uses for Ir and for voltage
        ' drop, so they are refreshed on every call.
        GridCables.DisplayLayout.Bands(0).Columns("Imax").Header.Caption = _Grouping.TableNameUsedToGetImax & vbCrLf & "Ir (A)"
        GridCables.DisplayLayout.Bands(0).Columns("Weight").Header.Caption = _Grouping.NameOfTableVoltageDrop & vbCrLf & "mV/A/m"

        ' All cable-type controls are skipped while no type is set; the installation-method panels
        ' below are still updated.
        If Not _Grouping.CableType Is Nothing Then
            ' Ambient temperature combos (solar cables use their own)
            cbAirTemperature1.Visible = False
            cbAirTemperature2.Visible = False
            cbAirTemperature3.Visible = False

            CbAirTemperatureSolarCable1.Visible = False
            CbAirTemperatureSolarCable2.Visible = False
            cbAirTemperatureSolarCable3.Visible = False

            If _Grouping.CableType.IsSolarCable Then
                CbAirTemperatureSolarCable1.Visible = True
                CbAirTemperatureSolarCable2.Visible = True
                cbAirTemperatureSolarCable3.Visible = True
            Else
                cbAirTemperature1.Visible = True
                cbAirTemperature2.Visible = True
                cbAirTemperature3.Visible = True
            End If

            ' CbCablePoles
            OptUnit_1poles.Enabled = False
            OptUnit_2poles.Enabled = False
            OptUnit_3poles.Enabled = False
            optUnit_4poles.Enabled = False
            optUnit_5poles.Enabled = False

            OptUnit_1poles.Visible = _Grouping.CableType.Has1PoleCables
            OptUnit_2poles.Visible = _Grouping.CableType.Has2PoleCables
            OptUnit_3poles.Visible = _Grouping.CableType.Has3PoleCables
            optUnit_4poles.Visible = _Grouping.CableType.Has4PoleCables
            optUnit_5poles.Visible = _Grouping.CableType.Has5PoleCables

            OptUnit_1poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases).Item(1)
            OptUnit_2poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases).Item(2)
            OptUnit_3poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases).Item(3)
            optUnit_4poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases).Item(4)
            optUnit_5poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases).Item(5)


            CheckSeparateEarthing.Visible = False
            CheckSeparateNeutral.Visible = False

            If _Cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                ' Low-voltage only. Example: Phases 3 with CablePoles 4 shows the
                ' separate-earthing check but hides the separate-neutral check, which needs 1 or 3
                ' poles. Single phase with 2 poles shows only separate earthing.
                CheckSeparateEarthing.Visible = (_Grouping.Phases = 3 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 3 Or _Grouping.CablePoles = 4)) Or (_Grouping.Phases = 1 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 2))
                CheckSeparateNeutral.Visible = (_Grouping.Phases = 3 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 3))
            End If
            BtnSelectPE.Visible = _Grouping.PESeparateConductorCheck

            ' Rebuilt on every call because the permitted methods depend on the current grouping.
            ' Each item shows the method code, four spaces and the method name.
            CbInstallationMethod.Items.Clear()
            With CbInstallationMethod.Items
                _Grouping.PermitedInstallationMethods.ForEach(
                    Sub(im As GroupingBS7671.BS7671_InstallationMethod)
                        .Add(New XComboItem($"{im}    {GroupingBS7671.GetInstallationMethodName(im)}", im))
                    End Sub)
            End With

            cbAirArrangementCablesTouching.Items.Clear()
            With cbAirArrangementCablesTouching.Items
                .Add(New XComboItem(_Controls.GetString("AirArrangmentCablesTouchings_BunchedInAir"), AirArrangmentCablesTouchings.BunchedInAir))
                .Add(New XComboItem(_Controls.GetString("AirArrangmentCablesTouchings_SingleLayerOnWall"), AirArrangmentCablesTouchings.SingleLayerOnWall))
                .Add(New XComboItem(_Controls.GetString("AirArrangmentCablesTouchings_SingleLayerUnderCeiling"), AirArrangmentCablesTouchings.SingleLayerUnderCeiling))
                .Add(New XComboItem(_Controls.GetString("AirArrangmentCablesTouchings_SingleLayerOnCableTray"), AirArrangmentCablesTouchings.SingleLayerOnCableTray))
                .Add(New XComboItem(_Controls.GetString("AirArrangmentCablesTouchings_SingleLayerOnLadder"), AirArrangmentCablesTouchings.SingleLayerOnLadder))
            End With

            ' Comment Item_No = LibRef[Item_No]
            Label3.Text = _Grouping.InstallationMethodItemNoName

        End If
        ' Third Harmonic %
        LabelThirdHarmonicPercent.Visible = _Grouping.ThirdHarmonicCheckFlag
        BtnHarmonicCurrent.Enabled = _Grouping.ThirdHarmonicCheckFlag

        ' GroupInstallationMethod_A_B
        '_______________________________
        GroupInstallationMethod_A_B.Visible = _Grouping.IsInstallationMethod_ABC

        ' GroupInstallationMethod_D
        '_______________________________
        GroupInstallationMethod_D.Visible = _Grouping.IsInstallationMethod_D

        ' GroupInstallationMethod_E/F
        '_______________________________
        GroupInstallationMethod_E_F.Visible = _Grouping.IsInstallationMethod_EF

        ' GroupInstallationMethod_G
        '_______________________________
        GroupInstallationMethod_G.Visible = _Grouping.IsInstallationMethod_G

        ' Clearance panels depend on the installation method: duct clearance for pipes, cable
        ' clearance for cables laid directly.
        pnlDuctToDuctClearance.Visible = _Grouping.IsPipeClearanceAvailable
        pnlCableToCableClearance.Visible = _Grouping.IsCableClearanceAvailable

        cbSingleCoreCableFormation.Visible = _Grouping.IsCableFormationSinglePole

        PictureCableImage.Image = _Grouping.CableTypeImage
        PictureInstallationMethod.Image = _Grouping.InstallationMethodItemNoImage

        ' Only the picture for the active method group is refreshed. D uses the ground picture, E
        ' and F the tray picture, G its own picture, and every other method the air-arrangement
        ' picture.
        Select Case _Grouping.InstallationMethod
            Case GroupingBS7671.BS7671_InstallationMethod.D
                PictureGround.Image = _Grouping.GetImageForInstallationMethod_D()
            Case GroupingBS7671.BS7671_InstallationMethod.E
                PictureCableTrays.Image = _Grouping.GetImageForInstallationMethod_E()
            Case GroupingBS7671.BS7671_InstallationMethod.F
                PictureCableTrays.Image = _Grouping.GetImageForInstallationMethod_F()
            Case GroupingBS7671.BS7671_InstallationMethod.G
                pictureInstallationMethod_G.Image = _Grouping.GetImageForInstallationMethod_G()
            Case Else
                PictureAirArrangment.Image = _Grouping.GetImageForAirArrangmentTouchingMethod_A_to_F()
        End Select

        ' Highlights the library-cable label in yellow while the cable is chosen by hand.
        LabelLibCable.BackColor = If(_Cable.ManuallyFlag, Color.Yellow, Color.Transparent)

        ' Cleared before the bound controls refresh, so a change they raise is handled normally.
        _lChangeByCode = False

        _Controls.Update("")

    End Sub

#End Region

#Region " EVENTS HANDLING "

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Fonts.SetFont(Me, True)
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        ' Saves the control settings; the recorded commands are kept for GetChanges.
        ControlsSettings.SaveSettings(Me)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        ' Reverses every command recorded since the dialog opened, including those added from the
        ' protective-conductor dialog.
        _UndoController.UndoAll()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' In manual mode a clicked row becomes the new library cable through an undoable command,
    ''' followed by a recalculation. In automatic mode the click is reverted by reactivating the
    ''' grouping's library cable.
    ''' </summary>
    Private Sub GridCable_AfterRowActivate(ByVal sender As Object, ByVal e As EventArgs) Handles GridCables.AfterRowActivate

        If _lRowActivateByCode Then
            Return
        End If

        If _Cable.ManuallyFlag Then
            Dim cmd = New Command()
            ' Stores the new list object as libCable and keeps the old one for undo.
            cmd.Changes.Add(New UndoableChange(_Cable.Grouping, "libCable", GridCables.ActiveRow.ListObject, _Cable.Grouping.libCable, Nothing, ""))
            _UndoController.AddExecute(cmd)
            _Cable.CalculateCable(True, False)

            UpdateControls()
        Else
            _lRowActivateByCode = True
            ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False
        End If

    End Sub

    ''' <summary>
    ''' Imax and Weight cells are filled per row from this circuit's cable, with current rating and
    ''' voltage drop for that library cable. The rows therefore depend on the circuit, not only on
    ''' the library.
    ''' </summary>
    Private Sub GridCables_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles GridCables.InitializeRow

        Dim cable2 As Libraries.Cable = CType(e.Row.ListObject, Libraries.Cable)

        e.Row.Cells("Imax").Value = _Cable.GetIr_per_cable(cable2)
        e.Row.Cells("Weight").Value = _Cable.GetmV_A_m(cable2)

        ' Rows with an Ir of zero stay in the data source but are hidden.
        If _Cable.GetIr_per_cable(cable2) = 0 Then e.Row.Hidden = True

        ' For NYY types with the NYY_instead_E1VV setting on, the ElotForm column shows the
        ' trimmed Form of the library cable.
        If _Grouping.CableType.ID = CableTypeIndex.NYY AndAlso _settings.NYY_instead_E1VVCheck Then
            e.Row.Cells("ElotForm").Value = Trim(cable2.Form)
        End If

    End Sub

    ''' <summary>
    ''' Handles every edit from a bound control. The command is recorded with Add, while the button
    ''' handlers use AddExecute.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData

        _UndoController.Add(cmd)

        ' The switch reads only the first change, so each command must carry at least one change.
        Select Case cmd.Changes(0).PropertyName.ToLowerInvariant

            Case "cabletype"
                ' Choosing another cable type clears ManuallyFlag through its own undoable
                ' command, so the new type is sized automatically again.
                _UndoController.AddExecute(New Command(New UndoableChange(_Cable, "ManuallyFlag", False, _Cable.ManuallyFlag, Nothing, ""), "", Nothing, Nothing))

            Case "cablemanuallyoptionindex"
                ' The manual/automatic option changes the active-row styling, so the grid must be
                ' restyled.
                _lGridMustByVisuallyUpadated = True

        End Select

        _Cable.CalculateCable(True, False)

        UpdateControls()

    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Reloads the grid's cable list only for the listed grouping properties; all other changes
    ''' return at once.
    ''' </summary>
    Private Sub GroupingChanged(Groupind As Object, PropertyName As String) Handles _Grouping.GroupingChanged

        Select Case PropertyName.ToLowerInvariant
            Case "cabletype", "cablepoles", "peseparateconductorcheck", "installationmethod",
                    "singlecoreflatmethod_g", "airsinglecorecablearrangment", "installationmethoditemno",
                    "airclearance", "cabletraysrunning"
            Case Else
                Return
        End Select

        ' Recomputed because the separate-PE check may have changed. The three-pole filter keeps
        ' its value set from the circuit phases.
        _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(_settings.ReducedNeutralCheck, Not _Grouping.PESeparateConductorCheck)

        ' The type is read from the combo's selected item, not from _Grouping.CableType.
        Dim selectedType = CType(CType(CbCableTypes.SelectedItem, XComboItem).Item, CableType)
        Dim Cables = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)


        ' Same relaxation as in the constructor: a reduced-neutral filter gives way to its
        ' non-reduced twin, and an empty result falls back to all four-pole cables.
        If _Grouping.CablePoles = 4 AndAlso Cables.Count = 0 Then

            Select Case _FourPolesFilter
                Case FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                    _FourPolesFilter = FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                    Cables = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, ThreePolesCablesFilter.All)

                Case FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                    _FourPolesFilter = FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                    Cables = selectedType.GetCables(_Grouping.CablePoles, _FourPolesFilter, ThreePolesCablesFilter.All)

            End Select

            If Cables.Count = 0 Then
                Cables = selectedType.GetCables(_Grouping.CablePoles, FourPolesCablesFilter.All, ThreePolesCablesFilter.All)
            End If

        End If

        ' assign new datasource
        _lRowActivateByCode = True

        ' Clearing the source first forces the grid to rebind even when the new list holds the
        ' same cables.
        _xGridCables.Datasource = Nothing
        _xGridCables.Datasource = Cables
        ' This handler does not call UpdateControls; the restyle and row selection happen on the
        ' next call.
        _lGridMustByVisuallyUpadated = True

        _lRowActivateByCode = False

    End Sub

#End Region

#Region " Buttons - Dialogs "

    ''' <summary>
    ''' Offers the permitted installation-method item numbers, each with a name for the current pole
    ''' count and an image.
    ''' </summary>
    Private Sub BtnSelectInstallationMetho_Click(sender As Object, e As EventArgs) Handles btnSelectInstallationMethod.Click
        Dim items As New List(Of frmSelectFromList.ListItem)
        Dim selectedItem As frmSelectFromList.ListItem = Nothing
        For Each no As Integer In _Grouping.PermitedInstallationMethodItemNos
            items.Add(New frmSelectFromList.ListItem(no.ToString,
                                                     no.ToString,
                                                     GroupingBS7671.GetInstallationMethodItemNoName(no, _Cable.Grouping.CablePoles),
                                                     "icon here",
                                                      GroupingBS7671.GetImageForInstallationMethodItemNo(no),
                                                     New frmSelectFromList.ListItem() {}))
            ' Selects the current item number when listed, otherwise the first item. With items 1,
            ' 2, 3 and current 2, item 1 is chosen first and then replaced by item 2. An empty
            ' list leaves the selection as Nothing.
            If _Grouping.InstallationMethodItemNo = no Then selectedItem = items(items.Count - 1)
            If selectedItem Is Nothing Then selectedItem = items(items.Count - 1)
        Next

        Using f As New frmSelectFromList($"BS 7671, {_Cable.Grouping.ReferenceMethod}, {_Controls.GetString("SelectInstallationMethodItemNo")}", items, False, "")
            f.SetSelected(New List(Of frmSelectFromList.ListItem) From {selectedItem})

            If f.ShowDialog() = DialogResult.OK AndAlso f.SelectedItems.Count > 0 Then
                ' The ID was built from no.ToString, so CInt returns the original number.
                Dim no = CInt(f.SelectedItems(0).ID)
                Dim cmd = New Command(New UndoableChange(_Grouping, "InstallationMethodItemNo", no, _Grouping.InstallationMethodItemNo, Nothing, ""), "", Nothing, Nothing)
                _UndoController.AddExecute(cmd)
                _Cable.CalculateCable(True, False)
                UpdateControls()
            End If
        End Using

    End Sub

    Private Sub BtnHarmonicCurrent_Click(sender As Object, e As EventArgs) Handles BtnHarmonicCurrent.Click
        ' The dialog is seeded with the grouping's current harmonic percentage and the cable's Ib.
        Using fm As New frmThirdHarmonicPercent(_Grouping.ThirdHarmonicPercent, _Cable.Ib, 1.0)
            If fm.ShowDialog() = DialogResult.OK Then
                Dim cmd As New Command
                cmd.Changes.Add(New UndoableChange(_Grouping, "ThirdHarmonicPercent", fm.ThirdHarmonicPercent, _Grouping.ThirdHarmonicPercent, Nothing, ""))
                _UndoController.AddExecute(cmd)
                _Cable.CalculateCable(True, False)
                UpdateControls()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' The protective-conductor dialog's changes are wrapped in one command with Add, so Cancel
    ''' here can undo them together with the other edits.
    ''' </summary>
    Private Sub BtnSelectPE_Click(sender As Object, e As EventArgs) Handles BtnSelectPE.Click
        Using f As New frmBS7671SelectProtectiveEarthingConductor(_Cable)
            If f.ShowDialog() = DialogResult.OK Then
                _UndoController.Add(New Command(f.GetChanges, "", Nothing, Nothing))
                _Cable.CalculateCable(True, False)
                UpdateControls()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Opens the cable-type library for the node's voltage type and then reloads the type combo
    ''' from the updated library.
    ''' </summary>
    Private Sub ButtonLib_Click(sender As Object, e As EventArgs) Handles ButtonLib.Click
        Dim NodeType As NodeTypeID = _Cable.Circuit.Pinakas.NodeVoltageType
        Using frm As New frmSelectCableType(NodeType)
            If frm.ShowDialog = DialogResult.OK Then
                ' Guards UpdateControls while the combos are cleared and refilled.
                _lChangeByCode = True
                FillComboBoxes()
                _lChangeByCode = False
                For Each Item As XComboItem In CbCableTypes.Items
                    ' Matches by GUID string because the refilled list holds new item objects.
                    ' When nothing matches, the selection is left unchanged.
                    If CType(Item.Item, CableType).guid.ToString = frm.SelectedCableType.guid.ToString Then
                        CbCableTypes.SelectedItem = Item
                        Exit For
                    End If
                Next
            End If
        End Using

    End Sub

#End Region

End Class
End Namespace
