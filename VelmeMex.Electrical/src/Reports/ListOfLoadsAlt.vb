' Builds a printable list-of-loads report for a chosen set of electrical panels, one block of
' tables per panel, implementing deferred production so content is built only when FillContent is
' called. The constructor stores the document, project and panel list, and SetPinakesSelection may
' later replace that list with a copy that has medium-voltage panels removed. FillContent clears
' the section, sets up header and footer, then walks the panel list. For each panel it raises a
' progress event and appends a bookmark, the project header table, a data table, a circuits table
' and an absorbed-power table. A phase-distribution table is added only for three-phase panels,
' and a page break separates panels.
Option Strict On
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

''' <summary>
''' A report section for an electrical project that can be filled later, on demand, and whose panel
''' list can be replaced from the selection UI.
''' </summary>
Public Class ListOfLoadsAlt : Inherits Section
    Implements IDeferredProduction, UI.IReportWithPinakesSelection

#Region " Fields "

    ''' <summary>
    ''' The document that supplies named styles and owns the colour constants used by every table.
    ''' </summary>
    Private _doc As Document
    ''' <summary>
    ''' Field initializers run before the constructor body, so the title lookup in New can already
    ''' use this. The resource key is built from the application's current language, appended after
    ''' the underscore.
    ''' </summary>
    Private _strings As New LocalizedStrings( _
        String.Format("ElectricalDesign\rptListOfLoads_{0}", Applications.Application.Current.Language))
    ''' <summary>
    ''' Report settings read from the project at construction: office, logo, footer and date text
    ''' used in the title and on every page.
    ''' </summary>
    Private _RS As VelmeMex.Reports.Settings
    Private _project As ElectricalProject
    ''' <summary>
    ''' The panels to print, in print order. SetPinakesSelection can replace it, and FillContent
    ''' only reads it.
    ''' </summary>
    Private _listPinakes As ExtendedList(Of Pinakas)

#End Region 'Fields

#Region " Events implementations "

    ''' <summary>
    ''' totalItems is the panel count and completedItems is the 1-based position of the panel being
    ''' written, so a listener can show progress such as 2 of 3.
    ''' </summary>
    Public Event FillStatusChanged(ByVal status As String, ByVal totalItems As Integer, _
        ByVal completedItems As Integer) Implements IDeferredProduction.FillStatusChanged

#End Region 'Events implementations

#Region " Constructor "

    ''' <summary>
    ''' Nothing is produced here. The section stays empty until FillContent runs, so a selection can
    ''' still be set in between.
    ''' </summary>
    Public Sub New(ByVal Document As Document, ByVal project As ElectricalProject, _
        ByVal listPinakes As ExtendedList(Of Pinakas))
        ' Portrait A4 with an empty initial title. The title is assigned right after from the
        ' localized strings.
        mybase.New(String.Empty, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        Title = _strings.LocalizedString("Title")
        _project = project
        _listPinakes = listPinakes
        _doc = Document
        ' project must not be Nothing: dereferencing it for the settings would throw.
        _RS = project.ReportSettings
    End Sub

#End Region 'Constructor

#Region " Methods: UI.IReportWithPinakesSelection implementations "

    ''' <summary>
    ''' Replaces the panel list with a fresh list, so later removals do not touch the caller's
    ''' collection.
    ''' </summary>
    Public Sub SetPinakesSelection(ByVal PinakesSelection As ExtendedList(Of Pinakas)) _
        Implements UI.IReportWithPinakesSelection.SetPinakesSelection
        'Post-processing selection: 
        _listPinakes = New ExtendedList(Of Pinakas)
        _listPinakes.AddRange(PinakesSelection)
        ' Loops over a ToList snapshot rather than over _listPinakes itself, because removing
        ' items from the list being enumerated would break the loop. Every medium-voltage panel is
        ' dropped, and all others keep their order.
        _listPinakes.ToList.ForEach(Sub(p As Pinakas)
                                        If p.NodeVoltageType = NodeTypeID.MediumVoltage Then _
                                            _listPinakes.Remove(p)
                                    End Sub)
    End Sub

#End Region 'Methods: UI.IReportWithPinakesSelection implementations

#Region " Methods: IDeferredProduction implementations "

    ''' <summary>
    ''' Can be called more than once. Clearing Content first makes each call rebuild the report
    ''' instead of appending a second copy.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        Content.Clear()
        ' Called before any content is added so the page header and footer reflect the current
        ' project and settings.
        InitializeHeaderFooter()

        'Section Title: -------------------------------------------------------------------------------------------
        Content.Add(Template.ReportSectionTitle( _
            _doc, PageNetWidth, Title, _strings.LocalizedString("Project"), _
            String.Format("{0} {1}", _RS.Office, _project.FullName)))
        ' A single-space paragraph in the smallest style acts as vertical spacing below the
        ' section title.
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        'Pinakes: ---------------------------------------------------------------------------------------------------
        For Each p As Pinakas In _listPinakes
            ' Position and count are recomputed per panel. For three panels, the second raises a
            ' status such as "Panel: X (2/3)" with totalItems 3 and completedItems 2.
            Dim pinakasNo As Integer = _listPinakes.IndexOf(p) + 1
            Dim pinakesCount As Integer = _listPinakes.Count
            RaiseEvent FillStatusChanged( _
                String.Format("{0}: {1} ({2}/{3})", _strings.LocalizedString("Panel"), _
                    p.ShortName, pinakasNo.ToString, pinakesCount.ToString), _
                        pinakesCount, pinakasNo)
            ' One bookmark per panel, labelled "short name , report title", so each panel block
            ' can be reached from the document outline.
            Content.Add(New Bookmark(String.Format("{0} , {1}", p.ShortName, Title), _
                _doc.GetStyle(Style.StyleType.ListItem)))

            ' The project header table is repeated at the top of every panel block, not only once
            ' per report.
            Content.Add(GetHeaderTable())

            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody1Table(p))

            Content.Add(GetCircuitsTable(p))
            Content.Add(GetAbsorbedPowerTable(p))
            ' Only three-phase panels get the per-phase current table. Single-phase panels end
            ' after the absorbed-power table.
            If p.Phases = 3 Then Content.Add(GetBody4Table(p))
            ' Compares by reference with the list's last item, so no page break follows the final
            ' panel and the report does not end on a blank page.
            If Not p Is _listPinakes.LastItem Then Content.Add(New PageBreak)
        Next

    End Sub

#End Region 'Methods: IDeferredProduction implementations

#Region " Methods: body parts "

    ''' <summary>
    ''' Panel summary: a title row across all four columns, then label and value cells added
    ''' alternately. Each label lands in a 20% column and its value in the neighbouring 30% column.
    ''' Labels use the header colour and values have no background.
    ''' </summary>
    Private Function GetBody1Table(ByVal p As Pinakas) As Table
        'Απαιτούμενες από τον πίνακα στήλες: 4, {20%, 30%, 20%, 30%}
        GetBody1Table = New Table(PageNetWidth, 20, 30, 20, 30)
        With GetBody1Table
            ' Default style for cells added without an explicit style. Every AddCell below passes
            ' its own style anyway.
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.center
            .AddCell(_strings.LocalizedString("DistributionSwitchboardData"), _doc.GetStyle("HeaderLarge"), _
                Document.ParentCellColor, colspan:=4, nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("Code"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' Value cells pass no colour (the skipped argument), so only the label cells carry the
            ' header background.
            .AddCell(p.ShortName, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(_strings.LocalizedString("Name"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(p.Name, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("Type"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(p.Type, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell("Compact switch size", _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' This row always prints a dash as its value; no panel property feeds it.
            .AddCell("-", _doc.GetStyle("Small"), , nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("OperationVoltage"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(p.WorkingVoltage, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("SupplySwitchboard"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' Needs a supply panel: a panel whose ParentNode is Nothing would throw here.
            .AddCell(p.ParentNode.ShortName, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("InstalledPower"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' N1 gives one decimal with group separators in the current culture, for example
            ' 1234.56 becomes "1,234.6 kW".
            .AddCell(String.Format("{0:N1} kW", p.kWInstalled), _
                _doc.GetStyle("Small"), , nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("AbsorbedPower"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(String.Format("{0:N1} kW", p.kWFinalAbsorbed), _doc.GetStyle("Small"), , _
                nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, _
                nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, _
                nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell("Short circuit current", _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' Short-circuit current with two decimals, for example 6.5 shows as "6.50 kA".
            .AddCell(String.Format("{0} kA", p.Ik.ToString("N2")), _doc.GetStyle("Small"), , _
                nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, _
                nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, _
                nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("Current"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' The current comes from the incoming cable, not the panel. Like the two rows below,
            ' it requires IncomerCable to be set.
            .AddCell(String.Format("{0:N2} A", p.IncomerCable.Ib), _doc.GetStyle("Small"), , _
                nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, _
                nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, _
                nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("SupplyCable"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(p.IncomerCable.Form, _doc.GetStyle("Small"), , nBorderTop:=0.02, _
                nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .AddCell(_strings.LocalizedString("Length"), _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, nBorderTop:=0.02, nBorderLeft:=0.02, _
                nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(String.Format("{0:N2} m", p.IncomerCable.Length), _doc.GetStyle("Small"), , _
                nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, _
                nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, _
                nPaddingLeft:=0.05, nPaddingRight:=0.05)

            ' Asks the layout to keep the whole summary table on one page instead of splitting it.
            .KeepTogether = True
        End With
    End Function

    ''' <summary>
    ''' Describes one column of the circuits table: header text, relative width and a function that
    ''' turns a circuit into its cell text. Keeping all three together means header, width and value
    ''' for a column cannot drift apart.
    ''' </summary>
    Public Class CircuitColumn
        Public Caption As String
        Public Width As Single
        Public ValueGetter As Func(Of Circuit, String)
        Public Sub New(ByVal caption As String, _
                       ByVal width As Single, _
                       ByVal valueGetter As Func(Of Circuit, String))
            Me.Caption = caption
            Me.Width = width
            Me.ValueGetter = valueGetter
        End Sub
    End Class

    ''' <summary>
    ''' Column order in this list is the order on the page. The relative widths add up to 19.4, and
    ''' GetCircuitsTable derives both the header row and every data row from this same array.
    ''' </summary>
    Private Function GetCircuitsTableColumns() As CircuitColumn()
        Dim columns As New List(Of CircuitColumn)
        ' Each getter returns a formatted string. Numeric columns use N1 or N2, so the number of
        ' decimals is set here and not in the table.
        columns.Add(New CircuitColumn("Item", 1, Function(c As Circuit) c.SingleLineNo.ToString))
        columns.Add(New CircuitColumn("Load name", 3, Function(c As Circuit) c.Name))
        columns.Add(New CircuitColumn("Power (kW)", 1.5, Function(c As Circuit) c.Power.ToString("N1")))
        columns.Add(New CircuitColumn("In (A)", 1.5, Function(c As Circuit) c.Cable.I_n.ToString("N1")))
        columns.Add(New CircuitColumn("Protection (A)", 1.7, Function(c As Circuit) c.Cable.I_n.ToString("N1")))
        ' Every circuit row shows the same project-wide voltage, read from the electrical settings
        ' when the row is built.
        columns.Add(New CircuitColumn("Voltage (V)", 1.7, Function(c As Circuit) _project.ElectricalSettings.Voltage.ToString()))
        columns.Add(New CircuitColumn("Icc (kA)", 1.5, Function(c As Circuit) "C?"))
        columns.Add(New CircuitColumn("Cable type/section", 3, Function(c As Circuit) c.Cable.Form))
        columns.Add(New CircuitColumn("Length (m)", 1.5, Function(c As Circuit) c.Cable.Length.ToString("N1")))
        columns.Add(New CircuitColumn("Voltage drop cable (%)", 1.5, Function(c As Circuit) c.Cable.DU.ToString("N2")))
        columns.Add(New CircuitColumn("Voltage drop total (%)", 1.5, Function(c As Circuit) c.Cable.DUtotal.ToString("N2")))
        Return columns.ToArray()
    End Function

    Private Function GetCircuitsTable(ByVal p As Pinakas) As Table
        'Table title:
        Dim cols = GetCircuitsTableColumns()
        ' Table widths come straight from the column definitions, so adding a CircuitColumn is
        ' enough to widen the table. No separate width list needs updating.
        Dim widths = (From c As CircuitColumn In cols Select c.Width).ToList()
        GetCircuitsTable = New Table(widths)
        With GetCircuitsTable
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            ' The active back colour applies to cells added without an explicit colour. Here that
            ' gives the caption row the header background.
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' The title spans ColumnWidths.Count columns, 11 with the current definitions, so it
            ' follows any change to the column list.
            .AddCell(_strings.LocalizedString("DistributionSwitchboardLoads"), _doc.GetStyle("HeaderLarge"), _
                Document.ParentCellColor, Style.HorizontalAlignments.center, colspan:=.ColumnWidths.Count, _
                nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            'Columns captions: 
            .AddCells((From col As CircuitColumn In cols _
                       Select col.Caption).ToArray(), _
                      nBorderTop:=0.02, _
                        nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                        nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' Cleared before the data rows so circuit cells do not inherit the header background.
            .Cell_ActiveBackColor = Nothing

            'Circuits:
            For Each c As Circuit In p.AllCircuits
                ' One row per circuit, with cells produced by the column getters in column order.
                ' A panel with no circuits gets only the title and caption rows.
                .AddCells((From col As CircuitColumn In cols _
                           Select col.ValueGetter(c)).ToArray(), _
                          nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, _
                            nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            Next

            .KeepTogether = True
        End With
    End Function

    Private Function GetAbsorbedPowerTable(ByVal p As Pinakas) As Table
        ' Seven columns, read as an equation per load type: name, count, installed kW, "x",
        ' simultaneity factor, "=", absorbed kW. The narrow 5% columns hold only the operator
        ' signs.
        GetAbsorbedPowerTable = New Table(PageNetWidth, 20, 15, 20, 5, 15, 5, 20)
        With GetAbsorbedPowerTable
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
            ' The title passes a colspan of 7, matching the seven widths above.
            .AddCell(_strings.LocalizedString("CalculationOfAbsorbedPower"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.center, colspan:=7, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            'Columns headers: 
            .AddCells(New String() {_strings.LocalizedString("LoadType"), _strings.LocalizedString("NumberOfLines"), _strings.LocalizedString("InstalledPower"), "", _strings.LocalizedString("SimultaneityF"), "", _strings.LocalizedString("AbsorbedPower")}, _doc.GetStyle("SmallLabel"), _
                Document.ReportTableHeaderColor, Style.HorizontalAlignments.Right, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' A second header row that puts the units under the two power columns and leaves the
            ' other columns blank.
            .AddCells(New String() {"", "", "(kW)", "", "", "", "(kW)"}, _doc.GetStyle("SmallLabel"), _
            Document.ReportTableHeaderColor, Style.HorizontalAlignments.Right, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            'AbsorbedPowers lines: 
            .Cell_ActiveStyle = _doc.GetStyle("Small")
            ' All figures are read from the panel as they are. The absorbed value is not computed
            ' here, so the row shows installed × factor = absorbed only if the panel's own values
            ' agree.
            .AddCells(New String() {_strings.LocalizedString("Lighting"), String.Format("{0}", p.NoOfLights), String.Format("{0:N2}", p.kWOfLights), "x", String.Format("{0:N2}", p.Simultaneity1), "=", String.Format("{0:N2}", p.kWOfLightsAbsorbed)}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCells(New String() {_strings.LocalizedString("Sockets"), String.Format("{0}", p.NoOfSockets), String.Format("{0:N2}", p.kWOfSockets), "x", String.Format("{0:N2}", p.Simultaneity2), "=", String.Format("{0:N2}", p.kWOfSocketsAbsorbed)}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' Sub-switchboards use Simultaneity4 and motors use Simultaneity3, so the factor
            ' numbering does not follow row order. Keep each row paired with its own factor when
            ' editing.
            .AddCells(New String() {_strings.LocalizedString("SubSwitchboards"), String.Format("{0}", p.NoOfSubpanels), String.Format("{0:N2}", p.kWOfSubpanels), "x", String.Format("{0:N2}", p.Simultaneity4), "=", String.Format("{0:N2}", p.kWOfSubpanelsAbsorbed)}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCells(New String() {_strings.LocalizedString("Motors"), String.Format("{0}", p.NoOfMotors), String.Format("{0:N2}", p.kWOfMotors), "x", String.Format("{0:N2}", p.Simultaneity3), "=", String.Format("{0:N2}", p.kWOfMotorsAbsorbed)}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            ' Totals row: the label spans the first two columns, installed total sits under
            ' installed kW, three cells are blank, and the absorbed total lands in the last
            ' column, 2+1+3+1 = 7.
            .AddCell(_strings.LocalizedString("Summaries"), colspan:=2, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(String.Format("{0:N2}", p.kWInstalled), nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell("", colspan:=3, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(String.Format("{0:N2}", p.kWAbsorbed), nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            ' Label spanning six columns that spells out the spare-factor step, for example a
            ' spare factor of 1.20 and 10.00 kW absorbed print as "…1.20x10.00 = ".
            .AddCell(String.Format("{0}{1:N2}x{2:N2} = ", _
                                   _strings.LocalizedString("SpareFactor_"), _
                                   p.SpareFactor, _
                                   p.kWAbsorbed), colspan:=6, nBorderTop:=0.02, nBorderLeft:=0.02, _
                                    nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, _
                                        nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            ' The last column shows the margin added by the spare factor, final minus absorbed:
            ' 12.00 final and 10.00 absorbed give 2.00.
            .AddCell((p.kWFinalAbsorbed - p.kWAbsorbed).ToString("N2"), nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            ' Six spanned label cells plus one value keep this row at the table's seven columns.
            .AddCell(_strings.LocalizedString("FinalAbsorbedPower"), colspan:=6, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCell(String.Format("{0:N2}", p.kWFinalAbsorbed), nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .KeepTogether = True
        End With
    End Function

    ''' <summary>
    ''' Phase distribution for three-phase panels: a title row, then one row per phase with its
    ''' share in percent and its current. The wide fifth column is filled with a space.
    ''' </summary>
    Private Function GetBody4Table(ByVal p As Pinakas) As Table
        GetBody4Table = New Table(PageNetWidth, 15, 15, 15, 15, 40)
        With GetBody4Table
            .KeepTogether = True
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .Cell_ActiveBackColor = Nothing
            ' Uses positional arguments: the alignment, then a skipped argument, then 5 as the
            ' column span, so the title crosses all five columns.
            .AddCell(_strings.LocalizedString("PhaseLoadDistribution"), _doc.GetStyle("HeaderLarge"),
                Document.ParentCellColor, Style.HorizontalAlignments.center, , 5, nBorderTop:=0.02, nBorderRight:=0.02,
                nBorderBottom:=0.02, nBorderLeft:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05,
                nPaddingLeft:=0.05, nPaddingRight:=0.05)

            .Cell_ActiveStyle = _doc.GetStyle("Small")
            ' The current label carries inline sub tags so the phase index prints as a subscript.
            ' Its value is formatted with one decimal in amperes.
            .AddCells(New String() {_strings.LocalizedString("PhaseL1"), String.Format("{0:N1} %", p.PhaseRPercent), "I<sub>L1</sub>", String.Format("{0:N1} A", p.I_L1), " "}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCells(New String() {_strings.LocalizedString("PhaseL2"), String.Format("{0:N1} %", p.PhaseSPercent), "I<sub>L2</sub>", String.Format("{0:N1} A", p.I_L2), " "}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .AddCells(New String() {_strings.LocalizedString("PhaseL3"), String.Format("{0:N1} %", p.PhaseTPercent), "I<sub>L3</sub>", String.Format("{0:N1} A", p.I_L3), " "}, nBorderTop:=0.02, nBorderLeft:=0.02, nBorderRight:=0.02, nBorderBottom:=0.02, nPaddingTop:=0.05, nPaddingBottom:=0.05, nPaddingLeft:=0.05, nPaddingRight:=0.05)
            .KeepTogether = True

        End With
    End Function

#End Region 'Methods: body parts

#Region " Methods: Header & Footer "

    ''' <summary>
    ''' Label and value arrays are matched by index, so a name at position n must have its value at
    ''' position n. The project must have a Customer for the owner entry.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        ' Each label is given as a pair of texts in two languages, and SimpleLocalization.L picks
        ' one of them.
        Dim ParamNames() As String = New String() _
            {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), _
             SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), _
             SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim ParamValues() As String = New String() {_project.FullName, _project.FullAddress, _project.Customer.FullName}
        ' The base section builds the table layout itself. This method only supplies the three
        ' project-specific rows.
        Return MyBase.GetHeaderTableForProjectReport(_doc, ParamNames, ParamValues)
    End Function

    ''' <summary>
    ''' Public and also called at the start of FillContent, so each rebuild picks up the current
    ''' logo, footer, date text and project name.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim PageStr As String = SimpleLocalization.L("Page", "Σελίδα")
        Dim FromStr As String = SimpleLocalization.L("from", "από")
        ' The logo comes from the report settings and is centred. The localized page and from
        ' words are passed for the base method to use in page numbering.
        InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.center), _RS.Footer, _RS.DateToString, _project.FullName, PageStr, FromStr)
    End Sub

#End Region 'Methods: Header & Footer

End Class 'ListOfLoadsAlt

End Namespace
