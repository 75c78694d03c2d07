' For each selected Pinakas whose incomer cable uses an IEC 60364 grouping, builds one report
' section made of a bookmark, the project header table and five tables: general characteristics,
' electrical data, routing correction factors, cable sizing, and voltage drop. The constructor
' stores the document, project, report settings and list, and sets the title. FillContent is the
' deferred entry point: it clears and rebuilds the content, raising FillStatusChanged once per
' reported item. SetPinakesSelection can swap the list before FillContent runs. Tables three to
' five read the cable of the Pinakas's RootNode cast to Inverter, while the other tables read the
' Pinakas and its incomer cable.
Option Explicit On
Option Strict On

Namespace Reports

    ''' <summary>
    ''' Υ.Μ. Τεύχος: ΤΥΠΟΣ καλωδίου
    ''' </summary>
    Public Class SupplyPVCableCalculationIEC60364
        Inherits VelmeMex.Documents.Section
        Implements VelmeMex.Documents.IDeferredProduction
        Implements VelmeMex.Electrical.UI.IReportWithPinakesSelection


        Private _doc As VelmeMex.Documents.Document
        Dim _strings As VelmeMex.Localization.LocalizedStrings

        Private _RS As VelmeMex.Reports.Settings
        Private _project As ElectricalProject

        ''' <summary>
        ''' Items FillContent iterates; set by the constructor and replaceable through
        ''' SetPinakesSelection.
        ''' </summary>
        Private _listPinakes As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)

        ''' <summary>
        ''' Stores the list as given; the new selection only shows up in the output on the next
        ''' FillContent call.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        ''' <summary>
        ''' Raised once per reported item. Position is the 1-based index in the whole list and max
        ''' is the whole count, so skipped items leave gaps: with three items and the second
        ''' skipped, it reports 1/3 and then 3/3.
        ''' </summary>
        Public Event FillStatusChanged(status As String, max As Integer, position As Integer) Implements Documents.IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As VelmeMex.Documents.Document, project As ElectricalProject, listPinakes As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))
            MyBase.New("", VelmeMex.Documents.Section.PageOrientations.Portrait, VelmeMex.Documents.Section.PaperSizes.A4, -1)

            ' The resource set name carries the current application language, so the labels follow
            ' the language active when the section is constructed.
            _strings = New Localization.LocalizedStrings($"ElectricalDesign\rptSupplyCableCalculation_{Applications.Application.Current.Language}")
            _project = project
            _RS = project.ReportSettings
            _doc = Document
            _listPinakes = listPinakes

            Title = _strings.LocalizedString("TitleIEC60364")
            ' The replacement only takes effect if the localized title contains exactly "IEC
            ' 60364".
            If project.ElectricalSettings.Standard = ElectricalStandard.ELOT60364 Then Title = Title.Replace("IEC 60364", "ΕΛΟΤ 60364")

        End Sub

        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent
            ' Clearing first lets FillContent run repeatedly without duplicating tables.
            Me.Content.Clear()

            InitializeHeaderFooter()

            Me.Content.Add(Documents.Template.ReportSectionTitle(_doc, Me.PageNetWidth, Title, _strings.LocalizedString("Project"), $"{_RS.Office} {_project.FullName}"))
            Me.Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            For Each p As Elements.Pinakas In _listPinakes

                ' The exact type comparison also skips groupings derived from GroupingIEC60364,
                ' not only other grouping kinds.
                If p.IncomerCable.Grouping.GetType IsNot GetType(Elements.GroupingIEC60364) Then Continue For

                ' IndexOf returns the first match, so a Pinakas listed twice reports the same
                ' position both times.
                Dim position = _listPinakes.IndexOf(p) + 1
                Dim max = _listPinakes.Count
                RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {p.ShortName} ({position}/{max})", max, position)

                Me.Content.Add(New Documents.Bookmark($"{p.ShortName} , {Title}", _doc.GetStyle(Documents.Style.StyleType.Bookmark)))

                Me.Content.Add(GetHeaderTable())
                Me.Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                Me.Content.Add(GetBody1Table(p))
                Me.Content.Add(GetBody2Table(p))
                Me.Content.Add(GetBody3Table(p))
                Me.Content.Add(GetBody4Table(p))
                Me.Content.Add(GetBody5Table(p))

                ' Compared by reference with the list's last element, so no page break follows the
                ' list's final item.
                If p IsNot _listPinakes.LastItem Then Me.Content.Add(New Documents.PageBreak)
            Next

        End Sub

        ''' <summary>
        ''' Builds the general characteristics table. The first two data rows span the full width,
        ''' and the third row puts the supply switchboard and the protection rating side by side.
        ''' </summary>
        Private Function GetBody1Table(p As Elements.Pinakas) As Documents.Table

            ' Relative column widths summing to 100. Labels use columns 1 and 3, and values use
            ' columns 2 and 4.
            Dim table As New Documents.Table(Me.PageNetWidth, {20, 38, 22, 20})
            With table
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _doc.GetStyle("Label")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center

                .AddCell(_strings.LocalizedString("GeneralCharacteristics"), _doc.GetStyle("HeaderLarge"), Documents.Document.ParentCellColor, Nothing, Nothing, 4, 1)

                .AddCell(_strings.LocalizedString("Code"), Nothing, Documents.Document.ReportTableHeaderColor, Nothing, Nothing)
                ' The value spans the remaining three columns, so code and name fill the row after
                ' the label.
                .AddCell($"{p.ShortName} , {p.Name}", Nothing, Nothing, Nothing, Nothing, 3, 1)

                .AddCell(_strings.LocalizedString("Type"), Nothing, Documents.Document.ReportTableHeaderColor, Nothing, Nothing)
                .AddCell(p.Type, Nothing, Nothing, Nothing, Nothing, 3, 1)


                .AddCell(_strings.LocalizedString("Supply switchboard"), Nothing, Documents.Document.ReportTableHeaderColor, Nothing, Nothing)
                ' Needs p.ParentNode to be set; its short name is read directly.
                .AddCell(p.ParentNode.ShortName, Nothing, Nothing, Nothing, Nothing, 1, 1)


                .AddCell(_strings.LocalizedString("ProtectionRating"), Nothing, Documents.Document.ReportTableHeaderColor, Nothing, Nothing)
                .AddCell(p.IP, Nothing, Nothing, Nothing, Nothing, 1, 1)

            End With
            table.KeepTogether = True

            Return table
        End Function

        ''' <summary>
        ''' Electrical data table, laid out in the same four columns that AddFourColumnRow fills:
        ''' label, symbol, value, unit.
        ''' </summary>
        Private Function GetBody2Table(p As Elements.Pinakas) As Documents.Table

            Dim table As New Documents.Table(Me.PageNetWidth, {58, 22, 11, 9})
            With table
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center

                .AddCell(_strings.LocalizedString("ElectricalData"), _doc.GetStyle("HeaderLarge"), Documents.Document.ParentCellColor, Nothing, Nothing, 4, 1)
                .AddCell(_strings.LocalizedString("OperationVoltage"), Nothing, Nothing, Nothing, Nothing)
                .AddCell("U", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing)
                ' The voltage cell spans two columns, value and unit, because the text is shown
                ' without a separate unit cell.
                .AddCell(p.WorkingVoltage, Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 2, 1)

                AddFourColumnRow(table, _strings.LocalizedString("InstalledPowerActual"), "P<sub>inst</sub>", $"{p.kWInstalled:N1}", "kW")
                AddFourColumnRow(table, _strings.LocalizedString("AbsorbedPowerActual"), "P", $"{p.kWFinalAbsorbed:N1}", "kW")
                AddFourColumnRow(table, _strings.LocalizedString("PowerCoefficient"), _strings.LocalizedString("cosf"), $"{p.cosf:N2}", "")

                ' The formula label depends on the phase count: exactly 3 phases picks Equation2,
                ' and any other count picks Equation3. The value is the incomer cable's Ib.
                AddFourColumnRow(table, _strings.LocalizedString("AbsorbedCurrent"), If(p.Phases = 3, _strings.LocalizedString("Equation2"), _strings.LocalizedString("Equation3")), $"{p.IncomerCable.Ib:N1}", "A")
                AddFourColumnRow(table, _strings.LocalizedString("ShortCircuitCurrentActiveValue"), "I<sub>k</sub>", $"{p.Ik:N1}", "kA")

            End With
            table.KeepTogether = True

            Return table
        End Function

        ''' <summary>
        ''' Correction factor table. The descriptions of the routing method sit beside the method
        ''' image, followed by k1, k2, an optional k3, and an optional third-harmonic block.
        ''' </summary>
        Private Function GetBody3Table(p As Elements.Pinakas) As Documents.Table

            Dim table As New Documents.Table(Me.PageNetWidth, {58, 22, 11, 9})
            With table
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .AddCell(_strings.LocalizedString("CableRoutingCorrectionFactors"), _doc.GetStyle("Label"), Documents.Document.ReportTableHeaderColor, Nothing, Nothing, 4, 1)

                ' DirectCast throws InvalidCastException unless the RootNode is an Inverter. The
                ' same precondition applies in GetBody4Table and GetBody5Table.
                Dim inverter As Elements.Inverter = DirectCast(p.RootNode, Elements.Inverter)

                Dim lstTitles = inverter.Circuit.Cable.Grouping.Description
                ' FillContent filtered on the incomer cable's grouping, so this cast of the
                ' inverter cable's grouping is a separate requirement.
                Dim g = DirectCast(inverter.Circuit.Cable.Grouping, Elements.GroupingIEC60364)
                ' The first description row also adds the image cell, spanning three columns and
                ' as many rows as there are descriptions. With four descriptions, the image
                ' occupies rows 1–4 of columns 2–4, and later rows only fill column 1. With no
                ' descriptions, neither rows nor image are added.
                For index As Integer = 0 To lstTitles.Count - 1
                    If index = 0 Then
                        Dim i As New Documents.Image(g.InstallationMethodItemNoImage, 3)
                        .AddCell(lstTitles.Item(0), Nothing, Nothing, Nothing, Nothing)
                        .AddCell(New Documents.Table.Cell(i, Nothing, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 3, lstTitles.Count))
                    Else
                        .AddCell(lstTitles.Item(index), Nothing, Nothing, Nothing, Nothing)
                    End If
                Next

                AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsAmbientTemperature")}, {inverter.Circuit.Cable.Grouping.TableFactorThita}", "k<sub>1</sub>", $"{inverter.Circuit.Cable.Grouping.fTheta:N2}", "")
                AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsForGrouping")}, {inverter.Circuit.Cable.Grouping.TableFactorH}", "k<sub>2</sub>", $"{inverter.Circuit.Cable.Grouping.fH:N2}", "")
                ' The k3 soil factor row appears only for installation method D, matching the
                ' extra factor in GetBody4Table's Iz formula.
                If g.IsInstallationMethod_D Then AddFourColumnRow(table, $"{_strings.LocalizedString("CorrectionFactorsForSoilResistivity")}, Table B.52.16", "k<sub>3</sub>", $"{inverter.Circuit.Cable.Grouping.fG:N2}", "")

                ' VB's And evaluates both operands. The block appears only when the check flag is
                ' set and the inverter is three-phase.
                If g.ThirdHarmonicCheckFlag And inverter.Phases = 3 Then

                    .AddCell($"{_strings.LocalizedString("ReductionFactorsForHarmonicCurrents")} , Table E.52.1", _doc.GetStyle("Label"), Documents.Document.ReportTableHeaderColor, Nothing, Nothing, 4, 1)
                    AddFourColumnRow(table, _strings.LocalizedString("ThirdHarmonicPercent"), "k<sub>III</sub>", $"{inverter.Circuit.Cable.Grouping.ThirdHarmonicPercent:N0}", "")

                    Dim h3 = inverter.Circuit.Cable.Grouping.ThirdHarmonicPercent

                    ' The bands pick which current the sizing is based on, and the formula shown:
                    ' below 15 the phase current is used unchanged, 15 up to 33 uses the phase
                    ' current divided by 0.86, 33 up to 45 uses the neutral current divided by
                    ' 0.86, and 45 or above uses the neutral current itself. For example, h3 = 20
                    ' falls in the second band. Only formula text is shown here; no I'b value is
                    ' computed.
                    If h3 < 15 Then
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell(_strings.LocalizedString("PhaseCurrent"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell("I'<sub>b</sub> = I<sub>b</sub>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                    ElseIf h3 >= 15 And h3 < 33 Then
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell(_strings.LocalizedString("PhaseCurrent"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell("I'<sub>b</sub> = I<sub>b</sub>/0.86", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                    ElseIf h3 >= 33 And h3 < 45 Then
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell(_strings.LocalizedString("NeutralCurrent"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell("I'<sub>b</sub> = I<sub>bn</sub>/0.86", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        ' The neutral current value comes from the incomer cable's Ibn; only the
                        ' two neutral-based bands add this row.
                        AddFourColumnRow(table, _strings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(k<sub>III</sub>/100)", $"{p.IncomerCable.Ibn:N1}", "A")
                    Else
                        .AddCell(_strings.LocalizedString("SizeSelectionOn"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell(_strings.LocalizedString("NeutralCurrent"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        .AddCell(_strings.LocalizedString("CurrentInAccount"), Nothing, Nothing, Nothing, Nothing)
                        .AddCell("I'<sub>b</sub> = I<sub>bn</sub>", Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                        AddFourColumnRow(table, _strings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", $"{p.IncomerCable.Ibn:N1}", "A")
                    End If

                End If

            End With
            table.KeepTogether = True

            Return table
        End Function

        Private Function GetBody4Table(p As Elements.Pinakas) As Documents.Table

            Dim inverter As Elements.Inverter = DirectCast(p.RootNode, Elements.Inverter)
            Dim c = inverter.Circuit.Cable
            Dim g = DirectCast(inverter.Circuit.Cable.Grouping, Elements.GroupingIEC60364)

            ' The Iz formula gains k3 only for installation method D, matching the k3 row that
            ' GetBody3Table shows.
            Dim IzTitle = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>"
            If (g.IsInstallationMethod_D) Then IzTitle = "I<sub>z</sub>=I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>·k<sub>3</sub>"

            Dim Tmax = ""
            Dim D = ""
            Dim W = ""
            Dim Ir = ""
            ' Without a library cable, temperature, diameter, weight and Ir stay empty strings,
            ' and their rows print blank values.
            If c.libCable IsNot Nothing Then
                Tmax = c.libCable.Type.MaxTemperature.ToString("N0")
                D = c.libCable.Diameter.ToString("N1")
                W = c.libCable.Weight.ToString("N1")
                Ir = c.GetIr_per_cable(p.IncomerCable.libCable).ToString("N1")
            End If

            Dim table As New Documents.Table(Me.PageNetWidth, {58, 22, 11, 9})
            With table
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")

                .AddCell(_strings.LocalizedString("CableSizing"), _doc.GetStyle("HeaderLarge"), Documents.Document.ParentCellColor, Nothing, Nothing, 4, 1)
                .AddCell(_strings.LocalizedString("Cable"), Nothing, Nothing, Nothing, Nothing)
                .AddCell(c.Form, _doc.GetStyle("SmallSymbol"), Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                .AddCell(_strings.LocalizedString("InsulationAndConductor"), Nothing, Nothing, Nothing, Nothing)
                .AddCell(c.Grouping.InsulationAndConductor, _doc.GetStyle("SmallSymbol"), Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 3)
                AddFourColumnRow(table, _strings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cu,max</sub>", Tmax, "°C")
                ' This row carries the table name in the symbol column and leaves the value and
                ' unit empty.
                AddFourColumnRow(table, _strings.LocalizedString("TableCurrentCapacity"), c.Grouping.TableNameUsedToGetImax, "", "")
                AddFourColumnRow(table, _strings.LocalizedString("TabulatedCurrentRating"), "I<sub>r</sub>", Ir, "A")

                ' Iz, losses and conductor temperature are read from the cable itself, so they
                ' print even when no library cable is set.
                AddFourColumnRow(table, _strings.LocalizedString("MaxIOp"), IzTitle, $"{c.Iz:N1}", "A")
                AddFourColumnRow(table, _strings.LocalizedString("CableLosses"), "P<sub>loss</sub>", $"{c.Wpermeter:N1}", "W/m")
                AddFourColumnRow(table, _strings.LocalizedString("CableConductorsTemperature"), "θ<sub>cu</sub>", $"{c.ConductorTemperature:N1}", "°C")

                AddFourColumnRow(table, _strings.LocalizedString("CableCrossSection"), "D", D, "mm")
                AddFourColumnRow(table, _strings.LocalizedString("CableWeight"), "G", W, "kg/km")

            End With
            table.KeepTogether = True

            Return table
        End Function

        Private Function GetBody5Table(p As Elements.Pinakas) As Documents.Table

            Dim Tmax = ""
            Dim R_20 = ""
            Dim R_T = ""
            Dim X = ""
            Dim inverter As Elements.Inverter = DirectCast(p.RootNode, Elements.Inverter)
            Dim c = inverter.Circuit.Cable
            ' As in GetBody4Table, the resistance, reactance and temperature texts stay empty
            ' without a library cable. The corrected resistance label then reads with a blank
            ' temperature before °C.
            If c.libCable IsNot Nothing Then
                Tmax = c.libCable.Type.MaxTemperature.ToString("N0")
                R_20 = c.GetResistance20_per_km(c.libCable).ToString("N3")
                R_T = c.GetResistanceThita_per_km(c.libCable).ToString("N3")
                X = c.GetReactance_per_km(c.libCable).ToString("N3")
            End If

            Dim table As New Documents.Table(Me.PageNetWidth, {58, 22, 11, 9})
            With table
                .AddCell(_strings.LocalizedString("CheckCableVoltageDrop"), _doc.GetStyle("HeaderLarge"), Documents.Document.ParentCellColor, Nothing, Nothing, 4, 1)
                AddFourColumnRow(table, $"{_strings.LocalizedString("DirectCurrentResistanceAt")} 20°C (IEC 60502-1)", "R20", R_20, "Ohm/km")
                AddFourColumnRow(table, $"{_strings.LocalizedString("DirectCurrentResistanceCorrectedAt")} {Tmax}°C", "R", R_T, "Ohm/km")
                AddFourColumnRow(table, $"{_strings.LocalizedString("CableInductiveReactance")} (IEC 60502-1)", "X", X, "Ohm/km")
                AddFourColumnRow(table, _strings.LocalizedString("CableLength"), "L", $"{c.Length:N1}", "m")
                AddFourColumnRow(table, _strings.LocalizedString("CableImpedance"), _strings.LocalizedString("Equation1"), $"{c.Z:N3}", "Ohm")
                ' Drop uses the current per parallel conductor times Z, multiplied by 2 for
                ' single-phase and by 1.732 for any other phase count. Example: Ib = 20 A, two
                ' parallel runs, Z = 0.5 Ohm, three-phase gives 1.732·10·0.5 = 8.66 V.
                Dim Δu = If(inverter.Phases = 1, 2 * (c.Ib / c.NoOfParallel) * c.Z, 1.732 * (c.Ib / c.NoOfParallel) * c.Z)
                Dim dvFormula = If(inverter.Phases = 1, "ΔU = 2·I<sub>b</sub>·Z", "ΔU = 1.732·I<sub>b</sub>·Z")
                AddFourColumnRow(table, _strings.LocalizedString("CableVotlageDrop"), dvFormula, $"{Δu:N2}", "V")
                ' The percentage, permissible and total drops are taken from the incomer cable and
                ' the Pinakas, not derived from the Δu above.
                AddFourColumnRow(table, _strings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", $"{p.IncomerCable.DU:N2}", "%")
                AddFourColumnRow(table, _strings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", $"{p.IncomerCable.DUmax:N2}", "%")
                AddFourColumnRow(table, _strings.LocalizedString("VotlageDropBeginning"), "ΔUtotal", $"{p.DUTotal:N2}", "%")

                ' The notes header and text row, both full width, are added only when the Pinakas
                ' asks for its comments to be printed.
                If p.PrintComments Then
                    .AddCell(_strings.LocalizedString("F. Notes"), _doc.GetStyle("Label"), Documents.Document.ReportTableHeaderColor, Nothing, Nothing, 4, 1)
                    .AddCell(p.Comments, Nothing, Nothing, Documents.Style.HorizontalAlignments.Center, Nothing, 4, 1)
                End If

            End With
            table.KeepTogether = True

            Return table
        End Function

        ''' <summary>
        ''' Adds one row across the four columns: left-aligned label, italic symbol, right-aligned
        ''' value, and left-aligned unit. Value and unit sit together so they read as one quantity.
        ''' Every table that calls it is built with four columns, so each call fills exactly one
        ''' row.
        ''' </summary>
        Private Sub AddFourColumnRow(table As Documents.Table, label As String, symbol As String, value As String, unit As String)
            With table
                .AddCell(label, _doc.GetStyle("SmallLabel"), Nothing, Documents.Style.HorizontalAlignments.Left, , 1, 1)
                .AddCell($"<i>{symbol}</i>", _doc.GetStyle("SmallSymbol"), Nothing, Documents.Style.HorizontalAlignments.Center, , 1, 1)
                .AddCell(value, _doc.GetStyle("SmallValue"), Nothing, Documents.Style.HorizontalAlignments.Right, , 1, 1, , , , 0)
                .AddCell(unit, _doc.GetStyle("SmallValue"), Nothing, Documents.Style.HorizontalAlignments.Left, , 1, 1, , , 0)
            End With
        End Sub

        ''' <summary>
        ''' Labels and values pair up by index, three of each, and the base class builds the table.
        ''' It needs _project.Customer to be set.
        ''' </summary>
        Private Function GetHeaderTable() As Documents.Table
            Dim HeaderLabels() As String = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

            Dim HeaderValues() As String = {_project.FullName,
_project.FullAddress,
_project.Customer.FullName}

            Return MyBase.GetHeaderTableForProjectReport(_doc, HeaderLabels, HeaderValues)
        End Function

        ''' <summary>
        ''' FillContent calls this before adding any content, so the header carries the logo,
        ''' footer, date and project name from the current report settings. Page numbering uses the
        ''' localized words for "Page" and "from".
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim sPage As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim sFrom As String = Applications.SimpleLocalization.L("from", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, sPage, sFrom)
        End Sub

    End Class

End Namespace
