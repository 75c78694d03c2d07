' Builds a printable list-of-loads report section for an ElectricalProject, with one block per
' Pinakas in the selection list. The constructor stores the document, project, report settings and
' list, and loads the localized string table; SetPinakesSelection can then add more entries,
' skipping medium-voltage ones. FillContent is the entry point. It clears the content, sets the
' header and footer, writes the project title, and then, for each Pinakas, appends a bookmark, the
' project header table and three or four tables built from that Pinakas's data, with page breaks
' between blocks. Progress goes out through FillStatusChanged as each entry starts.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

    ''' <summary>
    ''' A deferred report section: nothing is laid out until FillContent runs, so the list of
    ''' Pinakas can still change between construction and filling.
    ''' </summary>
    Public Class ListOfLoads
        Inherits Section
        Implements IDeferredProduction, IReportWithPinakesSelection

        Private _doc As Document
        Private _strings As LocalizedStrings
        ''' <summary>
        ''' Report settings taken from the project; they supply the office name in the title and the
        ''' logo, footer and date text used for the header and footer.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        Private _project As ElectricalProject
        ''' <summary>
        ''' The constructor replaces this initial instance with the caller's list. After that,
        ''' SetPinakesSelection appends into the caller's own list object rather than a private
        ''' copy.
        ''' </summary>
        Private _listPinakes As ExtendedList(Of Elements.Pinakas) = New ExtendedList(Of Elements.Pinakas)

        ''' <summary>
        ''' The section starts with an empty title because the title needs the localized strings,
        ''' which are loaded only after the base constructor has run.
        ''' </summary>
        Public Sub New(Document As Document, project As ElectricalProject, listPinakes As ExtendedList(Of Elements.Pinakas))
            MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)
            ' The resource path is built from the runtime type name and the current language, for
            ' example "ElectricalDesign\rptListOfLoads_" followed by the language value. A derived
            ' class would therefore read its own string table.
            _strings = New LocalizedStrings(String.Format("ElectricalDesign\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
            MyBase.Title = _strings.LocalizedString("Title")
            _project = project
            _listPinakes = listPinakes
            _doc = Document
            _RS = project.ReportSettings
        End Sub

        ''' <summary>
        ''' Appends to the existing list and never clears it. Calling it twice, or passing entries
        ''' already handed to the constructor, therefore produces duplicate blocks in the report.
        ''' Entries whose NodeVoltageType is MediumVoltage are always dropped.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Elements.Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes.AddRange(PinakesSelection.Where(Function(p) p.NodeVoltageType <> NodeTypeID.MediumVoltage))
        End Sub

        ''' <summary>
        ''' Clearing first lets FillContent run again without duplicating content. The header and
        ''' footer are set before anything is added, and the per-Pinakas loop then follows the list
        ''' order exactly.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, MyBase.Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.FullName}"))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            For Each p As Elements.Pinakas In _listPinakes
                ' The position comes from IndexOf, which gives the first match. With the third of
                ' five entries the status reads "(3/5)", but a Pinakas listed twice reports the
                ' position of its first occurrence both times.
                Dim index As Integer = _listPinakes.IndexOf(p) + 1
                Dim total As Integer = _listPinakes.Count
                ' Raised before the tables for this entry are built, so a listener sees which
                ' entry is in progress, not which one has finished.
                RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {p.ShortName} ({index}/{total})", total, index)
                Content.Add(New Bookmark($"{p.ShortName} , {Title}", _doc.GetStyle(Style.StyleType.Header3)))
                Content.Add(GetHeaderTable())
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                Content.Add(GetBody1Table(p))
                Content.Add(GetBody2Table(p))
                Content.Add(GetBody3Table(p))
                ' The phase distribution table is only added for three-phase entries; any other
                ' value of Phases skips it.
                If p.Phases = 3 Then Content.Add(GetBody4Table(p))
                ' A page break separates blocks but is omitted after the last item, so the report
                ' does not end with an empty page.
                If p IsNot _listPinakes.LastItem Then Content.Add(New PageBreak)
            Next
        End Sub

        ''' <summary>
        ''' Four columns hold label/value pairs side by side. The 12 labelled values fill six rows
        ''' of four cells under a title that spans all four columns.
        ''' </summary>
        Private Function GetBody1Table(p As Elements.Pinakas) As Table
            Dim table = New Table(PageNetWidth, {20, 30, 20, 30})
            With table
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell(_strings.LocalizedString("DistributionSwitchboardData"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, , Style.VerticalAlignments.Center, 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Code"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.ShortName, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Name"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.Name, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Type"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.Type, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("ProtectionRating"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.IP, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("OperationVoltage"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.WorkingVoltage, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("SupplySwitchboard"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' Reads through ParentNode and, further down, IncomerCable without a null check,
                ' so both must be set on every Pinakas passed to the report.
                .AddCell(p.ParentNode.ShortName, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("InstalledPower"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' Installed and absorbed power are shown here with one decimal, while the
                ' calculation table repeats them with two.
                .AddCell($"{p.kWInstalled:N1} kW", _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("AbsorbedPower"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.kWFinalAbsorbed:N1} kW", _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("cosf"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.cosf:N2}", _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Current"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.IncomerCable.Ib:N2} A", _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("SupplyCable"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(p.IncomerCable.Form, _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Length"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.IncomerCable.Length:N2} m", _doc.GetStyle("Small"), , , Style.VerticalAlignments.Center, 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .KeepTogether = True
            End With
            Return table
        End Function

        ''' <summary>
        ''' Thirteen columns. Each header or data row must add up to 13 spanned cells, or every
        ''' following cell shifts into the wrong column.
        ''' </summary>
        Private Function GetBody2Table(p As Elements.Pinakas) As Table
            Dim table = New Table(PageNetWidth, {3, 7, 4, 5, 22, 6, 6, 6, 6, 20, 5, 5, 5})
            With table
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_strings.LocalizedString("DistributionSwitchboardLoads"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, , 13, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' The first header row adds up to 13 columns: five single cells, Currents spanning
                ' four, and Cable spanning four, with the first nine cells also spanning two rows.
                ' The next row therefore only fills the four cable columns.
                .AddCell("A/A", , , , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Power"), , , , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Simultaneity"), , , , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell("", , , , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("LoadName"), , , , , 1, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Currents"), , , , , 4, 2, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Cable"), , , , , 4, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Name"), , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Length"), , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("VoltageDrop"), , , , , 2, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' Symbol row, one entry per column. The <sub> tags inside the strings mark
                ' subscripts in the symbol text.
                .AddCells({"", "P", "", _strings.LocalizedString("cosf"), "", "I<sub>b</sub>", "I<sub>n</sub>", "I<sub>z</sub>", "I<sub>r</sub>", "", "L", "ΔU<sub>max</sub>", "ΔU<sub>act</sub>"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({"", "(kW)", "", "", "", "(A)", "(A)", "(A)", "(A)", "", "(m)", "(%)", "(%)"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                ' Clearing the back color here keeps the data rows from inheriting the header
                ' shading set above.
                .Cell_ActiveBackColor = Nothing

                ' Rows follow the order of AllCircuits. An empty collection leaves only the header
                ' rows.
                For Each c As Elements.Circuit In p.AllCircuits
                    .AddCell(c.SingleLineNo.ToString, , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' Κωδ. 
                    .AddCell($"{c.Load.kW:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' P
                    ' A load that feeds another node shows a dash instead of a diversity value. A
                    ' SubPanel load without a SubNode still prints its Diversity.
                    If c.Load.LoadType = LoadTypes.SubPanel AndAlso c.Load.SubNode IsNot Nothing Then
                        .AddCell("-", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' ζ
                    Else
                        .AddCell($"{c.Load.Diversity:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' ζ
                    End If
                    ' Both branches add exactly 13 cells per circuit. When the cable length is
                    ' zero or less, only In, length and maximum voltage drop are printed, and Ib,
                    ' Iz, Ir, cable form and actual drop stay blank.
                    If c.Cable.Length > 0 Then
                        .AddCell($"{c.Load.CosF:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' cos f
                        .AddCell(c.Name, , , Style.HorizontalAlignments.Center, , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' Καλώδιο
                        .AddCells({$"{c.Cable.Ib:N1}", $"{c.Cable.I_n:N1}", $"{c.Cable.Iz:N1}", $"{c.Cable.Ir:N1}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' Ib, In, Iz, Ir
                        .AddCell(c.Cable.Form, , , Style.HorizontalAlignments.Center, , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' Μορφή
                        .AddCells({$"{c.Cable.Length:N1}", $"{c.Cable.DUmax:N2}", $"{c.Cable.DU:N2}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' L, dUmax, dU
                    Else
                        .AddCell($"{c.Load.CosF:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' cos f
                        .AddCell(c.Name, , , Style.HorizontalAlignments.Center, , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' Καλώδιο
                        .AddCells({"", $"{c.Cable.I_n:N1}", "", "", "", $"{c.Cable.Length:N1}", $"{c.Cable.DUmax:N2}", ""},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!) ' In, L, dUmax
                    End If
                Next
                .KeepTogether = True
            End With
            Return table
        End Function

        ''' <summary>
        ''' Seven columns. Each load row reads count, installed kW, "x", simultaneity factor, "="
        ''' and absorbed kW, and the summary rows use spans of 2+1+3+1 and 6+1 to keep that total.
        ''' </summary>
        Private Function GetBody3Table(p As Elements.Pinakas) As Table
            Dim table As New Table(PageNetWidth, {20, 15, 20, 5, 15, 5, 20})
            With table
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")

                .AddCell(_strings.LocalizedString("CalculationOfAbsorbedPower"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, , 7, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("LoadType"), _strings.LocalizedString("NumberOfLines"), _strings.LocalizedString("InstalledPower"), "", _strings.LocalizedString("SimultaneityF"), "", _strings.LocalizedString("AbsorbedPower")}, _doc.GetStyle("SmallLabel"),
                          Document.ReportTableHeaderColor, Style.HorizontalAlignments.Justify, , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({"", "", "(kW)", "", "", "", "(kW)"}, _doc.GetStyle("SmallLabel"),
                          Document.ReportTableHeaderColor, Style.HorizontalAlignments.Justify, , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .Cell_ActiveStyle = _doc.GetStyle("Small")
                ' The rows run lighting, sockets, sub-switchboards, motors. Each row takes its own
                ' numbered simultaneity property: Simultaneity4 for sub-switchboards and
                ' Simultaneity3 for motors.
                .AddCells({_strings.LocalizedString("Lighting"), $"{p.NoOfLights}", $"{p.kWOfLights:N2}", "x", $"{p.Simultaneity1:N2}", "=", $"{p.kWOfLightsAbsorbed:N2}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("Sockets"), $"{p.NoOfSockets}", $"{p.kWOfSockets:N2}", "x", $"{p.Simultaneity2:N2}", "=", $"{p.kWOfSocketsAbsorbed:N2}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("SubSwitchboards"), $"{p.NoOfSubpanels}", $"{p.kWOfSubpanels:N2}", "x", $"{p.Simultaneity4:N2}", "=", $"{p.kWOfSubpanelsAbsorbed:N2}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("Motors"), $"{p.NoOfMotors}", $"{p.kWOfMotors:N2}", "x", $"{p.Simultaneity3:N2}", "=", $"{p.kWOfMotorsAbsorbed:N2}"},
                          , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("Summaries"), , , , , 2, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.kWInstalled:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell("", , , , , 3, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.kWAbsorbed:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' This label shows the spare factor and absorbed power as text only. The value
                ' cell after it is the difference worked out on the next line.
                .AddCell($"{_strings.LocalizedString("SpareFactor_")}{p.SpareFactor:N2}x{p.kWAbsorbed:N2} = ", , , , , 6, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                ' Shows the spare allowance as final minus absorbed power. With kWAbsorbed 10.00
                ' and kWFinalAbsorbed 12.50 it prints 2.50, whatever the spare factor text says.
                .AddCell((p.kWFinalAbsorbed - p.kWAbsorbed).ToString("N2"), , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell(_strings.LocalizedString("FinalAbsorbedPower"), , , , , 6, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCell($"{p.kWFinalAbsorbed:N2}", , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)

                .KeepTogether = True
            End With
            Return table
        End Function

        ''' <summary>
        ''' Five columns. The wide last column only ever holds a single space, so the four data
        ''' columns keep a fixed share of the page.
        ''' </summary>
        Private Function GetBody4Table(p As Elements.Pinakas) As Table
            Dim table As New Table(PageNetWidth, {15, 15, 15, 15, 40})
            With table
                .KeepTogether = True
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveBackColor = Nothing

                .AddCell(_strings.LocalizedString("PhaseLoadDistribution"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, , 5, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .Cell_ActiveStyle = _doc.GetStyle("Small")

                ' Rows labelled L1, L2 and L3 read the R, S and T percentage properties in that
                ' order, next to the matching I_L1 to I_L3 currents.
                .AddCells({_strings.LocalizedString("PhaseL1"), $"{p.PhaseRPercent:N1} %", "I<sub>L1</sub>", $"{p.I_L1:N1} A", " "}, , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("PhaseL2"), $"{p.PhaseSPercent:N1} %", "I<sub>L2</sub>", $"{p.I_L2:N1} A", " "}, , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)
                .AddCells({_strings.LocalizedString("PhaseL3"), $"{p.PhaseTPercent:N1} %", "I<sub>L3</sub>", $"{p.I_L3:N1} A", " "}, , , , , 1, 1, 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.05!, 0.05!, 0.05!)

                .KeepTogether = True
            End With
            Return table
        End Function

        ''' <summary>
        ''' The label and value arrays are parallel, so their entries must stay in the same order
        ''' and have the same count. Project name, address and owner name are read directly, and
        ''' Customer must not be Nothing.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim pf = New String() {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim pd = New String() {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, pf, pd)
        End Function

        ''' <summary>
        ''' Public so it can also be called on its own, but FillContent always calls it before
        ''' adding content. It passes the localized words for page numbering together with the logo,
        ''' footer and date taken from the report settings.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pages As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim fromString As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, -1.0!, True, Style.HorizontalAlignments.Center),
                                                   _RS.Footer, _RS.DateToString, _project.FullName, pages, fromString)
        End Sub

        ''' <summary>
        ''' Carries a display string plus the total count and the 1-based position of the Pinakas
        ''' being laid out.
        ''' </summary>
        Public Event FillStatusChanged(status As String, total As Integer, index As Integer) Implements IDeferredProduction.FillStatusChanged
    End Class
End Namespace
