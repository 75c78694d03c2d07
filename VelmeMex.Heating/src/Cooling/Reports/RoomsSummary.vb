' Builds a portrait A4 report section that lists, for each flat (zone) of a heating project, its
' air-conditioned rooms in a table. The constructor loads the localized strings, the report
' settings and the project's unit labels, then calls FillContent, which builds the whole section
' at once. FillContent adds the header and footer, a title and a project header table, and then
' one bookmark and one table for each flat. A flat with air-conditioned rooms gets GetBodyTable;
' any other flat gets GetFlatWithoutRoomsTable.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Models
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports Units = VelmeMex.Units

Namespace Cooling.Reports
    Public Class RoomsSummary
        Inherits Section

        Private ReadOnly _strings As LocalizedStrings
        Private ReadOnly _doc As Document
        Private ReadOnly _RS As VelmeMex.Reports.Settings
        Private ReadOnly _location As WeatherFiles.Location
        Private ReadOnly _project As HeatingProject
        Private ReadOnly _unitP As String = ""
        Private ReadOnly _unitQ As String = ""
        Private ReadOnly _unitA As String = ""
        Private ReadOnly _unitV As String = ""

        Sub New(ByVal document As Document, ByVal project As HeatingProject,
                ByVal flats As IEnumerable(Of Architectural.Elements.Flat))

            MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)
            ' The resource name comes from the runtime class name and the current language: for
            ' this class and language "en" it is "rptRoomsSummary_en". Title is read from that
            ' resource, so the two lines must stay in this order.
            _strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
            Title = _strings.LocalizedString("Title")
            _doc = document
            _project = project
            _RS = VelmeMex.Reports.Settings.Load()
            ' Each unit label is read from the project's own unit choices, so _project must be
            ' assigned before these lines run.
            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
            _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate, True)
            _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area, True)
            _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Volume, True)
            ' Content is built during construction, after every field it reads has been set.
            FillContent(flats)

        End Sub
        Public Sub InitializeHeaderFooter()

            ' Each L call is given an English and a Greek form of the same word.
            Dim pageText As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim pageFromText As String = SimpleLocalization.L("from", "από")

            MyBase.InitializeHeaderFooterForProjectReport(_doc,
                              New Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Center),
                              _RS.Footer, _RS.DateToString, _project.FullName, pageText, pageFromText)
        End Sub
        Private Sub FillContent(ByVal flats As IEnumerable(Of Architectural.Elements.Flat))
            ForceEvenPageCount = True
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _project.FullName))
            Content.Add(GetHeaderTable())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            ' Cast throws if any item in flats is not a Heating.Elements.Flat, so callers must
            ' pass only heating flats.
            For Each flat As Heating.Elements.Flat In flats.Cast(Of Heating.Elements.Flat)()
                Content.Add(New Bookmark(String.Format("{0} - {1}", Title, flat.Name), _doc.GetStyle(Style.StyleType.ChapterHeading2)))
                ' The query is lazy, so Count runs GetAirConditionedRooms and maps each result
                ' through _project.GetRoom. The branch depends only on whether this list is empty.
                Dim rooms = (From r In flat.GetAirConditionedRooms.ToList Select _project.GetRoom(r))
                If rooms.Count > 0 Then
                    Content.Add(GetBodyTable(flat))
                Else
                    Content.Add(GetFlatWithoutRoomsTable(flat))
                End If

                ' An extra-small blank paragraph separates each flat's table from the next
                ' bookmark.
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            Next
        End Sub

        Private Function GetHeaderTable() As Table

            Dim columnsTitles = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                 SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                 SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values = {_project.FullName,
                          _project.FullAddress,
                          _project.Customer.FullName}
            Return MyBase.GetHeaderTableForProjectReport(_doc, columnsTitles, values)

        End Function

        Private Function GetBodyTable(ByVal flat As Heating.Elements.Flat) As Table

            Const TheFontSize As Double = Style.StandardFontSizeInPoints - 2
            ' There are nine column widths: the room-name column is 20 and the other eight are 10
            ' each, for a total of 100. Each row added with AddCells must therefore supply exactly
            ' nine cells.
            Dim t As New Table(PageNetWidth, {20, 10, 10, 10, 10, 10, 10, 10, 10})
            ' These are all rooms the project holds for the flat. The air-conditioning filter is
            ' applied row by row below.
            Dim rooms As IList(Of Room) = _project.Rooms(flat)


            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                ' The last argument, 9, equals the number of columns, so the zone caption fills
                ' the row above the column headings.
                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"),
                       Document.ParentCellColor, , , 9)
                .AddCells({"Δωμάτιο",
                           "Αριθμός ομοίων",
                           "Ποσοστό νωπού",
                           "Νωπός αέρας",
                           "Κρύος αέρας",
                           "SADB",
                           "Παροχή αέρα",
                           "RSH + RLH",
                           "RSH + RLH"})
                ' Clearing the back colour leaves only the caption and heading rows shaded. The
                ' room rows are added unshaded.
                .Cell_ActiveBackColor = Nothing

                For Each room As Room In rooms
                    ' Only air-conditioned rooms get a row. This matches the check that
                    ' FillContent used to choose this table.
                    If room.ArchRoom.IsAirConditioned Then
                        .AddCells({room.Name,
                                   "",
                                   "",
                                   "",
                                   "",
                                   "",
                                   "",
                                   "",
                                   ""})
                    End If
                Next

            End With
            Return t
        End Function

        ''' <summary>
        ''' A single-column table that shows the zone name and a fixed message that no rooms are
        ''' defined.
        ''' </summary>
        Private Function GetFlatWithoutRoomsTable(ByVal flat As Architectural.Elements.Flat) As Table

            Const TheFontSize As Double = Style.StandardFontSizeInPoints - 2
            Dim t As New Table(PageNetWidth, {100})
            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(String.Format("Ζώνη :{0}", flat.Name), _doc.GetStyle("ExtraSmallLabel"),
                         Document.ParentCellColor)
                .Cell_ActiveBackColor = Nothing
                .AddCell("Δεν έχουν οριστεί δωμάτια")

            End With
            Return t
        End Function

    End Class
End Namespace
