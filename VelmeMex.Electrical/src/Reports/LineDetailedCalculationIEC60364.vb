' Builds a report section that prints a detailed cable sizing calculation for each selected
' electrical circuit whose cable grouping is the IEC 60364 kind. Each circuit gets a bookmark, a
' small identification table and then a four-column table of labelled values. The constructors and
' SetPinakesSelection only record which panels or circuits to print. Nothing is rendered until
' FillContent runs: it walks every panel's circuits, then the explicitly given circuits, and calls
' AddElements for each one. AddElements takes its rows from the shared
' GetFeederAnalyticalCalculationDictionary, which groups label/symbol/value/unit quadruples under
' localized section titles and can also be called on its own for a single circuit. The two marker
' constants link the two methods: the builder tags the installation-method rows with them, and
' AddElements turns those rows into an image cell that spans several rows.
Imports VelmeMex
Imports VelmeMex.TSystem

Namespace Reports
''' <summary>
''' A deferred-production section: its content is built in FillContent rather than in a constructor,
''' so the document can build it later and show progress through FillStatusChanged.
''' </summary>
Public Class LineDetailedCalculationIEC60364 : Inherits Documents.Section : Implements Documents.IDeferredProduction, UI.IReportWithPinakesSelection

    Private _Doc As Documents.Document
    Private _Strings As VelmeMex.Localization.LocalizedStrings
    Private _RS As VelmeMex.Reports.Settings
    Private _Project As Electrical.ElectricalProject
    ''' <summary>
    ''' Panels to report; every circuit of each panel is printed. FillContent handles this list
    ''' before _listCircuits, and both lists may be filled at once.
    ''' </summary>
    Private _listPinakes As New TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas)
    ''' <summary>
    ''' Individual circuits to report, each printed under its own circuit's panel.
    ''' SetPinakesSelection empties this list.
    ''' </summary>
    Private _listCircuits As New TSystem.ComponentModel.ExtendedList(Of Elements.Circuit)

    ''' <summary>
    ''' Fires while the content is filled in, once per panel
    ''' </summary>
    Public Event FillStatusChanged(ByVal obj As System.String, ByVal total As System.Int32, ByVal done As System.Int32) Implements Documents.IDeferredProduction.FillStatusChanged

    ''' <summary>
    ''' Panel-based constructor. It loads the localized strings for the current application
    ''' language, copies the panel list and sets the title. Under the ELOT 60364 standard it
    ''' replaces every "IEC" in the title. It also builds the header and footer here.
    ''' </summary>
    Public Sub New(Document As Documents.Document, project As ElectricalProject, listPinakes As TSystem.ComponentModel.ExtendedList(Of Elements.Pinakas))

        MyBase.New("")
        _Strings = New VelmeMex.Localization.LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", Applications.Application.Current.Language))

        _Doc = Document
        _Project = project
        _RS = project.ReportSettings
        _listPinakes.AddRange(listPinakes)
        Title = _Strings.LocalizedString("TitleIEC60364")
        If project.ElectricalSettings.Standard = ElectricalStandard.ELOT60364 Then Title = Title.Replace("IEC", "ΕΛΟΤ")
        MarginTop = 1.5
        MarginBottom = 1.4
        InitializeHeaderFooter()

    End Sub

    ''' <summary>
    ''' Circuit-based constructor. It differs from the panel one in that it replaces only the text
    ''' "IEC 60364" in the title and does not build the header and footer. FillContent builds them
    ''' anyway before adding any content.
    ''' </summary>
    Public Sub New(Document As Documents.Document, project As ElectricalProject, listCircuits As TSystem.ComponentModel.ExtendedList(Of Elements.Circuit))

        MyBase.New("")
        _Strings = New VelmeMex.Localization.LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", Applications.Application.Current.Language))

        _Doc = Document
        _Project = project
        _RS = project.ReportSettings
        _listCircuits.AddRange(listCircuits)
        Title = _Strings.LocalizedString("TitleIEC60364")
        If project.ElectricalSettings.Standard = ElectricalStandard.ELOT60364 Then Title = Title.Replace("IEC 60364", "ΕΛΟΤ 60364")
        MarginTop = 1.5
        MarginBottom = 1.4

    End Sub

    ''' <summary>
    ''' Passes the report settings' header logo, footer, date text, the project's full name and the
    ''' localized words for "Page" and "of" to the base-class helper that sets up the running header
    ''' and footer.
    ''' </summary>
    Sub InitializeHeaderFooter()
        Dim Page As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim _of As String = Applications.SimpleLocalization.L("of", "από")
        InitializeHeaderFooterForProjectReport(_Doc, New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _Project.FullName, Page, _of)
    End Sub

    ''' <summary>
    ''' Switches the report to panel mode. The circuit list is cleared, so only the circuits of the
    ''' newly selected panels are printed on the next FillContent.
    ''' </summary>
    Public Sub SetPinakesSelection(PinakesSelection As TSystem.ComponentModel.ExtendedList(Of Electrical.Elements.Pinakas)) Implements Electrical.UI.IReportWithPinakesSelection.SetPinakesSelection
        _listCircuits.Clear()
        _listPinakes.Clear()
        _listPinakes.AddRange(PinakesSelection)
    End Sub

    ''' <summary>
    ''' Clearing Content first lets this run again after a selection change without duplicating
    ''' pages. The header and footer are rebuilt here because the circuit constructor skips that
    ''' step.
    ''' </summary>
    Sub FillContent() Implements Documents.IDeferredProduction.FillContent

        Content.Clear()
        InitializeHeaderFooter()
        'Add title
        Content.Add(Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), String.Format("{0} {1}", _RS.Office, _Project.FullName)))
        ' FirstCall is shared by both loops, so a page break goes between every pair of printed
        ' circuits, whichever list they come from, and never before the first one.
        Dim FirstCall = True
        For Each P In _listPinakes
            ' IndexOf returns the first match, so a panel that appears twice in the list reports
            ' the same position both times. Example: the second of 4 panels raises
            ' FillStatusChanged with total 4 and done 2.
            Dim i As Integer = _listPinakes.IndexOf(P) + 1
            Dim etot As Integer = _listPinakes.Count
            RaiseEvent FillStatusChanged(String.Format("{0}: {1} ({2}/{3})",
                                                       {_Strings.LocalizedString("Panel"), P.ShortName, i, etot}),
                                         etot, i) 'Raise Progress Event
            For Each c As Electrical.Elements.Circuit In P.AllCircuits

                ' This is an exact type comparison, so groupings of any other type, subclasses
                ' included, are skipped. AddElements relies on this filter, because the builder
                ' casts the grouping to GroupingIEC60364 and would fail for other grouping kinds.
                If Not (c.Cable.Grouping.GetType = GetType(Elements.GroupingIEC60364)) Then Continue For
                If Not FirstCall Then Content.Add(New Documents.PageBreak)
                FirstCall = False
                AddElements(P, c)

            Next
        Next
        ' Explicit circuits carry no panel of their own in the list, so each is printed under
        ' c.Pinakas. No progress event is raised for these circuits.
        For Each c As Electrical.Elements.Circuit In _listCircuits
            If Not (c.Cable.Grouping.GetType = GetType(Elements.GroupingIEC60364)) Then Continue For
            If Not FirstCall Then Content.Add(New Documents.PageBreak)
            FirstCall = False
            AddElements(c.Pinakas, c)
        Next
    End Sub

    ''' <summary>
    ''' Renders one circuit. A heading-3 bookmark titled "panel, Line number, report title" comes
    ''' first. Next is a two-column table of panel and line identity, then the calculation table
    ''' built from the dictionary's sections in the order they are enumerated.
    ''' </summary>
    Private Sub AddElements(p As Elements.Pinakas, c As Elements.Circuit)

        Content.Add(New Documents.Bookmark(String.Format("{0}, {1}{2} , {3}",
                                                         {p.ShortName,
                                                          _Strings.LocalizedString("Line"), c.SingleLineNo,
                                                          Title}), _Doc.GetStyle(Documents.Style.StyleType.isHeading3)))
        '======================================================0
        'Πίνακας Γραμμής
        '=======================================================
        Dim DataTable As New Documents.Table(PageNetWidth, {25, 75})
        DataTable.Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
        DataTable.Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
        DataTable.AddCell(_Strings.LocalizedString("Switchboard"), Nothing, Documents.Document.ReportTableHeaderColor)
        ' Panel short name, name and working voltage are joined into one cell, so changing the
        ' separators only changes the printed text.
        DataTable.AddCell(p.ShortName & " ,  " & p.Name & " ,  " & p.WorkingVoltage)
        DataTable.AddCell(_Strings.LocalizedString("Line"), Nothing, Documents.Document.ReportTableHeaderColor)
        DataTable.AddCell(c.SingleLineNo & " , " & c.Name)
        Content.Add(DataTable)

        '======================================================
        'Πίνακας Αναλυτικού Υπολογισμού Διανομής Ρευμάτων
        '======================================================
        DataTable = New Documents.Table(PageNetWidth, {60, 20, 10, 10})

        ' The four columns are 60/20/10/10 of the page width: label, symbol, value and unit. Every
        ' row must fill exactly four columns, or the following rows shift.
        With DataTable
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            For Each kv In GetFeederAnalyticalCalculationDictionary(c)
                ' The section title is a shaded header cell spanning all four columns.
                .AddCell(kv.Key, _Doc.GetStyle("HeaderLarge"), Documents.Document.ParentCellColor, , , 4)
                For Each item In kv.Value
                    ' For ordinary rows, B holds the symbol, C the value and D the unit, as
                    ' produced by GetFeederAnalyticalCalculationDictionary. Two marker values in B
                    ' switch to image handling instead.
                    Select Case item.B
                        Case ImageHook
                            .AddCell(item.A)
                            ' The image comes back from the Base64 text the builder stored in C.
                            ' It is created with 3 and the annotation count from D, so it covers
                            ' the remaining three columns across the first row and the following
                            ' annotation rows.
                            Dim Image As New Documents.Image(Imaging.Utils.ImageFromBase64(item.C), 3, False, Documents.Style.HorizontalAlignments.Center)
                            .AddCell(New Documents.Table.Cell(Image, Nothing, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Center, 3, CInt(item.D)))
                        ' Rows tagged with RowSpanTail add only their label, because the image
                        ' cell from the first annotation row already occupies their other three
                        ' columns.
                        Case RowSpanTail
                            .AddCell(item.A)
                        Case Else
                            ' Select Case True takes the first case whose condition holds, so the
                            ' order of these null patterns matters. Each pattern fills the three
                            ' columns after the label in a different way. An empty string counts
                            ' as present here, because only Nothing is tested.
                            Select Case True
                                Case item.B Is Nothing AndAlso item.C Is Nothing AndAlso item.D Is Nothing
                                    ' A label with nothing else set spans all four columns.
                                    .AddCell(item.A, , , , , 4)
                                Case item.B Is Nothing AndAlso item.D Is Nothing AndAlso item.C IsNot Nothing
                                    .AddCell(item.A)
                                    .AddCell(item.C, , , Documents.Style.HorizontalAlignments.Center, , 3)
                                Case item.B Is Nothing AndAlso item.C Is Nothing AndAlso item.D IsNot Nothing
                                    .AddCell(item.A)
                                    .AddCell(item.D, , , Documents.Style.HorizontalAlignments.Center, , 3)
                                Case item.C Is Nothing AndAlso item.D Is Nothing AndAlso item.B IsNot Nothing
                                    .AddCell(item.A)
                                    .AddCell(item.B, , , Documents.Style.HorizontalAlignments.Center, , 3)
                                ' With a value and a unit but no symbol, the value is
                                ' right-aligned across the symbol and value columns and the unit
                                ' is left-aligned in the last column, so the two read together.
                                Case item.B Is Nothing AndAlso item.D IsNot Nothing AndAlso item.C IsNot Nothing
                                    Const W2 As Single = 0 ' gap
                                    .AddCell(item.A)
                                    .AddCell(item.C, , , Documents.Style.HorizontalAlignments.Right, , 2, , , , , W2)
                                    .AddCell(item.D, , , Documents.Style.HorizontalAlignments.Left, , 1, , , , W2)
                                Case item.C Is Nothing AndAlso item.B IsNot Nothing AndAlso item.D IsNot Nothing
                                    .AddCell(item.A)
                                    .AddCell(item.B, , , Documents.Style.HorizontalAlignments.Center, , 1)
                                    .AddCell(item.D, , , Documents.Style.HorizontalAlignments.Center, , 2)
                                Case item.D Is Nothing AndAlso item.C IsNot Nothing AndAlso item.B IsNot Nothing
                                    .AddCell(item.A)
                                    .AddCell(item.B, , , Documents.Style.HorizontalAlignments.Center, , 1)
                                    .AddCell(item.C, , , Documents.Style.HorizontalAlignments.Center, , 2)
                                ' All four parts are present, the usual case. Example: the load
                                ' current row prints its label, the formula text centred, then a
                                ' value such as "12.3" right-aligned next to "A" left-aligned.
                                Case Else

                                    Const W As Single = 0 ' gap
                                    .AddCell(item.A)
                                    .AddCell(item.B, , , Documents.Style.HorizontalAlignments.Center)
                                    .AddCell(item.C, , , Documents.Style.HorizontalAlignments.Right, , 1, , , , , W)
                                    .AddCell(item.D, , , Documents.Style.HorizontalAlignments.Left, , 1, , , , W)
                            End Select

                    End Select
                Next
            Next

        End With
        Content.Add(DataTable)
    End Sub

    ''' <summary>
    ''' Marker values placed in a row's B slot. ImageHook marks the first installation-method row,
    ''' whose C holds a Base64 image and whose D holds the row count. RowSpanTail marks the rows
    ''' that image spans. They are public so that other consumers of the dictionary can recognise
    ''' them.
    ''' </summary>
    Public Const ImageHook As String = "GroupingInstallationMethodItemNoNameImagePath"
    Public Const RowSpanTail As String = "GroupingInstallationMethodItemNoNameRowSpanRemainingValue"
    ''' <summary>
    ''' Created on the first call to the builder and then reused by every later call, so it keeps
    ''' the language that was current at that first call.
    ''' </summary>
    Private Shared _SharedStrings As Localization.LocalizedStrings = Nothing

    ''' <summary>
    ''' Shorthand for creating one table row as a label/symbol/value/unit quadruple.
    ''' </summary>
    Private Shared Function q(s1 As String, s2 As String, s3 As String, s4 As String) As Quaduple(Of String, String, String, String)
        Return New Quaduple(Of String, String, String, String)(s1, s2, s3, s4)
    End Function

    ''' <summary>
    ''' Returns sections keyed by localized title, in this order: load, harmonics (only for
    ''' three-phase loads with the third-harmonic check on), protection, routing factors, cable
    ''' sizing, voltage drop, short-circuit withstand and tripping check. Values are preformatted
    ''' strings. Title is also set to a "panel, role or circuit number, report title" string for
    ''' callers that want one. Two sections with the same localized title would make Add throw.
    ''' </summary>
    Public Shared Function GetFeederAnalyticalCalculationDictionary(c As Elements.Circuit, Optional ByRef Title As String = "") As Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))

        Dim P As Elements.Pinakas = c.Pinakas
        Dim dic As New Dictionary(Of String, List(Of Quaduple(Of String, String, String, String)))
        If _SharedStrings Is Nothing Then _SharedStrings = New VelmeMex.Localization.LocalizedStrings(String.Format("ElectricalDesign\rptLineDetailedCalculation_{0}", Applications.Application.Current.Language))

        Select Case c.Role
            Case Elements.Circuit.Roles.Incomer
                Title = String.Format("{0}, Incomer, {1}", c.Pinakas.ShortName, _SharedStrings.LocalizedString("TitleIEC60364"))
            Case Elements.Circuit.Roles.ExtraIncomer
                Title = String.Format("{0}, Extra Incomer, {1}", c.Pinakas.ShortName, _SharedStrings.LocalizedString("TitleIEC60364"))
            Case Else
                Title = String.Format("{0}, Circuit {1}, {2}", c.Pinakas.ShortName, c.SingleLineNo, _SharedStrings.LocalizedString("TitleIEC60364"))
        End Select

        ' An incomer takes its power factor from its panel; every other role uses its load's
        ' value.
        Dim cosf As Double = If(c.Role = Elements.Circuit.Roles.Incomer, c.Pinakas.cosf, c.Load.CosF)
        Dim Tep_Type_MaxTemperature As String = ""
        Dim Diameter As String = ""
        Dim Weight As String = ""
        Dim R20 As String = ""
        Dim Rtheta As String = ""
        Dim X As String = ""
        Dim Save_name_Cable As String = ""
        Dim mm2 As String = ""
        Dim Ir As String = ""
        ' Without a library cable, these library-derived values stay blank, so their rows print
        ' empty instead of failing.
        If c.Cable.libCable IsNot Nothing Then
            Ir = c.Cable.GetIr_per_cable(c.Cable.libCable).ToString("N1")
            Tep_Type_MaxTemperature = c.Cable.libCable.Type.MaxTemperature.ToString("N0")
            Diameter = c.Cable.libCable.Diameter.ToString("N1")
            Weight = c.Cable.libCable.Weight.ToString("N1")
            R20 = c.Cable.GetResistance20_per_km(c.Cable.libCable).ToString("N3")
            Rtheta = c.Cable.GetResistanceThita_per_km(c.Cable.libCable).ToString("N3")
            X = c.Cable.GetReactance_per_km(c.Cable.libCable).ToString("N3")
            Save_name_Cable = c.Cable.libCable.AtheNO
            mm2 = c.Cable.libCable.mm2.ToString("N1")
        End If
        '------------------------------------------------------
        'Φορτίο
        '------------------------------------------------------
        Dim lst As New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("LoadData"), lst)
        ' The voltage appears as phases, a tilde and the whole-volt cable voltage, for example
        ' "3~400".
        lst.Add(q(_SharedStrings.LocalizedString("LoadOperationVoltage"), "U", String.Concat(c.Phases.ToString, "~", c.Cable.Voltage.ToString("N0")), "V"))
        lst.Add(q(_SharedStrings.LocalizedString("LoadInstalledPower"), "P<sub>inst</sub>", c.Load.kW.ToString("N2"), "kW"))
        lst.Add(q(_SharedStrings.LocalizedString("LoadSimultaneity"), "η", c.Load.Diversity.ToString("N2"), ""))
        ' Absorbed power is the installed power times the simultaneity factor, for example 10 kW ×
        ' 0.80 gives "8.00".
        lst.Add(q(_SharedStrings.LocalizedString("LoadAbsorbedPower"), "P", (c.Load.kW * c.Load.Diversity).ToString("N2"), "kW"))
        lst.Add(q(_SharedStrings.LocalizedString("LoadPowerCoefficient"), _SharedStrings.LocalizedString("cosf"), String.Format("{0:N2}", cosf), ""))
        lst.Add(q(_SharedStrings.LocalizedString("LoadType"), Nothing, c.Load.LoadTypeName, Nothing))
        lst.Add(q(_SharedStrings.LocalizedString("LoadCurrent"), IIf(c.Load.Phases = 1, _SharedStrings.LocalizedString("Equation1"), _SharedStrings.LocalizedString("Equation2")).ToString, c.Cable.Ib.ToString("N1"), "A"))
        ' Only shown for three-phase loads with the third-harmonic check enabled. The band chosen
        ' for the percentage picks the formula text. The current values themselves (Ib_, Ibn) come
        ' already computed from the cable.
        If c.Cable.Grouping.ThirdHarmonicCheckFlag And c.Load.Phases = 3 Then
            '------------------------------------------------------
            'ΑΡΜΟΝΙΚΕΣ
            '------------------------------------------------------
            lst = New List(Of Quaduple(Of String, String, String, String))
            dic.Add(_SharedStrings.LocalizedString("ReductionFactorsForHarmonicCurrents") & " , Table E.52.1", lst)
            lst.Add(q(_SharedStrings.LocalizedString("ThirdHarmonicPercent"), "k<sub>III</sub>", c.Cable.Grouping.ThirdHarmonicPercent.ToString("N0"), "%"))
            ' Bands are checked in order. For example, 20% falls in the "< 33" band: sizing is on
            ' phase current and the row shows I'b = Ib/0.86. At 40% sizing moves to the neutral
            ' current, and from 45% upward the neutral current is used undivided.
            Select Case c.Cable.Grouping.ThirdHarmonicPercent
                Case Is < 15.0#
                    lst.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                    lst.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>", c.Cable.Ib_.ToString("N1"), "A"))
                Case Is < 33.0#
                    lst.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("PhaseCurrent"), Nothing, Nothing))
                    lst.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>b</sub>/0.86", c.Cable.Ib_.ToString("N1"), "A"))
                Case Is < 45.0#
                    lst.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                    lst.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(k<sub>III</sub>/100)", c.Cable.Ibn.ToString("N1"), "A"))
                    lst.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>/0.86", c.Cable.Ib_.ToString("N1"), "A"))
                Case Else
                    lst.Add(q(_SharedStrings.LocalizedString("SizeSelectionOn"), _SharedStrings.LocalizedString("NeutralCurrent"), Nothing, Nothing))
                    lst.Add(q(_SharedStrings.LocalizedString("NeutralCurrent"), "I<sub>bn</sub> = I<sub>b</sub>·3·(k<sub>III</sub>/100)", c.Cable.Ibn.ToString("N1"), "A"))
                    lst.Add(q(_SharedStrings.LocalizedString("CurrentInAccount"), "I'<sub>b</sub> = I<sub>bn</sub>", c.Cable.Ib_.ToString("N1"), "A"))
            End Select

        End If
        '------------------------------------------------------
        'Προστασία
        '------------------------------------------------------
        lst = New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("ProtectionDevice"), lst)
        lst.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceNominalCurrent"), "I<sub>n</sub>", c.Cable.I_n.ToString("N0"), "A"))
        ' Uses the same condition as the harmonic section, so the basic condition quotes I'b
        ' exactly when that section was printed. The values are only formatted and placed side by
        ' side here; the inequality is not checked.
        If c.Cable.Grouping.ThirdHarmonicCheckFlag And c.Load.Phases = 3 Then
            lst.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I'<sub>b</sub> < I<sub>n</sub> < I<sub>z</sub>", c.Cable.Ib_.ToString("N1") & " < " & c.Cable.I_n.ToString("N0") & " < " & c.Cable.Iz.ToString("N1"), Nothing))
        Else
            lst.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>b</sub> < I<sub>n</sub> < I<sub>z</sub>", c.Cable.Ib.ToString("N1") & " < " & c.Cable.I_n.ToString("N0") & " < " & c.Cable.Iz.ToString("N1"), Nothing))
        End If
        '------------------------------------------------------
        'Διορθωτικοί Συντελεστές
        '------------------------------------------------------
        lst = New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("CableRoutingFactors"), lst)
        ' The grouping's description lines become the routing rows. The first row carries the
        ' installation-method image and the total line count, and each later row carries the
        ' number of lines left. For 3 lines the D values are "3", "2" and "1", and AddElements
        ' uses only the first. With no lines, no image row is added.
        Dim annotations = c.Cable.Grouping.Description
        Dim grp = CType(c.Cable.Grouping, Elements.GroupingIEC60364)
        For i As Integer = 0 To annotations.Count - 1
            If i = 0 Then
                lst.Add(q(annotations(i), ImageHook, Imaging.Utils.ImageToBase64(grp.InstallationMethodItemNoImage), annotations.Count.ToString))
            Else
                lst.Add(q(annotations(i), RowSpanTail, Nothing, (annotations.Count - i).ToString))
            End If
        Next

        lst.Add(q(_SharedStrings.LocalizedString("AmbientTemperatureCorrectionFactor") & " , " & c.Cable.Grouping.TableFactorThita, "k<sub>1</sub>", c.Cable.Grouping.fTheta.ToString("N2"), ""))
        lst.Add(q(_SharedStrings.LocalizedString("GroupingCorrectionFactor") & " , " & c.Cable.Grouping.TableFactorH, "k<sub>2</sub>", c.Cable.Grouping.fH.ToString("N2"), ""))

        '------------------------------------------------------
        'Διατομή Καλωδίου
        '------------------------------------------------------
        lst = New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("CableCrossSectionSizing"), lst)
        lst.Add(q(_SharedStrings.LocalizedString("Cable"), Nothing, c.Cable.Form, Nothing))
        lst.Add(q(_SharedStrings.LocalizedString("MaximumPermissibleConductorTemperature"), "θ<sub>cond,max</sub>", c.Cable.Grouping.CableType.MaxTemperature.ToString("N1"), "°C"))
        ' The table name sits in the symbol slot, with blank value and unit strings, which
        ' AddElements treats as present and prints as empty cells.
        lst.Add(q(_SharedStrings.LocalizedString("TableCurrentCapacity"), c.Cable.Grouping.TableNameUsedToGetImax, "", ""))
        lst.Add(q(_SharedStrings.LocalizedString("TabulatedCurrentRating"), "I<sub>r</sub>", Ir, "A"))
        lst.Add(q(_SharedStrings.LocalizedString("MaxIOp"), "I<sub>z</sub> = I<sub>r</sub>·k<sub>1</sub>·k<sub>2</sub>", c.Cable.Iz.ToString("N1"), "A"))
        lst.Add(q(_SharedStrings.LocalizedString("LossesCable"), "P<sub>loss</sub>", c.Cable.Wpermeter.ToString("N1"), "W/m"))
        lst.Add(q(_SharedStrings.LocalizedString("CableConductorTemperature"), "θ<sub>cu</sub>", c.Cable.ConductorTemperature.ToString("N1"), "°C"))
        lst.Add(q(_SharedStrings.LocalizedString("CableCrossSection"), "D", Diameter, "mm"))
        lst.Add(q(_SharedStrings.LocalizedString("CableWeight"), "G", Weight, "kg/km"))


        ' Voltage drop section. Resistance and reactance are per-kilometre values taken from the
        ' library cable, and impedance comes from the cable.
        lst = New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("CableCheckVoltageDrop"), lst)
        lst.Add(q(_SharedStrings.LocalizedString("DirectCurrentResistanceAt") & " 20°C (IEC 60502-1)", "R20", R20, "Ω/km"))
        lst.Add(q(_SharedStrings.LocalizedString("DirectCurrentResistanceCorrectedAt") & " " & Tep_Type_MaxTemperature & "°C", "R", Rtheta, "Ω/km"))
        lst.Add(q(_SharedStrings.LocalizedString("CableInductiveReactance") & " (IEC 60502-1)", "X", X, "Ω/km"))
        lst.Add(q(_SharedStrings.LocalizedString("CableLength"), "L", c.Cable.Length.ToString("N1"), "m"))
        lst.Add(q(_SharedStrings.LocalizedString("CableImpedance"), _SharedStrings.LocalizedString("Equation3"), c.Cable.Z.ToString("N5"), "Ω"))
        ' The absolute drop is computed here from Ib and Z: 2·Ib·Z for single-phase, 1.732·Ib·Z
        ' otherwise. For example, Ib = 10 A and Z = 0.5 Ω give 10.00 V single-phase or 8.66 V
        ' three-phase. The percentage row below prints the cable's own DU, not a value derived
        ' from this figure.
        If c.Load.Phases = 1 Then
            lst.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = 2·I<sub>b</sub>·Z", (2 * c.Cable.Ib * c.Cable.Z).ToString("N2"), "V"))
        Else
            lst.Add(q(_SharedStrings.LocalizedString("CableVoltageDrop"), "ΔU = 1.732·I<sub>b</sub>·Z", (1.732 * c.Cable.Ib * c.Cable.Z).ToString("N2"), "V"))
        End If
        lst.Add(q(_SharedStrings.LocalizedString("CableVoltageDropPercent"), "ΔU% = (ΔU·100)/U", c.Cable.DU.ToString("N2"), "%"))
        lst.Add(q(_SharedStrings.LocalizedString("CablePermissibleVoltageDrop"), "ΔUmax%", c.Cable.DUmax.ToString("N2"), "%"))
        lst.Add(q(_SharedStrings.LocalizedString("VotlageDropBeginning"), "ΔUtotal", c.Cable.DUtotal.ToString("N2"), "%"))
        '------------------------------------------------------
        'Αντοχή βραχείας κυκλώσεως
        '------------------------------------------------------
        lst = New List(Of Quaduple(Of String, String, String, String))
        dic.Add(_SharedStrings.LocalizedString("ShortCircuitEndurance"), lst)
        ' Short-circuit current comes from the circuit's panel, not from the circuit.
        lst.Add(q(_SharedStrings.LocalizedString("ShortCircuitRMS"), "Ik", P.Ik_calculated.ToString("N2"), "kA"))
        lst.Add(q(_SharedStrings.LocalizedString("ConductorCrossSection"), "q", mm2.ToString, "mm²"))
        ' The material coefficient and the cut time are fixed text rather than values read from
        ' the cable.
        lst.Add(q(_SharedStrings.LocalizedString("MaterialCoefficientCopperConductors"), "k", "115", "A/mm²"))
        lst.Add(q(_SharedStrings.LocalizedString("ShortCircuitPermissibleCutTime"), "t", "5", "s"))
        lst.Add(q(_SharedStrings.LocalizedString("MinimumConductorCrossSection"), "qmin", "", "mm²"))
        '------------------------------------------------------
        'Έλεγχος απόζευξης
        '------------------------------------------------------

        lst = New List(Of Quaduple(Of String, String, String, String))

        dic.Add(_SharedStrings.LocalizedString("TrippingCheck"), lst)


        lst.Add(q(_SharedStrings.LocalizedString("ProtectionDeviceCharacteristicCurve"), Nothing, c.Overcurrent, Nothing))
        lst.Add(q(_SharedStrings.LocalizedString("ElectroMagneticProtectionOperationCurrent"), "I<sub>5</sub>", c.I5.ToString("N0"), "A"))
        ' Source impedance is read from the panel. The end-of-line current Io is read from the
        ' circuit, so this method does no computing of its own here.
        lst.Add(q(_SharedStrings.LocalizedString("SourceImpedance"), "r = U/I<sub>k</sub>", P.r.ToString("N5"), "Ohms"))
        lst.Add(q(_SharedStrings.LocalizedString("ShortCircuitCurrentAtTheEndOfTheLine"), "Io = U/(r+Z)", c.Io.ToString("N0"), "A"))

        ' Unlike the other basic-condition rows, this one is actually checked: the value text
        ' appears only when I5 is below Io, and stays empty otherwise.
        lst.Add(q(_SharedStrings.LocalizedString("BasicConditionHolds"), "I<sub>5</sub> < I<sub>o</sub>", IIf(c.I5 < c.Io, c.I5.ToString("N0") & " < " & c.Io.ToString("N0"), "").ToString, Nothing))
        Return dic

    End Function


End Class
End Namespace
