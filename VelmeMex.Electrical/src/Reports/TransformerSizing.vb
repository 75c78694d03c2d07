' Builds a landscape A4 report section on transformer sizing for an electrical project: a table of
' load groups with installed and absorbed power and their totals, a summary of project-wide power,
' and a data block for each transformer. The constructor stores the document, project and report
' settings and loads the localized strings. Nothing is laid out until FillContent runs through
' IDeferredProduction. FillContent then sets the header and footer, adds a title, and appends the
' project header table and the three body tables with small spacer paragraphs between them. The
' summary and transformer tables both build their rows through AddFourColumnRow.
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports

Namespace Reports

Public Class TransformerSizing
    Inherits Section
    Implements IDeferredProduction


    ''' <summary>
    ''' Shadows hides the inherited member of the same name, so every style lookup in this class
    ''' goes through the document passed to the constructor.
    ''' </summary>
    Private Shadows _doc As VelmeMex.Documents.Document
    Private _strings As VelmeMex.Localization.LocalizedStrings
    Private _RS As VelmeMex.Reports.Settings
    Private _project As ElectricalProject


    Public Sub New(ByVal Document As Document, ByVal project As ElectricalProject)
        MyBase.New("", PageOrientations.Landscape, PaperSizes.A4)
        ' The resource name is built from the runtime type name and the current application
        ' language, for example "ElectricalDesign\rptTransformerSizing_" followed by the language.
        _strings = New LocalizedStrings(String.Format("ElectricalDesign\rpt{0}_{1}", TypeName(Me), VelmeMex.Applications.Application.Current.Language))
        ' This line must come after the strings are loaded, because the title is read from them.
        Me.Title = _strings.LocalizedString("Title")

        _doc = Document
        _project = project
        ' The report settings supply the office name, header logo, footer and date text used later
        ' in FillContent and InitializeHeaderFooter.
        _RS = project.ReportSettings
    End Sub


    Public Sub FillContent() Implements IDeferredProduction.FillContent

        ' Clearing first means a second call to FillContent rebuilds the section instead of
        ' appending a duplicate copy.
        Content.Clear()
        InitializeHeaderFooter()
        ' The project line joins the office name and the project name with a single space.
        Content.Add(Documents.Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("Project"), _RS.Office & " " & _project.Name))
        ' Each one-space paragraph in the ExtraSmall style acts as a thin gap between consecutive
        ' tables.
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetHeaderTable)
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBody1Table)
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBody2Table)
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBody3Table)

    End Sub

    Private Function GetBody1Table() As Table
        ' The eight relative widths (4+48+8×6 = 100) give the index, load type and six numeric
        ' columns, and every row below must fill exactly eight cells.
        Dim Table As Table = New Table(Me.PageNetWidth, {4, 48, 8, 8, 8, 8, 8, 8})

        With Table

            ' The shading applies only to the header rows and is switched off again before the
            ' data rows.
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveStyle = _doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

            ' The title spans all eight columns, and the next row's group headings span 3+3+2 = 8.
            .AddCell("<b>" & _strings.LocalizedString("TableATitle") & "</b>", _doc.GetStyle("Medium"), , , Style.VerticalAlignments.Center, 8, 1)

            .AddCell(_strings.LocalizedString("LoadGroups"), _doc.GetStyle("Medium"), , , , 3, 1)
            .AddCell(_strings.LocalizedString("InstalledPowerTitle"), _doc.GetStyle("Medium"), , , , 3, 1)
            .AddCell(_strings.LocalizedString("PeakDemandTitle"), _doc.GetStyle("Medium"), , , , 2, 1)

            ' These three cells each span three rows in the first three columns, so the next three
            ' AddCells calls of five cells fill only columns 4 to 8.
            .AddCell(_strings.LocalizedString("No"), , , , , 1, 3)
            .AddCell(_strings.LocalizedString("LoadType"), , , , , 1, 3)
            .AddCell(_strings.LocalizedString("NoOfLoads"), , , , , 1, 3)

            .AddCells({_strings.LocalizedString("InstalledPower"), _strings.LocalizedString("MeanCosf"), _strings.LocalizedString("Simultaneity"), _strings.LocalizedString("AbsorbedPowerP"), _strings.LocalizedString("AbsorbedPowerS")})
            .AddCells({"(Pinst)", "", "(g)", "(P)", "(S)"})
            .AddCells({"[kW]", "", "", "[kW]", "[kVA]"})

            ' Data cells default to unshaded and right-aligned, while the index and name cells
            ' override this per cell.
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

            Dim Index As Integer = 0
            ' Mean cosφ and simultaneity are not accumulated, so their cells in the totals row
            ' stay empty.
            Dim TotalNumberOfLoads, TotalKW, TotalAbsorbedKW, TotalAbsorbedKVA As Double
            For Each LC As Elements.LoadCriticality In _project.AbsorbedPower.LoadCriticalities
                Index += 1
                .AddCell(Index.ToString, , , Style.HorizontalAlignments.Center)
                .AddCell(LC.Name, , , Style.HorizontalAlignments.Left)
                ' These six cells fill columns 3 to 8 of the current row.
                .AddCells({String.Format("{0}", LC.NoOfLoads), String.Format("{0:N2}", LC.InstalledKW), String.Format("{0:N2}", LC.MeancosF), String.Format("{0:N2}", LC.Simultaneity), String.Format("{0:N2}", LC.AbsorbedKW), String.Format("{0:N2}", LC.AbsorbedKVA)})
                TotalNumberOfLoads += LC.NoOfLoads
                TotalKW += LC.InstalledKW
                TotalAbsorbedKW += LC.AbsorbedKW
                TotalAbsorbedKVA += LC.AbsorbedKVA
            Next LC

            ' The totals row always has eight cells. With no load groups it shows 0 and 0.00.
            Table.AddCells({"", "", String.Format("{0}", TotalNumberOfLoads), String.Format("{0:N2}", TotalKW), "", "", String.Format("{0:N2}", TotalAbsorbedKW), String.Format("{0:N2}", TotalAbsorbedKVA)})


        End With

        Return Table
    End Function

    Private Function GetBody2Table() As Table
        ' The four columns hold label, symbol, value and unit, matching the four cells that
        ' AddFourColumnRow adds per call.
        Dim Table As Table = New Table(Me.PageNetWidth, {64, 12, 16, 8})

        With Table
            .Cell_ActiveStyle = _doc.GetStyle("Small")
            ' A blank cell spanning all four columns gives an empty separator row.
            .AddCell(" ", , , , , 4, 1)

            AddFourColumnRow(Table, _strings.LocalizedString("TotalInstalledPower"), "", String.Format("{0:N2}", _project.AbsorbedPower.InstalledKW), "kW")
            AddFourColumnRow(Table, _strings.LocalizedString("TotalAbsorbedPowerP"), "", String.Format("{0:N2}", _project.AbsorbedPower.AbsorbedKW), "kW")
            AddFourColumnRow(Table, _strings.LocalizedString("TotalAbsorbedPowerS"), "", String.Format("{0:N2}", _project.AbsorbedPower.AbsorbedKVA), "kVA")

            .AddCell(" ", , , , , 4, 1)

            AddFourColumnRow(Table, _strings.LocalizedString("InstalledPowerTrafo"), "", String.Format("{0:N2}", _project.AbsorbedPower.InstalledKW), "kVA")

        End With
        Return Table
    End Function

    Private Function GetBody3Table() As Table
        Dim Table As Table = New Table(Me.PageNetWidth, {64, 12, 16, 8})

        With Table
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .Cell_ActiveStyle = _doc.GetStyle("Small")
            .AddCell("<b>" & _strings.LocalizedString("TableBTitle") & "</b>", _doc.GetStyle("Medium"),,,, 4, 1)
            ' Each transformer found recursively under the node gets a shaded name row and six
            ' data rows. With no transformers, the table holds only its title row.
            For Each Transformer As VelmeMex.Electrical.Elements.Transformer In _project.PPCNode.GetTransformersRecursive
                ' The shading is set again on every pass because the line after the name row turns
                ' it off.
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell("<b>" & Transformer.ShortName & "</b>", _doc.GetStyle("Medium"),,,, 4, 1)
                .Cell_ActiveBackColor = Nothing
                AddFourColumnRow(Table, _strings.LocalizedString("NominalPower"), "<b>Sn</b>", String.Format("{0:N0}", Transformer.kVA), "kVA")
                AddFourColumnRow(Table, _strings.LocalizedString("NominalVoltageFirst"), "<b>U1</b>", String.Format("{0:N2}", Transformer.Model.TransformerTable.V1), "kV")
                ' The secondary voltage is converted from kV to V and shown without decimals, so
                ' 0.4 becomes "400". The primary voltage stays in kV with two decimals.
                AddFourColumnRow(Table, _strings.LocalizedString("NominalVoltageSecond"), "<b>U2</b>", String.Format("{0:N0}", Transformer.Model.TransformerTable.V2 * 1000), "V")
                AddFourColumnRow(Table, _strings.LocalizedString("ShortCircuitVoltage"), "<b>uk</b>", String.Format("{0:N2}", Transformer.Uz), "%")
                AddFourColumnRow(Table, _strings.LocalizedString("IndicativeSize"), "<b>WxLxH</b>", String.Format("{0}", Transformer.Model.DimensionsOnly), "mm")
                AddFourColumnRow(Table, _strings.LocalizedString("IndicativeWeight"), "", String.Format("{0:N2}", Transformer.Model.Weight), "kg")

            Next

        End With
        Return Table
    End Function

    ''' <summary>
    ''' Each call adds four single-span cells, which fill one row of a four-column table. The symbol
    ''' is always wrapped in italic tags, even when it is empty.
    ''' </summary>
    Private Sub AddFourColumnRow(ByVal table As Table, ByVal label As String, ByVal symbol As String, ByVal value As String, ByVal unit As String)
        With table
            .AddCell(label, _doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1)
            .AddCell(String.Format("<i>{0}</i>", symbol), _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1)
            .AddCell(value, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
            .AddCell(unit, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0, 0.02, 0.05, 0.05, 0.05, 0.05, VelmeMex.Documents.Table.Cell.TextOrientations.Horizontal)
        End With

    End Sub

    Private Function GetHeaderTable() As Table
        ' Each label comes in English and Greek, and it pairs by position with the entry at the
        ' same index in Texts.
        Dim Labels As String() = New String() {
            VelmeMex.Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
            VelmeMex.Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
            VelmeMex.Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

        Dim Texts As String() = New String() {
            _project.FullName,
            _project.FullAddress,
            _project.Customer.FullName}

        Return MyBase.GetHeaderTableForProjectReport(_doc, Labels, Texts)

    End Function

    Public Sub InitializeHeaderFooter()

        Dim PageText As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim OfText As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")

        ' The localized "Page" and "from" words are passed to the base class along with the
        ' left-aligned logo, footer, date and project name for the running header and footer.
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, , , Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, PageText, OfText)

    End Sub


    ''' <summary>
    ''' The event is declared to satisfy IDeferredProduction.
    ''' </summary>
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

End Class

End Namespace
