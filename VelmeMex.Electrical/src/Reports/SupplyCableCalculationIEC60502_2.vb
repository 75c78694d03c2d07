' Builds a report section that, for each selected switchboard whose incomer cable uses the IEC
' 60502-2 grouping, lays out five tables: general data, electrical data, installation method with
' correction factors, cable sizing, and voltage drop. FillContent drives the work. It clears the
' section, rebuilds the header and footer, adds the title block, then calls the Get…Table
' functions in a fixed order for each qualifying panel. Spacer paragraphs separate the tables, and
' page breaks separate panels. SetPinakesSelection may replace the panel list between runs.
' Progress is reported through FillStatusChanged, and every four-column row goes through
' AddFourColumnRow.
Imports VelmeMex.Reports
Imports VelmeMex.Documents
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports System.Drawing
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Electrical.Elements

Namespace Reports
    Public Class SupplyCableCalculationIEC60502_2
        Inherits VelmeMex.Documents.Section
        Implements IDeferredProduction, IReportWithPinakesSelection

        ''' <summary>
        ''' Raised once per printed panel. CurrentStep is the panel's 1-based position in the whole
        ''' list and TotalSteps is the whole list's count, so skipped panels still count toward
        ''' both.
        ''' </summary>
        Public Event FillStatusChanged(StatusString As String, TotalSteps As Integer, CurrentStep As Integer) Implements IDeferredProduction.FillStatusChanged

        Private _Doc As Document
        ''' <summary>
        ''' The string resource is chosen from the application language when the instance is
        ''' created, so every lookup in this section uses that language.
        ''' </summary>
        Private _Strings As LocalizedStrings = New LocalizedStrings($"ElectricalDesign\rptSupplyCableCalculation_{Applications.Application.Current.Language}")
        Private _RS As VelmeMex.Reports.Settings
        Private _Project As ElectricalProject
        Private _listPinakes As ExtendedList(Of Pinakas)

        ''' <summary>
        ''' The base section is created with an empty title, portrait orientation and A4 paper. The
        ''' real title is assigned a few lines below, once the localized strings are available.
        ''' </summary>
        Public Sub New(ByVal document As Document, project As ElectricalProject, listPinakes As ExtendedList(Of Pinakas))
            MyBase.New("", PageOrientations.Portrait, PaperSizes.A4, -1)
            _Doc = document
            _Project = project
            _RS = project.ReportSettings
            _listPinakes = listPinakes
            ' If the resource lacks "TitleIEC60502_2", the title falls back to the class name,
            ' "SupplyCableCalculationIEC60502_2".
            Title = If(_Strings.ContainsKey("TitleIEC60502_2"), _Strings.LocalizedString("TitleIEC60502_2"), TypeName(Me))
        End Sub

        ''' <summary>
        ''' Called at the start of every FillContent, so the logo, footer, date and project name
        ''' always reflect the current report settings. The logo is placed left-aligned in the
        ''' header.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageStr As String = L("Page", "Σελίδα")
            Dim OfStr As String = L("of", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_Doc, New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _Project.FullName, PageStr, OfStr)
        End Sub

        ''' <summary>
        ''' Only the stored list changes here; the report content is rebuilt from it on the next
        ''' FillContent call.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first makes repeated calls rebuild the section rather than append a second
            ' copy.
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), $"{_RS.Office} {_Project.FullName}"))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Dim idx As Integer
            ' A first pass finds the last panel that will actually be printed, so the page break
            ' can be left out after it. If no panel qualifies, this stays Nothing and the loop
            ' below prints nothing.
            Dim lastPrinted As Pinakas = Nothing
            For Each candidate As Pinakas In _listPinakes
                ' The check compares the exact runtime type, so a grouping derived from
                ' GroupingIEC60502_2 does not qualify.
                If candidate.IncomerCable.Grouping.GetType Is GetType(GroupingIEC60502_2) Then lastPrinted = candidate
            Next
            For Each _Pinakas As Pinakas In _listPinakes
                If _Pinakas.IncomerCable.Grouping.GetType IsNot GetType(GroupingIEC60502_2) Then Continue For
                ' Example: with five panels where only the third qualifies, the status text ends
                ' in "(3/5)" and the event gets TotalSteps 5, CurrentStep 3.
                idx = _listPinakes.IndexOf(_Pinakas) + 1
                Dim total As Integer = _listPinakes.Count
                RaiseEvent FillStatusChanged($"{_Strings.LocalizedString("Panel")}: {_Pinakas.ShortName} ({idx}/{total})", total, idx)
                ' The bookmark text combines the panel's short name with the section title, giving
                ' each panel its own navigable heading.
                Content.Add(New Bookmark($"{_Pinakas.ShortName} , {Title}", _Doc.GetStyle(Documents.Style.StyleType.Heading3)))
                Content.Add(GetHeaderTable(_Pinakas))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetPanelElectricDataTable(_Pinakas))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetInstallationMethodTable(_Pinakas))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetCableSizingTable(_Pinakas))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetVoltageDropTable(_Pinakas))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' This compares against the last printed panel of the selection. Every printed panel
                ' except that one gets a page break after it.
                If Not _Pinakas Is lastPrinted Then
                    Content.Add(New PageBreak)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The table has four columns with relative widths 20/38/22/20. The caption spans all four.
        ''' The code and type rows pair a label with a value spanning three columns. The last row
        ''' holds two label/value pairs: supply switchboard and protection rating.
        ''' </summary>
        Private Function GetHeaderTable(p As Pinakas) As Documents.Table
            ' ΓΕΝΙΚΑ ΣΤΟΙΧΕΙΑ:
            ' Κωδικός, Ονομασία, Είδος, Πίνακας υποδοχής, Βαθμός προστασίας
            Dim Tbl As New Documents.Table(PageNetWidth, New Single() {20, 38, 22, 20})
            With Tbl
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveStyle = _Doc.GetStyle("Label")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell(_Strings.LocalizedString("GeneralCharacteristics"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Documents.Style.HorizontalAlignments.Left, , 4)
                .AddCell(_Strings.LocalizedString("Code"), , Document.ReportTableHeaderColor)
                ' The value shows the short name and full name joined by " , ".
                .AddCell($"{p.ShortName} , {p.Name}", , , , , 3)
                .AddCell(_Strings.LocalizedString("Type"), , Document.ReportTableHeaderColor)
                .AddCell(p.Type, , , , , 3)
                .AddCell(_Strings.LocalizedString("Supply switchboard"), , Document.ReportTableHeaderColor)
                ' The supply switchboard is the short name of the panel's parent node.
                .AddCell(p.ParentNode.ShortName)
                .AddCell(_Strings.LocalizedString("ProtectionRating"), , Document.ReportTableHeaderColor)
                .AddCell(p.IP) ' Βαθμός προστασίας
            End With
            Tbl.KeepTogether = True
            Return Tbl
        End Function


        ''' <summary>
        ''' Uses the 58/22/11/9 layout shared by the remaining tables: label, symbol, value, unit.
        ''' The voltage row is built by hand because its value spans the last two columns with no
        ''' separate unit cell.
        ''' </summary>
        Private Function GetPanelElectricDataTable(p As Pinakas) As Documents.Table
            ' ΗΛΕΚΤΡΙΚΑ ΣΤΟΙΧΕΙΑ ΠΙΝΑΚΑ 
            ' Εγκατεστημένη ισχύς, Απορροφούμενη ισχύς, Συντελεστής ισχύος, Απορροφούμενο ρεύμα
            Dim Tbl As New Documents.Table(PageNetWidth, New Single() {58, 22, 11, 9})
            With Tbl
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveStyle = _Doc.GetStyle("Label")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .AddCell(_Strings.LocalizedString("ElectricalData"), _Doc.GetStyle("Label"), Document.ParentCellColor, , , 4)
                .AddCell(_Strings.LocalizedString("OperationVoltage"))
                .AddCell("U", , , Documents.Style.HorizontalAlignments.Center, , 1)
                .AddCell(p.WorkingVoltage, , , Documents.Style.HorizontalAlignments.Center, , 2)
                AddFourColumnRow(Tbl, _Strings.LocalizedString("InstalledPowerActual"), "P<sub>inst</sub>", $"{p.kWInstalled:N1}", "kW")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("AbsorbedPowerActual"), "P", $"{p.kWFinalAbsorbed:N1}", "kW")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("PowerCoefficient"), _Strings.LocalizedString("cosf"), $"{p.cosf:N2}", "")
                ' The absorbed current shown is the incomer cable's Ib, not a value stored on the
                ' panel itself.
                AddFourColumnRow(Tbl, _Strings.LocalizedString("AbsorbedCurrent"), _Strings.LocalizedString("Equation2"), $"{p.IncomerCable.Ib:N1}", "A")
                Tbl.KeepTogether = True
            End With
            Return Tbl
        End Function

        ''' <summary>
        ''' Lists the installation-method description lines in the first column, with one image
        ''' beside them, followed by the correction-factor rows.
        ''' </summary>
        Private Function GetInstallationMethodTable(p As Pinakas) As Documents.Table
            Dim Tbl As New Documents.Table(PageNetWidth, New Single() {58, 22, 11, 9})
            With Tbl
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .AddCell(_Strings.LocalizedString("CableRoutingCorrectionFactors"), _Doc.GetStyle("Label"), Document.ParentCellColor, , , 4)
                Dim DescriptionList = p.IncomerCable.Grouping.Description
                ' This cast succeeds because FillContent only calls this function for panels whose
                ' grouping is exactly GroupingIEC60502_2.
                Dim GrInstallationMethod = CType(p.IncomerCable.Grouping, GroupingIEC60502_2)
                For i As Integer = 0 To DescriptionList.Count - 1
                    If i = 0 Then
                        Dim imgInstallationMethod As New Documents.Image(GrInstallationMethod.InstallationMethodItemNoImage, 3, False, Documents.Style.HorizontalAlignments.Center)
                        .AddCell(DescriptionList(0))
                        ' The image cell spans the remaining three columns and as many rows as
                        ' there are description lines. Example: with three lines, rows two and
                        ' three receive only their label cell, and the image fills the area to
                        ' their right.
                        .AddCell(New Documents.Table.Cell(imgInstallationMethod, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Middle, 3, DescriptionList.Count))
                    Else
                        .AddCell(DescriptionList(i))
                    End If
                Next
                AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("CorrectionFactorsAmbientTemperature")}, {p.IncomerCable.Grouping.TableFactorThita}", "k<sub>1</sub>", $"{p.IncomerCable.Grouping.fTheta:N2}", "")
                AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("CorrectionFactorsForGrouping")}, {p.IncomerCable.Grouping.TableFactorH}", "k<sub>2</sub>", $"{p.IncomerCable.Grouping.fH:N2}", "")
                ' Only ground-laid groupings add the soil-resistivity (k3) and depth-of-laying
                ' (k4) factors. The Iz formula in GetCableSizingTable switches on the same test,
                ' so the two tables list matching factors.
                If GrInstallationMethod.GetGroupingType = GroupingTypes.Ground Then
                    AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("CorrectionFactorsForSoilResistivity")}, {p.IncomerCable.Grouping.TableFactorG}", "k<sub>3</sub>", $"{p.IncomerCable.Grouping.fG:N2}", "")
                    AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("CorrectionFactorsForDepthOfLaying")}, {p.IncomerCable.Grouping.TableFactorD}", "k<sub>4</sub>", $"{p.IncomerCable.Grouping.fd:N2}", "")
                End If
                .KeepTogether = True
            End With
            Return Tbl
        End Function

        ''' <summary>
        ''' The temperature, diameter, weight and tabulated rating come from the library cable. If
        ''' none is assigned, those cells stay empty strings while the other rows still print.
        ''' </summary>
        Private Function GetCableSizingTable(p As Pinakas) As Documents.Table
            ' ΕΠΙΛΟΓΗ ΚΑΛΩΔΙΟΥ 
            ' Καλώδιο, Μόνωση και αγωγός, Μέγιστη επιτρεπτή θερμοκρασία αγωγού, I Tabulated (πίνακας),
            ' I op max=K1*K2*K3*It, Απώλειες Ισχύος, Διατομή, Βάρος
            Dim Tcu_max As String = "", Dcable As String = "", WCable As String = "", Ir_cable As String = ""
            If p.IncomerCable.libCable IsNot Nothing Then
                Tcu_max = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
                Dcable = p.IncomerCable.libCable.Diameter.ToString("N1")
                WCable = p.IncomerCable.libCable.Weight.ToString("N1")
                Ir_cable = p.IncomerCable.GetIr_per_cable(p.IncomerCable.libCable).ToString("N1")
            End If
            Dim GrInstallationMethod = CType(p.IncomerCable.Grouping, GroupingIEC60502_2)
            ' The formula is markup text rendered by the document, with subscript tags. It names
            ' only k1 and k2 unless the grouping is laid in ground.
            Dim CurCapaIz As String = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>"
            If GrInstallationMethod.GetGroupingType = GroupingTypes.Ground Then
                CurCapaIz = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>·k<sub>3</sub>·k<sub>4</sub>"
            End If
            Dim Tbl As New Documents.Table(PageNetWidth, New Single() {58, 22, 11, 9})
            With Tbl
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell(_Strings.LocalizedString("CableSizing"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Documents.Style.HorizontalAlignments.Left, , 4)
                .AddCell(_Strings.LocalizedString("Cable"))
                .AddCell(p.IncomerCable.Form, , , Documents.Style.HorizontalAlignments.Center, , 3)
                .AddCell(_Strings.LocalizedString("InsulationAndConductor"))
                .AddCell(p.IncomerCable.Grouping.InsulationAndConductor, , , Documents.Style.HorizontalAlignments.Center, , 3)
                AddFourColumnRow(Tbl, _Strings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cu,max</sub>", Tcu_max, "°C")
                ' This row shows the name of the rating table in the symbol column, with empty
                ' value and unit cells.
                AddFourColumnRow(Tbl, _Strings.LocalizedString("TableCurrentCapacity"), p.IncomerCable.Grouping.TableNameUsedToGetImax, "", "")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("TabulatedCurrentRating"), "I<sub>t</sub>", Ir_cable, "A")

                AddFourColumnRow(Tbl, _Strings.LocalizedString("MaxIOp"), CurCapaIz, $"{p.IncomerCable.Iz:N1}", "A")

                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableLosses"), "P<sub>loss</sub>", $"{p.IncomerCable.Wpermeter:N1}", "W/m")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableConductorsTemperature"), "θ<sub>cu</sub>", $"{p.IncomerCable.ConductorTemperature:N1}", "°C")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableCrossSection"), "D", Dcable, "mm")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableWeight"), "G", WCable, "kg/km")
                Tbl.KeepTogether = True
            End With
            Return Tbl
        End Function

        ''' <summary>
        ''' Most resistance and reactance rows come from the library cable per kilometre. The
        ''' impedance, percentage drop and permissible drop are read from the incomer cable as
        ''' already computed.
        ''' </summary>
        Private Function GetVoltageDropTable(p As Pinakas) As Documents.Table
            ' 5.ΕΛΕΓΧΟΣ ΠΤΩΣΗΣ ΤΑΣΗΣ ΚΑΛΩΔΙΟΥ 
            ' Αποστάση, Σύνθετη Αντίσταση, Πτώση Τάσης V, Πτώση Τάσης %

            Dim Tcu_max As String = "", R20cable As String = "", Rcable As String = "", Xcable As String = ""
            ' Stays 0 when no library cable is assigned, so the voltage-drop row then prints
            ' "0.00".
            Dim UVolt As Double
            If p.IncomerCable.libCable IsNot Nothing Then
                Tcu_max = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
                R20cable = p.IncomerCable.GetResistance20_per_km(p.IncomerCable.libCable).ToString("N3")
                Rcable = p.IncomerCable.GetResistanceThita_per_km(p.IncomerCable.libCable).ToString("N3")
                Xcable = p.IncomerCable.GetReactance_per_km(p.IncomerCable.libCable).ToString("N3")
                ' The drop uses the current per parallel conductor, with 1.732 approximating √3
                ' for three-phase. Example: Ib = 200 A, NoOfParallel = 2 and Z = 0.05 Ω give 1.732
                ' × 100 × 0.05 = 8.66 V.
                UVolt = 1.732 * (p.IncomerCable.Ib / p.IncomerCable.NoOfParallel) * p.IncomerCable.Z
            End If
            Dim Tbl As New Documents.Table(PageNetWidth, New Single() {58, 22, 11, 9})
            With Tbl
                .AddCell(_Strings.LocalizedString("CheckCableVoltageDrop"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Documents.Style.HorizontalAlignments.Left, , 4)
                AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("DirectCurrentResistanceAt")} 20°C (IEC 60502-1)", "R20", R20cable, "Ohm/km")
                ' The corrected-resistance label shows the cable type's maximum temperature, not
                ' the computed conductor temperature from the sizing table.
                AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("DirectCurrentResistanceCorrectedAt")} {Tcu_max}°C", "R", Rcable, "Ohm/km")
                AddFourColumnRow(Tbl, $"{_Strings.LocalizedString("CableInductiveReactance")} (IEC 60502-1)", "X", Xcable, "Ohm/km")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableLength"), "L", $"{p.IncomerCable.Length:N1}", "m")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableImpedance"), _Strings.LocalizedString("Equation1"), $"{p.IncomerCable.Z:N3}", "Ohm")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableVotlageDrop"), "ΔU = 1.732·I<sub>b</sub>·Z", $"{UVolt:N2}", "V")
                ' The percentage is the cable's own DU value; it is not derived here from UVolt.
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", $"{p.IncomerCable.DU:N2}", "%")
                AddFourColumnRow(Tbl, _Strings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", $"{p.IncomerCable.DUmax:N2}", "%")
                ' Notes add a caption row and a text row, each spanning all four columns, only
                ' when the panel's PrintComments flag is set.
                If p.PrintComments Then
                    .AddCell(_Strings.LocalizedString("F. Notes"), _Doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4)
                    .AddCell(p.Comments, , , Documents.Style.HorizontalAlignments.Left, , 4)
                End If
            End With
            Tbl.KeepTogether = True
            Return Tbl
        End Function

        ''' <summary>
        ''' Adds exactly four cells, so each call fills one complete row, but only in the
        ''' four-column tables above. Each cell gets its own style and alignment, and the symbol is
        ''' wrapped in italic markup.
        ''' </summary>
        Private Sub AddFourColumnRow(table As Documents.Table, label As String, symbol As String, value As String, unit As String)
            With table
                .AddCell(label, _Doc.GetStyle("SmallLabel"), Nothing, Documents.Style.HorizontalAlignments.Left)
                .AddCell($"<i>{symbol}</i>", _Doc.GetStyle("SmallSymbol"), Nothing, Documents.Style.HorizontalAlignments.Center)
                ' The value cell is right-aligned and the unit cell left-aligned, so a number sits
                ' directly beside its unit. Their trailing numeric arguments differ only in the
                ' last two positions.
                .AddCell(value, _Doc.GetStyle("SmallValue"), Nothing, Documents.Style.HorizontalAlignments.Right, , 1, , 0.02, 0.02, 0.02, 0)
                .AddCell(unit, _Doc.GetStyle("SmallValue"), Nothing, Documents.Style.HorizontalAlignments.Left, , 1, , 0.02, 0.02, 0, 0.02)
            End With
        End Sub

    End Class
End Namespace
