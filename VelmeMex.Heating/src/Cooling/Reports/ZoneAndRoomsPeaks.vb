' Builds a cooling-load report section that shows, for each zone, the peak loads of its
' air-conditioned rooms in four tables, each ending in a zone total row. The constructor loads the
' localized strings, the report settings and the unit captions into fields, then calls
' FillContent. FillContent sets up the header and footer and adds the project title. For each zone
' it then adds a bookmark, the project header table, and either the four load tables or a notice
' that the zone has no rooms. The four table builders share one sorted room list per zone, read
' the unit fields, and each keeps its own running totals; page breaks separate the zones.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Cooling.Reports

''' <summary>
''' The whole content is built during construction, so a different set of zones or loads needs a new
''' instance.
''' </summary>
Public Class ZoneAndRoomsPeaks
    Inherits Section

    ''' <summary>
    ''' Lookup for the title and column captions; it is created first in the constructor because the
    ''' Title is read from it.
    ''' </summary>
    Private _strings As LocalizedStrings
    Private _doc As Document
    ''' <summary>
    ''' Report settings, loaded once per instance, that supply the header logo, the footer text and
    ''' the date string to InitializeHeaderFooter.
    ''' </summary>
    Private _RS As Settings
    Private _loadType As Cooling.AshraeCalculationExtensions.CoolingLoadType
    Private _project As HeatingProject

    ''' <summary>
    ''' Unit captions start as empty strings and are filled from the project's unit settings in the
    ''' constructor. _unitP labels every load column, and _unitQ labels the two air-flow columns of
    ''' the fourth table.
    ''' </summary>
    Private _unitP As String = ""
    Private _unitQ As String = ""
    Private _unitA As String = ""
    ''' <summary>
    ''' Every field, including the unit captions, is assigned before FillContent runs, because the
    ''' table builders read those fields. The flats sequence is passed straight through and is not
    ''' kept.
    ''' </summary>
    Public Sub New(document As Document, project As HeatingProject, flats As IEnumerable(Of Flat), loadType As Cooling.AshraeCalculationExtensions.CoolingLoadType)
        MyBase.New("")
        ' The resource name joins the runtime type name and the current application language, so
        ' the captions follow the language that is active at construction time.
        _strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Applications.Application.Current.Language}")
        Me.Title = _strings.LocalizedString("Title")
        _doc = document
        _project = project
        _loadType = loadType
        _RS = VelmeMex.Reports.Settings.Load()
        _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
        _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate, True)
        _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area, True)
        FillContent(flats)
    End Sub

    ''' <summary>
    ''' Fills in the content of the report.
    ''' </summary>
    Private Sub FillContent(flats As IEnumerable(Of Flat))
        Me.ForceEvenPageCount = True
        InitializeHeaderFooter()

        'Report title
        Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), _project.FullName))

        ' A blank paragraph in a small style works as vertical spacing; the same pattern separates
        ' the tables below.
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        ' Each flat is treated as a zone. Cast throws if the sequence holds an element that is not
        ' a Heating.Elements.Flat.
        For Each flat As Heating.Elements.Flat In flats.Cast(Of Heating.Elements.Flat)()
            Content.Add(New Bookmark($"{Me.Title} , Ζώνη : {flat.Name}", _doc.GetStyle(Style.StyleType.Bookmark)))
            Content.Add(GetHeaderTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            ' Sorting by Name once here gives all four tables the same row order, so a room sits
            ' in the same row position in each table.
            Dim rooms = _project.Rooms(flat).ToList().ToExtendedList().Sort("Name", ListSortDirection.Ascending)
            ' A count above zero does not guarantee data rows, because rooms that are not
            ' air-conditioned are filtered out inside each table.
            If rooms.Count > 0 Then
                Content.Add(GetBody1Table(flat, rooms))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetBody2Table(flat, rooms))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetBody3Table(flat, rooms))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Content.Add(GetBody4Table(flat, rooms))
            Else
                ' Reached only when the zone has no rooms at all. A zone whose rooms are all not
                ' air-conditioned still gets the four tables, with header rows and totals of 0.
                Content.Add(GetFlatWithoutRoomsTable(flat))
            End If
            ' This parses as (flat Is flats.Last()) = False, so a page break follows every zone
            ' except the last one by reference. Last() enumerates flats again on each pass.
            If flat Is flats.Last() = False Then Content.Add(New PageBreak())
        Next
    End Sub

    ''' <summary>
    ''' Labels and values are paired by index: code-name, address and owner.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        Dim labels As String() = {
            SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
            SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
            SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
        }
        Dim values = New String() {_project.FullName, _project.FullAddress, _project.Customer.FullName}
        Return MyBase.GetHeaderTableForProjectReport(_doc, labels, values)
    End Function

    ''' <summary>
    ''' Called from FillContent before any content is added. The page words come from
    ''' SimpleLocalization.L, which is given an English and a Greek form.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim pageL = SimpleLocalization.L("Page", "Σελίδα")
        Dim pageFromL = SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, pageL, pageFromL)
    End Sub

    ''' <summary>
    ''' Βάση 1 ,Θερμικά Φορτία
    ''' </summary>
    Private Function GetBody1Table(flat As Heating.Elements.Flat, rooms As IList(Of Room)) As Table
        ' Ten column widths add up to 100: the room name gets 20, month and hour get 5 each, and
        ' the rest get 10 each.
        Dim t As New Table(PageNetWidth, {20, 5, 5, 10, 10, 10, 10, 10, 10, 10})

        ' Totals cover air-conditioned rooms only and add unrounded values, so a total can differ
        ' from the sum of the shown cells. For example, three rooms at 0.4 each show 0, but their
        ' total of 1.2 shows as 1.
        Dim coilSum As Double = 0.0
        Dim rshSum As Double = 0.0
        Dim rlhSum As Double = 0.0
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' The zone caption spans all 10 columns, followed by one header row of 10 captions;
            ' the last five are literal, unlocalized captions.
            .AddCell($"Ζώνη : {flat.FullName}", _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 10)
            .AddCells(New String() {_strings.LocalizedString("Room"), _strings.LocalizedString("Month"), _strings.LocalizedString("Hour"), _strings.LocalizedString("OutsideAir"), _strings.LocalizedString("Area"), "Tdb", "Coil", "Unitp1", "RSH", "RLH"})
            ' Clearing the header background and switching to right alignment makes data cells
            ' right-aligned numbers; only the room name overrides this to left.
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            For Each room In rooms
                If room.ArchRoom.IsAirConditioned Then
                    .AddCell(room.Name, , , Style.HorizontalAlignments.Left)
                    ' Month and hour of the room's coil peak are printed as stored. The
                    ' outside-air, Tdb and Unitp1 cells stay blank. Area, coil, RSH and RLH use
                    ' N0: no decimals, with the current culture's group separators.
                    .AddCells(New String() {$"{room.MonthCoil}", $"{room.HourCoil}", "", $"{room.Area:N0}", "", $"{room.Coil:N0}", "", $"{room.RSH:N0}", $"{room.RLH:N0}"})
                    coilSum = coilSum + room.Coil
                    rshSum = rshSum + room.RSH
                    rlhSum = rlhSum + room.RLH
                End If
            Next
            ' The caption spans the first six columns, so the four totals fall under Coil, Unitp1
            ' (blank), RSH and RLH. Each total adds every room's own peak, whatever month and hour
            ' that room peaked at.
            .AddCell("Κορυφή ζώνης", , , Style.HorizontalAlignments.Left, , 6)
            .AddCells(New String() {$"{coilSum:N0}", "", $"{rshSum:N0}", $"{rlhSum:N0}"})
        End With
        Return t
    End Function

    ''' <summary>
    ''' Βάση 2 , Απώλειες
    ''' </summary>
    Private Function GetBody2Table(flat As Heating.Elements.Flat, rooms As IList(Of Room)) As Table
        ' Nine columns hold the room name plus eight envelope load components, with widths adding
        ' up to 100.
        Dim t As New Table(PageNetWidth, {20, 10, 10, 10, 10, 10, 10, 10, 10})

        Dim qROOF_sum As Double = 0.0
        Dim qSKY_SOL_sum As Double = 0.0
        Dim qSKY_CON_sum As Double = 0.0
        Dim qWALL_sum As Double = 0.0
        Dim qPARTI_sum As Double = 0.0
        Dim qGLASS_SOL_sum As Double = 0.0
        Dim qGLASS_CON_sum As Double = 0.0
        Dim qFLOOR_sum As Double = 0.0
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' The caption spans 9 columns. The Room cell is given 1 and 3 so it stands beside the
            ' three following header rows (captions, symbols, units), each eight cells wide.
            .AddCell($"Ζώνη : {flat.FullName}", _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 9)
            .AddCell(_strings.LocalizedString("Room"), , , , , 1, 3)
            .AddCells(New String() {_strings.LocalizedString("Roof"), _strings.LocalizedString("SkylightsRadiation"), _strings.LocalizedString("SkylightsConductivity"), _strings.LocalizedString("Walls"), _strings.LocalizedString("Partitions"), _strings.LocalizedString("GlazingRadiation"), _strings.LocalizedString("GlazingConductivity"), _strings.LocalizedString("Slab")})
            .AddCells(New String() {"(Q<sub>roof</sub>)", "(Q<sub>sky,solf</sub>))", "(Q<sub>sky,conf</sub>))", "(Q<sub>wallf</sub>))", "(Q<sub>partif</sub>))", "(Q<sub>glass,solf</sub>))", "(Q<sub>glass,conf</sub>))", "(Q<sub>floorf</sub>))"})
            .AddCells(New String() {_unitP, _unitP, _unitP,
                                    _unitP, _unitP, _unitP, _unitP, _unitP})
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

            For Each room In rooms
                ' Only air-conditioned rooms produce a row or add to the totals; other rooms are
                ' skipped entirely.
                If room.ArchRoom.IsAirConditioned Then
                    .AddCell(room.Name, , , Style.HorizontalAlignments.Left)
                    .AddCells(New String() {$"{room.QROOF:N0}", $"{room.QSKY_SOL:N0}", $"{room.QSKY_CON:N0}", $"{room.QWALL:N0}", $"{room.QPARTI:N0}", $"{room.QGLASS_SOL:N0}", $"{room.QGLASS_CON:N0}", $"{room.QFLOOR:N0}"})
                    qROOF_sum = qROOF_sum + room.QROOF
                    qSKY_SOL_sum = qSKY_SOL_sum + room.QSKY_SOL
                    qSKY_CON_sum = qSKY_CON_sum + room.QSKY_CON
                    qWALL_sum = qWALL_sum + room.QWALL
                    qPARTI_sum = qPARTI_sum + room.QPARTI
                    qGLASS_SOL_sum = qGLASS_SOL_sum + room.QGLASS_SOL
                    qGLASS_CON_sum = qGLASS_CON_sum + room.QGLASS_CON
                    qFLOOR_sum = qFLOOR_sum + room.QFLOOR
                End If
            Next
            ' The total row here gets the parent cell colour, while the first table's total row
            ' keeps no background.
            .Cell_ActiveBackColor = Document.ParentCellColor
            .AddCell("Κορυφή ζώνης", , , Style.HorizontalAlignments.Left)
            .AddCells(New String() {$"{qROOF_sum:N0}", $"{qSKY_SOL_sum:N0}", $"{qSKY_CON_sum:N0}", $"{qWALL_sum:N0}", $"{qPARTI_sum:N0}", $"{qGLASS_SOL_sum:N0}", $"{qGLASS_CON_sum:N0}", $"{qFLOOR_sum:N0}"})
        End With
        Return t
    End Function

    ''' <summary>
    ''' Βάση 3 , Θερμικά Φορτία
    ''' </summary>
    Private Function GetBody3Table(flat As Heating.Elements.Flat, rooms As IList(Of Room)) As Table
        ' Same layout as the envelope table, with internal gains from lights, people and devices
        ' split into convective, radiant and latent parts, one column each.
        Dim t As New Table(PageNetWidth, {20, 10, 10, 10, 10, 10, 10, 10, 10})

        Dim qLIGHT_CON_sum As Double = 0.0
        Dim qLIGHT_RAD_sum As Double = 0.0
        Dim qPEOP_CON_sum As Double = 0.0
        Dim qPEOP_RAD_sum As Double = 0.0
        Dim qPEOP_LAT_sum As Double = 0.0
        Dim qMISC_CON_sum As Double = 0.0
        Dim qMISC_RAD_sum As Double = 0.0
        Dim qMISC_LAT_sum As Double = 0.0
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell($"Ζώνη : {flat.FullName}", _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 9)
            .AddCell(_strings.LocalizedString("Room"), , , , , 1, 3)
            .AddCells(New String() {_strings.LocalizedString("LightsConductivity"), _strings.LocalizedString("LightsRadiation"), _strings.LocalizedString("PeopleConductivity"),
                                    _strings.LocalizedString("PeopleRadiation"), _strings.LocalizedString("PeopleLatent"), _strings.LocalizedString("DevicesConductivity"),
                                    _strings.LocalizedString("DevicesRadiation"), _strings.LocalizedString("DevicesLatent")})
            .AddCells(New String() {"(Q<sub>lite,con</sub>)", "(Q<sub>lite,sol</sub>))", "(Q<sub>peop,con</sub>))", "(Q<sub>peop,rad</sub>))", "(Q<sub>peop,lat</sub>))",
                                    "(<sub>Qmisc,con</sub>))", "(Q<sub>misc,rad</sub>))", "(<sub>Qmisc,lat</sub>))"})
            .AddCells(New String() {_unitP, _unitP, _unitP, _unitP, _unitP, _unitP, _unitP, _unitP})

            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            ' Totals follow the column order. A new column needs a caption, a symbol, a unit, a
            ' row cell and a total cell, so that every row stays nine cells wide.
            For Each room In rooms
                If room.ArchRoom.IsAirConditioned Then
                    .AddCell(room.Name, , , Style.HorizontalAlignments.Left)
                    .AddCells(New String() {$"{room.QLIGHT_CON:N0}", $"{room.QLIGHT_RAD:N0}", $"{room.QPEOP_CON:N0}", $"{room.QPEOP_RAD:N0}", $"{room.QPEOP_LAT:N0}", $"{room.QMISC_CON:N0}", $"{room.QMISC_RAD:N0}", $"{room.QMISC_LAT:N0}"})
                    qLIGHT_CON_sum = qLIGHT_CON_sum + room.QLIGHT_CON
                    qLIGHT_RAD_sum = qLIGHT_RAD_sum + room.QLIGHT_RAD
                    qPEOP_CON_sum = qPEOP_CON_sum + room.QPEOP_CON
                    qPEOP_RAD_sum = qPEOP_RAD_sum + room.QPEOP_RAD
                    qPEOP_LAT_sum = qPEOP_LAT_sum + room.QPEOP_LAT
                    qMISC_CON_sum = qMISC_CON_sum + room.QMISC_CON
                    qMISC_RAD_sum = qMISC_RAD_sum + room.QMISC_RAD
                    qMISC_LAT_sum = qMISC_LAT_sum + room.QMISC_LAT
                End If
            Next
            .Cell_ActiveBackColor = Document.ParentCellColor
            .AddCell("Κορυφή ζώνης", , , Style.HorizontalAlignments.Left)


            .AddCells(New String() {$"{qLIGHT_CON_sum:N0}", $"{qLIGHT_RAD_sum:N0}", $"{qPEOP_CON_sum:N0}", $"{qPEOP_RAD_sum:N0}", $"{qPEOP_LAT_sum:N0}", $"{qMISC_CON_sum:N0}", $"{qMISC_RAD_sum:N0}", $"{qMISC_LAT_sum:N0}"})
        End With
        Return t
    End Function


    ''' <summary>
    ''' Βάση 4 , Αερισμός και διείσδυση
    ''' </summary>
    Private Function GetBody4Table(flat As Heating.Elements.Flat, rooms As IList(Of Room)) As Table
        ' Seven columns hold the room name, then three ventilation and three infiltration columns;
        ' the widths add up to 100.
        Dim t As New Table(PageNetWidth, {20, 14, 13, 13, 14, 13, 13})
        Dim ventilationSumSum As Double = 0
        Dim qVENT_SEN_sum As Double = 0
        Dim qVENT_LAT_sum As Double = 0
        Dim infiltrationSum_sum As Double = 0
        Dim qINF_SEN_sum As Double = 0
        Dim qINF_LAT_sum As Double = 0
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell($"Ζώνη : {flat.FullName}", _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 7)
            ' The Room cell gets 1 and 4 to sit beside four header rows: two group captions
            ' spanning 3 columns each, then six captions, six symbols and six units.
            .AddCell(_strings.LocalizedString("Room"), , , , , 1, 4)
            .AddCell(_strings.LocalizedString("Ventilation"), , , , , 3)
            .AddCell(_strings.LocalizedString("Infiltration"), , , , , 3)
            .AddCells(New String() {_strings.LocalizedString("AirFlow"), _strings.LocalizedString("SensitiveLoad"), _strings.LocalizedString("LatentLoad"), _strings.LocalizedString("AirFlow"), _strings.LocalizedString("SensitiveLoad"), _strings.LocalizedString("LatentLoad")})
            .AddCells(New String() {"(V<sub>vent</sub>)", "(Q<sub>vent,sen</sub>)", "(Q<sub>vent,lat</sub>)", "(V<sub>infi</sub>)", "(Q<sub>infi,sen</sub>)", "(Q<sub>infi,lat</sub>)"})
            ' The air-flow columns use the project's air-flow unit, and the load columns use the
            ' power unit.
            .AddCells(New String() {_unitQ, _unitP, _unitP, _unitQ, _unitP, _unitP})

            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            For Each room In rooms
                If room.ArchRoom.IsAirConditioned Then
                    .AddCell(room.Name, , , Style.HorizontalAlignments.Left)
                    .AddCells(New String() {$"{room.VentilationSum:N0}", $"{room.QVENT_SEN:N0}", $"{room.QVENT_LAT:N0}", $"{room.InfiltrationSum:N0}", $"{room.QINF_SEN:N0}", $"{room.QINF_LAT:N0}"})
                    ' Air flows are summed like the loads, so the zone flow in the total row is
                    ' the plain sum of the room flows.
                    ventilationSumSum = ventilationSumSum + room.VentilationSum
                    qVENT_SEN_sum = qVENT_SEN_sum + room.QVENT_SEN
                    qVENT_LAT_sum = qVENT_LAT_sum + room.QVENT_LAT
                    infiltrationSum_sum = infiltrationSum_sum + room.InfiltrationSum
                    qINF_SEN_sum = qINF_SEN_sum + room.QINF_SEN
                    qINF_LAT_sum = qINF_LAT_sum + room.QINF_LAT
                End If
            Next
            .Cell_ActiveBackColor = Document.ParentCellColor
            .AddCell("Κορυφή ζώνης", , , Style.HorizontalAlignments.Left)
            .AddCells(New String() {$"{ventilationSumSum:N0}", $"{qVENT_SEN_sum:N0}", $"{qVENT_LAT_sum:N0}", $"{infiltrationSum_sum:N0}", $"{qINF_SEN_sum:N0}", $"{qINF_LAT_sum:N0}"})
        End With
        Return t
    End Function
    ''' <summary>
    ''' Display a message when the zone have no rooms
    ''' </summary>
    ''' <param name="flat"></param>
    ''' <returns></returns>
    Private Function GetFlatWithoutRoomsTable(flat As Flat) As Table
        ' A single full-width column holds a zone caption row and a notice row.
        Dim t As New Table(PageNetWidth, {100})
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' This uses flat.Name, as the bookmark does, while the four load tables show
            ' flat.FullName.
            .AddCell($"Ζώνη :{flat.Name}", _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor)
            .Cell_ActiveBackColor = Nothing
            .AddCell($"Δεν έχουν οριστεί δωμάτια", , , , , 1)
        End With
        Return t
    End Function

End Class

End Namespace
