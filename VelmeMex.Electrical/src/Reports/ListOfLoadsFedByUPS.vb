' Builds a report section that lists, one table per load group, the circuits of the electrical
' project that belong to the critical-loads criticality. The project and its report settings are
' taken in the constructor, and an optional switchboard selection can be swapped in later through
' SetPinakesSelection. The content is produced on demand by FillContent. FillContent resets the
' header and footer, adds a title block, then walks the project's absorbed-power groupings to add
' one table per group, each closed by a power total row.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

    Public Class ListOfLoadsFedByUPS
        Inherits Section
        Implements IDeferredProduction
        Implements UI.IReportWithPinakesSelection

        Private _doc As Document
        Private _strings As LocalizedStrings
        Private _RS As VelmeMex.Reports.Settings
        Private _project As ElectricalProject
        ''' <summary>
        ''' Optional switchboard filter; when Nothing, circuits from every switchboard are listed.
        ''' </summary>
        Private _listPinakes As ExtendedList(Of Pinakas)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged


        Public Sub New(Document As Document, project As ElectricalProject, pinakes As ExtendedList(Of Pinakas))
            MyBase.New("")
            Me._strings = New LocalizedStrings($"ElectricalDesign\rptListOfLoadsPerCriticality_{Applications.Application.Current.Language}")
            Me.Title = _strings.LocalizedString("Title")
            _doc = Document
            _project = project
            _RS = project.ReportSettings
            _listPinakes = pinakes
        End Sub

        ''' <summary>
        ''' Only replaces the filter; the report reflects it the next time FillContent runs.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first lets FillContent be called repeatedly, for example after a new
            ' selection, without stacking duplicate tables.
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), _RS.Office & " " & _project.FullName))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))
            ' Only the critical-loads criticality is reported, though the loops would handle more
            ' entries in this array.
            Dim arrCriticalities As LoadCriticality.LoadCriticalities() = {LoadCriticality.LoadCriticalities.Critical_Loads}
            For Each criticality In arrCriticalities
                For Each lc In _project.AbsorbedPower.GetCriticalities(criticality)
                    ' Groups with no entry in the circuits-per-criticality map are skipped, so no
                    ' empty table is emitted for them.
                    If Not _project.AbsorbedPower.GetCircuitsPerCriticality.ContainsKey(lc) Then Continue For
                    ' The eight relative column widths add up to 100. The active back colour and
                    ' style apply to the header cells added next.
                    Dim tbl As New Table(PageNetWidth, {5, 19, 9, 21, 12, 10, 10, 14}) With {.Cell_ActiveBackColor = Document.ReportTableHeaderColor, .Cell_ActiveStyle = _doc.GetStyle("Small")}
                    ' Caption row: one cell spanning all 8 columns and 1 row, built from the
                    ' load-type label followed by the group name.
                    tbl.AddCell(String.Format("{0}{1}", _strings.LocalizedString("LoadType"), lc.Name), _doc.GetStyle(Documents.Style.StyleType.Normal), Nothing, , , 8, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("No")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, colspan:=1, rowspan:=1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("Switchboard")}</b>")
                    tbl.AddCell($"<b>{_strings.LocalizedString("SlNo")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("LoadName")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("LoadKind")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("Power")}{vbNewLine}{Units.GetUnitDescription(_project.Building.Units.Unit_ElectrickiloWatt, True)}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("Cosf")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell($"<b>{_strings.LocalizedString("Simultaneity")}</b>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    ' Clearing the back colour here keeps the data and total rows uncoloured.
                    tbl.Cell_ActiveBackColor = Nothing
                    ' num restarts at 1 for each table and counts only circuits that pass the
                    ' switchboard filter. Skipped circuits therefore leave no gaps in the
                    ' numbering.
                    Dim num As Integer = 0
                    Dim total As Double = 0
                    For Each loadCircuit As Circuit In _project.AbsorbedPower.GetCircuitsPerCriticality()(lc)
                        ' When a selection exists, circuits whose switchboard is not in it are
                        ' left out of the rows and the total.
                        If _listPinakes IsNot Nothing AndAlso Not _listPinakes.Contains(loadCircuit.Pinakas) Then Continue For
                        num += 1
                        tbl.AddCell((num).ToString, , , Documents.Style.HorizontalAlignments.Center, , 1, 1) 'Serial no 
                        tbl.AddCell(loadCircuit.Pinakas.ShortName)
                        tbl.AddCell(loadCircuit.SingleLineNo.ToString, , , Documents.Style.HorizontalAlignments.Center, , 1, 1)
                        tbl.AddCell(loadCircuit.Name)    ' load name
                        tbl.AddCell($"{loadCircuit.Load.LoadType}", , , , , 1, 1)
                        tbl.AddCell($"{loadCircuit.Power:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1)
                        tbl.AddCell($"{loadCircuit.Load.CosF:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1)
                        tbl.AddCell($"{loadCircuit.Load.Diversity:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1)
                        total += loadCircuit.Power.ToString("N2")
                    Next
                    ' Total row: five blank cells, then the sum under the Power column (the
                    ' sixth), then two blanks, for eight cells in all. If every circuit was
                    ' filtered out, the table still appears, with a total of 0.00.
                    tbl.AddCell("")
                    tbl.AddCell("")
                    tbl.AddCell("")
                    tbl.AddCell("")
                    tbl.AddCell("")
                    tbl.AddCell(total.ToString("N2"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                    tbl.AddCell("")
                    tbl.AddCell("")

                    ' Asks the layout to keep the whole table on one page rather than splitting
                    ' it.
                    tbl.KeepTogether = True
                    tbl.FixDoubleBorders()

                    Content.Add(tbl)

                    ' Blank paragraph that separates consecutive group tables.
                    Content.Add(New Paragraph(vbCrLf & " " & vbCrLf, _doc.GetStyle("Small"), Documents.Style.HorizontalAlignments.NotSet))
                Next
            Next

        End Sub

        ''' <summary>
        ''' Pairs each of the three localized titles with the project value at the same index. The
        ''' result is passed to the shared project-report header builder.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim arrTitle As String() = {
               SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
               SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
               SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim arrContent As String() = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, arrTitle, arrContent)
        End Function

        ''' <summary>
        ''' Sets the header logo, footer text, date and project name from the report settings. It
        ''' passes localized Page/from labels for the page numbering.
        ''' </summary>
        Public Overloads Sub InitializeHeaderFooter()
            Dim Page As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim From As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, Page, From)
        End Sub


    End Class


End Namespace
