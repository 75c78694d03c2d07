' Runs a multi-page wizard dialog that gathers choices for a low-voltage panel and turns them into
' one undoable command. The constructor builds an editable table of default load rows shown in
' GridCircuits. The option buttons pick the phase count and whether sub-busbars are used, and the
' two cable buttons replace the incomer and feeder groupings through a cable dialog chosen by the
' design standard. Prev and Next step through Panel0 to Panel3, and OK is enabled only on the last
' page. Reading the default UndoCommand property creates circuits from the table rows, records
' each change in an UndoableChange list, and wraps that list in an ElementCommand, capped by the
' number of circuits still allowed.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Undo
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
''' <summary>
''' Τύπος παραθύρου για τον οδηγό δημιουργίας πίνακα.
''' </summary>
Public Class frmWizardCreatePanel
    ''' <summary>
    ''' Localized strings for this form, loaded once in the constructor; used for captions, load row
    ''' names, sub-busbar names and the restriction message.
    ''' </summary>
    Private ReadOnly _Strings As LocalizedStrings
    ''' <summary>
    ''' The load table built by CreateLoadsTable. The grid edits it through a DataView, and the
    ''' command builders read the edited values back through GetLoadsParameters.
    ''' </summary>
    Private ReadOnly _CircuitsParam As DataTable
    ''' <summary>
    ''' The panel that the wizard configures. Its current values become the old values in every
    ''' UndoableChange, and its MainBusbar receives the new elements.
    ''' </summary>
    Private ActivePinakas As Pinakas
    Private ReadOnly Elec_Settings As Settings
    ''' <summary>
    ''' Cable grouping for the panel incomer. It starts as the settings' DefaultGrouping and is
    ''' replaced when the user confirms the incomer cable dialog.
    ''' </summary>
    Private IncomerGrouping As GroupingBase
    ''' <summary>
    ''' Cable grouping used as a template for every feeder circuit. Each circuit gets its own
    ''' GetCopy of it, so later edits to one circuit's grouping do not reach the others.
    ''' </summary>
    Private FeederGrouping As GroupingBase

    ''' <summary>
    ''' Ο constructor που παίρνει ως παράμετρο τον πίνακα για τον οποίο καλείται ως παράθυρο.
    ''' </summary>
    ''' <param name="pinakas">Ο πίνακας για τον οποίο καλείται ως παράθυρο.</param>
    ''' <param name="ElectricalSettings">Παράμετροι σχεδιασμού.</param>
    ''' <remarks>Εδώ δημιουργείται το datatable με τα δεδομένα (τύποι και ποσότητες) των φορτίων.</remarks>
    Public Sub New(pinakas As Pinakas, ElectricalSettings As Settings)
        InitializeComponent()
        ' The resource path combines the form's Name with the current application language, so
        ' each language has its own string set for this form.
        _Strings = New LocalizedStrings(String.Format("Electrical\{0}_{1}", Name, Applications.Application.Current.Language))
        VelmeMex.Localization.WindowsForms.Util.Localize(Me, _Strings, False)
        Fonts.SetFont(Me, True)
        ActivePinakas = pinakas
        Elec_Settings = ElectricalSettings
        IncomerGrouping = Elec_Settings.DefaultGrouping
        FeederGrouping = Elec_Settings.DefaultGrouping
        ' The -1 argument is passed unchanged to GetIcon; its meaning lies in that helper.
        Icon = Imaging.Utils.GetIcon("Common\wizard.png", -1)
        Text = _Strings.LocalizedString("Title")
        BtnIncomerSelect.Image = Imaging.Utils.GetImage("Common\cable32.png")
        BtnFeederSelect.Image = Imaging.Utils.GetImage("Common\cable32.png")
        ' Must run after _Strings is assigned, because every row's NAME is looked up in the
        ' localized strings.
        _CircuitsParam = CreateLoadsTable()
        ' Attaches the shared grid event handlers; the form-specific layout is done in
        ' GridCircuits_InitializeLayout.
        Grids.AddGridCommonHandlers(GridCircuits)
    End Sub
    ''' <summary>
    ''' Φόρτωση του παραθύρου.
    ''' </summary>
    ''' <param name="sender">Αντικείμενο που προκάλεσε το γεγονός.</param>
    ''' <param name="e">Πληροφορίες για το γεγονός. </param>
    ''' <remarks>Εδώ ετοιμάζεται η παρουσίαση του grid με τα correct data τύπου και ποσότητας που βρίσκονται μέσα στο _CircuitsParam data table
    ''' </remarks>
    Private Sub frmWizardCreatePanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' With an empty filter, an empty sort and CurrentRows, the view shows every row in
        ' insertion order. Edits made in the grid are written straight into _CircuitsParam.
        GridCircuits.DataSource = New DataView(_CircuitsParam, "", "", DataViewRowState.CurrentRows)
        ' A single-phase panel locks the wizard to one phase by disabling the three-phase option.
        ' A three-phase panel preselects three phases but still lets the user switch to one.
        If ActivePinakas.Phases = 1 Then
            OptUnit_OnePhase.Checked = True
            OptUnit_ThreePhases.Enabled = False
            Group3PhasePinakasNumberOfSubbusbars.Visible = False
            Group1PhasePinakasNumberOfSubbusbars.Visible = True
        Else
            OptUnit_ThreePhases.Checked = True
            Group3PhasePinakasNumberOfSubbusbars.Visible = True
            Group1PhasePinakasNumberOfSubbusbars.Visible = False
        End If
        ' Runs after the phase option is set, because the picture and cable labels depend on
        ' Phases and NoOfSubbusbars.
        Call UpdateControls()

    End Sub
    ''' <summary>
    ''' Ενημερώνει τα κομμάτια του συγκεκριμένου παραθύρου.
    ''' </summary>
    Public Sub UpdateControls()
        ' Public entry point that only delegates; the option and cable handlers call it after
        ' every change.
        Call UpdateUnboundControls()
    End Sub
    ''' <summary>
    ''' Επιστρέφει το τελικο table με τις σωστές τιμές απο τον χρήστη
    ''' </summary>
    Private ReadOnly Property GetLoadsParameters() As DataTable
        Get
            ' Returns the live table rather than a copy, so the command builders see whatever the
            ' user typed in the grid.
            Return _CircuitsParam
        End Get
    End Property
    ''' <summary>
    ''' Επιστρέφει το αριθμό φάσεων του pinakas.ΜΟΝΟ αυτο επιλέγει ο χρήστης
    ''' </summary>
    Private ReadOnly Property Phases() As Integer
        Get
            ' Derived only from the radio buttons, not from ActivePinakas.Phases, so the command
            ' writes the user's choice to the panel.
            If OptUnit_ThreePhases.Checked = True Then Return 3 Else Return 1
        End Get
    End Property
    ''' <summary>
    ''' Επιστρέφει το αριθμό των υποζυγών ανάλογα με το αριθμό των φάσεων του κυρίωινκατάτμησοπίνακα
    ''' </summary>
    Private ReadOnly Property NoOfSubbusbars() As Integer
        Get
            ' The result is 2 or 3 when the sub-busbar option for the current phase count is
            ' checked, and 0 otherwise. The command builders only test whether it is above zero;
            ' UpdateUnboundControls compares it with 2 or 3 to pick a picture.
            If Phases = 1 Then
                If Opt1Phase_TwoSubbusbars.Checked = True Then Return 2 Else Return 0
            Else
                If Opt3Phase_ThreeSubbusbars.Checked = True Then Return 3 Else Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Δημιουργεί το datatamble με τα loads για τον πίνακα.
    ''' </summary>
    ''' <remarks>Αποτελεί το table με τα δεδομένα (τύποι και ποσότητες) των φορτίων.
    ''' Για την παρουσίαση στη μορφή grid αποτελεί το <seealso cref="_CircuitsParam" />.</remarks>
    Private Function CreateLoadsTable() As DataTable
        ' Each row is one kind of load. The three HOWMANY columns hold how many circuits to create
        ' on each phase, kW and COSF describe a single circuit, and CableMinMm2 is the smallest
        ' cable cross-section allowed.
        Dim myCircuits As New DataTable("WizardFillPanel")

        'definitions of column
        myCircuits.Columns.Add("NAME", GetType(String))
        ' The phase counts are Int32 and the electrical values are Single. LoadDataToCircuit and
        ' the command builders convert them with CInt and CDbl.
        myCircuits.Columns.Add("HOWMANY_L1", GetType(Int32))
        myCircuits.Columns.Add("HOWMANY_L2", GetType(Int32))
        myCircuits.Columns.Add("HOWMANY_L3", GetType(Int32))
        myCircuits.Columns.Add("kW", GetType(Single))
        myCircuits.Columns.Add("COSF", GetType(Single))

        ' TypeIndex holds a LoadTypes value as an integer. It decides which single-phase
        ' sub-busbar a circuit goes to, and it is not among the localized grid columns.
        myCircuits.Columns.Add("TypeIndex", GetType(Int32)) 'for program use
        myCircuits.Columns.Add("CableMinMm2", GetType(Single)) 'This is the minimum Min mm2 of the cable

        'First row
        Dim newRow As DataRow
        ' Nine default rows follow. Summing the three HOWMANY columns gives 18 circuits in a
        ' three-phase build if no limit applies: one each for the first six rows, three for air
        ' conditioning, six for sockets and three for lighting.
        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_electric_hotplates")
        ' Every default row except the last uses LoadTypes.Sockets, so with sub-busbars in a
        ' single-phase panel they all go to the sockets sub-busbar.
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 1
        newRow.Item("HOWMANY_L2") = 0
        newRow.Item("HOWMANY_L3") = 0
        ' At 3 kW this row sits exactly at the threshold of the kW > 3 test passed to
        ' Circuit.NewFeeder, so that flag stays False.
        newRow.Item("kW") = 3
        newRow.Item("COSF") = 1
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_electric_oven")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 0
        newRow.Item("HOWMANY_L2") = 1
        newRow.Item("HOWMANY_L3") = 0
        newRow.Item("kW") = 3
        newRow.Item("COSF") = 1
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_waterheater")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 0
        newRow.Item("HOWMANY_L2") = 0
        newRow.Item("HOWMANY_L3") = 1
        newRow.Item("kW") = 3
        newRow.Item("COSF") = 1
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_heat_pump")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 1
        newRow.Item("HOWMANY_L2") = 0
        newRow.Item("HOWMANY_L3") = 0
        newRow.Item("kW") = 3
        newRow.Item("COSF") = 1
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_washingmachine")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 0
        newRow.Item("HOWMANY_L2") = 1
        newRow.Item("HOWMANY_L3") = 0
        newRow.Item("kW") = 2.5
        ' A power factor below 1 means a higher current for the same kW, which CalculateCable
        ' takes into account.
        newRow.Item("COSF") = 0.8
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_dishwasher")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 0
        newRow.Item("HOWMANY_L2") = 0
        newRow.Item("HOWMANY_L3") = 1
        newRow.Item("kW") = 2.5
        newRow.Item("COSF") = 0.8
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_airconditioner")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        newRow.Item("HOWMANY_L1") = 1
        newRow.Item("HOWMANY_L2") = 1
        newRow.Item("HOWMANY_L3") = 1
        newRow.Item("kW") = 1
        newRow.Item("COSF") = 0.8
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_sockets")
        newRow.Item("TypeIndex") = LoadTypes.Sockets
        ' Sockets start with two circuits per phase, the only row above one per phase.
        newRow.Item("HOWMANY_L1") = 2
        newRow.Item("HOWMANY_L2") = 2
        newRow.Item("HOWMANY_L3") = 2
        newRow.Item("kW") = 1
        newRow.Item("COSF") = 0.8
        newRow.Item("CableMinMm2") = 2.5
        myCircuits.Rows.Add(newRow)

        newRow = myCircuits.NewRow()
        newRow.Item("NAME") = _Strings.LocalizedString("str_lighting")
        ' The only default row of type Lighting. In a single-phase panel with sub-busbars it is
        ' routed to its own lighting sub-busbar.
        newRow.Item("TypeIndex") = LoadTypes.Lighting
        newRow.Item("HOWMANY_L1") = 1
        newRow.Item("HOWMANY_L2") = 1
        newRow.Item("HOWMANY_L3") = 1
        newRow.Item("kW") = 1
        newRow.Item("COSF") = 0.8
        ' Lighting uses a 1.5 mm² minimum, while every other default row uses 2.5 mm².
        newRow.Item("CableMinMm2") = 1.5
        myCircuits.Rows.Add(newRow)
        ' The table's DataRows are not accepted here, so the rows stay in the Added state. That
        ' still counts as CurrentRows for the DataView.
        Return myCircuits
    End Function

    Private Sub GridCircuits_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridCircuits.InitializeLayout
        ' Only these six columns are localized and passed on to the grid setup; TypeIndex and
        ' CableMinMm2 are left out of the list.
        Dim ColNames = {"NAME", "HOWMANY_L1", "HOWMANY_L2", "HOWMANY_L3", "kW", "COSF"}
        ' The columns are looked up by the grid's Name plus the column keys, so renaming
        ' GridCircuits or a table column breaks this lookup.
        Dim columns = Grids.GetColumns(GridCircuits.Name, ColNames)
        VelmeMex.Localization.WindowsForms.Util.LocalizeGridCaptionsAndToolTips(columns, _Strings)
        With e.Layout.Bands(0)
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            ' ListIndex numbers each row by its position, so the numbers match the table row order
            ' used when circuits are built.
            .Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.ListIndex
            .ColHeaderLines = 2
            ' NAME is read-only because it carries the localized load name that becomes the
            ' circuit name.
            .Columns("NAME").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        End With
        ' Runs in EditMode so the HOWMANY, kW and COSF cells can be changed.
        Grids.InitiateDisplayedColumns(GridCircuits.DisplayLayout, Grids.GridMode.EditMode, columns)

        ' The widths are set after InitiateDisplayedColumns, so they are the last values applied
        ' to these columns.
        e.Layout.Bands(0).Columns("NAME").Width = 200
        e.Layout.Bands(0).Columns("HOWMANY_L1").Width = 60
        e.Layout.Bands(0).Columns("HOWMANY_L2").Width = 60
        e.Layout.Bands(0).Columns("HOWMANY_L3").Width = 60
        e.Layout.Bands(0).Columns("kW").Width = 60
        e.Layout.Bands(0).Columns("COSF").Width = 60

    End Sub
    ''' <summary>
    ''' Eισάγει τα δεδομένα των φορτίων στο circuit που περνάει ως παράμετρος.
    ''' </summary>
    ''' <param name="myCircuit">Κύκλωμα.</param>
    ''' <param name="rowLoad">Το row με τα δεδομένα του κυκλώματος.</param>
    ''' <remarks>Καλείται μέσα από το commandWizard.
    ''' Για να υπολογιστεί το Cable μετά πρέπει να έχει kW, COSF και Phases και Cable.length.
    ''' </remarks>
    Private Sub LoadDataToCircuit(ByVal myCircuit As Circuit, rowLoad As DataRow)
        'Έστω Ονομα και τύπο φορτίου
        myCircuit.Name = rowLoad.Item("NAME").ToString
        ' Column lookup in a DataTable falls back to a case-insensitive match, so "CosF" on the
        ' next line finds the COSF column. Renaming the column to something that differs by more
        ' than case would break that lookup.
        myCircuit.Load.kW = CDbl(rowLoad.Item("kW"))
        myCircuit.Load.CosF = CDbl(rowLoad.Item("CosF"))
        ' Every circuit made from a table row is single-phase, even in a three-phase panel; the
        ' HOWMANY columns only decide which phase sub-busbar holds it.
        myCircuit.Load.Phases = 1
        ' TypeIndex is stored as Int32, so it goes through CInt before the cast to the LoadTypes
        ' enum.
        myCircuit.Load.LoadType = CType(CInt(rowLoad.Item("TypeIndex")), LoadTypes)

        'Για να υπολογιστεί το Cable μετά πρέπει να έχει kW, COSF και Phases και Cable.length
        'Πρέπει να οριστεί το length γιατί είναι 0 και αναπροσαρμόζεται το minimum mm2.
        myCircuit.Cable.Length = 10
        ' Must be set before CalculateCable so the calculation respects the row's minimum
        ' cross-section.
        myCircuit.Cable.Minmm2 = CDbl(rowLoad.Item("CableMinMm2"))

        'Υπολογισμός καλώδιου βασει πολυκλωνικότητας.
        myCircuit.CalculateCable(True)
    End Sub
    ''' <summary>
    ''' Μετά την προσθήκη των κυκλωμάτων θα πρέπει να ξαναυπολογιστούν οι παράγοντες ταυτοχρονίες του κατάτμησοπίνακα.
    ''' </summary>
    Private Sub RedefineSimultaneityfactors(ByVal UndoList As List(Of UndoableChange), ByVal ActivePinakas As Pinakas)
        ' Each entry records the new value followed by the panel's current value, so undo can
        ' restore the old factor. Both the plain and the "s" variants get the values 1, 0.3 and 1.
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity1", 1, ActivePinakas.Simultaneity1, Nothing, ""))
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity2", 0.3, ActivePinakas.Simultaneity2, Nothing, ""))
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity3", 1, ActivePinakas.Simultaneity3, Nothing, ""))
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity1s", 1, ActivePinakas.Simultaneity1s, Nothing, ""))
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity2s", 0.3, ActivePinakas.Simultaneity2s, Nothing, ""))
        UndoList.Add(New UndoableChange(ActivePinakas, "Simultaneity3s", 1, ActivePinakas.Simultaneity3s, Nothing, ""))
        ' The spare factor is set to 0.2 alongside the simultaneity factors.
        UndoList.Add(New UndoableChange(ActivePinakas, "SpareFactor", 0.2, ActivePinakas.SpareFactor, Nothing, ""))
    End Sub
    ''' <summary>
    ''' This Sub is added to define the new circuit for EV charge
    ''' </summary>
    Private Sub AddCircuitforEVCharger(ByVal UndoList As List(Of UndoableChange), ByVal ActivePinakas As Pinakas)
        ' The last argument is False here, unlike the table-driven circuits, where it depends on
        ' kW > 3.
        Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, False)
        ' A private copy of the feeder grouping, so changing this circuit's cable does not change
        ' the shared FeederGrouping.
        Dim myGroup As GroupingBase = FeederGrouping.GetCopy
        myCircuit.Cable.Grouping = myGroup
        'Ορισμός του cablePoles στα default απο τα GND.TN-C
        myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

        'Circuit Name
        myCircuit.Name = "ΦΟΡΤΙΣΤΗΣ ΗΛΕΚΤΡΙΚΟΥ ΟΧΗΜΑΤΟΣ (EV)"
        ' Unlike the table rows, this circuit is set to three phases and has a fixed 20 m cable
        ' length. Its pole setting still comes from CableType(1), like every other feeder.
        myCircuit.Load.kW = 5
        myCircuit.Load.CosF = 0.8
        myCircuit.Load.Phases = 3
        myCircuit.Load.LoadType = LoadTypes.Sockets
        'Για να υπολογιστεί το Cable μετά πρέπει να έχει kW, COSF και Phases και Cable.length
        'Πρέπει να οριστεί το length γιατί είναι 0 και αναπροσαρμόζεται το minimum mm2.
        myCircuit.Cable.Length = 20
        myCircuit.Cable.Minmm2 = 2.5
        'Υπολογισμός καλώδιου βασει πολυκλωνικότητας.
        myCircuit.CalculateCable(True)

        ' Any materials that NewFeeder attached are cleared, then replaced by three defaults from
        ' the shared switchgear library: an MCB, a two-pole type A RCD and a four-pole EV charger.
        Dim swgmaterials = Libraries.SwitchgearMaterials.SharedLib
        myCircuit.Materials.Clear()
        Dim mymaterials As New ExtendedList(Of SwitchgearMaterial)
        mymaterials.Add(New SwitchgearMaterial(myCircuit, swgmaterials.GetDefaultMaterial(Libraries.Material.DefaultMaterials.MCB, Nothing), Elec_Settings))
        mymaterials.Add(New SwitchgearMaterial(myCircuit, swgmaterials.GetDefaultMaterial(Libraries.Material.DefaultMaterials.RCD_TYPE_A_2P, Nothing), Elec_Settings))
        mymaterials.Add(New SwitchgearMaterial(myCircuit, swgmaterials.GetDefaultMaterial(Libraries.Material.DefaultMaterials.EV_CHARGER_4P, Nothing), Elec_Settings))
        ' The three materials are added in one AddRange after the list is built.
        myCircuit.Materials.AddRange(mymaterials)

        'Για υποστήριξη Undo/Redo.
        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
    End Sub
    ''' <summary>
    ''' This Sub is added to define the new circuit for Alarm system
    ''' </summary>
    Private Sub AddCircuitforAlarmSystem(ByVal UndoList As List(Of UndoableChange), ByVal ActivePinakas As Pinakas)
        ' Built the same way as the EV charger circuit, but single-phase with a 1 kW, cosφ 1 load,
        ' a 10 m cable and a 1.5 mm² minimum. Its switchgear materials are not changed.
        Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, False)
        Dim myGroup As GroupingBase = FeederGrouping.GetCopy
        myCircuit.Cable.Grouping = myGroup
        'Ορισμός του cablePoles στα default απο τα GND.TN-C
        myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

        'Circuit Name
        myCircuit.Name = "ΣΥΣΤΗΜΑ ΣΥΝΑΓΕΡΜΟΎ"
        ' These fixed values do not come from the load table and cannot be edited in the grid.
        myCircuit.Load.kW = 1
        myCircuit.Load.CosF = 1
        myCircuit.Load.Phases = 1
        myCircuit.Load.LoadType = LoadTypes.Sockets
        'Για να υπολογιστεί το Cable μετά πρέπει να έχει kW, COSF και Phases και Cable.length
        'Πρέπει να οριστεί το length γιατί είναι 0 και αναπροσαρμόζεται το minimum mm2.
        myCircuit.Cable.Length = 10
        ' A 1.5 mm² minimum, the same as the default lighting row.
        myCircuit.Cable.Minmm2 = 1.5
        'Υπολογισμός καλώδιου βασει πολυκλωνικότητας.
        myCircuit.CalculateCable(True)

        'Για υποστήριξη Undo/Redo.
        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
    End Sub
    ''' <summary>
    ''' This Sub is added to define the new circuit for Fridge
    ''' </summary>
    Private Sub AddCircuitforrefri(ByVal UndoList As List(Of UndoableChange), ByVal ActivePinakas As Pinakas)
        ' Same settings as the alarm circuit (1 kW, cosφ 1, single phase, 10 m, 1.5 mm²),
        ' differing only in its name.
        Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, False)
        Dim myGroup As GroupingBase = FeederGrouping.GetCopy
        myCircuit.Cable.Grouping = myGroup
        'Ορισμός του cablePoles στα default απο τα GND.TN-C
        myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

        'Circuit Name
        myCircuit.Name = "ΨΥΓΕΙΟ-ΚΑΤΑΨΥΚΤΗΣ"
        myCircuit.Load.kW = 1
        myCircuit.Load.CosF = 1
        myCircuit.Load.Phases = 1
        myCircuit.Load.LoadType = LoadTypes.Sockets
        'Για να υπολογιστεί το Cable μετά πρέπει να έχει kW, COSF και Phases και Cable.length
        'Πρέπει να οριστεί το length γιατί είναι 0 και αναπροσαρμόζεται το minimum mm2.
        myCircuit.Cable.Length = 10
        myCircuit.Cable.Minmm2 = 1.5
        'Υπολογισμός καλώδιου βασει πολυκλωνικότητας.
        myCircuit.CalculateCable(True)
        'Για υποστήριξη Undo/Redo.
        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
    End Sub
    ''' <summary>
    ''' Εμφανίζει ένα παράθυρο με το σχετικό μήνυμα.
    ''' </summary>
    Public Sub ShowRestrictionsMessage()
        ' Both texts are looked up by keys wrapped in %% from the form's localized strings. The
        ' dialog is modal, so circuit building pauses until the user closes it.
        MessageBox.Show(_Strings.LocalizedString("%%MaxCircuitsPerProject%%"), _Strings.LocalizedString("%%RestrictionTitle%%"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    ''' <summary>
    ''' Ενημερώνει την εικόνα του πίνακα και τα στοιχεία των καλωδίων παροχής και κυκλωμάτων
    ''' ανάλογα με τις επιλογές του χρήστη.
    ''' </summary>
    Private Sub UpdateUnboundControls()
        ' The picture name is built from Phases and NoOfSubbusbars. For example, one phase with
        ' the two-sub-busbar option gives "SinglePhaseSwithBoradWithTwoSubBusbars", loaded from
        ' electrical\<name>.png.
        Dim photoName As String
        Select Case Phases
            Case 1
                If NoOfSubbusbars = 2 Then
                    photoName = "SinglePhaseSwithBoradWithTwoSubBusbars"
                Else
                    photoName = "SinglePhaseSwithBoradWithoutSubBusbars"
                End If
            ' Any phase count other than 1 is treated as three-phase, matching the Phases
            ' property, which returns only 1 or 3.
            Case Else
                If NoOfSubbusbars = 3 Then
                    photoName = "ThreePhaseSwithBoradWithThreeSubBusbars"
                Else
                    photoName = "ThreePhaseSwithBoradWithoutSubBusbars"
                End If
        End Select
        PictureBoxMaterial.Image = Imaging.Utils.GetImage(String.Format("electrical\{0}.png", photoName))
        'Loading the default GroupingIncomer-default for the incomer.
        LabelIncomerCableType.Text = IncomerGrouping.CableType.ToString
        LabelIncomerCableReferenceMethod.Text = IncomerGrouping.ReferenceMethod
        PictureIncomerCableType.Image = IncomerGrouping.CableTypeImage
        PictureIncomerInstallation.Image = IncomerGrouping.InstallationTypeImage
        'Loading the default GroupingFeeder-default for the circuits.
        LabelFeederCableType.Text = FeederGrouping.CableType.ToString
        LabelFeederCableReferenceMethod.Text = FeederGrouping.ReferenceMethod
        PictureFeederCableType.Image = FeederGrouping.CableTypeImage
        PictureFeederinstallation.Image = FeederGrouping.InstallationTypeImage
    End Sub

    ''' <summary>
    ''' The default property lets a caller write form(n), where n is the number of circuits still
    ''' allowed. The branch follows the user's phase choice, not the panel's stored phase count.
    ''' </summary>
    Default Public ReadOnly Property UndoCommand(RemainingCircuits As Integer) As Command
        Get
            If Phases = 1 Then
                Return UndoCommandSinglePhasePanel(RemainingCircuits)
            Else
                Return UndoCommandThreePhasePanel(RemainingCircuits)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Επιστρέφει την ανάλογη εντολή για την καινούρια κατάσταση.
    ''' </summary>
    Private ReadOnly Property UndoCommandSinglePhasePanel(ByVal RemainingCircuits As Integer) As Command
        Get
            ' Sub-busbars are created lazily, on the first circuit that needs them, so no empty
            ' sub-busbar is added.
            Dim Busbar As BusBar = Nothing
            Dim BusbarLighting As BusBar = Nothing

            Dim UndoList As New List(Of UndoableChange)

            ' The first entries set the panel's phase count, incomer grouping and incomer cable
            ' poles. CableType(Phases) gives the incomer poles for the chosen phase count, while
            ' feeders always use CableType(1).
            UndoList.Add(New UndoableChange(ActivePinakas, "Phases", Phases, ActivePinakas.Phases, Nothing, ""))
            UndoList.Add(New UndoableChange(ActivePinakas, "IncomerCable.Grouping", IncomerGrouping, ActivePinakas.IncomerCable.Grouping, Nothing, ""))
            UndoList.Add(New UndoableChange(ActivePinakas, "IncomerCable.Grouping.CablePoles", IncomerGrouping.CableType(Phases), ActivePinakas.IncomerCable.Grouping.CablePoles, Nothing, ""))

            ' The rows are read in table order, so the rows nearer the top are the ones kept when
            ' the circuit limit is reached.
            Dim LoadsTable As DataTable = GetLoadsParameters
            Dim Count As Integer = 0

            ' Only the HOWMANY_L1 column is read in this single-phase path, and the EV charger,
            ' alarm and fridge check boxes are not consulted here.
            For Each RowsData As DataRow In LoadsTable.Rows
                ' Once the limit is used up, the message appears at the start of the next row and
                ' no more rows are read.
                If Count >= RemainingCircuits Then
                    ShowRestrictionsMessage()
                    Exit For
                End If

                Dim HowMany As Integer
                'Για κάθε Φάση αν υπάρχουν ...
                HowMany = CInt(RowsData.Item("HOWMANY_L1"))
                ' Caps the row's count at the remaining allowance. For example, with a limit of 4
                ' and 3 already made, a row asking for 2 yields only 1 circuit.
                If (Count + HowMany) > RemainingCircuits Then
                    HowMany = RemainingCircuits - Count
                End If
                Count += HowMany

                For i = 1 To HowMany
                    ' The fourth argument is True only when the row's kW exceeds 3. None of the
                    ' default rows exceed 3 kW, so it stays False unless the user raises a value.
                    Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, CDbl(RowsData.Item("kW")) > 3)
                    Dim myGroup As GroupingBase = FeederGrouping.GetCopy
                    myCircuit.Cable.Grouping = myGroup
                    'Ορισμός του cablePoles στα default απο τα GND.TN-C
                    myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

                    ' The grouping and poles are set before LoadDataToCircuit, because that method
                    ' ends with CalculateCable, which sizes the cable for that grouping.
                    LoadDataToCircuit(myCircuit, RowsData)

                    ' With sub-busbars, sockets circuits and lighting circuits go to separate
                    ' sub-busbars. A circuit of any other load type stays on the main busbar.
                    If NoOfSubbusbars > 0 Then
                        If myCircuit.Load.LoadType = LoadTypes.Sockets Then
                            'Τροφοδοτικό Φορτίων Πρίζας
                            If Busbar Is Nothing Then
                                ' The sub-busbar is built under the main busbar and takes the
                                ' wizard's phase count. Its own AddToList entry is queued before
                                ' the entries that put circuits into its BusBarElements.
                                Busbar = New BusBar(ActivePinakas.MainBusbar, Elec_Settings, False)
                                Busbar.Phases = Phases
                                Busbar.Name = _Strings.LocalizedString("BusbarSockets")
                                UndoList.Add(UndoableChange.AddToList(Busbar, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                            End If
                            UndoList.Add(UndoableChange.AddToList(myCircuit, Busbar.BusBarElements, Nothing, "", -1))
                        ElseIf myCircuit.Load.LoadType = LoadTypes.Lighting Then
                            'Τροφοδοτικό Φωτισμό
                            If BusbarLighting Is Nothing Then
                                ' Created the same way as the sockets sub-busbar, but named from
                                ' the BusbarLighting string and used only for Lighting circuits.
                                BusbarLighting = New BusBar(ActivePinakas.MainBusbar, Elec_Settings, False)
                                BusbarLighting.Phases = Phases
                                BusbarLighting.Name = _Strings.LocalizedString("BusbarLighting")
                                UndoList.Add(UndoableChange.AddToList(BusbarLighting, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                            End If
                            UndoList.Add(UndoableChange.AddToList(myCircuit, BusbarLighting.BusBarElements, Nothing, "", -1))
                        Else
                            ' Reached only for load types other than Sockets and Lighting, which
                            ' the default rows never use.
                            UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                        End If
                    Else
                        'No Subbusbars
                        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                    End If
                Next
            Next
            'Redefine the ActivePinakas Simultanouity factors
            RedefineSimultaneityfactors(UndoList, ActivePinakas)

            ' The whole UndoList becomes one ElementCommand labelled "wizard", so the panel
            ' settings, busbars, circuits and factors are applied and undone together.
            Dim myCommand = New ElementCommand(UndoList, "wizard", ActivePinakas, ActivePinakas, Nothing, CType(Nothing, List(Of VelmeMex.Electrical.Elements.BusbarElement)), Nothing, False)
            ' Tells the command to reload the busbar elements, since this command adds new busbars
            ' and circuits.
            myCommand.ReloadBusBarElements = True
            Return myCommand
        End Get
    End Property
    '''<summary>
    '''Επιστρέφει την ανάλογη εντολή για την καινούρια κατάσταση.
    '''</summary>
    Private ReadOnly Property UndoCommandThreePhasePanel(ByVal RemainingCircuits As Integer) As Command
        Get
            ' One sub-busbar per phase, each created lazily by the first circuit for that phase. A
            ' phase whose HOWMANY values are all zero never gets a sub-busbar.
            Dim BusbarL1 As BusBar = Nothing
            Dim BusbarL2 As BusBar = Nothing
            Dim BusbarL3 As BusBar = Nothing
            Dim UndoList As New List(Of UndoableChange)

            UndoList.Add(New UndoableChange(ActivePinakas, "Phases", Phases, ActivePinakas.Phases, Nothing, ""))
            UndoList.Add(New UndoableChange(ActivePinakas, "IncomerCable.Grouping", IncomerGrouping, ActivePinakas.IncomerCable.Grouping, Nothing, ""))
            UndoList.Add(New UndoableChange(ActivePinakas, "IncomerCable.Grouping.CablePoles", IncomerGrouping.CableType(Phases), ActivePinakas.IncomerCable.Grouping.CablePoles, Nothing, ""))

            Dim LoadsTable As DataTable = GetLoadsParameters
            Dim Count As Integer = 0

            For Each RowsData As DataRow In LoadsTable.Rows
                ' The limit is checked only at the start of a row. Within a row, each phase block
                ' caps its own count, so the row can end with some phases getting fewer circuits
                ' or none.
                If Count >= RemainingCircuits Then
                    ShowRestrictionsMessage()
                    Exit For
                End If

                Dim HowMany As Integer
                'Για κάθε Φάση αν υπάρχουν ...
                HowMany = CInt(RowsData.Item("HOWMANY_L1"))
                ' For example, with a limit of 5 and 3 already made, a row of 2, 2, 2 yields 2
                ' circuits on L1, 0 on L2 and 0 on L3, leaving Count at 5.
                If (Count + HowMany) > RemainingCircuits Then
                    HowMany = RemainingCircuits - Count
                End If
                Count += HowMany

                For i = 1 To HowMany
                    Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, CDbl(RowsData.Item("kW")) > 3)
                    Dim myGroup As GroupingBase = FeederGrouping.GetCopy
                    myCircuit.Cable.Grouping = myGroup
                    'Ορισμός του cablePoles στα default απο τα GND.TN-C
                    myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

                    LoadDataToCircuit(myCircuit, RowsData)

                    ' With sub-busbars, each HOWMANY column routes to its own phase sub-busbar.
                    ' Without them, every circuit goes straight onto the main busbar.
                    If NoOfSubbusbars > 0 Then
                        If BusbarL1 Is Nothing Then
                            ' Each phase sub-busbar is single-phase and tied to its PhaseNo, and
                            ' is named "L1", "L2" or "L3" directly rather than through the
                            ' localized strings.
                            BusbarL1 = New BusBar(ActivePinakas.MainBusbar, Elec_Settings, False)
                            BusbarL1.Phases = 1
                            BusbarL1.PhaseNo = PhaseNos.L1
                            BusbarL1.Name = "L1"
                            UndoList.Add(UndoableChange.AddToList(BusbarL1, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                        End If
                        UndoList.Add(UndoableChange.AddToList(myCircuit, BusbarL1.BusBarElements, Nothing, "", -1))
                    Else
                        'No Subbusbars
                        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                    End If
                Next

                ' The L2 block repeats the L1 pattern, but keeps the running Count carried over
                ' from L1.
                HowMany = CInt(RowsData.Item("HOWMANY_L2"))
                If (Count + HowMany) > RemainingCircuits Then
                    HowMany = RemainingCircuits - Count
                End If
                Count += HowMany

                For i = 1 To HowMany
                    Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, CDbl(RowsData.Item("kW")) > 3)
                    Dim myGroup As GroupingBase = FeederGrouping.GetCopy
                    myCircuit.Cable.Grouping = myGroup
                    'Ορισμός του cablePoles στα default απο τα GND.TN-C
                    myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

                    LoadDataToCircuit(myCircuit, RowsData)

                    If NoOfSubbusbars > 0 Then
                        If BusbarL2 Is Nothing Then
                            BusbarL2 = New BusBar(ActivePinakas.MainBusbar, Elec_Settings, False)
                            BusbarL2.Phases = 1
                            BusbarL2.PhaseNo = PhaseNos.L2
                            BusbarL2.Name = "L2"
                            UndoList.Add(UndoableChange.AddToList(BusbarL2, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                        End If
                        UndoList.Add(UndoableChange.AddToList(myCircuit, BusbarL2.BusBarElements, Nothing, "", -1))
                    Else
                        'No Subbusbars
                        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                    End If
                Next
                'δεν φορτωνω περισσοτερα απο οσα χρειαζονται
                HowMany = CInt(RowsData.Item("HOWMANY_L3"))
                ' The L3 block is capped the same way against the Count left after L1 and L2.
                If (Count + HowMany) > RemainingCircuits Then
                    HowMany = RemainingCircuits - Count
                End If
                Count += HowMany

                For i = 1 To HowMany
                    Dim myCircuit As Circuit = Circuit.NewFeeder(ActivePinakas, Elec_Settings, False, CDbl(RowsData.Item("kW")) > 3)
                    Dim myGroup As GroupingBase = FeederGrouping.GetCopy
                    myCircuit.Cable.Grouping = myGroup
                    'Ορισμός του cablePoles στα default απο τα GND.TN-C
                    myCircuit.Cable.Grouping.CablePoles = myCircuit.Cable.Grouping.CableType(1)

                    LoadDataToCircuit(myCircuit, RowsData)
                    ' Unlike the other two blocks, there is no blank line here, but the routing is
                    ' the same: it goes to BusbarL3 when sub-busbars are chosen, and to the main
                    ' busbar otherwise.
                    If NoOfSubbusbars > 0 Then
                        If BusbarL3 Is Nothing Then
                            BusbarL3 = New BusBar(ActivePinakas.MainBusbar, Elec_Settings, False)
                            BusbarL3.Phases = 1
                            BusbarL3.PhaseNo = PhaseNos.L3
                            BusbarL3.Name = "L3"
                            UndoList.Add(UndoableChange.AddToList(BusbarL3, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                        End If
                        UndoList.Add(UndoableChange.AddToList(myCircuit, BusbarL3.BusBarElements, Nothing, "", -1))
                    Else
                        'No Subbusbars
                        UndoList.Add(UndoableChange.AddToList(myCircuit, ActivePinakas.MainBusbar.BusBarElements, Nothing, "", -1))
                    End If
                Next

            Next
            'Αν επιλεχθεί πρέπει να δημιουργηθούν τα αντίστοιχα κυκλωματα
            If CheckEVCharger.Checked = True Then
                'ΦΟΡΤΙΣΤΗΣ ΗΛΕΚΤΡΙΚΟΥ ΟΧΗΜΑΤΟΣ (EV)
                AddCircuitforEVCharger(UndoList, ActivePinakas)
            End If
            ' The optional circuits are added after all table rows, outside the Count check, so
            ' they are created even when the limit has been reached.
            If CheckAlarmSystem.Checked = True Then
                ' Σύστημα συναγερμού
                AddCircuitforAlarmSystem(UndoList, ActivePinakas)
            End If
            If CheckRefri.Checked = True Then
                'ΨΥΓΕΙΟ-ΚΑΤΑΨΥΚΤΗΣ
                AddCircuitforrefri(UndoList, ActivePinakas)
            End If

            'Redefine the ActivePinakas Simultanouity factors
            RedefineSimultaneityfactors(UndoList, ActivePinakas)

            ' Built the same way as the single-phase command, with the same label and reload flag.
            Dim myCommand = New ElementCommand(UndoList, "wizard", ActivePinakas, ActivePinakas, Nothing, CType(Nothing, List(Of VelmeMex.Electrical.Elements.BusbarElement)), Nothing, False)
            myCommand.ReloadBusBarElements = True
            Return myCommand
        End Get
    End Property

    ''' <summary>
    ''' Επιστρέφει τα πάνελς για να μπορί να γίνει prev Next
    ''' </summary>
    Private ReadOnly Property SubPanels As IEnumerable(Of Control)
        Get
            ' A new list is built on each call, in a fixed order from Panel0 to Panel3; the
            ' navigation code relies on this order and on these names.
            Dim Panels As New List(Of Control)
            Panels.Add(Panel0)
            Panels.Add(Panel1)
            Panels.Add(Panel2)
            Panels.Add(Panel3)
            Return Panels
        End Get
    End Property

    Private ReadOnly Property VisiblePanelSuffix As Integer
        Get
            Dim panel As Control = Nothing
            ' When more than one panel is visible, the last one in list order wins.
            SubPanels.ToList.ForEach(Sub(p)
                                         If p.Visible Then
                                             panel = p
                                         End If
                                     End Sub)
            ' The page index is parsed from the control name, so for example "Panel2" gives 2.
            ' Every wizard page must keep the Panel<number> naming.
            Return CInt(panel.Name.Replace("Panel", ""))
        End Get
    End Property

    Private Sub MakePanelVisible(suffix As Integer)
        ' Every page is hidden first, so at most one page is visible afterwards. A suffix with no
        ' matching panel leaves all pages hidden, so callers keep it between 0 and 3.
        SubPanels.ToList.ForEach(Sub(p) p.Visible = False)
        SubPanels.ToList.ForEach(Sub(p)
                                     If p.Name = String.Format("Panel{0}", suffix) Then
                                         p.Visible = True
                                     End If
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Το κουμπί επιλογής του Cablestandard του Κατάτμησοπίνακα
    ''' </summary>
    Private Sub ButtonCableType_Click(sender As Object, e As EventArgs) Handles BtnFeederSelect.Click, BtnIncomerSelect.Click
        ' A temporary panel exists only to supply an IncomerCable for the cable dialog to edit.
        ' Its grouping starts from the settings' default each time, not from the current incomer
        ' or feeder choice.
        Dim MidPhinakas As New Pinakas(Elec_Settings, "", Nothing, "", NodeTypeID.LowVoltage)
        MidPhinakas.IncomerCable.Grouping = Elec_Settings.DefaultGrouping

        Dim myFrmSelectcable As frmHD384SelectCable
        Dim myFrmSelectcableeng As frmIEC60364SelectCable
        Dim myFrmSelectcableuk As frmBS7671SelectCable
        ' The dialog form is picked by the design standard; the IEC 60364 and ELOT 60364 standards
        ' share one form. For any other standard, no dialog opens and the code below still runs.
        Select Case Elec_Settings.Standard
            Case ElectricalStandard.HD384
                myFrmSelectcable = New frmHD384SelectCable(MidPhinakas.IncomerCable, Elec_Settings)
                Using myFrmSelectcable
                    If myFrmSelectcable.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Else
                        ' A cancelled dialog leaves both groupings as they were, because the
                        ' method returns before the assignment below.
                        Exit Sub
                    End If
                End Using
            Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                myFrmSelectcableeng = New frmIEC60364SelectCable(MidPhinakas.IncomerCable, Elec_Settings)
                Using myFrmSelectcableeng
                    If myFrmSelectcableeng.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Else
                        Exit Sub
                    End If
                End Using
            Case ElectricalStandard.BS7671
                myFrmSelectcableuk = New frmBS7671SelectCable(MidPhinakas.IncomerCable, Elec_Settings)
                Using myFrmSelectcableuk
                    If myFrmSelectcableuk.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Else
                        Exit Sub
                    End If
                End Using
        End Select


        ' Select Case True compares the sender with each button reference, so the confirmed
        ' grouping goes only to the side whose button was clicked.
        Select Case True
            Case sender Is BtnFeederSelect
                FeederGrouping = MidPhinakas.IncomerCable.Grouping
            Case sender Is BtnIncomerSelect
                IncomerGrouping = MidPhinakas.IncomerCable.Grouping
        End Select


        ' Refreshes the labels and pictures so the new grouping shows at once.
        UpdateControls()
    End Sub

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        ' idx is the page shown before the move. For example, from Panel2 (idx 2) Prev stays
        ' enabled and Panel1 is shown; from Panel1 (idx 1) Prev is disabled and Panel0 is shown.
        Dim idx = VisiblePanelSuffix
        BtnNext.Enabled = True
        BtnPrev.Enabled = (idx >= 2)
        Dim prevPanel = idx - 1
        If prevPanel >= 0 Then
            MakePanelVisible(prevPanel)
        End If
        ' Going back always leaves the last page, so OK is disabled.
        BtnOK.Enabled = False
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        ' From Panel2 (idx 2) Next is disabled and Panel3 is shown. From lower pages Next stays
        ' enabled.
        Dim idx = VisiblePanelSuffix
        BtnPrev.Enabled = True
        BtnNext.Enabled = (idx < 2)
        Dim nextPanel = idx + 1
        If nextPanel <= 3 Then
            MakePanelVisible(nextPanel)
        End If
        ' OK follows the new page, so it is enabled only when Panel3 ends up visible.
        BtnOK.Enabled = Panel3.Visible
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' On a form shown with ShowDialog, setting DialogResult closes it and returns this value.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Αλλαγή του αριθμού φάσεων
    ''' </summary>
    Private Sub OptUnit_ThreePhases_Click(sender As Object, e As EventArgs) Handles OptUnit_ThreePhases.Click
        ' Only one sub-busbar option group is visible at a time, matching the selected phase
        ' count. The hidden group keeps its own checked state, and NoOfSubbusbars reads only the
        ' group for the current phase count.
        Group3PhasePinakasNumberOfSubbusbars.Visible = True
        Group1PhasePinakasNumberOfSubbusbars.Visible = False
        Call UpdateControls()

    End Sub
    Private Sub OptUnit_OnePhase_Click(sender As Object, e As EventArgs) Handles OptUnit_OnePhase.Click
        Group3PhasePinakasNumberOfSubbusbars.Visible = False
        Group1PhasePinakasNumberOfSubbusbars.Visible = True
        Call UpdateControls()
    End Sub

    ''' <summary>
    ''' One handler serves all four sub-busbar options, because each of them only needs the picture
    ''' refreshed through UpdateControls.
    ''' </summary>
    Private Sub Opt1Phase_TwoSubbusbars_Click(sender As Object, e As EventArgs) Handles Opt1Phase_TwoSubbusbars.Click, Opt1Phase_WithoutSubbusbar.Click, Opt3Phase_ThreeSubbusbars.Click, Opt3Phase_WithoutSubbusbar.Click
        Call UpdateControls()
    End Sub

End Class
End Namespace
