' Lists, in a read-only grid, the three-phase circuits of all low-voltage panels in the project
' whose phase conductor is larger than 16 mm², leaving out circuits that feed a sub-panel. The
' constructor builds the localized header texts, then binds the grid to a list of flat
' BigCableCircuit rows made by FromCircuit. When the grid lays out its columns,
' Grid_InitializeLayout styles the grid, sizes columns and sets headers. Columns are looked up by
' the BigCableCircuit property names, so renaming a property means changing those string keys too.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Localization
Imports VelmeMex.Electrical.Elements
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Namespace UI
Public Class pnlListOfCablesWithCrossSectionMoreThan16

    Private _project As ElectricalProject
    Private _strings As LocalizedStrings

    Public Sub New(ByVal project As ElectricalProject)
        InitializeComponent()
        _project = project
        ' _strings must exist before InitiateGrid runs, because binding the grid raises
        ' InitializeLayout and SetHeaderTitles reads _strings.
        _strings = New LocalizedStrings(GetLocalizedStrings(), "Localized resources")

        InitiateGrid()
    End Sub


    Private Sub InitiateGrid()
        ' The rows are a snapshot taken once at construction, so later changes to the project are
        ' not reflected.
        Grid.DataSource = GetBigCableCircuits()
        Grid.DisplayLayout.Override.CellPadding = 0
    End Sub


    Private Function GetBigCableCircuits() As List(Of BigCableCircuit)
        ' Gathers each panel's circuits, including its incomer and extra incomers. The size test
        ' is strict, so a 16 mm² cable is dropped while a 25 mm² three-phase circuit stays.
        Dim circuits = _project.PPCNode.GetLowVoltagePinakesRecursive().SelectMany(Function(x) x.AllCircuitsPlusIncomerPlusExtraIncomers) _
            .Where(Function(c As Circuit) c.Cable.mm2 > 16 And c.Phases = 3 And Not c.Load.LoadType = LoadTypes.SubPanel).ToList()

        Dim result As New List(Of BigCableCircuit)
        ' Each selected circuit is turned into one grid row, keeping the order of the query.
        circuits.ForEach(Sub(c) result.Add(BigCableCircuit.FromCircuit(c)))
        Return result
    End Function

    Private Sub Grid_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles Grid.InitializeLayout
        'Purpose: Initialize Grid layout
        Dim columns As ColumnsCollection = e.Layout.Bands(0).Columns

        ' Style is applied before the column-specific steps so the per-column header settings
        ' below are not overridden.
        SetGridStyle(e)
        AutoResizeColumns(columns)
        HideColumns(columns)
        SetHeaderTitles(columns)
    End Sub

    Private Sub SetGridStyle(ByVal e As InitializeLayoutEventArgs)
        e.Layout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
        ' Row selectors show each row's list position, which acts as a running number.
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
        e.Layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
        ' Four header lines match the captions below, which are split with vbCrLf and padded with
        ' empty lines to four lines each.
        e.Layout.Bands(0).ColHeaderLines = 4
        ' Disabling every cell keeps the list read-only.
        e.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).ToList().ForEach(Sub(c) c.CellActivation = Activation.Disabled)
    End Sub

    Private Sub AutoResizeColumns(ByVal columns As ColumnsCollection)
        columns("Name").PerformAutoResize()
        columns("SwitchBoardName").PerformAutoResize()
        columns("CableForm").PerformAutoResize()
        columns("CableType").PerformAutoResize()
    End Sub

    Private Sub HideColumns(ByVal columns As ColumnsCollection)
    End Sub

    Private Sub SetHeaderTitles(ByVal columns As ColumnsCollection)
        ' These four captions come from GetLocalizedStrings, and the keys must match its
        ' dictionary keys exactly.
        CType(columns("SwitchboardName").Header, HeaderBase).Caption = _strings.LocalizedString("Switchboard Name")
        CType(columns("Name").Header, HeaderBase).Caption = _strings.LocalizedString("Circuit Name")
        CType(columns("CableForm").Header, HeaderBase).Caption = _strings.LocalizedString("Cable Form")
        CType(columns("ReducedNeutral").Header, HeaderBase).Caption = _strings.LocalizedString("Reduced Neutral")

        CType(columns("SwitchboardName").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("Name").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("CableForm").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("ReducedNeutral").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center

        CType(columns("CableType").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        ' The remaining captions are Greek literals set directly rather than going through
        ' _strings.
        CType(columns("CableType").Header, HeaderBase).Caption = $"Τύπος{vbCrLf}καλωδίου{vbCrLf}{vbCrLf}{vbCrLf}"

        CType(columns("CablePoles").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("CablePoles").Header, HeaderBase).Caption = $"Αριθμός{vbCrLf}πόλων{vbCrLf}καλωδίου{vbCrLf}{vbCrLf}"
        columns("CablePoles").CellAppearance.TextHAlign = HAlign.Center

        CType(columns("mm2").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("mm2").Header, HeaderBase).Caption = $"Διατομή{vbCrLf}αγωγού{vbCrLf}φάσης{vbCrLf}L [mm²]"
        columns("mm2").CellAppearance.TextHAlign = HAlign.Center

        CType(columns("Nmm2").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("Nmm2").Header, HeaderBase).Caption = $"Διατομή{vbCrLf}αγωγού{vbCrLf}ουδετέρου{vbCrLf}N [mm²]"
        columns("Nmm2").CellAppearance.TextHAlign = HAlign.Center

        CType(columns("Cpc_mm2").Header, HeaderBase).Appearance.TextHAlign = HAlign.Center
        CType(columns("Cpc_mm2").Header, HeaderBase).Caption = $"Διατομή{vbCrLf}αγωγού{vbCrLf}προστασίας{vbCrLf}PE [mm²]"
        columns("Cpc_mm2").CellAppearance.TextHAlign = HAlign.Center

    End Sub

    ''' <summary>
    ''' Each entry maps a lookup key to a Greek header text, and its vbCrLf breaks fit the four
    ''' header lines.
    ''' </summary>
    Private Function GetLocalizedStrings() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From
        {
            {"Switchboard Name", $"Κωδικός{vbCrLf}Πίνακας{vbCrLf}διανομής{vbCrLf}"},
            {"Circuit Name", "Όνομα κυκλώματος"},
            {"Cable Form", $"Χαρακτηρισμός καλωδίου κυκλώματος{vbCrLf}{vbCrLf}{vbCrLf}"},
            {"Reduced Neutral", $"Μειωμένος{vbCrLf}αγωγός{vbCrLf}ουδετέρου{vbCrLf}?"}
        }
    End Function

End Class

''' <summary>
''' Flat row for the grid. Its property names are the column keys used by the panel.
''' </summary>
Public Class BigCableCircuit

    Public Property SwitchBoardName As String
    Public Property Name As String
    Public Property CableType As String
    Public Property CablePoles As Integer
    Public Property mm2 As Double
    Public Property Nmm2 As Double
    Public Property Cpc_mm2 As Double
    Public Property ReducedNeutral As Boolean
    Public Property CableForm As String

    Public Shared Function FromCircuit(ByVal circuit As Circuit) As BigCableCircuit
        Return New BigCableCircuit With {
            .SwitchBoardName = circuit.Pinakas.ShortName,
            .Name = circuit.Name,
            .CableType = circuit.Cable.Grouping.CableType.ToString(),
            .CablePoles = circuit.Cable.Poles,
            .mm2 = circuit.Cable.mm2,
            .Nmm2 = circuit.Cable.Nmm2,
            .Cpc_mm2 = circuit.Cable.Cpc_mm2,
            .ReducedNeutral = Not (circuit.Cable.mm2 = circuit.Cable.Nmm2),
            .CableForm = circuit.Cable.Form
        }
    End Function

End Class

End Namespace
