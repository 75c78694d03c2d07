' Builds a report section that prints a detailed calculation sheet for each circuit whose cable
' grouping is exactly GroupingBS7671. The constructors seed either a Pinakas list or a circuit
' list, and SetPinakesSelection replaces both with a Pinakas selection. FillContent is the
' deferred entry point: it clears the content, sets the header and footer, adds the section title,
' then walks the Pinakas circuits and afterwards the listed circuits, calling AddElements for
' each. AddElements renders the section-to-rows dictionary built by the Shared
' GetFeederAnalyticalCalculationDictionary, where each row is a four-string Quaduple whose marker
' or null pattern picks the column layout.
Imports VelmeMex.Reports
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Imaging

Namespace Reports
    Public Class LineDetailedCalculationBS7671
        Inherits Section
        Implements IDeferredProduction, IReportWithPinakesSelection


        ''' <summary>
        ''' Document that supplies the named styles, the bookmark heading style and the
        ''' header/footer context.
        ''' </summary>
        Dim _doc As Document
        ''' <summary>
        ''' Per-instance string table, loaded in each constructor for the application language
        ''' current at that moment.
        ''' </summary>
        Dim _strings As Localization.LocalizedStrings
        ''' <summary>
        ''' Report settings taken from the project; they supply the logo, footer, date text and
        ''' office name.
        ''' </summary>
        Dim _RS As VelmeMex.Reports.Settings

        Private _project As ElectricalProject
        ''' <summary>
        ''' The two sources FillContent reads, Pinakas circuits first. Each constructor fills only
        ''' one, and SetPinakesSelection empties the circuit list.
        ''' </summary>
        Private _listPinakes As New ExtendedList(Of Pinakas)
        Private _listCircuits As New ExtendedList(Of Circuit)

        ''' <summary>
        ''' Raised once per Pinakas with the list count as Total and a 1-based position as Current.
        ''' </summary>
        Public Event FillStatusChanged(Message As String, Total As Integer, Current As Integer) Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Shared string table for the Shared dictionary builder; created on the first call and
        ''' then reused, so later language changes do not reload it.
        ''' </summary>
        Private Shared _SharedStrings As Localization.LocalizedStrings = Nothing

        ''' <summary>
        ''' Marker put in B of a row to tell AddElements that C holds a Base64 image and D the
        ''' number of rows the image spans.
        ''' </summary>
        Public Const ImageHook = "GroupingInstallationMethodItemNoNameImagePath"

        ''' <summary>
        ''' Marker for the rows covered by the image's row span; AddElements writes only their A
        ''' cell because the other three columns are already occupied.
        ''' </summary>
        Public Const RowSpanTail = "GroupingInstallationMethodItemNoNameRowSpanRemainingValue"


        ''' <summary>
        ''' Copies the given Pinakas into the internal list, so later changes to the caller's list
        ''' do not affect the report.
        ''' </summary>
        Public Sub New(Document As Document, ByVal project As ElectricalProject, ByVal listPinakes As ExtendedList(Of Pinakas))

            ' The base gets an empty title because the localized Title can only be set once
            ' _strings is loaded below.
            MyBase.New("", PageOrientations.Auto, PaperSizes.A4)

            _strings = New Localization.LocalizedStrings($"ElectricalDesign\rptLineDetailedCalculation_{Applications.Application.Current.Language}")

            Me._doc = Document
            Me._project = project
            Me._RS = project.ReportSettings
            _listPinakes.AddRange(listPinakes)
            Me.Title = _strings.LocalizedString("TitleBS7671")
            Me.MarginTop = 1.5
            Me.MarginBottom = 1.4

        End Sub
        ''' <summary>
        ''' Same setup as the Pinakas constructor, but reports only the given circuits, each under
        ''' its own Pinakas.
        ''' </summary>
        Public Sub New(Document As Document, ByVal project As ElectricalProject, ByVal listCircuits As ExtendedList(Of Circuit))

            MyBase.New("", PageOrientations.Auto, PaperSizes.A4)

            _strings = New Localization.LocalizedStrings($"ElectricalDesign\rptLineDetailedCalculation_{Applications.Application.Current.Language}")

            Me._doc = Document
            Me._project = project
            Me._RS = project.ReportSettings
            _listCircuits.AddRange(listCircuits)
            Me.Title = _strings.LocalizedString("TitleBS7671")
            Me.MarginTop = 1.5
            Me.MarginBottom = 1.4

        End Sub

        ''' <summary>
        ''' Passes localized "Page" and "of" labels, the logo, footer, date text and project name to
        ''' the base helper; FillContent calls it on every fill.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim p As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim ofp As String = VelmeMex.Applications.SimpleLocalization.L("of", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(Me._RS.LogoForHeader), Me._RS.Footer, Me._RS.DateToString, Me._project.FullName, p, ofp)

        End Sub

        ''' <summary>
        ''' Clears both lists so only the new selection is reported, even when the instance was
        ''' built from a circuit list.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            Me._listCircuits.Clear()
            Me._listPinakes.Clear()
            Me._listPinakes.AddRange(PinakesSelection)
        End Sub

        ''' <summary>
        ''' Rebuilds the whole section; it can be called repeatedly because content is cleared
        ''' first.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent

            Me.Content.Clear()

            InitializeHeaderFooter()

            MyBase.Content.Add(Template.ReportSectionTitle(Me._doc, MyBase.PageNetWidth, Title, _strings.LocalizedString("Project"), $"{Me._RS.Office} {Me._project.FullName}"))

            ' One flag across both loops, so a page break goes before every circuit block except
            ' the very first. Example: two qualifying Pinakas circuits plus one listed circuit
            ' give two page breaks.
            Dim bFirst As Boolean = True

            For Each oPinakas In _listPinakes
                RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {oPinakas.ShortName} ({_listPinakes.IndexOf(oPinakas) + 1}/{_listPinakes.Count})", _listPinakes.Count, _listPinakes.IndexOf(oPinakas) + 1)

                For Each c As Circuit In oPinakas.AllCircuits
                    ' Exact type comparison, so subclasses of GroupingBS7671 are skipped too; this
                    ' matches the cast to GroupingBS7671 in the dictionary builder. Grouping must
                    ' not be Nothing, or GetType throws.
                    If c.Cable.Grouping.GetType IsNot GetType(GroupingBS7671) Then
                        Continue For
                    End If

                    If Not bFirst Then MyBase.Content.Add(New PageBreak)
                    bFirst = False

                    AddElements(oPinakas, c)

                Next
            Next

            ' Listed circuits get the same filter and page-break rule; their Pinakas comes from
            ' the circuit itself.
            For Each c In _listCircuits
                If c.Cable.Grouping.GetType IsNot GetType(GroupingBS7671) Then
                    Continue For
                End If

                If Not bFirst Then MyBase.Content.Add(New PageBreak)
                bFirst = False

                AddElements(c.Pinakas, c)

            Next

        End Sub


        ''' <summary>
        ''' Writes one circuit's block: a bookmark heading, a two-row identification table, then one
        ''' four-column table per calculation section.
        ''' </summary>
        Private Sub AddElements(ByVal p As Pinakas, ByVal c As Circuit)
            MyBase.Content.Add(New Documents.Bookmark($"{p.ShortName}, {_strings.LocalizedString("Line")}{c.SingleLineNo } , {Me.Title}", _doc.GetStyle(Style.StyleType.Heading3)))

            ' Column weights 25/75: label column and value column.
            Dim oTable As New Table(MyBase.PageNetWidth, {25.0F, 75.0F})
            oTable.Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            oTable.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            oTable.AddCell(_strings.LocalizedString("Switchboard"), Nothing, Document.ReportTableHeaderColor)
            oTable.AddCell($"{p.ShortName} ,  {p.Name} ,  {p.WorkingVoltage}")

            oTable.AddCell(_strings.LocalizedString("Line"), Nothing, Document.ReportTableHeaderColor)
            oTable.AddCell($"{c.SingleLineNo } , {c.Name}")

            MyBase.Content.Add(oTable)

            ' Reset so the loop does not add the identification table a second time; each section
            ' table is added when the next section starts, and the last one after the loop.
            oTable = Nothing

            For Each kvp In GetFeederAnalyticalCalculationDictionary(c)
                If oTable IsNot Nothing Then MyBase.Content.Add(oTable)

                ' Four columns: description, symbol or formula, value, unit.
                oTable = New Table(MyBase.PageNetWidth, {60.0F, 20.0F, 10.0F, 10.0F})

                oTable.Cell_ActiveBackColor = Nothing
                oTable.Cell_ActiveStyle = _doc.GetStyle("ExtraExtraSmallValue")
                oTable.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                ' Keeps each section's table together instead of splitting it across pages.
                oTable.KeepTogether = True

                With oTable

                    ' Section heading row spanning all four columns.
                    oTable.AddCell(kvp.Key, Style:=_doc.GetStyle("HeaderLarge"), BackColor:=Document.ParentCellColor, colspan:=4)


                    For Each i As Quaduple(Of String, String, String, String) In kvp.Value
                        ' Select Case True takes the first matching case, so the two marker checks
                        ' run before the null-pattern checks. The cases cover every null pattern
                        ' of B, C and D, and an empty string counts as present.
                        Select Case True
                            ' Description cell, then one image cell spanning the other three
                            ' columns and D rows. D must convert with CInt. Example: a three-line
                            ' routing description gives D = "3", so the image covers all three
                            ' rows.
                            Case i.B = ImageHook
                                oTable.AddCell(i.A, BackColor:=Nothing)

                                Dim oImage As New Documents.Image(VelmeMex.Imaging.Utils.ImageFromBase64(i.C), 3, False, Style.HorizontalAlignments.Center)

                                Dim cell As New Table.Cell(oImage, aVerticalAlignment:=Style.VerticalAlignments.Middle, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nColumnSpan:=3, nRowSpan:=CInt(i.D))
                                oTable.AddCell(cell)


                            ' The image cell from the first row already fills columns two to four
                            ' here.
                            Case i.B = RowSpanTail

                                oTable.AddCell(i.A)


                            ' Only a description, so it spans the full width.
                            Case i.B Is Nothing AndAlso i.C Is Nothing AndAlso i.D Is Nothing
                                .AddCell(i.A, colspan:=4)

                            ' Only a value, centred across the symbol, value and unit columns.
                            Case i.B Is Nothing AndAlso i.D Is Nothing AndAlso i.C IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.C, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=3)

                            Case i.B Is Nothing AndAlso i.C Is Nothing AndAlso i.D IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.D, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=3)

                            ' Only a symbol; used for rows whose B holds a table name rather than
                            ' a formula.
                            Case i.C Is Nothing AndAlso i.D Is Nothing AndAlso i.B IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.B, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=3)

                            ' Value right-aligned over two columns beside a left-aligned unit, so
                            ' the pair reads as one quantity; the trailing four arguments of the
                            ' two cells differ only in where the zero sits.
                            Case i.B Is Nothing AndAlso i.D IsNot Nothing AndAlso i.C IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.C, , , Style.HorizontalAlignments.Right, , 2, 1, 0.02F, 0.02F, 0.02F, 0F)
                                .AddCell(i.D, , , Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0F, 0.02F)

                            ' Symbol in one column; the unit takes the two columns a value would
                            ' use.
                            Case i.C Is Nothing AndAlso i.B IsNot Nothing AndAlso i.D IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.B, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=1)
                                .AddCell(i.D, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=2)

                            ' Symbol and value with no unit; reached, for example, by a failed
                            ' condition row whose value is an empty string.
                            Case i.D Is Nothing AndAlso i.C IsNot Nothing AndAlso i.B IsNot Nothing
                                .AddCell(i.A)
                                .AddCell(i.B, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=1)
                                .AddCell(i.C, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=2)

                            ' All three present. Example: the voltage-drop table row q(label, s2,
                            ' "", "") lands here and prints blank value and unit cells.
                            Case Else
                                .AddCell(i.A)
                                .AddCell(i.B, aHorizontalAlignment:=Style.HorizontalAlignments.Center, colspan:=1)
                                .AddCell(i.C, , , Style.HorizontalAlignments.Right, , 1, 1, 0.02F, 0.02F, 0.02F, 0F)
                                .AddCell(i.D, , , Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0F, 0.02F)
                        End Select


                    Next

                End With


            Next

            ' Adds the table of the final section, which the loop never reaches.
            If oTable IsNot Nothing Then MyBase.Content.Add(oTable)

        End Sub

        ''' <summary>
        ''' Returns a Quaduple Instance based on the 4 given parameters.
        ''' </summary>
        Private Shared Function q(s1 As String, s2 As String, s3 As String, s4 As String) As Quaduple(Of String, String, String, String)
            Return New Quaduple(Of String, String, String, String)(s1, s2, s3, s4)

        End Function

        ''' <summary>
        ''' Shared builder of the calculation sheet: maps each section title to its rows. Title
        ''' receives a heading chosen by the circuit's role. The cable grouping must be a
        ''' GroupingBS7671, or the CType below throws. Section titles are dictionary keys, so two
        ''' sections localizing to the same text would make Add throw.
        ''' </summary>
        Public Shared Function GetFeederAnalyticalCalculationDictionary(ByVal c As Circuit, Optional ByRef Title As String = "") As Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))
            Dim p = c.Pinakas

            Dim pcts = New Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))

            ' Lazily creates the shared strings so the method also works without any report
            ' instance.
            If _SharedStrings Is Nothing Then _SharedStrings = New Localization.LocalizedStrings("ElectricalDesign\rptLineDetailedCalculation_" & Applications.Application.Current.Language)

            Select Case c.Role
                Case Circuit.Roles.Incomer
                    Title = $"{c.Pinakas.ShortName}, Incomer, {_SharedStrings.LocalizedString("TitleBS7671")}"


                Case Circuit.Roles.ExtraIncomer
                    Title = $"{c.Pinakas.ShortName}, Extra Incomer, {_SharedStrings.LocalizedString("TitleBS7671")}"

                Case Else
                    Title = $"{c.Pinakas.ShortName}, Circuit {c.SingleLineNo}, {_SharedStrings.LocalizedString("TitleBS7671")}"

            End Select

            ' Library-cable values default to empty strings so their rows still render, blank,
            ' when no library cable is set.
            Dim tType, tDiameter, tWeight, tmm2, Tct, tImax, TmV_A_m As String

            tType = ""
            tDiameter = ""
            tWeight = ""
            tmm2 = ""
            Tct = ""
            tImax = ""
            TmV_A_m = ""

            If c.Cable.libCable IsNot Nothing Then
                tImax = c.Cable.GetIr_per_cable(c.Cable.libCable).ToString("N1")
                tType = c.Cable.libCable.Type.MaxTemperature.ToString("N0")

                tDiameter = c.Cable.libCable.Diameter.ToString("N1")
                tWeight = c.Cable.libCable.Weight.ToString("N1")
                tmm2 = c.Cable.libCable.mm2.ToString("N1")

                Tct = c.Cable.GetCt(c.Cable.libCable).ToString("N2")
                TmV_A_m = c.Cable.GetmV_A_m(c.Cable.libCable).ToString("N2")

            End If


            Dim pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("LoadData"), pl)

            pl.Add(q(_SharedStrings.LocalizedString("LoadOperationVoltage"), "U", $"{c.Phases.ToString}~{c.Cable.Voltage.ToString("N0")}", "V"))
            pl.Add(q(_SharedStrings.LocalizedString("LoadInstalledPower"), "P<sub>inst</sub>", c.Load.kW.ToString("N2"), "kW"))
            pl.Add(q(_SharedStrings.LocalizedString("LoadSimultaneity"), "η", c.Load.Diversity.ToString("N2"), ""))
            ' Absorbed power is installed power times diversity. Example: 10 kW with diversity 0.8
            ' prints "8.00".
            pl.Add(q(_SharedStrings.LocalizedString("LoadAbsorbedPower"), "P", (c.Load.kW * c.Load.Diversity).ToString("N2"), "kW"))
            pl.Add(q(_SharedStrings.LocalizedString("LoadPowerCoefficient"), _SharedStrings.LocalizedString("cosf"), c.Load.CosF.ToString("N2"), ""))
            pl.Add(q(_SharedStrings.LocalizedString("LoadType"), Nothing, c.Load.LoadTypeName, Nothing))
            ' IIf evaluates both lookups and returns Object, hence ToString; only the label
            ' formula depends on the phase count, while the value is always Ib.
            pl.Add(q(_SharedStrings.LocalizedString("LoadCurrent"), IIf(c.Load.Phases = 1, _SharedStrings.LocalizedString("Equation1"), _SharedStrings.LocalizedString("Equation2")).ToString, c.Cable.Ib.ToString("N1"), "A"))


            ' Harmonic section only for three-phase loads with the check flag set; And evaluates
            ' both operands.
            If c.Cable.Grouping.ThirdHarmonicCheckFlag And c.Load.Phases = 3 Then

                pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
                pcts.Add($"{_SharedStrings.LocalizedString("ReductionFactorsForHarmonicCurrents")} , Table 4Aa", pl)
                pl.Add(q(_SharedStrings.LocalizedString("ThirdHarmonicPercent"), "h", c.Cable.Grouping.ThirdHarmonicPercent.ToString("N0"), "%"))


                ' Chooses only the labels and formulas; Ib_ and Ibn are computed elsewhere. Below
                ' 15 % sizing uses phase current unchanged, from 15 to below 33 it uses Ib/0.86,
                ' from 33 to below 45 the neutral current divided by 0.86, from 45 up the neutral
                ' current. Example: Ib 100 A, h 40 gives Ibn = 100·3·0.4 = 120 A by the printed
                ' formula.
                Select Case c.Cable.Grouping.ThirdHarmonicPercent
                    Case Is < 15
                        pl.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                        pl.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>", c.Cable.Ib_.ToString("N1"), "A"))

                    Case Is < 33
                        pl.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                        pl.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>/0.86", c.Cable.Ib_.ToString("N1"), "A"))

                    Case Is < 45
                        pl.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                        pl.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", c.Cable.Ibn.ToString("N1"), "A"))
                        pl.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>/0.86", c.Cable.Ib_.ToString("N1"), "A"))

                    Case Else
                        pl.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                        pl.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", c.Cable.Ibn.ToString("N1"), "A"))
                        pl.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>", c.Cable.Ib_.ToString("N1"), "A"))

                End Select

            End If


            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("ProtectionDevice"), pl)
            pl.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceNominalCurrent"), "I<sub>n</sub>", c.Cable.I_n.ToString("N0"), "A"))
            ' The inequality row prints Ib, In and Iz in that shape; no comparison is made here.
            pl.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>b</sub> < I<sub>n</sub> < I<sub>z</sub>", $"{c.Cable.Ib.ToString("N1")} < {c.Cable.I_n.ToString("N0")} < {c.Cable.Iz.ToString("N1")}", Nothing))


            ' Throws InvalidCastException for any other grouping type; FillContent filters those
            ' out first.
            Dim GB = CType(c.Cable.Grouping, GroupingBS7671)

            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("CableRoutingFactors"), pl)


            ' The first description line carries the image and the total line count as its span;
            ' later lines carry RowSpanTail and the lines still remaining, of which AddElements
            ' uses only the marker. Example: three lines give D values "3", "2", "1". An empty
            ' description adds no routing rows and no image.
            Dim npl = c.Cable.Grouping.Description

            For i = 0 To npl.Count - 1
                If i = 0 Then
                    pl.Add(q(npl(i), ImageHook, VelmeMex.Imaging.Utils.ImageToBase64(GB.InstallationMethodItemNoImage), npl.Count.ToString))

                Else
                    pl.Add(q(npl(i), RowSpanTail, Nothing, (npl.Count - i).ToString))

                End If

            Next

            ' Each factor row appends the name of the table it came from to its description.
            pl.Add(q($"{_SharedStrings.LocalizedString("AmbientTemperatureCorrectionFactor")} , {c.Cable.Grouping.TableFactorThita}", "C<sub>a</sub>", c.Cable.Grouping.fTheta.ToString("N2"), ""))
            pl.Add(q($"{_SharedStrings.LocalizedString("GroupingCorrectionFactor")} , {c.Cable.Grouping.TableFactorH}", "C<sub>g</sub>", c.Cable.Grouping.fH.ToString("N2"), ""))
            ' Base formula for Iz; method D adds the soil and depth factors below and extends the
            ' formula to match.
            Dim s1 = "I<sub>z</sub>=I<sub>t</sub>·C<sub>a</sub>·C<sub>g</sub>"

            If GB.InstallationMethod = GroupingBS7671.BS7671_InstallationMethod.D Then
                pl.Add(q($"{_SharedStrings.LocalizedString("CorrectionFactorsForSoilResistivity")} ,  Table 4B3", "C<sub>s</sub>", c.Cable.Grouping.fG.ToString("N2"), ""))
                pl.Add(q($"{_SharedStrings.LocalizedString("CorrectionFactorsForDepthOfLaying")} ,  Table 4B4", "C<sub>d</sub>", c.Cable.Grouping.fd.ToString("N2"), ""))
                s1 = "I<sub>z</sub>=I<sub>t</sub>·C<sub>a</sub>·C<sub>g</sub>·C<sub>s</sub>·C<sub>d</sub>"
            End If

            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("CableCrossSectionSizing"), pl)
            pl.Add(q(_SharedStrings.LocalizedString("Cable"), Nothing, c.Cable.Form, Nothing))

            pl.Add(q(_SharedStrings.LocalizedString("MaximumPermissibleConductorTemperature"), "t<sub>p</sub>", c.Cable.Grouping.CableType.MaxTemperature.ToString("N1"), "°C"))
            ' Table name goes in the symbol column with no value or unit, so it is centred across
            ' three columns.
            pl.Add(q(_SharedStrings.LocalizedString("TableCurrentCapacity"), c.Cable.Grouping.TableNameUsedToGetImax, Nothing, Nothing))
            ' Empty when no library cable is set.
            pl.Add(q(_SharedStrings.LocalizedString("TabulatedCurrentRating"), "I<sub>t</sub>", tImax, "A"))
            pl.Add(q(_SharedStrings.LocalizedString("MaxIOp"), s1, c.Cable.Iz.ToString("N1"), "A"))

            pl.Add(q(_SharedStrings.LocalizedString("LossesCable"), "P<sub>loss</sub>", c.Cable.Wpermeter.ToString("N1"), "W/m"))
            pl.Add(q(_SharedStrings.LocalizedString("CableConductorTemperature"), "θ<sub>cu</sub>", c.Cable.ConductorTemperature.ToString("N1"), "°C"))

            pl.Add(q(_SharedStrings.LocalizedString("CableCrossSection"), "D", tDiameter, "mm"))
            pl.Add(q(_SharedStrings.LocalizedString("CableWeight"), "G", tWeight, "kg/km"))

            Dim s2 As String = TryCast(c.Cable.Grouping, GroupingBS7671).NameOfTableVoltageDrop

            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("CableCheckVoltageDrop"), pl)
            ' Empty strings rather than Nothing send this row to the all-present layout, leaving
            ' value and unit cells blank.
            pl.Add(q(_SharedStrings.LocalizedString("TableVoltageDrop"), s2, "", ""))
            pl.Add(q(_SharedStrings.LocalizedString("TabulatedVoltageDrop"), "mV/A/m", TmV_A_m, "mV/A/m"))

            pl.Add(q(_SharedStrings.LocalizedString("CableLength"), "L", c.Cable.Length.ToString("N1"), "m"))
            pl.Add(q($"{_SharedStrings.LocalizedString("CorrectionFactorForOperatingTemperature")} (Appendix 4, Equation 6)", "C<sub>t</sub>", Tct, ""))

            ' Converts the percentage drop to volts. Example: 2.5 % on 400 V gives 2.5·400/100 =
            ' 10 V, printed "10.00".
            Dim dU = c.Cable.DU * c.Cable.Voltage / 100

            ' Only the formula label differs between single- and three-phase; the value is the
            ' same dU.
            If c.Load.Phases = 1 Then
                pl.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = C<sub>t</sub>·(mV/A/m)<sub>1p</sub>·L·I<sub>b</sub>/1000", dU.ToString("N2"), "V"))

            Else
                pl.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = C<sub>t</sub>·(mV/A/m)<sub>3p</sub>·L·I<sub>b</sub>/1000", dU.ToString("N2"), "V"))

            End If

            pl.Add(q(_SharedStrings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", c.Cable.DU.ToString("N2"), "%"))

            pl.Add(q(_SharedStrings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", c.Cable.DUmax.ToString("N2"), "%"))
            pl.Add(q(_SharedStrings.LocalizedString("VotlageDropBeginning"), "ΔUtotal%", c.Cable.DUtotal.ToString("N2"), "%"))


            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("ShortCircuitEndurance"), pl)
            ' Short-circuit current comes from the Pinakas, not the cable.
            pl.Add(q(_SharedStrings.LocalizedString("ShortCircuitRMS"), "Ik", p.Ik_calculated.ToString("N2"), "kA"))
            pl.Add(q(_SharedStrings.LocalizedString("ConductorCrossSection"), "q", tmm2, "mm²"))
            ' k and t are fixed texts, and the minimum cross-section row is printed with an empty
            ' value.
            pl.Add(q(_SharedStrings.LocalizedString("MaterialCoefficientCopperConductors"), "k", "115", "(A·√s)/mm²"))
            pl.Add(q(_SharedStrings.LocalizedString("ShortCircuitPermissibleCutTime"), "t", "5", "s"))
            pl.Add(q(_SharedStrings.LocalizedString("MinimumConductorCrossSection"), "qmin", "", "mm²"))


            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("TrippingCheck"), pl)
            pl.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceCharacteristicCurve"), Nothing, c.Overcurrent, Nothing))
            pl.Add(q(_SharedStrings.LocalizedString("ElectroMagneticProtectionOperationCurrent"), "I<sub>5</sub>", c.I5.ToString("N0"), "A"))
            pl.Add(q($"{_SharedStrings.LocalizedString("MaximumDisconnectionTime")}, Table 41.1", "t<sub>trip,max</sub>", c.Cable.tmax.ToString("N3"), "s"))
            pl.Add(q(_SharedStrings.LocalizedString("CalculatedDisconnectionTime"), "t<sub>trip</sub>", c.Cable.ta.ToString("N3"), "s"))
            ' IIf builds the text even when the condition fails; then the value is an empty string
            ' and the row prints the symbol with a blank value.
            pl.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>5</sub> < I<sub>a</sub>", IIf(c.I5 < c.Cable.Ia, $"{c.I5.ToString("N0")} < {c.Cable.Ia.ToString("N0")}", "").ToString, Nothing))

            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add(_SharedStrings.LocalizedString("EarthFaultData"), pl)
            pl.Add(q(_SharedStrings.LocalizedString("EarthFaultLoopImpedance"), "Z<sub>e</sub>=U<sub>o</sub>/I<sub>k</sub>", p.Ze.ToString("N5"), "Ohms"))
            ' The formula text embeds the per-km impedance and the length. Example: 1.830 Ω/km
            ' over 25.0 m prints "R1=1.830*(25.0/1000)" beside a value of 0.04575.
            pl.Add(q(_SharedStrings.LocalizedString("Circuit_R1_value"), $"R<sub>1</sub>={c.Cable.Z1_Ohms_per_km.ToString("N3")}*({c.Cable.Length.ToString("N1")}/1000)", c.Cable.Z1.ToString("N5"), "Ohms"))
            pl.Add(q(_SharedStrings.LocalizedString("Circuit_R2_value"), $"R<sub>2</sub>={c.Cable.Z2_Ohms_per_km.ToString("N3")}*({c.Cable.Length.ToString("N1")}/1000)", c.Cable.Z2.ToString("N5"), "Ohms"))

            pl.Add(q(_SharedStrings.LocalizedString("EarthLoopImpedance"), "Z<sub>s</sub> = Z<sub>e</sub> + R<sub>1</sub> + R<sub>2</sub>", c.Cable.Zs.ToString("N5"), "Ohms"))
            pl.Add(q(_SharedStrings.LocalizedString("EarthFaultCurrent"), "I<sub>a</sub> = U<sub>o</sub>/Z<sub>s</sub>", c.Cable.Ia.ToString("N1"), "A"))


            pl = New List(Of TSystem.Quaduple(Of String, String, String, String))
            pcts.Add($"{_SharedStrings.LocalizedString("CircuitProtectionConductor")} (cpc)", pl)
            pl.Add(q(_SharedStrings.LocalizedString("Minimum cpc size"), "S<sub>PE,min</sub>=(I<sub>a</sub>*√t<sub>trip</sub>)/k", c.Cable.cpc_min_mm2.ToString("N2"), "mm²"))
            pl.Add(q(_SharedStrings.LocalizedString("Selected cpc size"), "S<sub>PE</sub>", c.Cable.Cpc_mm2.ToString("N1"), "mm²"))

            ' Same pattern as the tripping check: the comparison text appears only when the
            ' selected cpc exceeds the minimum, otherwise the value cell is blank.
            pl.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "S<sub>PE</sub> > S<sub>PE,min</sub>", IIf(c.Cable.Cpc_mm2 > c.Cable.cpc_min_mm2, $"{c.Cable.Cpc_mm2.ToString("N1")} > {c.Cable.cpc_min_mm2.ToString("N1")}", "").ToString, Nothing))


            Return pcts

        End Function

    End Class

End Namespace
