' Produces a landscape A3 report section that lists a chosen set of Pinakas entries, one table row
' each, with installed power by category, absorbed power, cosφ and incoming supply cable data.
' Production is deferred: nothing is built until FillContent runs, and each run rebuilds the whole
' section from the list held in _listPinakes. SetPinakesSelection swaps that list, so a later
' FillContent reflects the new selection. Labels come from a LocalizedStrings resource chosen by
' type name and application language, while header and footer texts use inline English/Greek
' pairs.
Imports VelmeMex
Imports VelmeMex.Geometry
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements

Namespace Reports
    Public Class ListOfSwitchboards : Inherits Documents.Section : Implements Documents.IDeferredProduction, Electrical.UI.IReportWithPinakesSelection

        ''' <summary>
        ''' Field initializers run after MyBase.New and before the rest of the constructor, so
        ''' _strings is ready when the constructor sets Title. TypeName(Me) yields
        ''' "ListOfSwitchboards", so the resource key ends in "rptListOfSwitchboards_" plus the
        ''' current language.
        ''' </summary>
        Dim _doc As Documents.Document, _strings As New Localization.LocalizedStrings($"ElectricalDesign\rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language.ToString}")
        Dim _RS As VelmeMex.Reports.Settings, _project As ElectricalProject
        ''' <summary>
        ''' The list sets both which rows appear and their order. It is shared by the constructor
        ''' and SetPinakesSelection and is read only in GetBodyTable.
        ''' </summary>
        Dim _listPinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas)

        Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

        Sub New(Document As Document, project As ElectricalProject, listPinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            ' The base gets an empty title; the localized title is set right after, once _strings
            ' is available.
            MyBase.New("", Documents.Section.PageOrientations.Landscape, Documents.Section.PaperSizes.A3)
            Me.Title = _strings.LocalizedString("Title")
            _project = project : _RS = project.ReportSettings : _doc = Document
            _listPinakes = listPinakes
        End Sub

        ''' <summary>
        ''' Only the reference is replaced; the section keeps its old content until FillContent is
        ''' called again.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub
        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
            ' Clearing first lets FillContent be called repeatedly, for example after a new
            ' selection, without the content piling up twice.
            Me.Content.Clear()
            Me.InitializeHeaderFooter()
            Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.Name}"))
            Me.Content.Add(New Documents.Paragraph(" ", _doc.GetStyle(Documents.Style.StyleSize.ExtraSmall)))
            ' The bookmark repeats the title so the section can be reached by name in the
            ' document.
            Me.Content.Add(New Documents.Bookmark($"{Me.Title}", _doc.GetStyle(Documents.Style.StyleType.Title)))
            Me.Content.Add(Me.GetHeaderTable)
            Me.Content.Add(New Documents.Paragraph(" ", _doc.GetStyle(Documents.Style.StyleSize.ExtraSmall)))
            Me.Content.Add(GetBodyTable)
        End Sub
        Private Function GetBodyTable() As Documents.Table
            ' There are 17 relative column widths summing to 100. Every header and data row below
            ' must fill exactly 17 columns, or the cells shift into the wrong columns.
            Dim t As New Documents.Table(Me.PageNetWidth, {3, 7, 7, 20, 7, 4, 4, 4, 4, 4, 4, 4, 4, 12, 4, 4, 4})
            With t
                .Cell_ActiveStyle = _doc.GetStyle(Documents.Style.StyleSize.ExtraSmall, Documents.Style.StyleTint.Headers)
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' This first header row groups the columns 5+5+3+4: general data (1–5), installed
                ' power (6–10), an unlabelled group for absorbed power, cosφ and current (11–13),
                ' and the supply cable (14–17).
                .AddCell(_strings.LocalizedString("General"), colspan:=5, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("InstalledPower"), colspan:=5, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell("", colspan:=3, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("SupplyCable"), colspan:=4, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)

                .AddCell(_strings.LocalizedString("Nr"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Code"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                ' Localized texts may hold "<br>", which is turned into a real line break so long
                ' headers wrap inside narrow cells.
                .AddCell(Replace(_strings.LocalizedString("SupplySwitchboard"), "<br>", vbCrLf), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Description"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(Replace(_strings.LocalizedString("OperationVoltage"), "<br>", vbCrLf), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Lighting"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Sockets"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Motors"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("SubSwitchboards"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Sum"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell($"{_strings.LocalizedString("Abs")}{vbCrLf}{_strings.LocalizedString("Power")}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("cosf"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Current"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Cable"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCell(_strings.LocalizedString("Length"), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                ' The voltage-drop header spans two columns, covering both the maximum and the
                ' actual values in the rows below.
                .AddCell(_strings.LocalizedString("VoltageDrop"), colspan:=2, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)

                ' Symbol row and units row follow, with one entry per column (17 each), so both
                ' stay aligned with the titles above.
                .AddCells({"", "", "", "", "", "", "", "", "", "", "P", "", "Ib", "", "L", "ΔU<sub>max</sub>", "ΔU<sub>act</sub>"}, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                .AddCells({"", "", "", "", "", "(kW)", "(kW)", "(kW)", "(kW)", "(kW)", "(kW)", "", "(Α)", "", "(m)", "(%)", "(%)"}, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                ' From here the body style is used, with no header tint and no background color.
                .Cell_ActiveStyle = _doc.GetStyle(Documents.Style.StyleSize.ExtraSmall)
                .Cell_ActiveBackColor = Nothing
                For Each p In _listPinakes
                    ' The row number is the entry's position in the list plus one. If the same
                    ' entry appears twice, IndexOf returns its first position, so both rows show
                    ' the same number.
                    .AddCell((_listPinakes.IndexOf(p) + 1), nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell(p.ShortName.ToString, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    ' The supply switchboard column reads the parent node's short name, so every
                    ' listed entry needs a ParentNode.
                    .AddCell(p.ParentNode.ShortName, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell(p.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell(p.WorkingVoltage, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    ' Medium-voltage entries get five blank cells instead of the power breakdown.
                    ' The count must stay five to keep the columns aligned, and absorbed power and
                    ' cable data still follow.
                    If p.NodeVoltageType <> NodeTypeID.MediumVoltage Then
                        ' N1 gives one decimal, so 12.345 kW shows as "12.3", with the separator
                        ' of the current culture.
                        .AddCells({$"{p.kWOfLights:N1}", $"{p.kWOfSockets:N1}", $"{p.kWOfMotors:N1}", $"{p.kWOfSubpanels:N1}", $"{p.kWInstalled:N1}"}, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    Else
                        .AddCells({"", "", "", "", ""}, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    End If
                    .AddCell($"{p.kWFinalAbsorbed:N1}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    ' cosφ uses two decimals, so 0.8567 shows as "0.86".
                    .AddCell($"{p.cosf:N2}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    ' The current, cable form, length and both voltage drops all come from the
                    ' entry's IncomerCable.
                    .AddCell($"{p.IncomerCable.Ib:N1}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell(p.IncomerCable.Form, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell($"{p.IncomerCable.Length:N1}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell($"{p.IncomerCable.DUmax:N2}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                    .AddCell($"{p.IncomerCable.DU:N2}", nBorderBottom:=0.02, nBorderRight:=0.02, nBorderLeft:=0.02, nBorderTop:=0.02)
                Next
            End With
            Return t
        End Function
        Private Function GetHeaderTable() As Documents.Table
            ' Labels and values are matched by position, so h and values must stay the same length
            ' and in the same order.
            Dim h() As String = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return MyBase.GetHeaderTableForProjectReport(_doc, h, values)
        End Function
        Public Sub InitializeHeaderFooter()
            Dim strPage As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim strFrom As String = Applications.SimpleLocalization.L("from", "από")
            ' The header gets the logo, centered. The footer gets the report settings' footer text
            ' and date string plus the project name, with the localized "Page"/"from" words passed
            ' for page numbering.
            MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Center), _RS.Footer, _RS.DateToString, _project.FullName, strPage, strFrom)
        End Sub
    End Class

End Namespace
