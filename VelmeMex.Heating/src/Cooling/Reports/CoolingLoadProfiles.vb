' Builds a portrait A4 report section that shows cooling load results for each flat passed to the
' constructor, first as space load and then as coil load. The constructor loads the localized
' strings, report settings and project, then calls FillContent, which sets up the header and
' footer and appends one page block per flat and load type. Each block holds a bookmark, the
' project header table, an hourly load profile with the peak hour highlighted, and a peak-time
' analysis table that groups components by group name. All content is built during construction,
' so the section is complete once New returns.
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Heating.Elements

Namespace Cooling.Reports

Public Class CoolingLoadProfiles
    Inherits Section

#Region " Private Members "
    Private _strings As LocalizedStrings
    Private _doc As Document
    Private _RS As VelmeMex.Reports.Settings
    Private _project As VelmeMex.Heating.HeatingProject
#End Region

#Region " Constructor "
    Public Sub New(document As Document,
                   project As HeatingProject,
                   flats As IEnumerable(Of VelmeMex.Architectural.Elements.Flat))
        ' The base title starts empty and is set on the next lines, because the localized strings
        ' it comes from are only loaded after the base constructor has run.
        MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        ' The string resource name joins the runtime type name and the current language, for
        ' example rptCoolingLoadProfiles_ followed by the language value.
        _strings = New LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")
        MyBase.Title = _strings.LocalizedString("Title")
        _doc = document
        _project = project
        ' Settings must be loaded before FillContent, because the header and footer read the logo,
        ' footer text and date format from them.
        _RS = VelmeMex.Reports.Settings.Load
        ' This call must stay last: FillContent reads _doc, _project, _RS and _strings, so all of
        ' them have to be assigned first.
        FillContent(flats)
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' UnitP and UnitPwo both describe the project's power unit and differ only in the boolean
    ''' passed to GetUnitDescription. UnitP fills the unit row of the analysis tables, and UnitPwo
    ''' goes into the peak load description of the profile table.
    ''' </summary>
    Private ReadOnly Property UnitP As String
        Get
            Return Units.UnitConverter.GetUnitDescription(Me._project.Units.Unit_Power, True)
        End Get
    End Property

    Private ReadOnly Property UnitPwo As String
        Get
            Return Units.UnitConverter.GetUnitDescription(Me._project.Units.Unit_Power, False)
        End Get
    End Property

#End Region

#Region " Methods "
    Public Sub InitializeHeaderFooter()
        ' Each label is given as an English and Greek pair to SimpleLocalization.L, which supplies
        ' the text for the page numbering.
        Dim PageText As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim OfText As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(Me._doc,
                                      New VelmeMex.Documents.Image(Me._RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Left),
                                      Me._RS.Footer,
                                      Me._RS.DateToString,
                                      Me._project.FullName,
                                      PageText,
                                      OfText)
    End Sub

    ''' <summary>
    ''' Appends every table and page break to Content in reading order, so the order of the Add
    ''' calls is the order of the printed report.
    ''' </summary>
    Private Sub FillContent(flats As IEnumerable(Of VelmeMex.Architectural.Elements.Flat))

        ' Forcing an even page count helps alternate odd-even page header and footer layouts
        Me.ForceEvenPageCount = True

        InitializeHeaderFooter()

        ' Section header (title and report common information)
        Me.Content.Add(Template.ReportSectionTitle(Me._doc, MyBase.PageNetWidth, MyBase.Title, _strings.LocalizedString("%%Project%%"), Me._project.FullName))

        ' Add a little space
        Me.Content.Add(New Paragraph(" ", Me._doc.GetStyle("ExtraSmall")))

        ' The page-break test further down compares against ltype.Keys.Last, so the entry added
        ' last here marks the end of each flat's pages.
        Dim ltype As New Dictionary(Of AshraeCalculationExtensions.CoolingLoadType, String)
        ltype.Add(AshraeCalculationExtensions.CoolingLoadType.SpaceLoad, Me._strings.LocalizedString("TitleSpaceLoad"))
        ltype.Add(AshraeCalculationExtensions.CoolingLoadType.CoilLoad, Me._strings.LocalizedString("TitleCoilLoad"))

        ' The loop variable is typed as the heating Flat, so each item of the architectural
        ' sequence is converted to it as the loop reads it.
        For Each flat As VelmeMex.Heating.Elements.Flat In flats
            For Each load In ltype
                Me.Content.Add(New Bookmark($"{load.Value} , Ζώνη : {flat.Name}", Me._doc.GetStyle(Style.StyleType.Chapter)))
                Me.Content.Add(Me.GetHeaderTable)
                Me.Content.Add(New Paragraph(" ", Me._doc.GetStyle("ExtraSmallLabel")))
                Me.Content.Add(Me.GetBody1Table(flat, load.Key))
                Me.Content.Add(New Paragraph(" ", Me._doc.GetStyle("ExtraSmallLabel")))
                If load.Key = AshraeCalculationExtensions.CoolingLoadType.CoilLoad Then
                    Me.Content.Add(Me.GetBody2TableCoilLoad(flat))
                Else
                    Me.Content.Add(Me.GetBody2TableSpaceLoad(flat))
                End If
                ' A break follows every block except the final load of the final flat, so the
                ' report ends without a trailing blank page. For example, 2 flats give 4 blocks
                ' and 3 breaks. flats.Last enumerates the sequence again on every pass.
                If flat IsNot flats.Last OrElse load.Key <> ltype.Keys.Last Then Me.Content.Add(New PageBreak)
            Next load
        Next flat
    End Sub

    ''' <summary>
    ''' The same project identification table is rebuilt for every flat and load block, so it heads
    ''' each block's page.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        Dim titles As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                  SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                  SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim values As String() = {Me._project.FullName, Me._project.FullAddress, Me._project.Customer.FullName}
        Return MyBase.GetHeaderTableForProjectReport(Me._doc, titles, values)
    End Function

    Private Function GetBody1Table(flat As Flat, loadtype As AshraeCalculationExtensions.CoolingLoadType) As Table
        ' The 14 columns are month, AM/PM and twelve hour columns; their widths add up to 15 + 7 +
        ' 12 × 6.5 = 100.
        Dim table As New Table(MyBase.PageNetWidth, {15.0F, 7.0F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F, 6.5F})
        ' Initialize the table data
        Dim sheetData As List(Of HourlyComponentTableRow) = flat.GetCoolingLoadProfile(loadtype, Me._project.Units.Unit_Power, VelmeMex.Applications.Application.Current.Language, Me._project.CoolingSettings.SimulationMonths).ToList

        ' These hold the peak month and hour for the chosen load type. If either stays 0, that
        ' half of the highlight test fails and no cell is marked.
        Dim month As Integer = 0
        Dim hour As Integer = 0

        With table
            .Cell_ActiveStyle = Me._doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' The final argument makes each title cell span all 14 columns.
            .AddCell($"Ζώνη : {flat.FullName}", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 14)
            If loadtype = AshraeCalculationExtensions.CoolingLoadType.CoilLoad Then
                .AddCell($"Προφίλ ψυκτικού φορτίου στοιχείου (coil load)", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 14)
                month = flat.MonthCoil
                hour = flat.HourCoil
            Else
                .AddCell($"Προφίλ ψυκτικού φορτίου χώρου (space load)", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 14)
                month = flat.MonthSpace
                hour = flat.HourSpace
            End If
            .AddCell(flat.GetPeakLoadAndTimeDescription(loadtype, UnitPwo, VelmeMex.Applications.Application.Current.Language), Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 14)
            ' Only twelve hour headings are needed, because every month in the profile is written
            ' as two rows: an AM row with H01 to H12 and a PM row with H13 to H24.
            .AddCells({_strings.LocalizedString("Month"), _strings.LocalizedString("Time"), "1:00", "2:00", "3:00", "4:00", "5:00", "6:00", "7:00", "8:00", "9:00", "10:00", "11:00", "12:00"})

            .Cell_ActiveBackColor = Drawing.Color.Empty
            For Each data As HourlyComponentTableRow In sheetData
                .AddCells({Localization.Base.GetMonthName21(data.Month, VelmeMex.Applications.Application.Current.Language), "AM", $"{data.H01}", $"{data.H02}", $"{data.H03}", $"{data.H04}", $"{data.H05}", $"{data.H06}", $"{data.H07}", $"{data.H08}", $"{data.H09}", $"{data.H10}", $"{data.H11}", $"{data.H12}"})
                ' Cell 0 is the month and cell 1 is AM/PM, so hour h maps to cell h + 1. For
                ' example, peak hour 3 lands in cell 4, under the 3:00 heading.
                If month > 0 AndAlso data.Month = month Then If hour > 0 AndAlso hour <= 12 Then .LastRow.Cells(hour + 1).BackColor = System.Drawing.Color.Yellow
                .AddCells({"", "PM", $"{data.H13}", $"{data.H14}", $"{data.H15}", $"{data.H16}", $"{data.H17}", $"{data.H18}", $"{data.H19}", $"{data.H20}", $"{data.H21}", $"{data.H22}", $"{data.H23}", $"{data.H24}"})
                ' PM hours shift down by 12 before the same +1 offset. For example, hour 15
                ' becomes cell 4 of the PM row, which holds H15.
                If month > 0 And data.Month = month Then If hour > 12 Then .LastRow.Cells(hour - 12 + 1).BackColor = System.Drawing.Color.Yellow
            Next
        End With
        Return table
    End Function

    Private Function GetBody2TableCoilLoad(flat As Flat) As Table
        ' There are eight columns, one 30 wide for the description and seven 10 wide, which adds
        ' up to 100.
        Dim table As New Table(MyBase.PageNetWidth, {30.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F})
        Dim data = flat.GetZonePeakAnalysis(AshraeCalculationExtensions.CoolingLoadType.CoilLoad, Me._project.Units.Unit_Power)

        ' GroupBy keeps the groups in the order their first component appears. Each group is
        ' written as a full-width heading row followed by one row per component.
        Dim gz = data.GroupBy(Function(c) c.GroupName)
        Dim results = (From g In gz
                    Select Key = g.Key, Components = g.ToList).ToList()

        With table
            .Cell_ActiveStyle = Me._doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell($"Ζώνη : {flat.FullName}", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 8)
            .AddCell($"Ανάλυση φορτίων της χρονική στιγμή της κορυφής", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 8)
            ' The header spans three rows. Description and CleanAreaLoad span all three and
            ' Percent spans two, so the symbol row fills five columns and the unit row fills six.
            .AddCell(_strings.LocalizedString("Description"), , , , , , 3)
            .AddCells({_strings.LocalizedString("SensitiveConductive"), _strings.LocalizedString("SensitiveRadiation"), _strings.LocalizedString("SensitiveAreaLoad"), _strings.LocalizedString("LatentAreaLoad"), _strings.LocalizedString("TotalAreaLoad")})
            .AddCell(_strings.LocalizedString("CleanAreaLoad"), , , , , , 3)
            .AddCell(_strings.LocalizedString("Percent"), , , , , , 2)
            .AddCells({"Q<sub>con</sub>", "Q<sub>rad</sub>", "(RSH)", "(RLH)", "(RSH+RLH)"})
            .AddCells({UnitP, UnitP, UnitP, UnitP, UnitP, "[%]"})
            .Cell_ActiveBackColor = System.Drawing.Color.Empty
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

            For Each result In results
                .AddCell(result.Key, , Document.ParentCellColor, Style.HorizontalAlignments.Left, , 8)
                For Each comp In result.Components
                    .AddCell(comp.Name, , , Style.HorizontalAlignments.Left)
                    ' The CleanAreaLoad column is left blank for every component. RSH, RSH+RLH and
                    ' Percent are formatted with one decimal, while the other values are converted
                    ' as given.
                    .AddCells({comp.SenCon, comp.SenRad, $"{comp.RSH:N1}", comp.RLH, $"{comp.RSHplusRLH:N1}", "", $"{comp.Percent:N1}"})
                Next
            Next

            ' After the loop, the last row is the final component row, and its cell 5 is the
            ' RSH+RLH column: name, Qcon, Qrad, RSH, RLH, then RSH+RLH.
            .LastRow.Cells(5).BackColor = System.Drawing.Color.Yellow
        End With
        Return table
    End Function

    Private Function GetBody2TableSpaceLoad(flat As Flat) As Table
        ' There are five columns: description, Qcon, Qrad, RSH and percent, with widths adding up
        ' to 100.
        Dim table As New Table(MyBase.PageNetWidth, {30.0F, 15.0F, 15.0F, 15.0F, 25.0F})
        Dim data = flat.GetZonePeakAnalysis(AshraeCalculationExtensions.CoolingLoadType.SpaceLoad, Me._project.Units.Unit_Power)

        Dim gz = data.GroupBy(Function(c) c.GroupName)
        Dim results = (From g In gz
                    Select Key = g.Key, Components = g.ToList).ToList()

        With table
            .Cell_ActiveStyle = Me._doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell($"Ζώνη :{flat.Name}", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 5)
            .AddCell($"Ανάλυση φορτίων της χρονική στιγμή της κορυφής", Me._doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 5)
            ' This uses the same stacked header as the coil table, narrowed to three value
            ' columns. Description spans three rows and Percent two, and the unit row adds the [%]
            ' cell under Percent.
            .AddCell(_strings.LocalizedString("Description"), , , , , , 3)
            .AddCells({_strings.LocalizedString("SensitiveConductive"), _strings.LocalizedString("SensitiveRadiation"), _strings.LocalizedString("SensitiveAreaLoad")})
            .AddCell(_strings.LocalizedString("Percent"), , , , , , 2)
            .AddCells({"Q<sub>con</sub>", "Q<sub>rad</sub>", "(RSH)"})
            .AddCells({UnitP, UnitP, UnitP, "[%]"})
            .Cell_ActiveBackColor = System.Drawing.Color.Empty
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

            For Each result In results
                .AddCell(result.Key, , Document.ParentCellColor, Style.HorizontalAlignments.Left, , 5)
                For Each comp In result.Components
                    .AddCell(comp.Name, , , Style.HorizontalAlignments.Left)
                    .AddCells({comp.SenCon, comp.SenRad, $"{comp.RSH:N1}", $"{comp.Percent:N1}"})
                Next
            Next
            ' Cell 3 of the final component row is its RSH value, after the name, Qcon and Qrad.
            .LastRow.Cells(3).BackColor = System.Drawing.Color.Yellow
        End With
        Return table
    End Function

#End Region

End Class
End Namespace
