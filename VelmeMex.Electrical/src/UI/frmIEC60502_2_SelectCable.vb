' Lets the user choose the library cable for a circuit's cable under IEC 60502-2 grouping
' settings, listing candidate cables with their per-cable current rating. The constructor binds
' the controls to the cable, fills the combo lists and loads the grid, then UpdateControls syncs
' the grid row and the visibility of options to the grouping. Edits from bound controls pass
' through _Controls_ControlChangedData into the undo controller, followed by a recalculation and a
' refresh. Grouping property changes rebuild the grid's data source. The flags _lRowActivateByCode
' and _lChangeByCode keep code-driven selection changes from being handled as user actions.
Imports System.Windows.Forms
Imports System.ComponentModel


Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Undo.Command
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
Public Class frmIEC60502_2_SelectCable
    Implements ILocalizable

    ''' <summary>
    ''' Collects every command made in this dialog; GetChanges flattens them for the caller and
    ''' Cancel rolls them all back.
    ''' </summary>
    Dim _UndoController As New UndoController("", "")
    Dim _Initiallized As Boolean = False
    ''' <summary>
    ''' Set around code-driven row activation so GridCable_AfterRowActivate returns early instead of
    ''' treating the activation as a user pick.
    ''' </summary>
    Dim _lRowActivateByCode As Boolean = False
    ''' <summary>
    ''' Reentrancy guard for UpdateControls; ButtonLib_Click also sets it while the combo lists are
    ''' refilled.
    ''' </summary>
    Dim _lChangeByCode As Boolean = False
    ''' <summary>
    ''' True when the grid's active-row styling must be reapplied; it starts True so the first
    ''' UpdateControls styles the grid, and it is cleared once the styling is applied.
    ''' </summary>
    Dim _lGridMustByVisuallyUpadated As Boolean = True


    Private WithEvents _Controls As XControlList
    Private WithEvents _xGridCables As XGrid

    Private _Cable As Elements.Cable
    ''' <summary>
    ''' Declared WithEvents so GroupingChanged receives the grouping's property notifications.
    ''' </summary>
    Private WithEvents _Grouping As GroupingIEC60502_2
    Public Sub New(cable As Elements.Cable, settings As Settings)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
        _Controls.Localize(Applications.Application.Current.Language)

        WindowsForms.Fonts.SetFont(Me, True)


        _Cable = cable
        ' The grouping is read from the cable once; the grid, combos and option buttons all follow
        ' this instance.
        _Grouping = _Cable.Grouping

        Dim formattext As String

        formattext = String.Format("IEC 60502-2:2014, {0}", _Controls.GetString("Title"))

        ' The title layout depends on the circuit's role: incomer, extra incomer or any other
        ' circuit.
        Select Case cable.Circuit.Role
            Case Circuit.Roles.Incomer
                Me.Text = String.Format("{0} , {1}, {2} {3}~{4:N0} V", formattext, _Controls.GetString("SupplyCable"), cable.Circuit.Pinakas, cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)
            Case Circuit.Roles.ExtraIncomer
                Me.Text = String.Format("{0} , {1} {2} {3}~{4:N0} V", formattext, _Controls.GetString("SuplyCableSecondGenerator"), cable.Circuit.Load.FeedingSource.ShortName, cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)
            Case Else
                Me.Text = String.Format("{0} ,  {1} , {2} {3} , {4}~{5:N0)} V", formattext, cable.Circuit.Pinakas, _Controls.GetString("CircuitNo"), cable.Circuit.SingleLineNo, cable.Circuit.Load.Phases, cable.Voltage.ToString)
        End Select
        ' Appends the circuit current I1 and the cable's minimum section Minmm2 to whichever title
        ' was built above.
        Me.Text = Me.Text & String.Format(" , In/I1={0:N0} A , Smin={1:N0} mm²", _Cable.Circuit.I1, _Cable.Minmm2)


        ButtonLib.Image = Imaging.Utils.GetImage("common\LibraryBrowse16.png")

        ' XGrid wraps GridCables with sorting and filtering; InitializeGridCables is registered
        ' next as its layout callback.
        _xGridCables = New XGrid(GridCables, WindowsForms.Infragistics.Grids.GridMode.WithSortandFilter, Applications.Application.Current.Language, _Controls.Translations, Me.Name, {"ElotForm", "Imax"}, WindowsForms.Infragistics.Grids.SortedBy.Column_Number)
        _xGridCables.SetInitiateGridMethod(AddressOf InitializeGridCables)

        ' Filled before the controls are bound to the cable, so each bound combo already holds the
        ' items its value refers to.
        FillComboBoxes()

        _Controls.SetDatasource(_Cable, "Cable")

        ' Loading the data source can activate a row, so the flag stops that activation from being
        ' recorded as a user choice.
        _lRowActivateByCode = True
        ' Lists all cables of the grouping's cable type with its current pole count, with no four-
        ' or three-pole filtering.
        _xGridCables.Datasource = _Grouping.CableType.GetCables(_Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
        _lRowActivateByCode = False

        ' Selects the grouping's current library cable in the grid and applies the initial
        ' styling.
        UpdateControls()

    End Sub

    ''' <summary>
    ''' Uses two header lines because UpdateControls sets the Imax caption to the table name and "Ir
    ''' (A)" on separate lines; row selection starts off and UpdateControls changes it later.
    ''' </summary>
    Private Sub InitializeGridCables(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout.Bands(0)
            .ColHeaderLines = 2
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
            .Columns("ElotForm").Width = 160
        End With
        _xGridCables.Localize(Applications.Application.Current.Language, True)

    End Sub

    ''' <summary>
    ''' Concatenates the changes of each recorded command in command order, including the ones added
    ''' by row activation and by control edits.
    ''' </summary>
    Public ReadOnly Property GetChanges As List(Of UndoableChange)
        Get
            Dim l As New List(Of UndoableChange)

            _UndoController.Commands.ForEach(Sub(cmd As Command)
                                                 l.AddRange(cmd.Changes)
                                             End Sub)
            Return l

        End Get
    End Property


    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property


    ''' <summary>
    ''' For low-voltage boards, the cable types come from the favorites library; otherwise they come
    ''' from the shared library's high-voltage types. The grouping's current type is always added to
    ''' the list if it is missing.
    ''' </summary>
    Private Sub FillComboBoxes()

        Dim lExists As Boolean = False

        If _Cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            Dim libs As New Cables(VelmeMex.Libraries.LibraryType.Favorites)

            libs.ResolveFavorites(Cables.SharedLib())

            ' A current type that is not a favorite is announced to the user, added as a
            ' standard-library favorite, and saved to the favorites, so it appears in the list
            ' built below.
            If Not libs.IsCableTypeFavorite(_Grouping.CableType) Then

                MessageBox.Show(_Controls.GetString("CableTypePopUPMessage").Replace("@", _Grouping.CableType.Designation), _Controls.GetString("CableTypePopUPTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim f As VelmeMex.Libraries.Favorite(Of CableType) = New VelmeMex.Libraries.Favorite(Of CableType)

                f.LibType = VelmeMex.Libraries.LibraryType.Standard_library
                f.ReferenceGuid = _Grouping.CableType.guid.ToString
                f.Reference = _Grouping.CableType
                f.Description = _Grouping.CableType.Name
                libs.Favorites.Add(f)
                libs.Save()

            End If

            Dim l As New ExtendedList(Of CableType)
            For Each f As VelmeMex.Libraries.Favorite(Of CableType) In libs.GetFavorites
                l.Add(f.Reference)
            Next

            l.Sort("Designation", ListSortDirection.Ascending)

            CbCableTypes.Items.Clear()

            For Each item As CableType In l

                ' Only types whose rated voltage V2 is below 3 are offered for a low-voltage
                ' board.
                If item.CableRatedVoltage.V2 < 3 Then
                    CbCableTypes.Items.Add(New XComboItem($"{item}", item))
                    ' Compared by reference, so an equal but distinct CableType object does not
                    ' count as present.
                    If item Is _Grouping.CableType Then lExists = True
                End If
            Next

        Else
            CbCableTypes.Items.Clear()
            For Each item As CableType In Cables.SharedLib().HighVoltageCableTypes
                CbCableTypes.Items.Add(New XComboItem($"{item}", item))
                If item Is _Grouping.CableType Then lExists = True
            Next
        End If


        ' Keeps the current type selectable even when the filter or library left it out, so the
        ' bound combo can still show it.
        If Not lExists Then
            CbCableTypes.Items.Add(New XComboItem($"{_Grouping.CableType}", _Grouping.CableType))
        End If
        With CbInstallationMethod.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("InstallationMethod.InToGroundDirectly"), GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundDirectly))
            .Add(New XComboItem(_Controls.GetString("InstallationMethod.InToGroundInDucts"), GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundInDucts))
            .Add(New XComboItem(_Controls.GetString("InstallationMethod.InAir"), GroupingIEC60502_2.IEC60502_2_InstallationMethod.InAir))
        End With

        With cbSoilSingleCoreCableFormation.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("GroundSingleCore.Trefoil"), IEC60502_2_GroundSingleCoreCable.Trefoil))
            .Add(New XComboItem(_Controls.GetString("GroundSingleCore.Flat"), IEC60502_2_GroundSingleCoreCable.Flat))
        End With

        With cbAirSingleCoreCableFormation.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("AirSingleCore.Trefoil"), IEC60502_2_AirSingleCoreCable.Trefoil))
            .Add(New XComboItem(_Controls.GetString("AirSingleCore.FlatTouching"), IEC60502_2_AirSingleCoreCable.FlatTouching))
            .Add(New XComboItem(_Controls.GetString("AirSingleCore.FlatSpaced"), IEC60502_2_AirSingleCoreCable.FlatSpaced))
        End With

        With cbSoilTemperature.Items
            .Clear()
            For Each item In System.Enum.GetValues(GetType(AmbientGroundTemperatureIndex))
                ' Labels come from the enum member names minus their first seven characters, with
                ' °C appended; a name shorter than seven characters would make Substring throw.
                .Add(New XComboItem($"{item.ToString.Substring(7)}°C", item))
            Next
        End With

        With cbSoilThermalResistivity.Items
            .Clear()
            For Each item In System.Enum.GetValues(GetType(IEC60502_2_SoilThermalResistivityIndex))
                ' Drops the first five characters and turns underscores into decimal points, so a
                ' name ending in "1_5" would show as "1.5 K·m/W".
                .Add(New XComboItem($"{item.ToString.Substring(5).Replace("_", ".")} K·m/W", item))
            Next
        End With

        With cbDepthOfLaying.Items
            .Clear()
            For Each item In System.Enum.GetValues(GetType(IEC60502_2_DepthOfLaying))
                .Add(New XComboItem($"{item.ToString.Substring(5).Replace("_", ".")} m", item))
            Next
        End With

        With cbGroundSpacingBetween.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("Touching"), IEC60502_2_GroundSpacingBetween.Touching))
            .Add(New XComboItem("200 mm", IEC60502_2_GroundSpacingBetween.Spacing200mm))
            .Add(New XComboItem("400 mm", IEC60502_2_GroundSpacingBetween.Spacing400mm))
            .Add(New XComboItem("600 mm", IEC60502_2_GroundSpacingBetween.Spacing600mm))
            .Add(New XComboItem("800 mm", IEC60502_2_GroundSpacingBetween.Spacing800mm))
        End With


        With cbAirTemperature.Items
            .Clear()
            For Each item In System.Enum.GetValues(GetType(AmbientAirTemperatureIndex))
                .Add(New XComboItem($"{item.ToString.Substring(7)}°C", item))
            Next
        End With

        With cbCableTraysSystem.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("Trays.PerforatedTraysHorizontal"), IEC60502_2_CableTraySystems.PerforatedTraysHorizontal))
            .Add(New XComboItem(_Controls.GetString("Trays.PerforatedTraysVertical"), IEC60502_2_CableTraySystems.PerforatedTraysVertical))
            .Add(New XComboItem(_Controls.GetString("Trays.LadderSupportsHorizontal"), IEC60502_2_CableTraySystems.LadderSupportsHorizontal))
        End With

        With cbAirClearance.Items
            .Clear()
            .Add(New XComboItem(_Controls.GetString("AirClearances.Touching"), AirClearances.Touching))
            .Add(New XComboItem(_Controls.GetString("AirClearances.Spaced"), AirClearances.Spaced))
        End With
    End Sub

    ''' <summary>
    ''' Syncs the grid's active row, styling, Imax caption, pole options and formation controls with
    ''' the cable and grouping, then refreshes the bound controls.
    ''' </summary>
    Private Sub UpdateControls()
        If _lChangeByCode Then Exit Sub

        _lChangeByCode = True

        ' The row is reactivated only when the active row's object is not the grouping's libCable,
        ' compared by reference.
        If GridCables.ActiveRow Is Nothing OrElse Not GridCables.ActiveRow.ListObject Is _Grouping.libCable Then
            _lRowActivateByCode = True

            ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False

        End If

        If _lGridMustByVisuallyUpadated Then
            ' In manual mode, row selectors and a yellow active row mark the cable as user-chosen;
            ' in automatic mode, the active row is plain blue and white.
            If _Cable.ManuallyFlag Then
                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Color.Yellow
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Color.Blue
            Else

                GridCables.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                GridCables.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.BackColor = Color.Blue
                GridCables.DisplayLayout.Bands(0).Override.ActiveRowAppearance.ForeColor = Color.White

            End If
            GridCables.Update()
            _lGridMustByVisuallyUpadated = False
        End If

        GridCables.DisplayLayout.Bands(0).Columns("Imax").Header.Caption = _Grouping.TableNameUsedToGetImax & vbCrLf & "Ir (A)"

        If Not _Grouping.CableType Is Nothing Then
            ' Every pole option is disabled first; then each is shown if the type has cables with
            ' that many poles and enabled if PermittedNumberOfPoles, indexed 1 to 5 for the
            ' grouping's phases, allows it.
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
        End If

        ' The single-core formation combos appear only for one-pole cables, one for ground and one
        ' for air; the clearance combo appears only for multi-core cables.
        cbSoilSingleCoreCableFormation.Visible = _Grouping.CablePoles = 1 And _Grouping.GetGroupingType = GroupingTypes.Ground
        cbAirSingleCoreCableFormation.Visible = _Grouping.CablePoles = 1 And _Grouping.GetGroupingType = GroupingTypes.Air
        cbAirClearance.Visible = _Grouping.CablePoles > 1

        GroupInstallationMethod_D.Visible = _Grouping.GetGroupingType = GroupingTypes.Ground
        GroupInstallationMethod_E_F.Visible = _Grouping.GetGroupingType = GroupingTypes.Air

        ' IIf returns Object, so the result is cast back to Color.
        LabelLibCable.BackColor = CType(IIf(_Cable.ManuallyFlag, Color.Yellow, Color.Transparent), Color)

        _lChangeByCode = False
        _Controls.Update("")

    End Sub


    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WindowsForms.Fonts.SetFont(Me, True)
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' The changes made in the dialog stay applied; only the control settings are saved before
        ' closing.
        Applications.WindowsForms.ControlsSettings.SaveSettings(Me)
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Reverts every recorded command, restoring the cable and grouping to their state before
        ' the dialog opened.
        _UndoController.UndoAll()
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

 
    ''' <summary>
    ''' In manual mode, a user pick becomes an undoable libCable change, followed by a recalculation
    ''' and a refresh. In automatic mode, the pick is reverted by reactivating the grouping's own
    ''' row.
    ''' </summary>
    Private Sub GridCable_AfterRowActivate(sender As Object, e As EventArgs) Handles GridCables.AfterRowActivate
        If _lRowActivateByCode Then Exit Sub

        If _Cable.ManuallyFlag Then
            Dim c As New Command
            ' Carries the activated row's cable and the current libCable, in the same value order
            ' the ManuallyFlag reset passes False and the present flag.
            c.Changes.Add(New UndoableChange(_Cable.Grouping, "libCable", GridCables.ActiveRow.ListObject, _Cable.Grouping.libCable, Nothing, ""))

            _UndoController.AddExecute(c)
            _Cable.CalculateCable(True, False)
            UpdateControls()
        Else
            _lRowActivateByCode = True
            ActivateGridRow(GridCables, _Grouping.libCable)
            _lRowActivateByCode = False

        End If
    End Sub


    ''' <summary>
    ''' Fills each row's Imax cell with the per-cable rating and hides rows rated 0.0, so cables
    ''' without a rating under the current settings are not offered.
    ''' </summary>
    Private Sub GridCables_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridCables.InitializeRow
        Dim libCable As Libraries.Cable = e.Row.ListObject

        e.Row.Cells("Imax").Value = _Cable.GetIr_per_cable(libCable)

        If _Cable.GetIr_per_cable(libCable) = 0.0 Then

            e.Row.Hidden = True
        End If

    End Sub


    ''' <summary>
    ''' Only the first change's property name decides the extra handling. A new cable type also
    ''' resets ManuallyFlag to False within the undo history, and a change of manual option requests
    ''' that the grid styling be reapplied.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        ' The control's command is recorded with Add, while the ManuallyFlag reset below goes
        ' through AddExecute.
        _UndoController.Add(cmd)
        Dim cmdtext As String = cmd.Changes(0).PropertyName.ToLowerInvariant

        Select Case cmdtext
            Case "cabletype"
                _UndoController.AddExecute(New Command(New UndoableChange(_Cable, "ManuallyFlag", False, _Cable.ManuallyFlag, Nothing, ""), "", Nothing, Nothing))
            Case "cablemanuallyoptionindex"
                _lGridMustByVisuallyUpadated = True

            Case Else

        End Select

        ' Every control edit ends with a recalculation and a refresh, whichever property changed.
        _Cable.CalculateCable(True, False)
        UpdateControls()
    End Sub


    ''' <summary>
    ''' Properties that change the candidate cables rebuild the grid from the combo's selected type.
    ''' The data source is cleared first to force a full reload, with row activation suppressed and
    ''' the grid styling flagged for reapplication.
    ''' </summary>
    Private Sub GroupingChanged(Groupind As Object, PropertyName As String) Handles _Grouping.GroupingChanged
        Dim cmdtext As String = PropertyName.ToLowerInvariant

        Select Case cmdtext
            Case "cabletype",
                    "cablepoles",
                    "installationmethod",
                "soilsinglecorecableformation",
                "airsinglecorecableformation", "airsinglecorecablearrangment"
                Dim ct As CableType = CType(CbCableTypes.SelectedItem, XComboItem).Item
                _lRowActivateByCode = True
                _xGridCables.Datasource = Nothing
                _xGridCables.Datasource = ct.GetCables(_Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                _lGridMustByVisuallyUpadated = True
                _lRowActivateByCode = False
            Case Else

        End Select

    End Sub

    Private Sub ButtonLib_Click(sender As Object, e As EventArgs) Handles ButtonLib.Click

        ' The type browser is opened for the same voltage type that FillComboBoxes uses to choose
        ' its list.
        Dim nodetype As NodeTypeID = _Cable.Circuit.Pinakas.NodeVoltageType

        Using frm As New Libraries.UI.frmSelectCableType(nodetype)

            If frm.ShowDialog = DialogResult.OK Then
                ' The combos are refilled under the guard because the browser may have changed the
                ' libraries; selecting the chosen type afterwards goes through the normal binding.
                _lChangeByCode = True
                FillComboBoxes()
                _lChangeByCode = False

                For Each ct As XComboItem In CbCableTypes.Items
                    ' Types are matched by guid string because the refilled list holds new object
                    ' references; if none matches, the selection stays unchanged.
                    If CType(ct.Item, Libraries.CableType).guid.ToString = frm.SelectedCableType.guid.ToString Then
                        CbCableTypes.SelectedItem = ct
                        Exit For
                    End If

                Next
            End If
        End Using

    End Sub

End Class
End Namespace
