' Builds a printable report that, for each selected panel whose incoming cable uses the HD384
' grouping, lays out five tables: general data, electrical data, installation correction factors,
' cable sizing and voltage drop. The constructor stores the document, project, report settings and
' panel list. FillContent is the deferred entry point. It clears the content, sets the header and
' footer, then walks the panel list and calls the Get…Table builders in a fixed order. Most rows
' go through AddFourColumnRow as label, symbol, value and unit. SetPinakesSelection swaps the
' panel list, so the change shows only on the next FillContent call.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Reports
    ''' <summary>
    ''' Report section that writes one HD384 supply-cable calculation block per eligible panel and
    ''' raises progress events while the content is being filled.
    ''' </summary>
    Public Class SupplyCableCalculationHD384
        Inherits Section
        Implements IDeferredProduction
        Implements IReportWithPinakesSelection

        ''' <summary>
        ''' Source of every named style and of the table colour constants used by the builders.
        ''' </summary>
        Private _Doc As Document
        ''' <summary>
        ''' Loaded once, when the object is created, from the resource set for the application
        ''' language current at that moment; a later language change does not reload it.
        ''' </summary>
        Private _Strings As New LocalizedStrings($"ElectricalDesign\rptSupplyCableCalculation_{VelmeMex.Applications.Application.Current.Language}")
        ''' <summary>
        ''' Taken from the project in the constructor and read for the header logo, the footer, the
        ''' date text and the office name in the title block.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        Private _Project As ElectricalProject
        ''' <summary>
        ''' Panels considered by FillContent, in print order; SetPinakesSelection can replace it
        ''' after construction.
        ''' </summary>
        Private _listPinakes As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)

        ''' <summary>
        ''' Declared Shadows so that this event, rather than any same-named base event, is the one
        ''' bound to the interface; FillContent raises it once for each printed panel.
        ''' </summary>
        Public Shadows Event FillStatusChanged(ByVal status As String, ByVal total As Integer,
                                               ByVal [step] As Integer) Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As VelmeMex.Documents.Document, ByVal project As ElectricalProject,
                      ByVal listPinakes As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))
            ' The section starts with an empty title, portrait A4; the real title is set below
            ' once the localized strings are available.
            MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)

            _Project = project
            _RS = project.ReportSettings
            _Doc = Document
            _listPinakes = listPinakes

            ' If the resource set has no "TitleHD384" entry, the title falls back to the class
            ' name, SupplyCableCalculationHD384.
            Title = If(_Strings.ContainsKey("TitleHD384"), _Strings.LocalizedString("TitleHD384"), TypeName(Me))
        End Sub

        ''' <summary>
        ''' Rebuilt at the start of every FillContent, so the header and footer use the report
        ''' settings and project name as they are at fill time.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pageLabel As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim ofLabel As String = SimpleLocalization.L("of", "από")

            Me.InitializeHeaderFooterForProjectReport(
                    _Doc,
                    New Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Center),
                    _RS.Footer,
                    _RS.DateToString,
                    _Project.FullName,
                    pageLabel, ofLabel)

        End Sub

        ''' <summary>
        ''' Only stores the new list; nothing is regenerated until FillContent runs again.
        ''' </summary>
        Public Sub SetPinakesSelection(ByVal PinakesSelection As ComponentModel.ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        ''' <summary>
        ''' Content is cleared first, so calling this more than once rebuilds the report instead of
        ''' adding to it.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()

            'TITLE
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), $"{_RS.Office} {_Project.FullName}"))
            ' A one-space paragraph in the ExtraSmall style serves as a small vertical gap; the
            ' same spacer follows each table below.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            Dim p As Pinakas
            Dim printedAny As Boolean = False
            For Each p In _listPinakes
                ' The test is on the exact runtime type, so a grouping of any other class,
                ' including one derived from GroupingHD384, skips the panel without output or
                ' progress event.
                If p.IncomerCable.Grouping.GetType IsNot GetType(GroupingHD384) Then Continue For

                ' A page break separates each printed panel from the one printed before it, so
                ' none follows the last printed panel.
                If printedAny Then Content.Add(New PageBreak())
                ' Set only after a panel has passed the type filter, so skipped panels never cause
                ' a leading page break.
                printedAny = True

                'Data
                Dim step_ = _listPinakes.IndexOf(p) + 1
                Dim total = _listPinakes.Count
                RaiseEvent FillStatusChanged($"{_Strings.LocalizedString("Panel")}: {p.ShortName} ({step_}/{total})", total, step_)

                'Description Label
                Content.Add(New Bookmark($"{p.ShortName} , {Title}", _Doc.GetStyle(Style.StyleType.Heading3)))
                Content.Add(GetHeaderTable(p))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetPanelElectricDataTable(p))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetInstallationMethodTable(p))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetCableSizingTable(p))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetVoltageDropTable(p))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            Next

        End Sub

        ''' <summary>
        ''' The four widths add up to 100; each data row below fills all four columns, either as
        ''' label plus a three-column value or as two label/value pairs.
        ''' </summary>
        Private Function GetHeaderTable(p As Pinakas) As Table
            Dim t As New Table(PageNetWidth, {20, 38, 22, 20})

            With t
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _Doc.GetStyle("Label")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' The heading spans all four columns, so it forms a row by itself.
                .AddCell(_Strings.LocalizedString("GeneralCharacteristics"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'Code
                .AddCell(_Strings.LocalizedString("Code"), Nothing, Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell($"{p.ShortName} , {p.Name}", Nothing, Nothing, , Style.VerticalAlignments.Center, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'Type
                .AddCell(_Strings.LocalizedString("Type"), Nothing, Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(p.Type, Nothing, Nothing, , Style.VerticalAlignments.Center, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'St Short Name
                .AddCell(_Strings.LocalizedString("Supply switchboard"), Nothing, Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' Supply switchboard and protection rating each use one label and one value cell,
                ' so these two pairs share a single four-column row.
                .AddCell(p.ParentNode.ShortName, Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'IP rating
                .AddCell(_Strings.LocalizedString("ProtectionRating"), Nothing, Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(p.IP, Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            End With

            ' KeepTogether is set on every table here so that no table is split across a page.
            t.KeepTogether = True
            Return t
        End Function

        Private Function GetPanelElectricDataTable(p As Pinakas) As Table
            ' Same 58/22/11/9 split as the other calculation tables, matching the label, symbol,
            ' value and unit cells written by AddFourColumnRow.
            Dim t As New Table(PageNetWidth, {58, 22, 11, 9})

            With t
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell(_Strings.LocalizedString("ElectricalData"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'OperationVoltage
                .AddCell(_Strings.LocalizedString("OperationVoltage"), Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("U", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' The voltage value spans two columns, so this row has no separate unit cell,
                ' unlike the rows that follow.
                .AddCell(p.WorkingVoltage, Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            End With

            AddFourColumnRow(t, _Strings.LocalizedString("InstalledPowerActual"), "P<sub>inst</sub>", $"{p.kWInstalled:N1}", "kW")
            AddFourColumnRow(t, _Strings.LocalizedString("AbsorbedPowerActual"), "P", $"{p.kWFinalAbsorbed:N1}", "kW")
            AddFourColumnRow(t, _Strings.LocalizedString("PowerCoefficient"), _Strings.LocalizedString("cosf"), $"{p.cosf:N2}", "")

            ' Only a three-phase panel gets the Equation2 label; any other phase count, including
            ' single-phase, gets Equation3.
            AddFourColumnRow(t, _Strings.LocalizedString("AbsorbedCurrent"), If(p.Phases = 3, _Strings.LocalizedString("Equation2"), _Strings.LocalizedString("Equation3")), $"{p.IncomerCable.Ib:N1}", "A")
            AddFourColumnRow(t, _Strings.LocalizedString("ShortCircuitCurrentActiveValue"), "I<sub>k</sub>", $"{p.Ik:N1}", "kA")


            'Final table
            t.KeepTogether = True
            Return t
        End Function

        ''' <summary>
        ''' Lists the installation description beside its picture, then the correction factors taken
        ''' from the incoming cable grouping.
        ''' </summary>
        Private Function GetInstallationMethodTable(p As Pinakas) As Table
            Dim t As New Table(PageNetWidth, {58, 22, 11, 9})

            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell(_Strings.LocalizedString("CableRoutingCorrectionFactors"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'Characteristics table
                Dim img As New Image(p.IncomerCable.Grouping.InstallationTypeImage, 3, False, Style.HorizontalAlignments.Right)
                Dim l = p.IncomerCable.Grouping.Description
                .AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' The image spans the three right-hand columns for l.Count + 1 rows: the row that
                ' starts with the blank cell plus one row per description line. With two
                ' description lines it covers three rows, and each line lands in column one.
                .AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 3, l.Count + 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                For i = 0 To l.Count - 1
                    .AddCell(l(i), Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                Next
            End With

            AddFourColumnRow(t, $"{_Strings.LocalizedString("CorrectionFactorsAmbientTemperature")}, {p.IncomerCable.Grouping.TableFactorThita}", "f<sub>θ</sub>", $"{p.IncomerCable.Grouping.fTheta:N2}", "")
            AddFourColumnRow(t, $"{_Strings.LocalizedString("CorrectionFactorsForGrouping")}, {p.IncomerCable.Grouping.TableFactorH}", "f<sub>H</sub>", $"{p.IncomerCable.Grouping.fH:N2}", "")
            ' The soil-resistivity factor row appears only for buried (Ground) grouping, matching
            ' the extra fG term in the sizing equation.
            If p.IncomerCable.Grouping.GetGroupingType = GroupingTypes.Ground Then
                AddFourColumnRow(t, $"{_Strings.LocalizedString("CorrectionFactorsForSoilResistivity")}, Table B.52.16", "f<sub>G</sub>", $"{p.IncomerCable.Grouping.fG:N2}", "")
            End If

            'Final table
            t.KeepTogether = True
            Return t
        End Function

        Private Function GetCableSizingTable(p As Pinakas) As Table
            'Cable sizing

            Dim equationText As String = "I<sub>z</sub>=I<sub>r</sub>·f<sub>θ</sub>·f<sub>H</sub>"
            ' For Ground grouping the capacity equation gains the fG factor, in step with the
            ' extra factor row in the installation table.
            If p.IncomerCable.Grouping.GetGroupingType = GroupingTypes.Ground Then equationText = "I<sub>z</sub>=I<sub>r</sub>·f<sub>θ</sub>·f<sub>H</sub>·f<sub>G</sub>"

            'Διαμόρφωση Πινάκα καλωδίου
            Dim CableTempText As String = ""
            Dim CableDText As String = ""
            Dim CablegText As String = ""
            Dim CableIrText As String = ""
            ' With no library cable, these four texts stay empty, so the matching rows still print
            ' with blank values.
            If p.IncomerCable.libCable IsNot Nothing Then
                CableTempText = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")
                CableDText = p.IncomerCable.libCable.Diameter.ToString("N1")
                CablegText = p.IncomerCable.libCable.Weight.ToString("N1")
                ' The tabulated rating is read per cable from the library entry, so it is the
                ' single-conductor figure before the correction factors in the equation below are
                ' applied.
                CableIrText = p.IncomerCable.GetIr_per_cable(p.IncomerCable.libCable).ToString("N1")
            End If

            'Διαμόρφωση TABLE
            Dim t As New Table(PageNetWidth, {58, 22, 11, 9})

            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell(_Strings.LocalizedString("CableSizing"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                'Cable table
                .AddCell(_Strings.LocalizedString("Cable"), Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(p.IncomerCable.Form, _Doc.GetStyle("SmallSymbol"), Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                .AddCell(_Strings.LocalizedString("InsulationAndConductor"), Nothing, Nothing, , Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(p.IncomerCable.Grouping.InsulationAndConductor, _Doc.GetStyle("SmallSymbol"), Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            End With

            'Calculation table
            AddFourColumnRow(t, _Strings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cu,max</sub>", $"{CableTempText}", "°C")
            ' Only the name of the capacity table is shown, in the symbol column; the value and
            ' unit cells are left empty.
            AddFourColumnRow(t, _Strings.LocalizedString("TableCurrentCapacity"), $"{p.IncomerCable.Grouping.TableNameUsedToGetImax}", $"", "")
            AddFourColumnRow(t, _Strings.LocalizedString("TabulatedCurrentRating"), "I<sub>r</sub>", $"{CableIrText}", "A")
            AddFourColumnRow(t, _Strings.LocalizedString("MaxIOp"), $"{equationText}", $"{p.IncomerCable.Iz:N1}", "A")

            AddFourColumnRow(t, _Strings.LocalizedString("CableLosses"), "P<sub>loss</sub>", $"{p.IncomerCable.Wpermeter:N1}", "W/m")
            AddFourColumnRow(t, _Strings.LocalizedString("CableConductorsTemperature"), "θ<sub>cu</sub>", $"{p.IncomerCable.ConductorTemperature:N1}", "°C")
            AddFourColumnRow(t, _Strings.LocalizedString("CableCrossSection"), "D", $"{CableDText}", "mm")
            AddFourColumnRow(t, _Strings.LocalizedString("CableWeight"), "G", $"{CablegText}", "kg/km")

            'Final table
            t.KeepTogether = True
            Return t
        End Function

        Private Function GetVoltageDropTable(p As Pinakas) As Table
            'Cable voltage drop

            Dim CableTempText As String = ""
            Dim CableR20Text As String = ""
            Dim CableRText As String = ""
            Dim CableXText As String = ""
            ' The same no-library-cable rule as in the sizing table: resistance and reactance rows
            ' print blank values.
            If p.IncomerCable.libCable IsNot Nothing Then
                CableTempText = p.IncomerCable.libCable.Type.MaxTemperature.ToString("N0")    'θ<sub>cu,max</sub>
                CableR20Text = p.IncomerCable.GetResistance20_per_km(p.IncomerCable.libCable).ToString("N3")
                CableRText = p.IncomerCable.GetResistanceThita_per_km(p.IncomerCable.libCable).ToString("N3")
                CableXText = p.IncomerCable.GetReactance_per_km(p.IncomerCable.libCable).ToString("N3")
            End If

            Dim t As New Table(PageNetWidth, {58, 22, 11, 9})
            With t
                .AddCell(_Strings.LocalizedString("CheckCableVoltageDrop"), _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                AddFourColumnRow(t, $"{_Strings.LocalizedString("DirectCurrentResistanceAt")} 20°C (IEC 60502-1)", "R20", $"{CableR20Text}", "Ohm/km")
                ' The corrected-resistance label reuses the cable maximum temperature; without a
                ' library cable it reads just "°C".
                AddFourColumnRow(t, $"{_Strings.LocalizedString("DirectCurrentResistanceCorrectedAt")} {CableTempText}°C", "R", $"{CableRText}", "Ohm/km")
                AddFourColumnRow(t, $"{_Strings.LocalizedString("CableInductiveReactance")} (IEC 60502-1)", "X", $"{CableXText}", "Ohm/km")

                AddFourColumnRow(t, _Strings.LocalizedString("CableLength"), "L", $"{p.IncomerCable.Length:N1}", "m")
                AddFourColumnRow(t, _Strings.LocalizedString("CableImpedance"), _Strings.LocalizedString("Equation1"), $"{p.IncomerCable.Z:N3}", "Ohm")

                ' The current is split across parallel cables before the drop is taken. Only
                ' Phases = 1 uses factor 2, and every other value uses 1.732. For Ib = 40 A, two
                ' cables and Z = 0.1 Ohm, single-phase gives 2·20·0.1 = 4.00 V and three-phase
                ' gives 1.732·20·0.1 ≈ 3.46 V.
                Dim Duz As Double = If(p.Phases = 1, 2 * (p.IncomerCable.Ib / p.IncomerCable.NoOfParallel) * p.IncomerCable.Z, 1.732 * (p.IncomerCable.Ib / p.IncomerCable.NoOfParallel) * p.IncomerCable.Z)
                ' The formula label is chosen by the same Phases = 1 test as Duz, so the text
                ' always matches the factor used.
                Dim DUtext As String = If(p.Phases = 1, "ΔU = 2·I<sub>b</sub>·Z", "ΔU = 1.732·I<sub>b</sub>·Z")
                AddFourColumnRow(t, _Strings.LocalizedString("CableVotlageDrop"), DUtext, $"{Duz:N2}", "V")
                ' The percent value is read from the cable object, not derived here from Duz.
                AddFourColumnRow(t, _Strings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", $"{p.IncomerCable.DU:N2}", "%")

                AddFourColumnRow(t, _Strings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", $"{p.IncomerCable.DUmax:N2}", "%")

                ' Cumulative drop from the start of the installation to this panel, taken from the
                ' panel rather than the cable.
                AddFourColumnRow(t, _Strings.LocalizedString("VotlageDropBeginning"), "ΔUtotal", $"{p.DUTotal:N2}", "%")

                ' The notes heading and the note text each span the full row, and both appear only
                ' when the panel asks for its comments to be printed.
                If p.PrintComments Then
                    .AddCell(_Strings.LocalizedString("F. Notes"), _Doc.GetStyle("Label"), Document.ReportTableHeaderColor, , Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    .AddCell(p.Comments, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                End If
            End With

            t.KeepTogether = True
            Return t
        End Function

        ''' <summary>
        ''' Appends one four-cell row in order: label, italic symbol, value, unit. It assumes the
        ''' table has four columns, as all the calculation tables here do, so each call fills
        ''' exactly one row.
        ''' </summary>
        Private Sub AddFourColumnRow(ByVal table As Table, ByVal label As String, ByVal symbol As String, ByVal value As String, ByVal unit As String)
            With table
                .AddCell(label, _Doc.GetStyle("SmallLabel"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' The symbol is wrapped in an italic tag, so callers pass bare symbols that may
                ' carry their own subscript markup.
                .AddCell($"<i>{symbol}</i>", _Doc.GetStyle("SmallSymbol"), Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(value, _Doc.GetStyle("SmallValue"), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0, 0.05, 0.05, 0.05, 0.05)
                .AddCell(unit, _Doc.GetStyle("SmallValue"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0, 0.02, 0.05, 0.05, 0.05, 0.05)
            End With
        End Sub
    End Class
End Namespace
