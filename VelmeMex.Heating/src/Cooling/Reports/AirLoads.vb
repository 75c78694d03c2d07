' Builds a document section that reports infiltration and ventilation air flows for a set of flats
' and their air-conditioned rooms. The constructor stores the document, project and report
' settings and resolves unit captions from the project's unit choices. It then calls FillContent,
' which writes one titled part per air report. Within each part every flat gets a bookmark,
' followed either by the project header table and a per-room body table, or by a short table for a
' flat without rooms. The body tables read room data through the project and keep a running
' air-flow total for the flat's closing row.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace Cooling.Reports
Public Class AirLoads : Inherits VelmeMex.Documents.Section

#Region "Private Variables"

    ''' <summary>
    ''' The resource name embeds the application's current language and is built once, when the
    ''' instance is created.
    ''' </summary>
    Private _strings As New LocalizedStrings($"rptAirLoads_{VelmeMex.Applications.Application.Current.Language}")
    Private _doc As VelmeMex.Documents.Document
    Private _RS As VelmeMex.Reports.Settings
    Private _project As HeatingProject

    'HOLD ALWAYS CORRECT UNITS FOR REPORT CELLS
    Private _unitP As String = ""
    Private _unitQ As String = ""
    Private _unitA As String = ""
    Private _unitV As String = ""

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The fields are assigned before FillContent runs because the header, footer and tables read
    ''' _doc, _project, _RS and the unit captions. Calling FillContent any earlier would leave those
    ''' fields unset while it builds content.
    ''' </summary>
    Sub New(document As VelmeMex.Documents.Document, project As HeatingProject, flats As IEnumerable(Of Flat))
        MyBase.New()

        Me.Title = _strings.LocalizedString("Title")

        _doc = document
        _project = project

        _RS = VelmeMex.Reports.Settings.Load

        ' The area, volume and air-flow captions fill the units row beneath the matching column
        ' headers in both body tables.
        _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
        _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate, True)
        _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area, True)
        _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Volume, True)

        FillContent(flats)

    End Sub

    ''' <summary>
    ''' Passes the logo, footer text and date from the report settings, plus the project name and
    ''' page captions, to the base class helper. It relies on _RS and _project being set first.
    ''' </summary>
    Public Sub InitializeHeaderFooter()

        Dim pageCaption = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim ofText = VelmeMex.Applications.SimpleLocalization.L("from", "από")

        MyBase.InitializeHeaderFooterForProjectReport(
            _doc,
            New Documents.Image(_RS.LogoForHeader),
            _RS.Footer,
            _RS.DateToString,
            _project.FullName,
            pageCaption,
            ofText
        )

    End Sub

#End Region

#Region "PopulateReport"

    Private Sub FillContent(flats As IEnumerable(Of Flat))

        ' Requests an even page count and sets up the header and footer before any content is
        ' added.
        Me.ForceEvenPageCount = True

        InitializeHeaderFooter()

        ' Keys decide which body table is built and where page breaks go. Values are the localized
        ' captions shown in section titles and bookmarks.
        Dim allAirReports As Dictionary(Of String, String) = New Dictionary(Of String, String)
        allAirReports.Add("Infiltration", _strings.LocalizedString("Infiltration"))
        allAirReports.Add("Ventilation", _strings.LocalizedString("Ventilation"))

        For Each kvp In allAirReports

            'HEADER
            Me.Content.Add(
                Template.ReportSectionTitle(
                    _doc,
                    Me.PageNetWidth,
                    allAirReports(kvp.Key),
                    _strings.LocalizedString("%%Project%%"),
                    _project.FullName
                )
            )

            ' A single-space paragraph in a small style serves as vertical spacing; the same
            ' pattern recurs below.
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            ' Cast throws InvalidCastException if any element is not a
            ' VelmeMex.Heating.Elements.Flat.
            For Each flat In flats.Cast(Of VelmeMex.Heating.Elements.Flat)

                'NAME BOOKMARK
                Me.Content.Add(New Bookmark($"{allAirReports(kvp.Key)} - {flat.Name}", _doc.GetStyle(Style.StyleType.H3)))

                'TABLE
                Dim rooms As IEnumerable(Of Room) = flat.GetAirConditionedRooms.ToList.Select(Function(r) _project.GetRoom(r))

                ' Only the count is used here. A flat with at least one air-conditioned room gets
                ' the project header and a body table; a flat with none gets the short zone table.
                ' Because the body tables skip rooms with no entries of the current kind, a flat
                ' with rooms can still produce only headers and a zero total.
                If rooms.Count > 0 Then

                    'ADDING TABLE 
                    Me.Content.Add(GetHeaderTable)
                    Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

                    ' Any key other than Infiltration falls through to the ventilation table.
                    Select Case kvp.Key
                        Case "Infiltration"
                            Me.Content.Add(GetBodyTableInfiltration(flat))
                        Case Else
                            Me.Content.Add(GetBodyTableVentilation(flat))
                    End Select

                Else
                    Me.Content.Add(GetFlatWithoutRoomsTable(flat))
                    Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                End If

                Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

            Next

            ' Comparing against the last key puts a page break between the reports but not after
            ' the final one.
            If kvp.Key <> allAirReports.Keys.Last Then Me.Content.Add(New PageBreak)

        Next

    End Sub

#End Region

#Region "Tables"

    ''' <summary>
    ''' Header Table for all Area Names reports
    ''' </summary>
    Private Function GetHeaderTable() As Table

        ' Titles and values are paired by index, so both arrays must keep the same order and
        ' length.
        Dim projectTitles As String() = {
            VelmeMex.Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
            VelmeMex.Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
            VelmeMex.Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
        }

        Dim projectValues As String() = {
            _project.FullName,
            _project.FullAddress,
            _project.Customer.FullName
        }

        Return MyBase.GetHeaderTableForProjectReport(_doc, projectTitles, projectValues)

    End Function

    Private Function GetBodyTableInfiltration(flat As VelmeMex.Heating.Elements.Flat) As Table

        'CREATION OF TABLE ELEMENT
        'COLUMN l,WVALUES
        Dim W1 As Single = 26
        ' The eight widths sum to 100 (26 + 4×8 + 2×10 + 22), matching the eight columns that each
        ' header and data row fills.
        Dim W2 As Single = 8
        Dim W3 As Single = 8
        Dim W4 As Single = 8
        Dim W5 As Single = 8
        Dim W6 As Single = 10
        Dim W7 As Single = 10
        Dim W8 As Single = 22

        Dim T As New Documents.Table(MyBase.PageNetWidth, {W1, W2, W3, W4, W5, W6, W7, W8})

        ' Rooms are sorted by Name in ascending order, so rows appear alphabetically. Each room is
        ' then resolved through _project.GetRoom to reach its entries, volume and occupants.
        Dim room = flat.GetAirConditionedRooms.ToList.ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)

        Dim summ As Double = 0

        With T

            ' Active style, alignment and back color apply to the cells that follow until changed.
            ' Header cells are shaded, and the color is cleared before the data rows.
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' Header layout, with the sixth and seventh AddCell arguments acting as spans. First
            ' comes a zone row across all 8 columns, then a row split 4 and 4. Next come the
            ' column captions, where Room, People, Value, Unit and Schedule take two rows and
            ' Area, Volume and AirFlow take one.
            .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 8)
            .AddCell(_strings.LocalizedString("Room"), , , , , 4)
            .AddCell(_strings.LocalizedString("Infiltration"), , , , , 4)

            .AddCell(_strings.LocalizedString("Room"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Area"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("Volume"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("People"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Value"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Unit"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("AirFlow"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("Schedule"), , , , , 1, 2)

            ' These three cells land under Area, Volume and AirFlow, the only captions that did
            ' not span two rows.
            .AddCells({_unitA, _unitV, _unitQ})

            .Cell_ActiveBackColor = Nothing

            For Each r In room
                Dim r1 = _project.GetRoom(r)
                ' Rooms without infiltration entries are left out, which also keeps a row span of
                ' zero from being passed below.
                If r1.Infiltration.Count < 1 Then
                    Continue For
                End If
                ' The first four cells span one row per entry. For example, a room with 3 entries
                ' writes Name, Area, Volume and People once, spanning 3 rows. The inner loop then
                ' adds 3 rows of Value, Unit, AirFlow and Schedule.
                .AddCell(r.Name, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, r1.Infiltration.Count)
                .AddCell(String.Format("{0:N2}", r.Area), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Infiltration.Count)
                .AddCell(String.Format("{0:N2}", r1.ArchRoom.Volume), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Infiltration.Count)
                .AddCell(String.Format("{0:N0}", r1.NoOfPersons), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Infiltration.Count)

                For Each FlowRate In r1.Infiltration
                    .AddCells({
                             String.Format("{0:N1}", FlowRate.Quantity),
                             CoolingSettings.AirUnitTranslations(FlowRate.UnitEnum),
                             String.Format("{0:N1}", FlowRate.AirFlowRate),
                             FlowRate.ScheduleName
                    })
                    ' The total adds the AirFlowRate of every listed entry across all rooms of the
                    ' flat.
                    summ += FlowRate.AirFlowRate
                Next

            Next

            ' Six spanned columns, plus the total and an empty cell under Schedule, complete the
            ' 8-column row.
            .AddCell(_strings.LocalizedString("ZoneTotalInfiltration"), , , , , 6)
            .AddCells({
                    $"{String.Format("{0:N2}", summ)}",
                     ""
                })

        End With

        Return T

    End Function

    ''' <summary>
    ''' Follows the same layout and flow as GetBodyTableInfiltration but reads each room's
    ''' Ventilation entries. The quantity is written without a number format, and the total uses one
    ''' decimal place.
    ''' </summary>
    Private Function GetBodyTableVentilation(flat As VelmeMex.Heating.Elements.Flat) As Table

        'CREATION OF TABLE ELEMENT
        'COLUMN l,W VALUES 
        Dim W1 As Single = 26
        Dim W2 As Single = 8
        Dim W3 As Single = 8
        Dim W4 As Single = 8
        Dim W5 As Single = 8
        Dim W6 As Single = 10
        Dim W7 As Single = 10
        Dim W8 As Single = 22

        Dim T As New Documents.Table(MyBase.PageNetWidth, {W1, W2, W3, W4, W5, W6, W7, W8})

        Dim room = flat.GetAirConditionedRooms.ToList.ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)

        Dim summ As Double = 0

        With T

            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 8)
            .AddCell(_strings.LocalizedString("Room"), , , , , 4)
            .AddCell(_strings.LocalizedString("Ventilation"), , , , , 4)

            .AddCell(_strings.LocalizedString("Room"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Area"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("Volume"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("People"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Value"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("Unit"), , , , , 1, 2)
            .AddCell(_strings.LocalizedString("AirFlow"), , , , , 1, 1)
            .AddCell(_strings.LocalizedString("Schedule"), , , , , 1, 2)

            .AddCells({_unitA, _unitV, _unitQ})

            .Cell_ActiveBackColor = Nothing

            For Each r In room
                Dim r1 = _project.GetRoom(r)
                If r1.Ventilation.Count < 1 Then
                    Continue For
                End If
                .AddCell(r.Name, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, r1.Ventilation.Count)
                .AddCell(String.Format("{0:N2}", r.Area), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Ventilation.Count)
                .AddCell(String.Format("{0:N2}", r1.ArchRoom.Volume), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Ventilation.Count)
                .AddCell(String.Format("{0:N0}", r1.NoOfPersons), , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, r1.Ventilation.Count)

                For Each FlowRate In r1.Ventilation
                    .AddCells({
                             String.Format("{0}", FlowRate.Quantity),
                             CoolingSettings.AirUnitTranslations(FlowRate.UnitEnum),
                             String.Format("{0:N1}", FlowRate.AirFlowRate),
                             FlowRate.ScheduleName
                    })
                    summ += FlowRate.AirFlowRate
                Next

            Next

            .AddCell(_strings.LocalizedString("ZoneTotalVentilation"), , , , , 6)
            .AddCells({
                    $"{String.Format("{0:N1}", summ)}",
                     ""
                })

        End With

        Return T

    End Function

    ''' <summary>
    ''' Uses a single full-width column holding a shaded zone label built from the flat's Name,
    ''' rather than the FullName used in the body tables. Beneath it is one unshaded row with a
    ''' fixed message.
    ''' </summary>
    Private Function GetFlatWithoutRoomsTable(flat As Flat) As Table

        Dim T As New Documents.Table(MyBase.PageNetWidth, {100}) With {.Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")}
        With T

            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(String.Format("Ζώνη :{0}", flat.Name), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor)

            .Cell_ActiveBackColor = Nothing
            .AddCell("Δεν έχουν οριστεί δωμάτια")

        End With

        Return T

    End Function

#End Region

End Class
End Namespace
