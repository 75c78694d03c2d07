' Lets the user choose the cable size for one circuit cable under HD 384 and edit its installation
' conditions, all of which are bound to the cable's GroupingHD384. The constructor builds the
' title, fills the drop-downs, filters the library cables into the grid and calls UpdateControls
' to sync every visible option. Each edit goes through _UndoController: bound controls raise
' ControlChangedData, while grid picks and sub-dialogs build their own commands. After each edit
' the cable is recalculated and UpdateControls runs again. GroupingChanged reloads the grid when a
' sizing-relevant property changes, and Cancel reverts everything with UndoAll.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Elements.GroupingHD384

Namespace UI
''' <summary>
''' Form to selecting a cable for a circuit or for a feeder.
''' </summary>
Public Class frmHD384SelectCable
    Implements VelmeMex.WindowsForms.ILocalizable

    ''' <summary>
    ''' Binds the form's controls to _Cable through SetDatasource. It raises ControlChangedData with
    ''' an undo command whenever the user edits a bound value.
    ''' </summary>
    Private WithEvents _Controls As VelmeMex.WindowsForms.XControlList
    ''' <summary>
    ''' Wraps the designer grid GridCables. Its Datasource is the filtered list of library cables
    ''' for the current type and pole count.
    ''' </summary>
    Private WithEvents _xGridCables As VelmeMex.WindowsForms.XGrid
    ''' <summary>
    ''' Holds every command recorded while the dialog is open. Cancel undoes them all, and
    ''' GetChanges flattens them for the caller.
    ''' </summary>
    Private _UndoController As New Undo.UndoController("", "")
    Private _Cable As Cable
    Private _settings As Settings
    Private _Initiallized As Boolean = False
    Private _lRowActivateByCode As Boolean = False 'True όταν η ρουτίνα αλλάζει την ενεργέμη σειρά του ΧGrid
    ''' <summary>
    ''' UpdateControls checks this flag first and holds it for its whole run, so a nested call made
    ''' while it is running returns at once.
    ''' </summary>
    Private _lChangeByCode As Boolean = False 'True όταν αλλάζει κάποια τιμή με κώδικα για αποφυγή επαναυπολογισμού
    Private _lGridMustByVisuallyUpadated As Boolean = True 'True όταν χρειάζεται να ανανεωθεί οπτικά το Γrid
    ''' <summary>
    ''' Set in the constructor and recomputed in GroupingChanged. When a four-pole search finds
    ''' nothing, it may be replaced by the non-reduced-neutral variant that was actually used.
    ''' </summary>
    Private _FourPolesFilter As Libraries.Cable.FourPolesCablesFilter
    ''' <summary>
    ''' Chosen once from the circuit's phases in the constructor and never recomputed.
    ''' GroupingChanged reuses it for every reload.
    ''' </summary>
    Private _ThreePolesFilter As Libraries.Cable.ThreePolesCablesFilter

    ''' <summary>
    ''' Order matters here: localisation and fonts come first, then the grouping cast, the title,
    ''' the grid wrapper, the drop-down lists, the cable list, the binding and finally
    ''' UpdateControls.
    ''' </summary>
    Public Sub New(cable As Cable, settings As Settings)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _Controls = New VelmeMex.WindowsForms.XControlList(Me, $"electrical\{Me.Name}", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me, True)

        _Cable = cable
        _settings = settings
        ' Assigning the WithEvents field hooks GroupingChanged. CType throws InvalidCastException
        ' if the cable's grouping is not a GroupingHD384.
        _Grouping = CType(_Cable.Grouping, Elements.GroupingHD384)

        'Title of the form
        Dim s As String = String.Format("HD 384, {0} ,  {1}", _Controls.GetString("Title"), cable.Circuit.Pinakas)
        ' The title depends on the circuit's role. For example, an incomer on a 3-phase, 400 V
        ' board gets ", <SupplyCable>, 3~400 V" appended to the prefix. Ordinary circuits show
        ' their single-line number and use the load's phases with the cable's own voltage.
        Select Case cable.Circuit.Role
            Case Circuit.Roles.Incomer
                Me.Text = String.Format("{0} , {1}, {2}~{3:N0} V", s, _Controls.GetString("SupplyCable"), cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)
            Case Circuit.Roles.ExtraIncomer
                Me.Text = String.Format("{0} , {1} : {2}, {3}~{4:N0} V", s, _Controls.GetString("SuplyCableFromACSource"), cable.Circuit.Load.FeedingSource.ShortName, cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)
            Case Else
                Me.Text = String.Format("{0} , {1} {2} , {3}~{4:N0} V", s, _Controls.GetString("CircuitNo"), cable.Circuit.SingleLineNo, cable.Circuit.Load.Phases, cable.Voltage)
        End Select
        ' N0 rounds the current to a whole number and N1 keeps one decimal for the section. For
        ' example, I1 = 63.4 and Minmm2 = 2.5 give " , In/I1=63 A, Smin=2.5 mm²".
        Me.Text = Me.Text & String.Format(" , In/I1={0:N0} A, Smin={1:N1} mm²", _Cable.Circuit.I1, _Cable.Minmm2)

        ButtonLib.Image = Imaging.Utils.GetImage("common\LibraryBrowse16.png")

        'Μετατροπή του DataGrid σε XGRid
        _xGridCables = New WindowsForms.XGrid(GridCables, WindowsForms.Infragistics.Grids.GridMode.SingleBand, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, {"ElotForm", "Imax"}, 1)
        ' InitializeGridCables is registered as the layout callback, so it runs whenever the
        ' wrapper initialises the grid layout.
        _xGridCables.SetInitiateGridMethod(AddressOf InitializeGridCables)

        ' Fills the item lists before SetDatasource below binds the controls to the cable's
        ' values.
        FillComboBoxes()

        'Φιλτράρισμα λίστας καλωδίων με βάση τις υπάρχουσες τιμές 
        _ThreePolesFilter = Libraries.Cable.GetThreePolesCablesFilter(cable.Circuit.Phases)
        ' The second argument is the negation of the separate-PE flag. When PE is not a separate
        ' conductor, the filter is asked for cables that carry it.
        _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(settings.ReducedNeutralCheck, Not cable.Grouping.PESeparateConductorCheck)
        Dim Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)
        If _Grouping.CablePoles = 4 AndAlso Cables.Count = 0 Then
            Select Case _FourPolesFilter
                Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                    _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                    Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
                Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                    _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                    Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
            End Select
            If Cables.Count = 0 Then Cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
        End If

        _Controls.SetDatasource(_Cable, "Cable")
        ' While this flag is set, GridCable_AfterRowActivate ignores any activation raised by
        ' binding the list, so binding cannot overwrite libCable.
        _lRowActivateByCode = True
        _xGridCables.Datasource = Cables
        _lRowActivateByCode = False
        ' An imprint-only project brings the parallel-cables group to the front. Every other scope
        ' shows the sizing group.
        If _settings.ProjectScope = ScopeOfProject.ImprintOnly Then
            GroupCableNoOfParallel.BringToFront()
        Else
            GroupCableSizing.BringToFront()
        End If

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Runs when the grid layout is initialised. It allows two header lines, which the two-line
    ''' Imax caption set in UpdateControls needs. Row selection starts disabled; UpdateControls
    ''' later switches SelectTypeRow to Default.
    ''' </summary>
    Private Sub InitializeGridCables(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        'layout, band
        With layout.Bands(0)
            .ColHeaderLines = 2
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
            .Columns("ElotForm").Width = 160
        End With
        _xGridCables.Localize(VelmeMex.Applications.Application.Current.Language, True)

    End Sub

    ''' <summary>
    ''' Flattens the changes of all recorded commands in the order they were recorded, so the caller
    ''' can apply or record them after the dialog closes.
    ''' </summary>
    Public ReadOnly Property GetChanges() As List(Of Undo.UndoableChange)
        Get
            Dim c As New List(Of Undo.UndoableChange)
            _UndoController.Commands.ForEach(Sub(cmd) c.AddRange(cmd.Changes))
            Return c
        End Get
    End Property

    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles() As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Fills drop-down lists
    ''' </summary>
    Private Sub FillComboBoxes()
        'Tύπος καλωδίου-----------------------------------------------------------------------------------------------
        Dim lIsFound As Boolean = False
        ' For a low-voltage board the list comes from the user library's favourites. If the
        ' current type is not a favourite, the user is told, and it is added as a favourite and
        ' saved to the library. This happens as soon as the form is built, even if the dialog is
        ' later cancelled.
        If _Cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            Dim [lib] As New Libraries.Cables(VelmeMex.Libraries.LibraryType.User)
            [lib].ResolveFavorites(Libraries.Cables.SharedLib())
            If [lib].IsCableTypeFavorite(_Grouping.CableType) = False Then
                MessageBox.Show(_Controls.GetString("CableTypePopUPMessage").Replace("@", _Grouping.CableType.Designation), _Controls.GetString("CableTypePopUPTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim fTyp As New VelmeMex.Libraries.Favorite(Of Libraries.CableType)
                fTyp.LibType = 0
                fTyp.ReferenceGuid = _Grouping.CableType.guid.ToString
                fTyp.Reference = _Grouping.CableType
                fTyp.Description = _Grouping.CableType.Name
                [lib].Favorites.Add(fTyp)
                [lib].Save()
            End If
            Dim l As New TSystem.ComponentModel.ExtendedList(Of Libraries.CableType)
            For Each f As VelmeMex.Libraries.Favorite(Of Libraries.CableType) In [lib].GetFavorites
                l.Add(f.Reference)
            Next
            ' Sorts the types by Designation so they appear in alphabetical order in the
            ' drop-down.
            l.Sort("Designation", System.ComponentModel.ListSortDirection.Ascending)
            CbCableTypes.Items.Clear()
            For Each c As Libraries.CableType In l
                ' Only types whose CableRatedVoltage.V2 is at most 3 are listed. A current type
                ' that fails this test is added back by the lIsFound fallback below.
                If c.CableRatedVoltage.V2 <= 3 Then
                    CbCableTypes.Items.Add(New WindowsForms.XComboItem(c.ToString, c))
                    ' The match uses Is, meaning reference identity. A different instance
                    ' describing the same type does not count, and then the fallback adds a second
                    ' entry.
                    If c Is _Grouping.CableType Then lIsFound = True
                End If
            Next
        Else
            CbCableTypes.Items.Clear()
            For Each c As Libraries.CableType In Libraries.Cables.SharedLib.HighVoltageCableTypes
                CbCableTypes.Items.Add(New WindowsForms.XComboItem(c.ToString, c))
                If c Is _Grouping.CableType Then lIsFound = True
            Next
        End If
        ' This fallback ensures the grouping's current type always has an item, so the bound combo
        ' can show it.
        If lIsFound = False Then
            'Δύσκολο να ζήτηθεί στην τυχαία περι΄πτωση να είναι μη αναγνωρισμένος ο τύπος καλωδίου.
            ' This code was available when the library wasn't available on the circuit's cable. 2020-09-03
            'Προστέθηκε προληπτικά.
            CbCableTypes.Items.Add(New WindowsForms.XComboItem(_Grouping.CableType.ToString, _Grouping.CableType))
        End If


        'Θέσεις καλωδίων
        cbAirRackLayering.Items.Clear()
        With cbAirRackLayering.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptCablesHorizontal"), HD384AirRackLayerings.OnLayerHorizontalRacks))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptCablesVertical"), HD384AirRackLayerings.OnLayerVerticalRacks))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptCablesHolders"), HD384AirRackLayerings.OnLayerRacks))
        End With

        'Διάταξη επιφάνειας/ Απόσταση καλωδίων
        cbAirClearance.Items.Clear()
        With cbAirClearance.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptCableDistance"), AirClearances.Spaced))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptCableTuching"), AirClearances.Touching))
        End With

        cbSingleCoreCableFormation.Items.Clear()
        With cbSingleCoreCableFormation.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptFlat"), SingleCoreCableFormations.Line))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptTriangle"), SingleCoreCableFormations.Trefoil))
        End With

        cbAirArrangement.Items.Clear()
        With cbAirArrangement.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptAirCableGroupingNoTrayFree"), AirArrangements.BunchedDirectlyOnWall))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptAirCableGroupingNoTrayOnWall"), AirArrangements.OnLayerOnWall_WithContact))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptAirCableGroupingNoTrayOnWallSeparated"), AirArrangements.OnLayerOnWall_WithClearance))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptAirCableGroupingNoTrayCeiling"), AirArrangements.OnLayerUnderCeiling_WithContact))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("OptAirCableGroupingNoTrayCeilingSeparated"), AirArrangements.OnLayerUnderCeiling_WithClearance))
        End With

        'Ambient air temperature
        CbAirTemperature1.Items.Clear()
        CbAirTemperature2.Items.Clear()
        ' Each label is the enum member name with its first seven characters removed, plus "°C". A
        ' member name shorter than seven characters would make Substring throw. Both
        ' air-temperature combos get identical lists.
        Dim t As Type = GetType(AmbientAirTemperatureIndex)
        For Each n As Object In [Enum].GetValues(t)
            CbAirTemperature1.Items.Add(New WindowsForms.XComboItem($"{n.ToString.Substring(7)}°C", n))
            CbAirTemperature2.Items.Add(New WindowsForms.XComboItem($"{n.ToString.Substring(7)}°C", n))
        Next

        CbAirTemperatureSolarCable1.Items.Clear()
        CbAirTemperatureSolarCable2.Items.Clear()
        ' Solar cable temperatures drop eleven characters from the member name instead. Their
        ' fixed "up to" prefix is not localised.
        t = GetType(AmbientTemperatureSolarCablesIndex)
        For Each n As Object In [Enum].GetValues(t)
            CbAirTemperatureSolarCable1.Items.Add(New WindowsForms.XComboItem($"up to {n.ToString.Substring(11)}°C", n))
            CbAirTemperatureSolarCable2.Items.Add(New WindowsForms.XComboItem($"up to {n.ToString.Substring(11)}°C", n))
        Next

        'Ambient ground temperature
        CbSoilTemperature.Items.Clear()
        t = GetType(AmbientGroundTemperatureIndex)
        For Each n As Object In [Enum].GetValues(t)
            CbSoilTemperature.Items.Add(New WindowsForms.XComboItem($"{n.ToString.Substring(7)}°C", n))
        Next

        CbSoilthermalResistivityIndex.Items.Clear()
        t = GetType(HD384SoilThermalResistivityIndex)
        For Each n As Object In [Enum].GetValues(t)
            ' The label strips "Value" from the member name and turns "_" into a decimal point.
            ' For example, a member named Value2_5 would show as "2.5 K·m/W".
            CbSoilthermalResistivityIndex.Items.Add(New WindowsForms.XComboItem($"{n.ToString.Replace("Value", "").Replace("_", ".")} K·m/W", n))
        Next

        Me.cbCableToCableClearance.Items.Clear()
        With cbCableToCableClearance.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("GroundCableToCableClearances_Touching"), GroundCableToCableClearances.Touching))
            .Add(New WindowsForms.XComboItem(_Controls.GetString("GroundCableToCableClearances_OneOutsideDiameter"), GroundCableToCableClearances.OneOutsideDiameter))
            ' The distance items use fixed, unlocalised text. Only the touching and one-diameter
            ' items are translated.
            .Add(New WindowsForms.XComboItem("0.125 m", GroundCableToCableClearances.Disctance12_5cm))
            .Add(New WindowsForms.XComboItem("0.25 m", GroundCableToCableClearances.Disctance25cm))
            .Add(New WindowsForms.XComboItem("0.5 m", GroundCableToCableClearances.Disctance50cm))
        End With

        Me.cbDuctToDuctClearance.Items.Clear()
        With cbDuctToDuctClearance.Items
            .Add(New WindowsForms.XComboItem(_Controls.GetString("GroundDuctToDuctClearances_Touching"), GroundDuctToDuctClearances.Touching))
            .Add(New WindowsForms.XComboItem("0.25 m", GroundDuctToDuctClearances.Disctance25cm))
            .Add(New WindowsForms.XComboItem("0.5 m", GroundDuctToDuctClearances.Disctance50cm))
            .Add(New WindowsForms.XComboItem("1.0 m", GroundDuctToDuctClearances.Disctance100cm))
        End With
    End Sub

    ''' <summary>
    ''' Updataes controls concerning the calculation results
    ''' </summary>
    Private Sub UpdateControls()
        If _lChangeByCode Then Exit Sub
        _lChangeByCode = True
        'Εμφάνιση των ενδείξεων που χαρακτηρίζουν το χειροκίνητα επιλεγμένο οδηγό
        If GridCables.ActiveRow Is Nothing OrElse Not GridCables.ActiveRow.ListObject Is _Grouping.libCable Then
            _lRowActivateByCode = True
            WindowsForms.Infragistics.Grids.ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False
        End If
        ' The grid is restyled only when flagged: at startup, after GroupingChanged reloads the
        ' grid, or when the manual-option index changes. Manual mode shows row selectors and a
        ' yellow-on-blue active row; automatic mode shows white on blue.
        If _lGridMustByVisuallyUpadated Then
            If _Cable.ManuallyFlag = True Then
                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Drawing.Color.Yellow
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Drawing.Color.Blue
            Else
                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Drawing.Color.Blue
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Drawing.Color.White
            End If
            GridCables.Update()
            _lGridMustByVisuallyUpadated = False
        End If
        ' The two-line caption puts the name of the table used for Imax above "Ir (A)". This is
        ' rebuilt on every call because that table depends on the current installation settings.
        GridCables.DisplayLayout.Bands(0).Columns("Imax").Header.Caption = _Grouping.TableNameUsedToGetImax & vbCrLf & "Ir (A)"

        ' With no cable type set, the temperature combos, pole options and separate-conductor
        ' checks keep their previous state.
        If Not _Grouping.CableType Is Nothing Then
            CbAirTemperature1.Visible = False
            CbAirTemperature2.Visible = False

            CbAirTemperatureSolarCable1.Visible = False
            CbAirTemperatureSolarCable2.Visible = False

            If _Grouping.CableType.IsSolarCable = True Then
                CbAirTemperatureSolarCable1.Visible = True
                CbAirTemperatureSolarCable2.Visible = True
            Else
                CbAirTemperature1.Visible = True
                CbAirTemperature2.Visible = True
            End If

            ' Each pole option is shown only if the type offers cables with that many poles. It is
            ' enabled only if PermittedNumberOfPoles for the grouping's phases allows it; that
            ' result is indexed 1 to 5.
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

            OptUnit_1poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(1)
            OptUnit_2poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(2)
            OptUnit_3poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(3)
            optUnit_4poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(4)
            optUnit_5poles.Enabled = _Grouping.CableType.PermittedNumberOfPoles(_Grouping.Phases)(5)

            CheckSeparateEarthing.Visible = False
            CheckSeparateNeutral.Visible = False
            If _Cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                ' Separate earthing is offered for 3 phases with 1, 3 or 4 poles, or for 1 phase
                ' with 1 or 2 poles. Separate neutral is offered only for 3 phases with 1 or 3
                ' poles. For example, 3 phases with a 4-pole cable shows earthing but hides
                ' neutral. On high-voltage boards both stay hidden.
                CheckSeparateEarthing.Visible = (_Grouping.Phases = 3 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 3 Or _Grouping.CablePoles = 4)) Or _
                                        (_Grouping.Phases = 1 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 2))
                CheckSeparateNeutral.Visible = _Grouping.Phases = 3 And (_Grouping.CablePoles = 1 Or _Grouping.CablePoles = 3)
            End If
        End If

        GroupInstallationMethod_A_B.Visible = _Grouping.IsInstallationMethod_ABC
        GroupInstallationMethod_D.Visible = _Grouping.IsInstallationMethod_D
        GroupInstallationMethod_E_F.Visible = _Grouping.IsInstallationMethod_EF
        pnlDuctToDuctClearance.Visible = _Grouping.IsPipeClearanceAvailable
        pnlCableToCableClearance.Visible = _Grouping.IsCableClearanceAvailable
        cbSingleCoreCableFormation.Visible = _Grouping.IsCableFormationSinglePole

        BtnSelectPE.Visible = _Grouping.PESeparateConductorCheck
        LabelThirdHarmonicPercent.Visible = _Grouping.ThirdHarmonicCheckFlag
        BtnHarmonicCurrent.Enabled = _Grouping.ThirdHarmonicCheckFlag

        ' The installation-method list is rebuilt on every call, because the permitted methods
        ' depend on the current grouping.
        Me.cbInstallationMethod.Items.Clear()
        _Grouping.PermitedInstallationMethods.ToList.ForEach(
            Sub(m)
                cbInstallationMethod.Items.Add(New WindowsForms.XComboItem(GroupingHD384.GetInstallationMethodName(m), m))
            End Sub)

        Me.PictureCableImage.Image = _Grouping.CableTypeImage
        Me.PictureInstallationMethod.Image = _Grouping.InstallationMethodItemNoImage
        ' Only the picture for the active installation family is refreshed. Cable trays use method
        ' E, buried or ducted cables use method D, and all other methods use the air-arrangement
        ' picture.
        Select Case _Grouping.InstallationMethod
            Case GroupingHD384.HD384_InstallationMethod.OnCableTrays
                Me.PictureCableTrays.Image = _Grouping.GetImageForInstallationMethod_E()
            Case GroupingHD384.HD384_InstallationMethod.BuriedDirectlyToEarth, GroupingHD384.HD384_InstallationMethod.BuriedInDuct
                Me.PictureGround.Image = _Grouping.GetImageForInstallationMethod_D()
            Case Else
                Me.PictureAirArrangment.Image = _Grouping.GetImageForAirArrangmentTouchingMethod_A_to_F()
        End Select

        LabelLibCable.BackColor = If(_Cable.ManuallyFlag, Drawing.Color.Yellow, Drawing.Color.Transparent)

        _lChangeByCode = False
        _Controls.Update("")
    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        WindowsForms.Fonts.SetFont(Me, True)
    End Sub

    ''' <summary>
    ''' OK keeps every change already applied to the cable and only saves the control settings. The
    ''' caller can read the edits through GetChanges.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As System.EventArgs) Handles BtnOK.Click
        Applications.WindowsForms.ControlsSettings.SaveSettings(Me)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Reverts every recorded command, which returns the cable and grouping to their state when the
    ''' dialog opened.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As System.EventArgs) Handles BtnCancel.Click
        _UndoController.UndoAll()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' A user pick changes the cable only when ManuallyFlag is set. AddExecute then applies
    ''' libCable undoably, and the cable is recalculated. Otherwise the active row is moved back to
    ''' libCable, so automatic sizing keeps control.
    ''' </summary>
    Private Sub GridCable_AfterRowActivate(sender As System.Object, e As System.EventArgs) Handles GridCables.AfterRowActivate
        If _lRowActivateByCode Then Exit Sub
        If _Cable.ManuallyFlag Then
            Dim c As New Undo.Command
            c.Changes.Add(New Undo.UndoableChange(_Cable.Grouping, "libCable", GridCables.ActiveRow.ListObject, _Cable.Grouping.libCable, Nothing, ""))
            _UndoController.AddExecute(c)
            _Cable.CalculateCable(True, False)
            UpdateControls()
        Else
            'Τηυ δίνει την δυνατότητα επιλογής από το βάθος των ρολών (απ' ότι φαίνεται παίρνει τον προηγούμενο αν το έχεις κάνει
            'click στο άδειο πεδίο στο τέλος της λίστας. Έτσι δουλέυει.
            _lRowActivateByCode = True
            WindowsForms.Infragistics.Grids.ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the computed Ir for each library cable. Rows whose Ir is 0 are hidden, so they cannot
    ''' be picked. For NYY with NYY_instead_E1VVCheck set, the ElotForm cell shows the trimmed Form
    ''' of the cable.
    ''' </summary>
    Private Sub GridCables_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridCables.InitializeRow
        Dim cbl As Libraries.Cable = CType(e.Row.ListObject, Libraries.Cable)
        e.Row.Cells("Imax").Value = _Cable.GetIr_per_cable(cbl)
        If _Cable.GetIr_per_cable(cbl) = 0 Then e.Row.Hidden = True
        If _Grouping.CableType.ID = Elements.CableTypeIndex.NYY AndAlso _settings.NYY_instead_E1VVCheck Then e.Row.Cells("ElotForm").Value = Trim(cbl.Form)
    End Sub

    ''' <summary>
    ''' The incoming command is recorded with Add, unlike the commands this form builds, which use
    ''' AddExecute. Only the first change's property name is checked. A new cable type also clears
    ''' ManuallyFlag undoably, so sizing returns to automatic.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        _UndoController.Add(cmd)
        Select Case cmd.Changes(0).PropertyName.ToLowerInvariant
            Case "cabletype"
                _UndoController.AddExecute(New Undo.Command(New Undo.UndoableChange(_Cable, "ManuallyFlag", False, _Cable.ManuallyFlag, Nothing, ""), "", Nothing, Nothing))
            Case "cablemanuallyoptionindex"
                _lGridMustByVisuallyUpadated = True
        End Select
        _Cable.CalculateCable(True, False)
        UpdateControls()
    End Sub

    Private WithEvents _Grouping As GroupingHD384
    ''' <summary>
    ''' For the listed properties the cable list is rebuilt with the type currently selected in
    ''' CbCableTypes, using the same widening steps as the constructor. The data source is set to
    ''' Nothing and then reassigned so the grid rebinds fully. The grid is also flagged for
    ''' restyling.
    ''' </summary>
    Private Sub GroupingChanged(Groupind As Object, PropertyName As String) Handles _Grouping.GroupingChanged
        'Αλλαγή δεδομένων που καθορίζουν τα τεχνικά χαρακτηριστικά. Επαναφέρονται οι προεπιλογές για τεχνικά χαρακτηριστικά
        Select Case PropertyName.ToLowerInvariant
            Case "cabletype", "cablepoles", "peseparateconductorcheck", "installationmethod",
                "airinstallation", "groupingtype",
                "singlecoreflatmethod_g",
                "airsinglecorecablearrangment", "airclearance",
                "airracklayering"
                _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(_settings.ReducedNeutralCheck, Not _Grouping.PESeparateConductorCheck)
                Dim CableType As Libraries.CableType = CType(CType(CbCableTypes.SelectedItem, WindowsForms.XComboItem).Item, Libraries.CableType)
                Dim Cables = CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)
                If _Grouping.CablePoles = 4 AndAlso Cables.Count = 0 Then
                    Select Case _FourPolesFilter
                        Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                            _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                            Cables = CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
                        Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                            _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                            Cables = CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
                    End Select
                    If Cables.Count = 0 Then Cables = CableType.GetCables(_Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                End If
                _lRowActivateByCode = True
                Me._xGridCables.Datasource = Nothing
                Me._xGridCables.Datasource = Cables
                _lGridMustByVisuallyUpadated = True
                _lRowActivateByCode = False
        End Select
    End Sub

    ''' <summary>
    ''' Opens the harmonic dialog with the current percent and Ib. Only OK records the new percent,
    ''' applies it undoably, recalculates the cable and refreshes the controls.
    ''' </summary>
    Private Sub BtnHarmonicCurrent_Click(sender As System.Object, e As System.EventArgs) Handles BtnHarmonicCurrent.Click
        Dim f As New frmThirdHarmonicPercent(_Grouping.ThirdHarmonicPercent, _Cable.Ib, 1)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim c As New Undo.Command
            With f
                c.Changes.Add(New Undo.UndoableChange(_Grouping, "ThirdHarmonicPercent", .ThirdHarmonicPercent, _Grouping.ThirdHarmonicPercent, Nothing, ""))
            End With
            _UndoController.AddExecute(c)
            _Cable.CalculateCable(True, False)
            UpdateControls()
        End If
        f.Dispose()
    End Sub

    Private Sub BtnSelectPE_Click(sender As Object, e As EventArgs) Handles BtnSelectPE.Click
        ' The earthing dialog returns its changes through GetChanges. They are recorded with Add,
        ' so Cancel here can reverse them too.
        Dim Form As New frmBS7671SelectProtectiveEarthingConductor(_Cable)
        If Form.ShowDialog = Windows.Forms.DialogResult.OK Then
            _UndoController.Add(New Undo.Command(Form.GetChanges, "", Nothing, Nothing))
            _Cable.CalculateCable(True, False)
            UpdateControls()
        End If
        Form.Dispose()
    End Sub

    Private Sub ButtonLib_Click(sender As Object, e As EventArgs) Handles ButtonLib.Click
        ' The library browser is filtered by the board's voltage type. On OK the type lists are
        ' refilled with _lChangeByCode set. The chosen type is then selected by matching guid
        ' strings, because the refill creates new items. If no item matches, the selection stays
        ' as it was.
        Dim Filter As NodeTypeID = _Cable.Circuit.Pinakas.NodeVoltageType
        Dim f As New Libraries.UI.frmSelectCableType(Filter)
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            _lChangeByCode = True
            FillComboBoxes()
            _lChangeByCode = False
            For Each xItem As WindowsForms.XComboItem In CbCableTypes.Items
                If CType(xItem.Item, Libraries.CableType).guid.ToString = f.SelectedCableType.guid.ToString Then
                    Me.CbCableTypes.SelectedItem = xItem
                    Exit For
                End If
            Next
        End If
        f.Dispose()
    End Sub
End Class

End Namespace
