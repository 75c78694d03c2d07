' Builds a report section that lists circuits grouped by load criticality, with one table per
' criticality, numbered rows and a power total. The constructor captures the document, the
' project, its report settings and an optional Pinakas selection, and SetPinakesSelection can
' replace that selection later. No content exists until FillContent runs. FillContent clears the
' section, sets up the page header and footer, and adds a title block. It then appends a table and
' a spacer paragraph for each criticality that has circuits. The page header and footer come from
' the base class's project-report helpers.
Namespace Reports
Public Class ListOfLoadsFedByGenerator : Inherits Documents.Section
    Implements Documents.IDeferredProduction
    Implements UI.IReportWithPinakesSelection

    Private _doc As Documents.Document
    ''' <summary>
    ''' The string resource set is chosen by the application language current when the instance is
    ''' created, so a later language switch does not change this report's texts.
    ''' </summary>
    Private _strings As New Localization.LocalizedStrings(String.Format("ElectricalDesign\rptListOfLoadsPerCriticality_{0}", Applications.Application.Current.Language))
    Private _RS As VelmeMex.Reports.Settings
    Private _project As ElectricalProject
    Private _listPinakes As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)

    Public Sub New(ByVal Document As Documents.Document, ByVal project As ElectricalProject, ByVal pinakes As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))
        ' The base section starts with an empty title, which is replaced just below by the
        ' localized one. Pages are portrait A4.
        MyBase.New("", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4, -1)
        Me.Title = _strings.LocalizedString("Title")
        _doc = Document
        _project = project
        _RS = project.ReportSettings
        ' A Nothing selection means no filtering: every circuit of a criticality is listed.
        _listPinakes = pinakes
    End Sub
    ''' <summary>
    ''' Replaces the selection without rebuilding content, so the new filter only shows up on the
    ''' next FillContent call.
    ''' </summary>
    Public Sub SetPinakesSelection(ByVal PinakesSelection As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
        _listPinakes = PinakesSelection
    End Sub

    Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
        ' Clearing first lets FillContent be called repeatedly, for example after a selection
        ' change, without stacking duplicate tables.
        Me.Content.Clear()
        Me.InitializeHeaderFooter()
        Me.Content.Add(Documents.Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("Project"), _RS.Office & " " & _project.FullName))
        Me.Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.Left))

        ' The loop runs over a one-element array, so only the Essential_Loads code is processed
        ' here.
        For Each CriticalityCode As Elements.LoadCriticality.LoadCriticalities In {Elements.LoadCriticality.LoadCriticalities.Essential_Loads}
            For Each Criticality As Elements.LoadCriticality In _project.AbsorbedPower.GetCriticalities(CriticalityCode)
                ' Criticalities with no entry in the circuits map get no table at all, and the
                ' indexed lookup below only runs for keys that exist. A criticality whose circuits
                ' are all filtered out still gets a table with headers and a 0.00 total.
                If Not _project.AbsorbedPower.GetCircuitsPerCriticality.ContainsKey(Criticality) Then Continue For

                ' Eight relative column widths, which add up to 100, in the same order as the
                ' header cells: No, Pinakas, SlNo, name, kind, power, cos phi, simultaneity.
                Dim table As New Documents.Table(Me.PageNetWidth, New Single() {5, 19, 9, 21, 12, 10, 10, 14})
                ' The header shading and small style stay in effect for every cell added until the
                ' back colour is reset after the header row.
                table.Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                table.Cell_ActiveStyle = _doc.GetStyle("Small")
                ' The title cell joins the LoadType label directly to the criticality name with no
                ' separator, and its span of 8 makes it cover the whole eight-column row.
                table.AddCell(String.Format("{0}{1}", _strings.LocalizedString("LoadType"), Criticality.Name), _doc.GetStyle(Documents.Style.StyleType.TableHeader), Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 8, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                'Add headercells
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("No")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Switchboard")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("SlNo")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("LoadName")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("LoadKind")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' The power heading puts the kilowatt unit description, taken from the building's
                ' unit settings, on a second line.
                table.AddCell(String.Format("<b>{0}{1}{2}</b>", _strings.LocalizedString("Power"), ControlChars.NewLine, Units.GetUnitDescription(_project.Building.Units.Unit_ElectrickiloWatt, True)), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Cosf")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Simultaneity")), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' Resetting the active back colour leaves data and total rows unshaded.
                table.Cell_ActiveBackColor = Drawing.Color.Empty
                ' The row number counts only circuits that pass the filter. With three circuits
                ' where the second is excluded, the rows read 1 and 2.
                Dim count As Integer = 0
                Dim SumCircuitPower As Double = 0
                For Each circuit As Elements.Circuit In _project.AbsorbedPower.GetCircuitsPerCriticality(Criticality)
                    ' A circuit is kept only if its own Pinakas is in the selection.
                    If _listPinakes IsNot Nothing AndAlso Not _listPinakes.Contains(circuit.Pinakas) Then Continue For
                    count += 1
                    ' Each pass adds exactly eight cells, one per column, so the table's row
                    ' structure stays aligned.
                    table.AddCell(count.ToString, Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(circuit.Pinakas.ShortName, Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(circuit.SingleLineNo.ToString, Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(circuit.Name, Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(String.Format("{0}", circuit.Load.LoadType), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                    ' Power, cos phi and diversity are shown with two decimals (N2), for example
                    ' 3.456 becomes 3.46 in an English culture.
                    table.AddCell(String.Format("{0:N2}", circuit.Power), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(String.Format("{0:N2}", circuit.Load.CosF), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    table.AddCell(String.Format("{0:N2}", circuit.Load.Diversity), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    SumCircuitPower += circuit.Power.ToString("N2")
                Next circuit
                ' The total row is five empty cells, the sum and two empty cells, which places the
                ' sum under the sixth column, Power.
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(SumCircuitPower.ToString("N2"), Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell("", Nothing, Drawing.Color.Empty, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' The table is flagged to be kept together rather than split, and double borders
                ' between adjacent cells are merged before it is added.
                table.KeepTogether = True
                table.FixDoubleBorders()
                Me.Content.Add(table)
                ' A blank paragraph separates consecutive criticality tables.
                Me.Content.Add(New Documents.Paragraph(vbCrLf & " " & vbCrLf, _doc.GetStyle("Small"), Documents.Style.HorizontalAlignments.Left))
            Next Criticality
        Next CriticalityCode
    End Sub


#Region "Fill Status Changed"
    Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged
#End Region

    ''' <summary>
    ''' Pairs three localized labels by index with the project's full name, address and customer
    ''' name, and lets the base class lay them out as a project header table.
    ''' </summary>
    Private Function GetHeaderTable() As Documents.Table
        ' Each label is given in both English and Greek, and SimpleLocalization.L chooses between
        ' the two.
        Dim fieldNames As String() = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim fieldValues As String() = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
        Return MyBase.GetHeaderTableForProjectReport(_doc, fieldNames, fieldValues)
    End Function

    ''' <summary>
    ''' The header of each page is a table with three rows 
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        ' The Page and from labels are passed to the base helper for the page numbering text in
        ' the header or footer.
        Dim projectlabel As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim fromlabel As String = Applications.SimpleLocalization.L("from", "από")

        ' The logo, footer text and date format come from the project's report settings captured
        ' in the constructor, so a change to those settings after construction is not seen here.
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, -1, True), _RS.Footer, _RS.DateToString, _project.FullName, projectlabel, fromlabel)
    End Sub

End Class
End Namespace
