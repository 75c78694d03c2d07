' Builds a document section that reports essential-load groups and the emergency generators of an
' electrical project. The constructor stores the target document, the project and its report
' settings, and loads the localized strings. Nothing is rendered until FillContent runs.
' FillContent clears the section and sets up the page header and footer. It then adds a title, a
' project header table and three body tables, with small spacer paragraphs between them. Each
' table builder reads the project directly, and they all share the document's named styles and the
' localized strings.
Imports System.Drawing
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Documents.WindowsForms
Imports VelmeMex.Reports
Imports VelmeMex.Models


Namespace Reports
    ''' <summary>
    ''' Content is produced on demand through FillContent rather than in the constructor, so the
    ''' base is created with an empty title that the constructor replaces with the localized one.
    ''' </summary>
    Public Class DGSizing : Inherits VelmeMex.Documents.Section
        Implements VelmeMex.Documents.IDeferredProduction

#Region "Private Variables"

        ''' <summary>
        ''' Target document, which supplies the named styles and receives the header and footer
        ''' settings.
        ''' </summary>
        Private _Doc As VelmeMex.Documents.Document
        ''' <summary>
        ''' Localized text for this report, looked up by key in every table builder.
        ''' </summary>
        Private _Strings As VelmeMex.Localization.LocalizedStrings
        ''' <summary>
        ''' Report settings taken from the project, giving the office name, logo, footer text and
        ''' date string.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        Private _Project As VelmeMex.Electrical.ElectricalProject

#End Region

#Region "Events"

        Public Event FillStatusChanged As VelmeMex.Documents.IDeferredProduction.FillStatusChangedEventHandler Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged

#End Region

#Region "Constructor"

        Public Sub New(document As VelmeMex.Documents.Document,
                        project As VelmeMex.Electrical.ElectricalProject)

            MyBase.New("")
            ' The resource path combines the class name and the current language, so for this
            ' class it begins with "ElectricalDesign\rptDGSizing_" and ends with the language.
            _Strings = New LocalizedStrings(String.Format("ElectricalDesign\rpt{0}_{1}",
                                                          TypeName(Me),
                                                          Applications.Application.Current.Language))
            ' This has to follow the creation of _Strings, because the title is read from it.
            Title = _Strings.LocalizedString("Title")
            _Doc = document
            _RS = project.ReportSettings
            _Project = project

        End Sub

#End Region

#Region "Public Interfaces"

        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent


            ' Clearing first means each call rebuilds the section rather than appending a second
            ' copy.
            Content.Clear()
            InitializeHeaderFooter()

            'Report Title
            Content.Add(Template.ReportSectionTitle(_Doc, _
                                                    PageNetWidth, _
                                                    Title, _
                                                    _Strings.LocalizedString("Project"), _
                                                    _RS.Office & " " & _Project.FullName))
            ' Single-space paragraphs in the ExtraSmall style act as vertical gaps between the
            ' tables.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetHeaderTable)

            'Body First Table
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody1Table())

            'Body Second Table
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody2Table())

            'Body Third Table
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody3Table())

        End Sub

        Private Function GetBody1Table() As Table

            'A Πίνακας
            Dim Avalues, TSAbsorbedPower, TSAbsorbedKVA, TInstalledPower As Double
            ' Eight columns with relative widths that sum to 100: row number, group name, load
            ' count, installed kW, mean cos φ, simultaneity, absorbed kW and absorbed kVA.
            Dim A_Total_Table As New Table(PageNetWidth, {4, 48, 8, 8, 8, 8, 8, 8})
            With A_Total_Table
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>" & _Strings.LocalizedString("TableATitle") & "</b>", _Doc.GetStyle("Medium"), , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 8)
                ' The group headings span 3, 3 and 2 columns, together filling all eight. The next
                ' three cells span three rows, and the following three rows of five cells fill the
                ' remaining columns.
                .AddCell(_Strings.LocalizedString("LoadGroups"), _Doc.GetStyle("Medium"), , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 3)
                .AddCell(_Strings.LocalizedString("InstalledPowerTitle"), _Doc.GetStyle("Medium"), , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 3)
                .AddCell(_Strings.LocalizedString("PeakDemandTitle"), _Doc.GetStyle("Medium"), , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 2)
                .AddCell(_Strings.LocalizedString("No"), Nothing, , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 3)
                .AddCell(_Strings.LocalizedString("LoadType"), Nothing, , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 3)
                .AddCell(_Strings.LocalizedString("NoOfLoads"), Nothing, , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 3)
                .AddCells({_Strings.LocalizedString("InstalledPower"), _Strings.LocalizedString("MeanCosf"), _Strings.LocalizedString("Simultaneity"), _Strings.LocalizedString("AbsorbedPowerP"), _Strings.LocalizedString("AbsorbedPowerS")}, , , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 1)
                .AddCells({"(Pinst)", "", "(g)", "(P)", "(S)"}, , , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 1)
                .AddCells({"[kW]", "", "", "[kW]", "[kVA]"}, , , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 1)
                ' The Cell_Active settings apply to cells added after this point, so data rows are
                ' unshaded and right-aligned unless a cell overrides the alignment.
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

                Dim i As Integer = 0
                ' Only groups of the Essential_Loads criticality are listed. Rows are numbered
                ' from 1 in the order they are returned.
                For Each A As VelmeMex.Electrical.Elements.LoadCriticality In _Project.AbsorbedPower _
                                                                                    .GetCriticalities(LoadCriticality.LoadCriticalities.Essential_Loads)
                    i += 1
                    .AddCell(i.ToString, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1)
                    .AddCell(A.Name, , , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1)
                    .AddCells({String.Format("{0}", A.NoOfLoads),
                               String.Format("{0:N2}", A.InstalledKW),
                               String.Format("{0:N2}", A.MeancosF),
                               String.Format("{0:N2}", A.Simultaneity),
                               String.Format("{0:N2}", A.AbsorbedKW),
                               String.Format("{0:N2}", A.AbsorbedKVA)})
                    ' Only the additive columns are accumulated. Mean cos φ and simultaneity are
                    ' ratios, so the totals row leaves those cells blank. For example, groups with
                    ' 3 and 5 loads give a total of "8", because the load count is formatted with
                    ' {0}.
                    Avalues += A.NoOfLoads
                    TInstalledPower += A.InstalledKW
                    TSAbsorbedPower += A.AbsorbedKW
                    TSAbsorbedKVA += A.AbsorbedKVA
                Next

            End With

            ' The totals row has one cell per column. If there are no essential groups, it shows 0
            ' and 0.00 values.
            A_Total_Table.AddCells({"", "", String.Format("{0}", Avalues), _
                                    String.Format("{0:N2}", TInstalledPower), "", "", _
                                    String.Format("{0:N2}", TSAbsorbedPower), _
                                    String.Format("{0:N2}", TSAbsorbedKVA)}, , , Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 1)
            Return A_Total_Table
        End Function

        ''' <summary>
        ''' Holds four label, symbol, value and unit rows of project-wide figures. Each symbol is
        ''' empty here.
        ''' </summary>
        Private Function GetBody2Table() As Table

            'B Πίνακας
            Dim B_Total_Table As New Table(PageNetWidth, {64, 12, 16, 8})

            With B_Total_Table
                .Cell_ActiveBackColor = Color.Empty

                ' These totals are read directly from AbsorbedPower rather than from the sums
                ' built in GetBody1Table.
                AddFourColumnRow(B_Total_Table, _Strings.LocalizedString("TotalInstalledPower"), _
                                 "", String.Format("{0:N2}", _Project.AbsorbedPower.DieselInstalledKW), "kW")
                AddFourColumnRow(B_Total_Table, _Strings.LocalizedString("TotalAbsorbedPowerP"), _
                                 "", String.Format("{0:N2}", _Project.AbsorbedPower.DieselAbsorbedKW), "kW")
                AddFourColumnRow(B_Total_Table, _Strings.LocalizedString("TotalAbsorbedPowerS"), _
                                 "", String.Format("{0:N2}", _Project.AbsorbedPower.DieselAbsorbedKVA), "kVA")
                AddFourColumnRow(B_Total_Table, _Strings.LocalizedString("InstalledPowerGen"), _
                                 "", String.Format("{0:N2}", _Project.AbsorbedPower.DieselMinRatedKVA), "kVA")

            End With
            Return B_Total_Table
        End Function

        ''' <summary>
        ''' After one full-width heading, adds a shaded name row and four data rows for each
        ''' generator in EmergencyPowerSources. If there are no generators, only the heading
        ''' remains.
        ''' </summary>
        Private Function GetBody3Table() As Table
            Dim Cable_Data As New Table(PageNetWidth, {64, 12, 16, 8})

            With Cable_Data

                .Cell_ActiveBackColor = Color.Empty

                .AddCell("<b>" & _Strings.LocalizedString("TableBTitle") & "</b>", _Doc.GetStyle("Medium"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 4)
                For Each DG As Generator In _Project.EmergencyPowerSources
                    Cable_Data.AddCell("<b>" & DG.ShortName & "</b>", _Doc.GetStyle("Medium"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 4)

                    ' Rated power is shown with no decimals and voltage with two. Dimensions and
                    ' weight are printed exactly as the model returns them.
                    AddFourColumnRow(Cable_Data, _Strings.LocalizedString("NominalPower"), _
                                     "<b>" & "Sn" & "</b>", _
                                     String.Format("{0:N0}", DG.kVA), "kVA")
                    AddFourColumnRow(Cable_Data, _Strings.LocalizedString("NominalVoltage"), _
                                     "<b>" & "U" & "</b>", _
                                     String.Format("{0:N2}", DG.Model.GeneratorTable.RatedVoltage), "V")
                    AddFourColumnRow(Cable_Data, _Strings.LocalizedString("IndicativeSize"), _
                                     "<b>" & "WxLxH" & "</b>", _
                                     String.Format("{0}", DG.Model.DimensionsOnly), "mm")
                    AddFourColumnRow(Cable_Data, _Strings.LocalizedString("IndicativeWeight"), _
                                     "", _
                                     String.Format("{0}", DG.Model.Weight), "kg")
                Next
            End With

            Return Cable_Data

        End Function

        ''' <summary>
        ''' Appends one four-cell row in the column order label, symbol, value, unit. It is used
        ''' only with tables of four columns, so each call fills exactly one row.
        ''' </summary>
        Private Sub AddFourColumnRow(table As Table, label As String,
                                    symbol As String, value As String, unit As String)
            With table
                .AddCell(label, _Doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left)
                ' The symbol is always wrapped in italic tags, so an empty symbol still produces
                ' an empty italic cell.
                .AddCell(String.Format("<i>{0}</i>", symbol),
                         _Doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Center)
                .AddCell(value, _Doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0)
                .AddCell(unit, _Doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0, 0.02)
            End With
        End Sub

        ''' <summary>
        ''' Labels and values are paired by index, so the two arrays must stay the same length and
        ''' order.
        ''' </summary>
        Private Function GetHeaderTable() As Table

            ' Each label is chosen between the English and Greek text passed to
            ' SimpleLocalization.L.
            Dim labels As String() = {VelmeMex.Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                      VelmeMex.Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                      VelmeMex.Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values As String() = {_Project.FullName,
                                      _Project.FullAddress,
                                      _Project.Customer.FullName}

            Return GetHeaderTableForProjectReport(_Doc, labels, values)

        End Function

        ''' <summary>
        ''' Called at the start of FillContent. It passes the left-aligned header logo, footer text,
        ''' date string and project name, along with the localized words used to label page numbers.
        ''' </summary>
        Public Sub InitializeHeaderFooter()

            Dim PageStr As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim FromStr As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(_Doc, _
                New VelmeMex.Documents.Image(_RS.LogoForHeader, , , Style.HorizontalAlignments.Left), _
                _RS.Footer, _RS.DateToString, _Project.FullName, PageStr, FromStr)
        End Sub

#End Region

    End Class

End Namespace
