' Builds a report section that lists the project's cooling time schedules as a table. The
' constructor stores the document and project, loads the localized strings and the report
' settings, and then calls FillContent, so the section's content is complete once construction
' returns. FillContent sets up the header and footer, then adds a title block, a project header
' table and a body table. The body table gives each schedule one entry spread over two rows, one
' for AM and one for PM.
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Namespace Cooling.Reports
    Public Class TimeSchedules : Inherits VelmeMex.Documents.Section

        Dim _strings As LocalizedStrings
        Dim _doc As Document
        Dim _RS As VelmeMex.Reports.Settings
        Dim _project As HeatingProject


        Public Sub New(document As Document, project As HeatingProject)
            MyBase.New("")

            ' The resource set name joins "rpt", the runtime type name and the current language,
            ' so the strings differ per language and per concrete section type.
            _strings = New LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")
            Title = _strings.LocalizedString("Title")
            _doc = document
            _project = project

            _RS = VelmeMex.Reports.Settings.Load

            ' FillContent must stay last because it and its helpers read _doc, _project, _RS and
            ' _strings, which are only assigned above.
            FillContent()
        End Sub


#Region "header footer"

        Public Sub InitializeHeaderFooter()
            Dim pageText As String = L("Page", "Σελίδα")
            Dim ofText As String = L("from", "από")

            InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, pageText, ofText)
        End Sub

#End Region
        Private Sub FillContent()
            ForceEvenPageCount = True
            Dim report = _doc
            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(report, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _project.FullName))
            Content.Add(New Paragraph(" ", report.GetStyle("ExtraSmall")))

            Content.Add(New Bookmark($"{Title}", report.GetStyle(Style.StyleType.Heading01)))
            Content.Add(GetHeaderTable())
            Content.Add(New Paragraph(" ", report.GetStyle("ExtraSmall")))


            ' Schedules is turned into a List because GetBodyTable numbers rows with IndexOf.
            Content.Add(GetBodyTable(CType(_project.Schedules, IEnumerable(Of Schedule)).ToList))
        End Sub

        Private Function GetHeaderTable() As Documents.Table
            Dim headerTitles = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"), L("Project Address", "Διεύθυνση Έργου"), L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim headerDataTitles = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, headerTitles, headerDataTitles)
        End Function


        Private Function GetBodyTable(schedules As List(Of Schedule)) As Documents.Table
            Const cellColumnWidth As Single = 5.5F
            ' There are 16 columns: serial number, title, then 14 equal columns for months, time
            ' and twelve hours. The widths add up to 100 (5 + 18 + 14 × 5.5).
            Dim table As New Table(PageNetWidth, {5.0F, 18.0F, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth, cellColumnWidth})
            With table
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centre
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The header has exactly 16 cells, one per column. The labels 01:00–12:00 serve
                ' for both the AM and the PM rows.
                .AddCells({_strings.LocalizedString("S/N"), _strings.LocalizedString("Title"), _strings.LocalizedString("Months"), _strings.LocalizedString("Time"), "01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00"})

                ' The back colour is cleared so the data rows below are not painted with the
                ' header colour.
                .Cell_ActiveBackColor = Nothing

                For Each e In schedules
                    ' The serial number is 1-based. The trailing 2 on these first three cells
                    ' makes them cover both rows of an entry. That is why the AM and PM rows each
                    ' supply only 13 cells, which fill columns 4–16.
                    .AddCell((schedules.IndexOf(e) + 1).ToString, Nothing, Nothing, , , , 2)
                    .AddCell(e.Name, Nothing, Nothing, , , , 2)
                    .AddCell($"{e.FirstMonth}-{e.LastMonth}", Nothing, Nothing, , , , 2)
                    ' Percent1–12 fill the AM row and Percent13–24 fill the PM row, in hour order.
                    ' Values use their default text formatting.
                    .AddCells({"AM", $"{e.Percent1}", $"{e.Percent2}", $"{e.Percent3}", $"{e.Percent4}", $"{e.Percent5}", $"{e.Percent6}", $"{e.Percent7}", $"{e.Percent8}", $"{e.Percent9}", $"{e.Percent10}", $"{e.Percent11}", $"{e.Percent12}"})
                    .AddCells({"PM", $"{e.Percent13}", $"{e.Percent14}", $"{e.Percent15}", $"{e.Percent16}", $"{e.Percent17}", $"{e.Percent18}", $"{e.Percent19}", $"{e.Percent20}", $"{e.Percent21}", $"{e.Percent22}", $"{e.Percent23}", $"{e.Percent24}"})
                Next
            End With

            Return table
        End Function

    End Class
End Namespace
