' Builds a report section that prints, for each selected circuit whose cable grouping is exactly
' GroupingHD384, a header table and a detailed calculation table. The circuits come either from a
' list of panels, walked circuit by circuit, or from a direct list of circuits. FillContent walks
' both lists, puts page breaks between circuit blocks and raises a progress event for each panel.
' AddElements renders one circuit by asking the shared GetFeederAnalyticalCalculationDictionary
' for chapters of four-string rows, then picks a cell layout from which of those strings are
' present. Two marker constants let the dictionary pass an installation image and its row span
' through the same string rows.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem

Namespace Reports
    Public Class LineDetailedCalculationHD384
        Inherits Section
        Implements IDeferredProduction, VelmeMex.Electrical.UI.IReportWithPinakesSelection

        ''' <summary>
        ''' Target document; its styles format every table and bookmark, and it is handed to the
        ''' header/footer and section-title templates.
        ''' </summary>
        Private _Doc As Document
        ''' <summary>
        ''' Per-instance localized texts for titles and labels; the resource name carries the
        ''' application language current at construction time.
        ''' </summary>
        Private _Strings As LocalizedStrings
        ''' <summary>
        ''' The project's report settings: logo, footer, date text and office name for the header,
        ''' footer and section title.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        Private _Project As ElectricalProject
        ''' <summary>
        ''' Panels whose circuits are printed in panel mode; filled by the first constructor or by
        ''' SetPinakesSelection.
        ''' </summary>
        Private _listPinakes As New TSystem.ComponentModel.ExtendedList(Of Pinakas)
        ''' <summary>
        ''' Circuits printed in circuit-list mode; filled only by the second constructor, and
        ''' emptied by SetPinakesSelection.
        ''' </summary>
        Private _listCircuits As New TSystem.ComponentModel.ExtendedList(Of Circuit)

        ''' <summary>
        ''' Panel-mode constructor: the given panels are copied into the section's own list, so
        ''' later changes to the caller's list do not change the report. The header and footer are
        ''' not set up here; FillContent sets them up before it adds content.
        ''' </summary>
        Public Sub New(ByVal Document As Document, ByVal project As ElectricalProject, ByVal listPinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New()
            _Strings = New LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", VelmeMex.Applications.Application.Current.Language))
            _Doc = Document
            _Project = project
            _RS = project.ReportSettings
            _listPinakes.AddRange(listPinakes)
            Title = _Strings.LocalizedString("TitleHD384")
            MarginTop = 1.5F
            MarginBottom = 1.4F
        End Sub

        ''' <summary>
        ''' Circuit-list mode constructor: copies the given circuits and sets up the header and
        ''' footer at once, and FillContent sets them up again.
        ''' </summary>
        Public Sub New(ByVal Document As Document, ByVal project As ElectricalProject, ByVal listCircuits As TSystem.ComponentModel.ExtendedList(Of Circuit))
            MyBase.New()
            _Strings = New LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", VelmeMex.Applications.Application.Current.Language))
            _Doc = Document
            _Project = project
            _RS = project.ReportSettings
            Title = _Strings.LocalizedString("TitleHD384")
            MarginTop = 1.5F
            MarginBottom = 1.4F
            _listCircuits.AddRange(listCircuits)
            InitializeHeaderFooter()
        End Sub

        ''' <summary>
        ''' Sets up the project-report header and footer from the report settings and the project
        ''' name, with the page-numbering words passed through SimpleLocalization. FillContent calls
        ''' it on every fill, so changed settings are picked up.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PLString As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim OfString As String = VelmeMex.Applications.SimpleLocalization.L("of", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_Doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _Project.FullName, PLString, OfString)
        End Sub

        ''' <summary>
        ''' Switches the section to panel mode: the circuit list is cleared, so a later FillContent
        ''' prints only the circuits of the selected panels.
        ''' </summary>
        Public Sub SetPinakesSelection(ByVal PinakesSelection As ComponentModel.ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listCircuits.Clear()
            _listPinakes.Clear()
            _listPinakes.AddRange(PinakesSelection)
        End Sub



        ''' <summary>
        ''' Rebuilds the whole content from scratch, so it can run more than once. Panel-mode
        ''' circuits print first, then the direct circuit list. The shared first flag makes sure a
        ''' page break comes only between blocks, never before the first one.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            'Clear content
            Content.Clear()

            InitializeHeaderFooter()

            'Add the project report's section title
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), String.Format("{0} {1}", _RS.Office, _Project.FullName)))


            ' Stays True until a circuit passes the grouping filter. If neither list holds a
            ' matching circuit, the content is only the section title.
            Dim first As Boolean = True
            For Each panel In _listPinakes
                ' IndexOf gives a one-based position for the progress text. If the same panel
                ' appears twice, both passes report the position of its first occurrence.
                Dim index As Integer = _listPinakes.IndexOf(panel) + 1
                Dim count As Integer = _listPinakes.Count()

                ' Raised once per panel, before that panel's circuits are filtered, so panels
                ' without HD384 circuits still advance the progress. Example: the third of five
                ' panels reports "(3/5)" with Total 5 and Done 3.
                RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})", _Strings.LocalizedString("Panel"), panel.ShortName, index, count), count, index)

                For Each c In panel.AllCircuits

                    ' In panel mode each circuit is tested on its own cable grouping, as in
                    ' circuit-list mode. The GetType comparison is exact: a class derived from
                    ' GroupingHD384 does not pass.
                    If c.Cable.Grouping.GetType IsNot GetType(GroupingHD384) Then
                        Continue For
                    End If

                    If Not first Then
                        Content.Add(New PageBreak)
                    End If

                    first = False

                    AddElements(panel, c)

                Next
            Next

            ' Circuit-list mode: each circuit's panel is taken from the circuit itself. The same
            ' exact-type filter on the cable grouping applies here.
            For Each c In _listCircuits

                If c.Cable.Grouping.GetType IsNot GetType(GroupingHD384) Then
                    Continue For
                End If

                If Not first Then
                    Content.Add(New PageBreak)
                End If

                first = False

                AddElements(c.Pinakas, c)

            Next
        End Sub

        ''' <summary>
        ''' Adds one circuit block: a bookmark, a two-column identification table, then a
        ''' four-column calculation table with one full-width header row per chapter. Each row's
        ''' layout depends on which of the row's strings (symbol, value, unit) are present.
        ''' </summary>
        Private Sub AddElements(p As Pinakas, c As Circuit)

            ' Bookmark text combines panel short name, localized line label, single-line number
            ' and the section title, so each circuit gets its own navigation entry.
            Content.Add(New Bookmark(String.Format("{0}, {1}{2} , {3}", p.ShortName, _Strings.LocalizedString("Line"), c.SingleLineNo, Me.Title), _Doc.GetStyle(Style.StyleType.SubHeaderLevel1)))
            ' Two columns in a 25/75 width ratio: a coloured label cell and its value.
            Dim TableHead As New Table(PageNetWidth, New Single() {25, 75})
            TableHead.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
            TableHead.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left


            TableHead.AddCell(_Strings.LocalizedString("Switchboard"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
            TableHead.AddCell(String.Format("{0} ,  {1} ,  {2}", p.ShortName, p.Name, p.WorkingVoltage))

            TableHead.AddCell(_Strings.LocalizedString("Line"), Nothing, Document.ReportTableHeaderColor, -1, Style.VerticalAlignments.Center)
            TableHead.AddCell(String.Format("{0} , {1}", c.SingleLineNo, c.Name))

            Content.Add(TableHead)

            ' Four columns with widths 60/20/10/10: description, symbol, value, unit. A cell
            ' spanning 4 fills a whole row.
            Dim CalcTable As New Table(PageNetWidth, New Single() {60, 20, 10, 10})


            With CalcTable
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                ' Chapters print in the order the dictionary yields them. Each chapter key becomes
                ' a header cell spanning all four columns.
                For Each CalculationSection In GetFeederAnalyticalCalculationDictionary(c)
                    .AddCell(CalculationSection.Key, _Doc.GetStyle("HeaderLarge"), Document.ParentCellColor, -1, Style.VerticalAlignments.Center, 4)
                    For Each Entry In CalculationSection.Value
                        ' Select Case True takes the first case whose condition is True. The two
                        ' marker checks must come before the Nothing checks, because in marker
                        ' rows the B field holds a marker and not a symbol.
                        Select Case True
                            ' First routing row: the description goes in one cell, then the
                            ' decoded image fills the other three columns. D gives the row count
                            ' the image covers; with three grouping descriptions, D is 3 and the
                            ' image covers this row and the next two.
                            Case Entry.B = ImageHook
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                Dim img As Image = New Image(VelmeMex.Imaging.Utils.ImageFromBase64(Entry.C), 3, False, Style.HorizontalAlignments.Center)
                                .AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 3, CInt(Entry.D), 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                            ' The image from the ImageHook row already fills the other three
                            ' columns of this row, so only the description cell is added. The D
                            ' value of a tail row is not read here.
                            Case Entry.B = RowSpanTail
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)

                            ' Row with only a description, such as the size-selection rows of the
                            ' harmonic chapter; it spans all four columns. A row whose value
                            ' string comes out Nothing also ends up here.
                            Case Entry.B Is Nothing AndAlso Entry.C Is Nothing AndAlso Entry.D Is Nothing 'Case without images
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 4)
                            ' Description plus value with no symbol or unit, such as the load
                            ' type; the value spans the three right-hand columns.
                            Case Entry.B Is Nothing AndAlso Entry.D Is Nothing AndAlso Entry.C IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.C, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 3)
                            Case Entry.B Is Nothing AndAlso Entry.C Is Nothing AndAlso Entry.D IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.D, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 3)
                            Case Entry.C Is Nothing AndAlso Entry.D Is Nothing AndAlso Entry.B IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.B, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 3)
                            ' Value and unit with no symbol: the value spans two columns,
                            ' right-aligned, and the unit sits left-aligned in the last column.
                            ' Their shared border is zero, so they read as one figure.
                            Case Entry.B Is Nothing AndAlso Entry.D IsNot Nothing AndAlso Entry.C IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.C, Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.0, 0.05, 0.05, 0.05, 0.05)
                                .AddCell(Entry.D, Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.0, 0.02, 0.05, 0.05, 0.05, 0.05)
                            ' Symbol and unit with no value: the unit spans the last two columns.
                            Case Entry.C Is Nothing AndAlso Entry.B IsNot Nothing AndAlso Entry.D IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.B, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
                                .AddCell(Entry.D, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 2)
                            ' Symbol and value with no unit, such as the condition rows or the
                            ' characteristic curve (whose symbol is an empty string, which is not
                            ' Nothing): the value spans two columns.
                            Case Entry.D Is Nothing AndAlso Entry.C IsNot Nothing AndAlso Entry.B IsNot Nothing
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.B, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
                                .AddCell(Entry.C, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 2)
                            ' All four strings present. Empty strings count as present, so the
                            ' current-capacity table row, with value and unit "", also lands here.
                            Case Else
                                .AddCell(Entry.A, Nothing, Nothing, -1, Style.VerticalAlignments.Center)
                                .AddCell(Entry.B, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
                                .AddCell(Entry.C, Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.0, 0.05, 0.05, 0.05, 0.05)
                                .AddCell(Entry.D, Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.0, 0.02, 0.05, 0.05, 0.05, 0.05)
                        End Select
                    Next
                Next
            End With
            Content.Add(CalcTable)
        End Sub


        ''' <summary>
        ''' Packs four row strings in the order description, symbol, value, unit, which AddElements
        ''' reads as A, B, C and D. Nothing marks an absent part and changes the row layout.
        ''' </summary>
        Private Shared Function q(s1 As String, s2 As String, s3 As String, s4 As String) As Quaduple(Of String, String, String, String)
            Return New Quaduple(Of String, String, String, String)(s1, s2, s3, s4)
        End Function

#Region "Analytical calculation data"
        ''' <summary>
        ''' Localized texts shared by all callers of the shared function. They are created on first
        ''' use, so they keep the language current at that first call.
        ''' </summary>
        Private Shared _SharedStrings As VelmeMex.Localization.LocalizedStrings = Nothing

        ' => Dictionary(Of Category/Fase , List(Of Title , Symbol , Value,unit))
        Public Shared Function GetFeederAnalyticalCalculationDictionary(ByVal c As Circuit, Optional ByRef Title As String = "") As Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))
            Dim panel As Pinakas = c.Pinakas
            Dim chapters As New Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))


            If _SharedStrings Is Nothing Then
                _SharedStrings = New LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", VelmeMex.Applications.Application.Current.Language))
            End If

            Select Case c.Role
                Case Circuit.Roles.Incomer
                    Title = String.Format("{0}, Incomer, {1}", c.Pinakas.ShortName, _SharedStrings.LocalizedString("TitleHD384"))
                Case Circuit.Roles.ExtraIncomer
                    Title = String.Format("{0}, Extra Incomer, {1}", c.Pinakas.ShortName, _SharedStrings.LocalizedString("TitleHD384"))
                Case Else
                    Title = String.Format("{0}, Circuit {1}, {2}", c.Pinakas.ShortName, c.SingleLineNo, _SharedStrings.LocalizedString("TitleHD384"))
            End Select

            ' These cable-library figures stay empty strings when the circuit has no library
            ' cable, and then print as blank values.
            Dim maxcabletemperature As String = ""
            Dim DiamMax As String = ""
            Dim weightmax As String = ""
            Dim Rmax20 As String = ""
            Dim RmaxThita As String = ""
            Dim xmax As String = ""

            Dim Ir_per_kabel As String = ""
            Dim q_As_String As String = ""


            If c.Cable.libCable IsNot Nothing Then


                Ir_per_kabel = String.Format("{0:N1}", c.Cable.GetIr_per_cable(c.Cable.libCable))

                maxcabletemperature = String.Format("{0:N0}", c.Cable.libCable.Type.MaxTemperature)
                DiamMax = String.Format("{0:N1}", c.Cable.libCable.Diameter)
                weightmax = String.Format("{0:N1}", c.Cable.libCable.Weight)
                Rmax20 = String.Format("{0:N3}", c.Cable.GetResistance20_per_km(c.Cable.libCable))
                RmaxThita = String.Format("{0:N3}", c.Cable.GetResistanceThita_per_km(c.Cable.libCable))
                xmax = String.Format("{0:N3}", c.Cable.GetReactance_per_km(c.Cable.libCable))
                q_As_String = String.Format("{0:N1}", c.Cable.libCable.mm2)

            End If

            'ΦΟΡΤΙΟ
            Dim r_LoadData As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("LoadData"), r_LoadData)              'FirstChapterLoadData
            ' The voltage row combines c.Phases and the cable voltage: 3 phases at 400 gives
            ' "3~400".
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadOperationVoltage"), "U", String.Format("{0}~{1:N0}", c.Phases, c.Cable.Voltage), "V"))
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadInstalledPower"), "P<sub>inst</sub>", String.Format("{0:N2}", c.Load.kW), "kW"))
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadSimultaneity"), "η", String.Format("{0:N2}", c.Load.Diversity), ""))
            ' Absorbed power is installed kW times diversity. For example, 10 kW with diversity
            ' 0.8 prints 8.00.
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadAbsorbedPower"), "P", (c.Load.kW * c.Load.Diversity).ToString("N2"), "kW"))
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadPowerCoefficient"), _SharedStrings.LocalizedString("cosf"), String.Format("{0:N2}", c.Load.CosF), ""))
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadType"), Nothing, c.Load.LoadTypeName, Nothing))
            ' IIf evaluates both arguments, so both equation texts are looked up. The single-phase
            ' one is chosen only when the load has exactly one phase.
            r_LoadData.Add(q(_SharedStrings.LocalizedString("LoadCurrent"), IIf(c.Load.Phases = 1, _SharedStrings.LocalizedString("Equation1"), _SharedStrings.LocalizedString("Equation2")).ToString, (c.Cable.Ib.ToString("N1")), "A"))

            'Επιμεληση λόγω τρίτης αρμονικής
            If c.Cable.Grouping.ThirdHarmonicCheckFlag And c.Load.Phases = 3 Then
                Dim Cor_Th_H As New List(Of Quaduple(Of String, String, String, String))
                chapters.Add(String.Format("{0} , Table 4Aa", _SharedStrings.LocalizedString("ReductionFactorsForHarmonicCurrents")), Cor_Th_H)
                Cor_Th_H.Add(q(_SharedStrings.LocalizedString("ThirdHarmonicPercent"), "h", String.Format("{0:N0}", c.Cable.Grouping.ThirdHarmonicPercent), "%"))
                ' The percentage only picks the labels and the formula text. Ib_ and Ibn are read
                ' from the cable already computed. Example: h = 20 fails "< 15" and matches "<
                ' 33", so sizing is on phase current with the /0.86 formula. h = 33 falls to the
                ' "< 45" branch, which sizes on the neutral current.
                Select Case c.Cable.Grouping.ThirdHarmonicPercent
                    Case Is < 15
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>", String.Format("{0:N1}", c.Cable.Ib_), "A"))
                    Case Is < 33
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>/0.86", String.Format("{0:N1}", c.Cable.Ib_), "A"))
                    Case Is < 45
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", String.Format("{0:N1}", c.Cable.Ibn), "A"))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>/0.86", String.Format("{0:N1}", c.Cable.Ib_), "A"))
                    Case Else ' >= 45
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(h/100)", String.Format("{0:N1}", c.Cable.Ibn), "A"))
                        Cor_Th_H.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>", String.Format("{0:N1}", c.Cable.Ib_), "A"))
                End Select
            End If

            Dim r_Protection As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("ProtectionDevice"), r_Protection)                           'SecondChapterProtectionDevice
            r_Protection.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceNominalCurrent"), "I<sub>n</sub>", String.Format("{0:N0}", c.Cable.I_n), "A"))
            ' Lists Ib, In and Iz in the shown format. The row is printed whether or not the
            ' inequality holds.
            r_Protection.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>b</sub> < I<sub>n</sub> < I<sub>z</sub>", String.Format("{0:N1} < {1:N0} < {2:N1}", c.Cable.Ib, c.Cable.I_n, c.Cable.Iz), Nothing))


            Dim r_Routing As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("CableRoutingFactors"), r_Routing)                                'CableRoutingFactors

            ' Each grouping description line becomes one routing row. The first row carries the
            ' installation image as Base64 and the total line count. Each later row carries the
            ' tail marker and the number of lines left: with three lines, D is "3", "2", "1".
            Dim Titles = c.Cable.Grouping.Description
            For i As Integer = 0 To Titles.Count - 1
                If i = 0 Then
                    r_Routing.Add(q(Titles(i), ImageHook, VelmeMex.Imaging.Utils.ImageToBase64(c.Cable.Grouping.InstallationTypeImage), Titles.Count.ToString))
                Else
                    r_Routing.Add(q(Titles(i), RowSpanTail, Nothing, (Titles.Count - i).ToString))
                End If
            Next
            r_Routing.Add(q(String.Format("{0} , {1}", _SharedStrings.LocalizedString("AmbientTemperatureCorrectionFactor"), c.Cable.Grouping.TableFactorThita), "f<sub>θ</sub>", String.Format("{0:N2}", c.Cable.Grouping.fTheta), ""))
            r_Routing.Add(q(String.Format("{0} , {1}", _SharedStrings.LocalizedString("GroupingCorrectionFactor"), c.Cable.Grouping.TableFactorH), "f<sub>H</sub>", String.Format("{0:N2}", c.Cable.Grouping.fH), ""))

            ' Formula label for Iz. It gains the fg factor only for ground installations, to match
            ' the extra soil-resistivity row added below.
            Dim Eiz As String = "I<sub>z</sub>=I<sub>r</sub>·f<sub>θ</sub>·f<sub>H</sub>"

            If c.Cable.Grouping.GetGroupingType = GroupingTypes.Ground Then
                r_Routing.Add(q(String.Format("{0} ,  Πίνακας 52-Κ3", _SharedStrings.LocalizedString("CorrectionFactorsForSoilResistivity")), "f<sub>g</sub>", String.Format("{0:N2}", c.Cable.Grouping.fG), ""))
                Eiz = "I<sub>z</sub>=I<sub>r</sub>·f<sub>θ</sub>·f<sub>H</sub>·f<sub>g</sub>"
            End If

            Dim r_CrossSection As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("CableCrossSectionSizing"), r_CrossSection)   '=> Chapter = CrossSectionSizing
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("Cable"), Nothing, c.Cable.Form, Nothing))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("InsulationAndConductor"), Nothing, c.Cable.Grouping.InsulationAndConductor, Nothing))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cond,max</sub>", String.Format("{0:N1}", c.Cable.Grouping.CableType.MaxTemperature), "°C"))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("TableCurrentCapacity"), c.Cable.Grouping.TableNameUsedToGetImax, "", ""))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("TabulatedCurrentRating"), "I<sub>r</sub>", Ir_per_kabel, "A"))
            ' Prints the cable's Iz as computed elsewhere; the label formula is not evaluated
            ' here.
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("MaxIOp"), Eiz, c.Cable.Iz.ToString("N1"), "A"))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("LossesCable"), "P<sub>loss</sub>", String.Format("{0:N1}", c.Cable.Wpermeter), "W/m"))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("CableConductorTemperature"), "θ<sub>cu</sub>", String.Format("{0:N1}", c.Cable.ConductorTemperature), "°C"))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("CableCrossSection"), "D", DiamMax, "mm"))
            r_CrossSection.Add(q(_SharedStrings.LocalizedString("CableWeight"), "G", weightmax, "kg/km"))


            ' Voltage-drop chapter. Resistances and reactance come from the cable library and stay
            ' blank without one. The corrected resistance label carries the library cable's
            ' maximum temperature.
            Dim r_VoltageDrop As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("CableCheckVoltageDrop"), r_VoltageDrop)                           'FifthChapterVoltageDrop
            r_VoltageDrop.Add(q(String.Format("{0} 20°C (IEC 60502-1)", _SharedStrings.LocalizedString("DirectCurrentResistanceAt")), "R20", Rmax20, "Ohm/km"))
            r_VoltageDrop.Add(q(String.Format("{0} {1}°C", _SharedStrings.LocalizedString("DirectCurrentResistanceCorrectedAt"), maxcabletemperature), "R", RmaxThita, "Ohm/km"))
            r_VoltageDrop.Add(q(String.Format("{0} (IEC 60502-1)", _SharedStrings.LocalizedString("CableInductiveReactance")), "X", xmax, "Ohm/km"))
            r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CableLength"), "L", String.Format("{0:N1}", c.Cable.Length), "m"))
            r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CableImpedance"), _SharedStrings.LocalizedString("Equation3"), String.Format("{0:N3}", c.Cable.Z), "Ohm"))
            ' ΔU is computed here from Ib and Z and uses the same factor its label shows. Example:
            ' Ib = 10 A and Z = 0.5 Ω give 10.00 V on a single-phase load and 8.66 V otherwise.
            ' The percentage rows below show the cable's own DU values, not this figure.
            If c.Load.Phases = 1 Then
                r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = 2·I<sub>b</sub>·Z", (2 * c.Cable.Ib * c.Cable.Z).ToString("N2"), "V"))
            Else
                r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = 1.732·I<sub>b</sub>·Z", (1.732 * c.Cable.Ib * c.Cable.Z).ToString("N2"), "V"))
            End If
            r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", String.Format("{0:N2}", c.Cable.DU), "%"))
            r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", String.Format("{0:N2}", c.Cable.DUmax), "%"))
            r_VoltageDrop.Add(q(_SharedStrings.LocalizedString("VotlageDropBeginning"), "ΔUtotal", String.Format("{0:N2}", c.Cable.DUtotal), "%"))

            Dim r_ShortCircuit As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("ShortCircuitEndurance"), r_ShortCircuit)                       'SixthChapterShortCircuitEndurance
            ' The short-circuit current is the panel's computed Ik, formatted in kA, so every
            ' circuit of one panel shows the same figure.
            r_ShortCircuit.Add(q(_SharedStrings.LocalizedString("ShortCircuitRMS"), "Ik", (String.Format("{0:N2}", panel.Ik_calculated)), "kA"))
            r_ShortCircuit.Add(q(_SharedStrings.LocalizedString("ConductorCrossSection"), "q", q_As_String, "mm²"))

            ' These three rows carry fixed texts; the minimum cross-section value is left as an
            ' empty string.
            r_ShortCircuit.Add(q(_SharedStrings.LocalizedString("MaterialCoefficientCopperConductors"), "k", "115", "A/mm²"))
            r_ShortCircuit.Add(q(_SharedStrings.LocalizedString("ShortCircuitPermissibleCutTime"), "t", "5", "s"))
            r_ShortCircuit.Add(q(_SharedStrings.LocalizedString("MinimumConductorCrossSection"), "qmin", "", "mm²"))

            Dim r_Tripping As New List(Of TSystem.Quaduple(Of String, String, String, String))
            chapters.Add(_SharedStrings.LocalizedString("TrippingCheck"), r_Tripping)                                          'EightchChapterTrippingCheck
            r_Tripping.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceCharacteristicCurve"), "", c.Overcurrent, Nothing))
            r_Tripping.Add(q(_SharedStrings.LocalizedString("ElectroMagneticProtectionOperationCurrent"), "I<sub>5</sub>", String.Format("{0:N0}", c.I5), "A"))
            ' Source impedance is the panel's r with five decimals, so small values still show.
            r_Tripping.Add(q(_SharedStrings.LocalizedString("SourceImpedance"), "r = U/I<sub>k</sub>", String.Format("{0:N5}", panel.r), "Ohm"))
            r_Tripping.Add(q(_SharedStrings.LocalizedString("ShortCircuitCurrentAtTheEndOfTheLine"), "Io = U/(r+Z)", String.Format("{0:N0}", c.Io), "A"))
            ' The values are printed only when I5 is below Io. Otherwise the value is an empty
            ' string, and the row falls to the layout for a symbol and value with no unit.
            r_Tripping.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>5</sub> < I<sub>o</sub>", IIf(c.I5 < c.Io, String.Concat(c.I5.ToString("N0"), " < ", c.Io.ToString("N0")), "").ToString, Nothing))

            Return chapters
        End Function

        ''' <summary>
        ''' Marker placed in a row's symbol slot to tell AddElements that the value slot holds a
        ''' Base64 image. It must not equal any real symbol text.
        ''' </summary>
        Public Const ImageHook As String = "GroupingInstallationMethodItemNoNameImagePath"
        ''' <summary>
        ''' Marker for routing rows that sit beside the image of an earlier ImageHook row, so that
        ''' only their description cell is drawn.
        ''' </summary>
        Public Const RowSpanTail As String = "GroupingInstallationMethodItemNoNameRowSpanRemainingValue"

#End Region

        ''' <summary>
        ''' Progress event for deferred production: status text, total panel count and the one-based
        ''' position of the current panel.
        ''' </summary>
        Public Event FillStatusChanged(Status As String, Total As Integer, Done As Integer) Implements IDeferredProduction.FillStatusChanged

    End Class


End Namespace
