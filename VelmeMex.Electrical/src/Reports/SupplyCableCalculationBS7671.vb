' Builds a report section that, for each selected panel whose incomer cable uses BS 7671 grouping,
' writes a bookmarked block of five tables: general characteristics, electrical data, installation
' method with correction factors, cable sizing, and voltage drop. FillContent clears the section
' and rebuilds it from the panel list. The constructor sets that list, and SetPinakesSelection can
' replace it, so a new selection only appears after the next FillContent call. Each table builder
' reads the panel and its incomer cable, and most rows are added through AddFourColumnRow as
' label, symbol, value and unit cells. FillStatusChanged reports progress once per printed panel.
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

''' <summary>
''' The table builders share _doc for every style lookup and _strings for every label, so all tables
''' in one section use the same document and language.
''' </summary>
Public Class SupplyCableCalculationBS7671
    Inherits Section
    Implements IDeferredProduction
    Implements VelmeMex.Electrical.UI.IReportWithPinakesSelection

    Private _doc As Document
    ''' <summary>
    ''' The resource name is built from the application language at construction time, so a language
    ''' change after construction does not affect this section.
    ''' </summary>
    Private ReadOnly _strings As LocalizedStrings = New LocalizedStrings($"ElectricalDesign\rptSupplyCableCalculation_{Applications.Application.Current.Language}")
    Private ReadOnly _RS As VelmeMex.Reports.Settings
    Private ReadOnly _project As ElectricalProject
    ''' <summary>
    ''' Left writable because SetPinakesSelection swaps the whole list. FillContent reads it on each
    ''' run.
    ''' </summary>
    Private _listPinakes As ExtendedList(Of Pinakas)

    Public Sub New(Document As Document, project As ElectricalProject, listPinakes As ExtendedList(Of Pinakas))
        MyBase.New()
        _project = project
        _RS = project.ReportSettings
        _doc = Document
        _listPinakes = listPinakes

        ' If the key is missing, TypeName gives the class name, so the title always has a value.
        Title = If(_strings.ContainsKey("TitleBS7671"), _strings.LocalizedString("TitleBS7671"), TypeName(Me))

    End Sub

    ''' <summary>
    ''' Only the reference is replaced. Content already built keeps the old panels until FillContent
    ''' runs again.
    ''' </summary>
    Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
        _listPinakes = PinakesSelection
    End Sub

    ''' <summary>
    ''' Clearing first means repeated calls rebuild the section instead of appending a second copy.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        Content.Clear()
        InitializeHeaderFooter()

        ' The section heading pairs the localized "Project" label with the report office followed
        ' by the project's full name.
        Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.FullName}"))
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        Dim anyPrinted As Boolean = False
        For Each p As Pinakas In _listPinakes
            ' The comparison uses the exact runtime type, so any other grouping type, including a
            ' subclass of GroupingBS7671, skips the panel with no output and no progress event.
            ' The later casts to GroupingBS7671 depend on this filter.
            If p.IncomerCable.Grouping.GetType IsNot GetType(GroupingBS7671) Then
            Else
                ' The position and count are taken from the whole list, skipped panels included.
                ' For example, with four panels where the second is not BS 7671, the events report
                ' 1/4, 3/4 and 4/4.
                Dim idx As Integer = _listPinakes.IndexOf(p) + 1, cnt As Integer = _listPinakes.Count
                RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {p.ShortName} ({idx}/{cnt})", cnt, idx)

                ' A break goes before every printed panel except the first, so none follows the
                ' last panel printed.
                If anyPrinted Then Content.Add(New PageBreak)
                anyPrinted = True

                ' The bookmark text joins the panel short name and the section title, styled as a
                ' level 3 heading.
                Content.Add(New Bookmark($"{p.ShortName} , {Title}", _doc.GetStyle(Style.StyleType.Heading3)))

                ' The five tables are added in a fixed order, each followed by a small spacer
                ' paragraph, so every panel's block has the same shape.
                Content.Add(GetHeaderTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                Content.Add(GetPanelElectricDataTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                Content.Add(GetInstallationMethodTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                Content.Add(GetCableSizingTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                Content.Add(GetVoltageDropTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            End If
        Next

    End Sub


    Private Function GetHeaderTable(p As Pinakas) As Table
        ' The table has four columns. The heading spans all four, the code and type rows use one
        ' label cell plus a value spanning three, and the last row packs two label/value pairs.
        Dim RetTable As New Table(PageNetWidth, {20, 38, 22, 20})

        With RetTable
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveStyle = _doc.GetStyle("Label")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left


            .AddCell(_strings.LocalizedString("GeneralCharacteristics"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Left, , 4, 1)
            .AddCell(_strings.LocalizedString("Code"), , Document.ReportTableHeaderColor)
            .AddCell($"{p.ShortName} , {p.Name}", , Nothing, , , 3, 1)
            .AddCell(_strings.LocalizedString("Type"), , Document.ReportTableHeaderColor)
            .AddCell(p.Type, , Nothing, , , 3, 1)
            .AddCell(_strings.LocalizedString("Supply switchboard"), , Document.ReportTableHeaderColor)
            .AddCell(p.ParentNode.ShortName)
            .AddCell(_strings.LocalizedString("ProtectionRating"), , Document.ReportTableHeaderColor)
            .AddCell(p.IP, , Nothing, , , 1, 1)

        End With

        RetTable.KeepTogether = True

        Return RetTable
    End Function


    Private Function GetPanelElectricDataTable(p As Pinakas) As Table
        ' Every later table uses the same four widths, for label, symbol, value and unit, so their
        ' columns line up down the page.
        Dim RetTable As New Table(PageNetWidth, {58, 22, 11, 9})

        With RetTable
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

            .AddCell(_strings.LocalizedString("ElectricalData"), _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Left, , 4)
            .AddCell(_strings.LocalizedString("OperationVoltage"), , , , , 1, 1)
            .AddCell("U", , , Style.HorizontalAlignments.Center)
            ' The voltage has no unit cell, so its value spans the last two columns to complete
            ' the row.
            .AddCell(p.WorkingVoltage, , , Style.HorizontalAlignments.Center, , 2)

            AddFourColumnRow(RetTable, _strings.LocalizedString("InstalledPowerActual"), $"P<sub>inst</sub>", $"{p.kWInstalled:N1}", "kW")
            AddFourColumnRow(RetTable, _strings.LocalizedString("AbsorbedPowerActual"), $"P", $"{p.kWFinalAbsorbed:N1}", "kW")
            AddFourColumnRow(RetTable, _strings.LocalizedString("PowerCoefficient"), _strings.LocalizedString("cosf"), $"{p.cosf:N2}", "")
            ' Only the symbol text depends on the phase count: Equation2 for three-phase panels
            ' and Equation3 for any other value. The current shown is the cable's Ib, which is not
            ' computed here.
            AddFourColumnRow(RetTable, _strings.LocalizedString("AbsorbedCurrent"), If(p.Phases = 3, _strings.LocalizedString("Equation2"), _strings.LocalizedString("Equation3")), $"{p.IncomerCable.Ib:N1}", "A")
            AddFourColumnRow(RetTable, _strings.LocalizedString("ShortCircuitCurrentActiveValue"), $"I<sub>k</sub>", $"{p.Ik:N1}", "kA")
        End With

        RetTable.KeepTogether = True
        Return RetTable
    End Function


    Private Function GetInstallationMethodTable(p As Pinakas) As Table

        Dim RetTable As New Table(PageNetWidth, {58, 22, 11, 9})

        With RetTable
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")


            .AddCell($"3. {_strings.LocalizedString("CableRoutingCorrectionFactors")}", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4, 1)

            ' Each description line gets its own row. The first row also places the installation
            ' image, spanning three columns and d.Count rows, so every later row adds only its
            ' label cell. An empty description adds no rows and no image.
            Dim d As ExtendedList(Of String) = p.IncomerCable.Grouping.Description
            ' The cast cannot fail here because FillContent only calls this for panels with
            ' GroupingBS7671.
            Dim g = DirectCast(p.IncomerCable.Grouping, GroupingBS7671)

            For i As Integer = 0 To d.Count - 1
                If i = 0 Then
                    Dim newImage As New Image(g.InstallationMethodItemNoImage, 3, False, Style.HorizontalAlignments.Center)
                    .AddCell(d(0))
                    .AddCell(New Table.Cell(newImage, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 3, d.Count))

                Else
                    .AddCell(d(i))
                End If
            Next

            AddFourColumnRow(RetTable, $"{_strings.LocalizedString("CorrectionFactorsAmbientTemperature")}, {p.IncomerCable.Grouping.TableFactorThita:N2}", $"C<sub>a</sub>", $"{p.IncomerCable.Grouping.fTheta:N2}", "")
            AddFourColumnRow(RetTable, $"{_strings.LocalizedString("CorrectionFactorsForGrouping")}, {p.IncomerCable.Grouping.TableFactorH:N2}", $"C<sub>g</sub>", $"{p.IncomerCable.Grouping.fH:N2}", "")
            ' Soil resistivity and depth-of-laying factors are printed only for method D, matching
            ' the longer Iz formula chosen in GetCableSizingTable.
            If g.InstallationMethod = GroupingBS7671.BS7671_InstallationMethod.D Then
                AddFourColumnRow(RetTable, $"{_strings.LocalizedString("CorrectionFactorsForSoilResistivity")}, Table 4B3", $"C<sub>s</sub>", $"{p.IncomerCable.Grouping.fG:N2}", "")
                AddFourColumnRow(RetTable, $"{_strings.LocalizedString("CorrectionFactorsForDepthOfLaying")}, Table 4B4", $"C<sub>d</sub>", $"{p.IncomerCable.Grouping.fd:N2}", "")
            End If

            ' The harmonic block appears only when the flag is set and the panel has three phases.
            ' Both operands of And are evaluated.
            If (g.ThirdHarmonicCheckFlag And p.Phases = 3) Then
                .AddCell($"3.1 {_strings.LocalizedString("ReductionFactorsForHarmonicCurrents")} , Table 4Aa", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4, 1)
                AddFourColumnRow(RetTable, _strings.LocalizedString("ThirdHarmonicPercent"), "h", $"{p.IncomerCable.Grouping.ThirdHarmonicPercent:N0}", "%")

                ' Cases are tested in order and the first match wins, giving the bands below 15,
                ' 15 up to 33, 33 up to 45, and 45 and above. For example, h = 33 falls in the
                ' third case: sizing is based on neutral current, I'b = Ibn/0.86, and a neutral
                ' current row follows. Every case adds two full rows, each a label plus a value
                ' spanning three columns.
                Select Case p.IncomerCable.Grouping.ThirdHarmonicPercent

                    Case Is < 15
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"))
                        .AddCell(_strings.LocalizedString("PhaseCurrent"), , , Style.HorizontalAlignments.Center, , 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"))
                        .AddCell("I'<sub>b</sub> = I<sub>b</sub>", , , Style.HorizontalAlignments.Center, , 3)

                    Case Is < 33 ' 15 <= x < 33 
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), , , , , 1, 1)
                        .AddCell(_strings.LocalizedString("PhaseCurrent"), , , Style.HorizontalAlignments.Center, , 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"))
                        .AddCell("I'<sub>b</sub> = I<sub>b</sub>/0.86", , , Style.HorizontalAlignments.Center, , 3)

                    Case Is < 45 ' 33 <= x < 45
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"))
                        .AddCell(_strings.LocalizedString("NeutralCurrent"), , , Style.HorizontalAlignments.Center, , 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"))
                        .AddCell("I'<sub>b</sub> = I<sub>bn</sub>/0.86", , , Style.HorizontalAlignments.Center, , 3)
                        ' The formula here is only display text. The printed value is Ibn as held
                        ' by the cable.
                        AddFourColumnRow(RetTable, _strings.LocalizedString("NeutralCurrent"), $"I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", $"{p.IncomerCable.Ibn:N1}", "A")

                    Case Else
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), , , , , 1, 1)
                        .AddCell(_strings.LocalizedString("NeutralCurrent"), , , Style.HorizontalAlignments.Center, , 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"), , , , , 1, 1)
                        .AddCell("I'<sub>b</sub> = I<sub>bn</sub>", , , Style.HorizontalAlignments.Center, , 3)
                        AddFourColumnRow(RetTable, _strings.LocalizedString("NeutralCurrent"), $"I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", $"{p.IncomerCable.Ibn:N1}", "A")

                End Select
            End If
        End With

        RetTable.KeepTogether = True
        Return RetTable
    End Function


    Private Function GetCableSizingTable(p As Pinakas) As Table
        ' Same precondition as the installation table: FillContent guarantees the grouping is
        ' GroupingBS7671.
        Dim g = DirectCast(p.IncomerCable.Grouping, GroupingBS7671)
        ' Phrase is only the formula text shown for Iz. The number printed next to it comes from
        ' the cable's Iz.
        Dim Phrase = "I<sub>z</sub>=I<sub>r</sub>·C<sub>a</sub>·C<sub>g</sub>"
        If g.InstallationMethod = GroupingBS7671.BS7671_InstallationMethod.D Then Phrase = "I<sub>z</sub>=I<sub>r</sub>·C<sub>a</sub>·C<sub>g</sub>·C<sub>s</sub>·C<sub>d</sub>"

        Dim RetTable As New Table(PageNetWidth, {58, 22, 11, 9})

        With RetTable
            .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")

            .AddCell($"4. {_strings.LocalizedString("CableSizing")}", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4, 1)
            .AddCell(_strings.LocalizedString("Cable"), , , , , 1, 1)
            .AddCell(p.IncomerCable.Form, , , Style.HorizontalAlignments.Center, , 3, 1)
            .AddCell(_strings.LocalizedString("InsulationAndConductor"), , , , , 1, 1)
            .AddCell(p.IncomerCable.Grouping.InsulationAndConductor, , , Style.HorizontalAlignments.Center, , 3, 1)


            ' These default to empty strings, so when no library cable is set the rows still
            ' print, with blank values.
            Dim MaxTemperature As String = ""
            Dim Cable_D As String = ""
            Dim Cable_G As String = ""
            Dim Itab As String = ""
            If Not p.IncomerCable.libCable Is Nothing Then
                MaxTemperature = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
                Cable_D = p.IncomerCable.libCable.Diameter.ToString("N1")
                Cable_G = p.IncomerCable.libCable.Weight.ToString("N1")
                Itab = p.IncomerCable.GetIr_per_cable(p.IncomerCable.libCable).ToString("N1")
            End If

            AddFourColumnRow(RetTable, _strings.LocalizedString("MaximumPermissibleConductorTemperature"), "t<sub>p</sub>", MaxTemperature, "°C")
            ' This row puts the table name in the symbol column and leaves the value empty.
            AddFourColumnRow(RetTable, _strings.LocalizedString("TableCurrentCapacity"), p.IncomerCable.Grouping.TableNameUsedToGetImax, "", "°C")
            AddFourColumnRow(RetTable, _strings.LocalizedString("TabulatedCurrentRating"), $"I<sub>t</sub>", Itab, "A")


            AddFourColumnRow(RetTable, _strings.LocalizedString("MaxIOp"), Phrase, $"{p.IncomerCable.Iz:N1}", "A")
            AddFourColumnRow(RetTable, _strings.LocalizedString("CableLosses"), $"P<sub>loss</sub>", $"{p.IncomerCable.Wpermeter:N1}", "W/m")
            AddFourColumnRow(RetTable, _strings.LocalizedString("CableConductorsTemperature"), $"θ<sub>cu</sub>", $"{p.IncomerCable.ConductorTemperature:N1}", "°C")
            AddFourColumnRow(RetTable, _strings.LocalizedString("CableCrossSection"), $"D", Cable_D, "mm")
            AddFourColumnRow(RetTable, _strings.LocalizedString("CableWeight"), $"G", Cable_G, "kg/km")
        End With

        RetTable.KeepTogether = True
        Return RetTable
    End Function


    Private Function GetVoltageDropTable(p As Pinakas) As Table

        ' Empty defaults, as in the sizing table, keep the rows printable when no library cable is
        ' set.
        Dim Ct As String = ""
        Dim mV_A_m As String = ""
        If Not p.IncomerCable.libCable Is Nothing Then
            Ct = p.IncomerCable.GetCt(p.IncomerCable.libCable).ToString("N2")
            mV_A_m = p.IncomerCable.GetmV_A_m(p.IncomerCable.libCable).ToString("N2")
        End If

        Dim RetTable As New Table(PageNetWidth, {58, 22, 11, 9})

        With RetTable
            .AddCell($"5. {_strings.LocalizedString("CheckCableVoltageDrop")}", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4, 1)
            ' TryCast would give Nothing for other grouping types, but only GroupingBS7671 panels
            ' reach this method.
            Dim NameOfTableVoltageDrop = TryCast(p.IncomerCable.Grouping, GroupingBS7671).NameOfTableVoltageDrop
            .AddCell(_strings.LocalizedString("TableVoltageDrop"))
            .AddCell(NameOfTableVoltageDrop, , , Style.HorizontalAlignments.Center, , 1, 1)
            ' The two empty cells complete the four-column row after the table name. They take the
            ' same trailing arguments as the value and unit cells below, so this row is framed
            ' like the rest.
            .AddCell("", , , Style.HorizontalAlignments.Right, , , 1, 0.02, 0.02, 0.02, 0)
            .AddCell("", , , , , , 1, 0.02, 0.02, 0, 0.02)
            .AddCell(_strings.LocalizedString("TabulatedVoltageDrop"))
            .AddCell("mV/A/m", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(mV_A_m, , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("mV/A/m", , , , , , 1, 0.02, 0.02, 0, 0.02)
            .AddCell(_strings.LocalizedString("CableLength"))
            .AddCell("L", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(p.IncomerCable.Length.ToString("N1"), , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("m", , , , , , 1, 0.02, 0.02, 0, 0.02)
            .AddCell($"{_strings.LocalizedString("CorrectionFactorForOperatingTemperature")} (Appendix 4, Equation 6)")
            .AddCell($"C<sub>t</sub>", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(Ct, , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("", , , , , , 1, 0.02, 0.02, 0, 0.02)

            ' The volt value is derived back from the percentage DU and the panel Voltage, not
            ' from the formula shown beside it. Example: DU = 2.5 and Voltage = 400 gives 2.5 ×
            ' 400 / 100 = 10 V.
            Dim dU As Double = p.IncomerCable.DU * p.Voltage / 100
            .AddCell(_strings.LocalizedString("CableVotlageDrop"), , , , , 1, 1)
            ' Only the subscript of the displayed formula changes: 1p for a single phase, and 3p
            ' for any other phase count.
            If p.Phases = 1 Then
                .AddCell("ΔU = C<sub>t</sub>·(mV/A/m)<sub>1p</sub>·L·I<sub>b</sub>/1000", , , Style.HorizontalAlignments.Center, , 1, 1)
            Else
                .AddCell("ΔU = C<sub>t</sub>·(mV/A/m)<sub>3p</sub>·L·I<sub>b</sub>/1000", , , Style.HorizontalAlignments.Center, , 1, 1)

            End If
            .AddCell(dU.ToString("N2"), , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("V", , , , , , 1, 0.02, 0.02, 0, 0.02)

            .AddCell(_strings.LocalizedString("CableVoltageDropPercent"), , , , , 1, 1)
            .AddCell("ΔU% = (ΔU·100)/U", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(p.IncomerCable.DU.ToString("N2"), , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("%", , , , , , 1, 0.02, 0.02, 0, 0.02)

            .AddCell(_strings.LocalizedString("CablePermissibleVoltageDrop"), , , , , 1, 1)
            .AddCell("ΔUmax%", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(p.IncomerCable.DUmax.ToString("N2"), , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("%", , , , , , 1, 0.02, 0.02, 0, 0.02)

            .AddCell(_strings.LocalizedString("VotlageDropBeginning"), , , , , 1, 1)
            .AddCell("ΔUtotal%", , , Style.HorizontalAlignments.Center, , 1, 1)
            .AddCell(p.DUTotal.ToString("N2"), , , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell("%", , , , , , 1, 0.02, 0.02, 0, 0.02)

            ' The notes heading and text are appended to the voltage drop table only when the
            ' panel asks for them, each spanning all four columns.
            If p.PrintComments Then
                .AddCell($"6. {_strings.LocalizedString("Notes")}", _doc.GetStyle("Label"), Document.ReportTableHeaderColor, , , 4, 1)
                .AddCell(p.Comments, , , Style.HorizontalAlignments.Left, , 4, 1)
            End If

        End With

        RetTable.KeepTogether = True
        Return RetTable
    End Function


    ''' <summary>
    ''' Adds exactly four cells, one full row in the four-column tables. The symbol is wrapped in
    ''' italic markup, the value is right-aligned and the unit left-aligned, with different trailing
    ''' arguments so the two cells are framed as a pair. Callers rely on cells filling rows in
    ''' order, so this is used only where a new row starts.
    ''' </summary>
    Private Sub AddFourColumnRow(table As Table, label As String, symbol As String, value As String, unit As String)
        With table
            .AddCell(label, _doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left)
            .AddCell($"<i>{symbol}</i>", _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Center)
            .AddCell(value, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
            .AddCell(unit, _doc.GetStyle("SmallValue"), , Style.HorizontalAlignments.Left, , 1, 1, 0.02, 0.02, 0, 0.02)
        End With

    End Sub

    ''' <summary>
    ''' FillContent calls this before adding any content. The "Page" and "from" words come from
    ''' SimpleLocalization with Greek fallbacks, and the header and footer take the logo, footer
    ''' text and date from the report settings, plus the project's full name.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim Page = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim From = Applications.SimpleLocalization.L("from", "από")

        InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, Page, From)
    End Sub

#Region "IDeferredProduction"

    ''' <summary>
    ''' Raised once per printed panel, before that panel's tables are added, with the panel's list
    ''' position and the full list count.
    ''' </summary>
    Public Event FillStatusChanged(status As String, maxProgress As Integer, currentProgress As Integer) Implements IDeferredProduction.FillStatusChanged

#End Region

End Class

End Namespace
