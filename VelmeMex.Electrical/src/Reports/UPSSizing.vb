' Builds the UPS sizing section of a project report. FillContent rebuilds the section each time it
' runs, in a fixed order: header and footer, title block, project header table, and then three
' tables separated by small spacer paragraphs. The first table lists the critical load groups from
' the project's absorbed-power data and adds a totals row. The second shows the project-level UPS
' totals, and the third describes each UPS in the project. The second and third tables build their
' rows through AddFourColumnRow. Localized strings and report settings are captured once, in the
' constructor.
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Projects
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Electrical.Elements

Namespace Reports
    Public Class UPSSizing
        Inherits Section
        Implements IDeferredProduction

        Private _doc As Document
        Private _strings As LocalizedStrings
        Private _RS As VelmeMex.Reports.Settings
        Private _project As ElectricalProject

        Public Event FillStatusChanged(ByVal msg As String, ByVal Total As Integer, ByVal completed As Integer) Implements IDeferredProduction.FillStatusChanged

        Public Sub New(Document As Document, project As ElectricalProject)
            MyBase.New("", PageOrientations.currentApp, PaperSizes.A4, -1)
            ' The resource name comes from TypeName(Me) and the current language, so it resolves
            ' to "ElectricalDesign\rptUPSSizing_" followed by the language code, and a subclass
            ' would look up its own resource file.
            _strings = New LocalizedStrings("ElectricalDesign\rpt" & TypeName(Me) & "_" & Application.Current.Language)
            Title = _strings.LocalizedString("Title")
            _doc = Document
            _project = project
            _RS = project.ReportSettings
        End Sub

        ''' <summary>
        ''' Content is cleared first, so calling this again rebuilds the section instead of
        ''' appending a second copy. The header and footer are re-applied on every fill, so they
        ''' reflect the current report settings.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.Name}"))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeaderTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody1Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody2Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody3Table())
        End Sub
        ''' <summary>
        ''' The column widths 4+48+8×6 add up to 100. The title spans all 8 columns, and the group
        ''' row spans 3+3+2. The No, LoadType and NoOfLoads cells cover three header rows, so each
        ''' following row needs exactly five cells (3+5 = 8).
        ''' </summary>
        Private Function GetBody1Table() As Table
            Dim ret As New Table(PageNetWidth, {4, 48, 8, 8, 8, 8, 8, 8})
            With ret
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveStyle = _doc.GetStyle("Small")
                .AddCell("<b>" & _strings.LocalizedString("TableATitle") & "</b>", _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 8, , 0.02, 0.02)
                .AddCell(_strings.LocalizedString("LoadGroups"), _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 3, , 0.02, 0.02)
                .AddCell(_strings.LocalizedString("InstalledPowerTitle"), _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 3, , 0.02, 0.02)
                .AddCell(_strings.LocalizedString("PeakDemandTitle"), _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 2, , 0.02, 0.02)
                .AddCell(_strings.LocalizedString("No"), Nothing, , , Style.VerticalAlignments.middle, 1, 3)
                .AddCell(_strings.LocalizedString("LoadType"), Nothing, , , Style.VerticalAlignments.middle, 1, 3)
                .AddCell(_strings.LocalizedString("NoOfLoads"), Nothing, , , Style.VerticalAlignments.middle, 1, 3)
                .AddCells({_strings.LocalizedString("InstalledPower"), _strings.LocalizedString("MeanCosf"), _strings.LocalizedString("Simultaneity"), _strings.LocalizedString("AbsorbedPowerP"), _strings.LocalizedString("AbsorbedPowerS")}, Nothing, , , Style.VerticalAlignments.middle, 1, 1, 0.02, 0.02)
                .AddCells({"(Pinst)", "", "(g)", "(P)", "(S)"}, Nothing, , , Style.VerticalAlignments.middle, 1, 1, 0.02, 0.02)
                .AddCells({"[kW]", "", "", "[kW]", "[kVA]"}, Nothing, , , Style.VerticalAlignments.middle, 1, 1, 0.02, 0.02)

                ' Once the header is done, shading is turned off and right alignment becomes the
                ' default for data cells. The number and name cells set their own alignment.
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.right
                ' Rows are numbered from 1 in the order the criticality groups are returned.
                Dim i As Integer = 0
                ' The load count is summed as a Double and formatted with "{0}", so a whole count
                ' prints without decimals, for example "7".
                Dim TotalNoOfLoads As Double
                Dim TotalInstalledKW As Double
                Dim TotalAbsorbedKW As Double
                Dim TotalAbsorbedKVA As Double
                ' Only the groups returned for Critical_Loads are listed and added to the totals.
                For Each c As LoadCriticality In _project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Critical_Loads)
                    i += 1
                    .AddCell(i.ToString, , , Style.HorizontalAlignments.center, , 1, 1, 0.02, 0.02)
                    .AddCell(c.Name, Nothing, , Style.HorizontalAlignments.left, , 1, 1, 0.02, 0.02)
                    .AddCells({String.Format("{0}", c.NoOfLoads),
                              String.Format("{0:N2}", c.InstalledKW),
                              String.Format("{0:N2}", c.MeancosF),
                              String.Format("{0:N2}", c.Simultaneity),
                              String.Format("{0:N2}", c.AbsorbedKW),
                              String.Format("{0:N2}", c.AbsorbedKVA)}, Nothing, , , Style.VerticalAlignments.middle, 1, 1, 0.02, 0.02)
                    ' The totals add up the same values shown in each row. If no group is
                    ' returned, the totals row shows 0 and 0.00.
                    TotalNoOfLoads += c.NoOfLoads
                    TotalInstalledKW += c.InstalledKW
                    TotalAbsorbedKW += c.AbsorbedKW
                    TotalAbsorbedKVA += c.AbsorbedKVA
                Next
                ' This row has eight entries, one per column. Mean cosφ and simultaneity are left
                ' blank because they are not summed. For example, groups of 3.50 kW and 1.25 kW
                ' give 4.75 in the installed-power column.
                ret.AddCells({"", "", String.Format("{0}", TotalNoOfLoads), String.Format("{0:N2}", TotalInstalledKW), "", "", String.Format("{0:N2}", TotalAbsorbedKW), String.Format("{0:N2}", TotalAbsorbedKVA)})
            End With
            Return ret
        End Function
        ''' <summary>
        ''' These figures are read directly from the project's AbsorbedPower properties, not from
        ''' the totals accumulated in GetBody1Table. The last row is the minimum rated kVA for the
        ''' UPS.
        ''' </summary>
        Private Function GetBody2Table() As Table
            ' Four columns are needed to match the label, symbol, value and unit cells that
            ' AddFourColumnRow appends.
            Dim ret As New Table(PageNetWidth, {64, 12, 16, 8})
            With ret
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveStyle = _doc.GetStyle("Small")
                AddFourColumnRow(ret, _strings.LocalizedString("TotalInstalledPower"), "", String.Format("{0:N2}", _project.AbsorbedPower.UPSInstalledKW), "kW")
                AddFourColumnRow(ret, _strings.LocalizedString("TotalAbsorbedPowerP"), "", String.Format("{0:N2}", _project.AbsorbedPower.UPSAbsorbedKW), "kW")
                AddFourColumnRow(ret, _strings.LocalizedString("TotalAbsorbedPowerS"), "", String.Format("{0:N2}", _project.AbsorbedPower.UPSAbsorbedKVA), "kVA")
                AddFourColumnRow(ret, _strings.LocalizedString("InstalledPowerUPS"), "", String.Format("{0:N2}", _project.AbsorbedPower.UPSMinRatedKVA), "kVA")
            End With
            Return ret
        End Function
        ''' <summary>
        ''' The layout is a shaded title row spanning four columns, then, for each UPS, a shaded
        ''' heading row with its short name followed by four unshaded data rows.
        ''' </summary>
        Private Function GetBody3Table() As Table
            Dim ret As New Table(PageNetWidth, {64, 12, 16, 8})
            With ret
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveStyle = _doc.GetStyle("Small")

                ret.Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ret.Cell_ActiveStyle = _doc.GetStyle("Small")
                ret.AddCell("<b>" & _strings.LocalizedString("TableBTitle") & "</b>", _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 4, , 0.02, 0.02)

                ret.Cell_ActiveBackColor = Color.Empty
                For Each u As UPS In _project.UninterruptedPowerSources
                    ' Shading is switched on just for the heading cell and off again before the
                    ' data rows, so only the headings are coloured.
                    ret.Cell_ActiveBackColor = Document.ReportTableHeaderColor
                    ret.AddCell("<b>" & u.ShortName & "</b>", _doc.GetStyle("Medium"), , , Style.VerticalAlignments.middle, 4, , 0.02, 0.02)
                    ret.Cell_ActiveBackColor = Color.Empty
                    ' Nominal power is formatted with no decimals, while the voltage keeps two.
                    AddFourColumnRow(ret, _strings.LocalizedString("NominalPower"), "<b>Sn</b>", String.Format("{0:N0}", u.kVA), "kVA")
                    AddFourColumnRow(ret, _strings.LocalizedString("NominalVoltage"), "<b>U</b>", String.Format("{0:N2}", u.Model.UPSTable.RatedVoltage), "V")
                    ' The model's dimension text is passed through unchanged, with "mm" placed in
                    ' the unit column.
                    AddFourColumnRow(ret, _strings.LocalizedString("IndicativeSize"), "<b>WxLxH</b>", String.Format("{0}", u.Model.DimensionsOnly), "mm")
                    AddFourColumnRow(ret, _strings.LocalizedString("IndicativeWeight"), "", String.Format("{0}", u.Model.Weight), "kg")
                Next
            End With
            Return ret
        End Function
        ''' <summary>
        ''' Appends exactly four cells, which fills one row only when the table has four columns and
        ''' the next cell starts a new row. The symbol is always wrapped in italic markup, even when
        ''' it is empty. The value and unit cells pass zero as the spacing argument on the side
        ''' where they meet.
        ''' </summary>
        Private Sub AddFourColumnRow(ByVal table As Table, label As String, symbol As String, value As String, unit As String)
            With table
                .AddCell(label, _doc.GetStyle("SmallLabel"), ,
                       Style.HorizontalAlignments.left, Style.VerticalAlignments.middle, , , 0.02, 0.02)
                .AddCell(String.Format("<i>{0}</i>", symbol), _doc.GetStyle("SmallSymbol"), ,
                       Style.HorizontalAlignments.center, Style.VerticalAlignments.middle, , , 0.02, 0.02)
                .AddCell(value, _doc.GetStyle("SmallValue"), ,
                       Style.HorizontalAlignments.right, Style.VerticalAlignments.middle, , , 0.02, 0.02, 0.02, 0.0)
                .AddCell(unit, _doc.GetStyle("SmallValue"), ,
                       Style.HorizontalAlignments.left, Style.VerticalAlignments.middle, , , 0.02, 0.02, 0.0, 0.02)
            End With
        End Sub

        ''' <summary>
        ''' Labels and values are paired by index, so both arrays must stay the same length and in
        ''' the same order.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim tmp_labels As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                          SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                          SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim tmp_values As String() = {_project.FullName,
                                          _project.FullAddress,
                                          _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, tmp_labels, tmp_values)
        End Function
        ''' <summary>
        ''' Passes the logo, footer text, date, project full name and the localized words for page
        ''' numbering to the shared project-report helper. FillContent calls this on every fill.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim _sPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim _sFrom As String = SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, , True), _RS.Footer, _RS.DateToString, _project.FullName, _sPage, _sFrom)
        End Sub

    End Class
End Namespace
