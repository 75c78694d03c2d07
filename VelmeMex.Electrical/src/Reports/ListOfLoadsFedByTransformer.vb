' Builds a deferred report section that lists the project's circuits grouped by load criticality,
' one table per criticality group, each closed by a row with the group's total power. The
' constructor only stores the document, project, report settings and an optional switchboard
' filter. The content is produced later, when FillContent is called. SetPinakesSelection can
' replace the filter before that call. A null filter includes every circuit, and a non-null filter
' keeps only circuits whose Pinakas it contains.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports
    Public Class ListOfLoadsFedByTransformer
        Inherits Section
        Implements IDeferredProduction, IReportWithPinakesSelection
        Private _doc As Documents.Document
        ''' <summary>
        ''' The resource name is built from the application language at the moment the instance is
        ''' created, so a later language change does not reload these texts.
        ''' </summary>
        Private _strings As New LocalizedStrings($"ElectricalDesign\rptListOfLoadsPerCriticality_{Application.Current.Language}")
        Private _RS As VelmeMex.Reports.Settings
        Private _project As ElectricalProject
        Private _listPinakes As ExtendedList(Of Elements.Pinakas)
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Elements.Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
        ''' <summary>
        ''' The title is set here from the localized strings, so it is available before FillContent
        ''' runs.
        ''' </summary>
        Public Sub New(Document As Documents.Document, project As ElectricalProject, pinakes As ExtendedList(Of Elements.Pinakas))
            ' Ορίζει τον τίτλο του τμήματος αυτού
            Title = _strings.LocalizedString("Title")
            _doc = Document
            _project = project
            _RS = project.ReportSettings
            _listPinakes = pinakes
        End Sub
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first means that calling FillContent again rebuilds the section instead of
            ' appending a second copy of the tables.
            Content.Clear()
            ' Κεφαλίδα/Υποσέλιδο
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Me.Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.FullName}"))
            Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            ' Only these two top-level criticalities are reported, and Normal_Loads tables always
            ' come before Essential_Loads tables.
            For Each criticality As Elements.LoadCriticality.LoadCriticalities In New Elements.LoadCriticality.LoadCriticalities() {Elements.LoadCriticality.LoadCriticalities.Normal_Loads, Elements.LoadCriticality.LoadCriticalities.Essential_Loads}
                For Each lsCrit In _project.AbsorbedPower.GetCriticalities(criticality)
                    ' Groups with no entry in the circuits dictionary are skipped, so the lookup
                    ' further down never asks for a missing key.
                    If Not _project.AbsorbedPower.GetCircuitsPerCriticality().ContainsKey(lsCrit) Then Continue For

                    ' There are eight columns whose widths sum to 100, and every row below adds
                    ' exactly eight cells. Header cells get the header back colour until it is
                    ' cleared after the header row.
                    Dim table = New Table(PageNetWidth, {5, 19, 9, 21, 12, 10, 10, 14}) With {.Cell_ActiveBackColor = Document.ReportTableHeaderColor, .Cell_ActiveStyle = _doc.GetStyle("Small")}
                    With table
                        ' This title cell spans all eight columns and names the criticality group.
                        .AddCell($"{_strings.LocalizedString("LoadType")}{lsCrit.Name}", _doc.GetStyle(Documents.Style.StyleType.TableHeader), , , , 8, , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("No")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("Switchboard")}</b>", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("SlNo")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("LoadName")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("LoadKind")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("Power")}{vbCrLf}{Units.GetUnitDescription(_project.Building.Units.Unit_ElectrickiloWatt, True)}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("Cosf")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"<b>{_strings.LocalizedString("Simultaneity")}</b>", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        ' The back colour is cleared so that data rows and the total row are not
                        ' shaded like the header.
                        .Cell_ActiveBackColor = Nothing
                        ' The serial number and the total are reset for each group, so every table
                        ' is numbered from 1 and totals only its own rows.
                        Dim slNo As Integer = 0
                        Dim SumTotalPower As Double = 0
                        For Each circ In _project.AbsorbedPower.GetCircuitsPerCriticality()(lsCrit)
                            ' Filtered-out circuits do not advance slNo, so numbering stays
                            ' contiguous. For example, if the second of three circuits is
                            ' excluded, the rows are numbered 1 and 2. If every circuit is
                            ' excluded, the table still appears with only its header and a total
                            ' of 0.00.
                            If _listPinakes IsNot Nothing AndAlso Not _listPinakes.Contains(circ.Pinakas) Then Continue For
                            slNo += 1
                            .AddCell(slNo.ToString, , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell(circ.Pinakas.ShortName, , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell(circ.SingleLineNo.ToString, , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell(circ.Name, , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell($"{circ.Load.LoadType}", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell($"{circ.Power:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell($"{circ.Load.CosF:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            .AddCell($"{circ.Load.Diversity:N2}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                            ' Each power is formatted to two decimals and converted back to a
                            ' number before it is added. The total is therefore built from the
                            ' same rounded values shown in the rows; for example, 1.234 and 2.345
                            ' add as 1.23 + 2.35 = 3.58.
                            SumTotalPower += (circ.Power.ToString("N2"))
                        Next
                        ' In the total row, five empty cells come first so that the sum lands in
                        ' the sixth column, under Power, followed by two empty cells.
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"{SumTotalPower.ToString("N2")}", , , Documents.Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell($"", , , , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .KeepTogether = True
                        .FixDoubleBorders()
                        Content.Add(table)
                        ' The spacing paragraph separates this table from the next group's table.
                        Content.Add(New Documents.Paragraph(vbCrLf & " " & vbCrLf, _doc.GetStyle("Small")))
                    End With
                Next
            Next
        End Sub
        Private Function GetHeaderTable() As Table
            ' Each label is given to L as an English and a Greek text. Its position must match the
            ' value at the same index in headerInfo.
            Dim headerTexts() As String = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"), L("Project Address", "Διεύθυνση Έργου"), L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim headerInfo() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}

            Return GetHeaderTableForProjectReport(_doc, headerTexts, headerInfo)

        End Function
        ''' <summary>
        ''' FillContent calls this before adding any content. It places the report logo at the left
        ''' of the header and passes the footer text, date, project name and the localized page
        ''' labels to the shared project-report helper.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim strPage As String = L("Page", "Σελίδα")
            Dim strFrom As String = L("from", "από")
            InitializeHeaderFooterForProjectReport(_doc,
                New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Left),
                _RS.Footer, _RS.DateToString, _project.FullName, strPage, strFrom)

        End Sub
    End Class
End Namespace
