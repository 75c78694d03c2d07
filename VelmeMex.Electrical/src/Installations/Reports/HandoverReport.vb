' Builds a landscape A4 handover form that shows, for each room of the building, how many
' electrical symbols of each kind it holds and their installed power in kW. The rooms are sorted
' by name and split into groups of 17, one group for the room columns of a 23-column grid. Each
' group gets a main page whose fixed rows are filled according to each symbol's Report201Row.
' After it come as many extra pages as needed for symbols listed by name, 36 per page.
' GetNumberOfTotalPages counts the pages first, and a ByRef counter then advances as the pages are
' added, so the two must agree. All counts and totals read the symbol list loaded once in
' Initialize, and the row totals grow by parsing back the text already written in a cell.
Imports VelmeMex.Documents
Imports VelmeMex.Architectural.Elements

Namespace Installations.Reports
    ''' <summary>
    ''' Content, Title, PageNetWidth and the margin properties used below come from Section. Every
    ''' table built here is appended to Content in page order, and PageBreak items separate the
    ''' pages.
    ''' </summary>
    Public Class HandoverReport
        Inherits Section

        Private _document As Documents.Document
        Private _project As ElectricalProject
        Private _reportsData As ReportsData
        Private _yde As Installations.YDE
        ''' <summary>
        ''' Loaded once in Initialize, and every later count and total filters this same list.
        ''' Symbols whose Room is Nothing never match a room filter, but the first-page totals still
        ''' sum them.
        ''' </summary>
        Private _symbols As IList(Of Elements.eSymbol)

        ''' <summary>
        ''' The four styles are looked up by name in SetStyles, so the document must define Arial12,
        ''' Arial9, Arial8 and Arial7 before the report is built.
        ''' </summary>
        Private Arial12 As Style
        Private Arial9 As Style
        Private Arial8 As Style
        Private Arial7 As Style

        ''' <summary>
        ''' Widths of the 23 grid columns shared by main and extra pages. Three are for row labels
        ''' (a group cell plus a two-column label), seventeen are for rooms, and the last three hold
        ''' the symbol count, lighting kW and machinery kW.
        ''' </summary>
        Private ReadOnly symbolsPageColumns As Single() = {4.5, 6.5, 6.4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4.3, 4.6, 5.7}
        'Specifies the rows that have an extra cell (an extra cell is a cell that is not going to be used)
        Private ReadOnly symbolTableRowIndexesWithExtraCell As Integer() = {2, 11, 16, 25}

        ''' <summary>
        ''' The order of the calls matters. Initialize stores the document and symbols that
        ''' SetStyles and FillContent read, and the styles must be set before any cell is created,
        ''' so the whole report is laid out inside the constructor.
        ''' </summary>
        Public Sub New(document As Documents.Document, project As ElectricalProject)
            MyBase.New("Καταγραφή Στοιχείων Εσωτερικής Ηλεκτρικής Εγκατάστασης", PageOrientations.Landscape, PaperSizes.A4, -1)

            Initialize(document, project)
            SetStyles()
            SetSectionsProperties()
            FillContent(GetRoomsSorted())
        End Sub

        Private Sub Initialize(document As Documents.Document, project As ElectricalProject)
            _document = document
            _project = project
            _reportsData = project.OtherReports
            _yde = project.YDE
            ' The argument True is passed unchanged to the project. GetWarnings loads the symbols
            ' with the same call, so its warnings refer to the same set this report uses.
            _symbols = _project.GetBuildingElectricalSymbols(True)
        End Sub

        Private Sub SetStyles()
            Arial12 = _document.GetStyle("Arial12")
            Arial9 = _document.GetStyle("Arial9")
            Arial8 = _document.GetStyle("Arial8")
            Arial7 = _document.GetStyle("Arial7")
        End Sub

        Private Sub SetSectionsProperties()
            MarginLeft = 1
            MarginRight = 1
            MarginTop = 0.4
            ' Margins and page-count settings are set before any content is added to the section.
            ForceEvenPageCount = False
        End Sub

        Private Function GetRoomsSorted() As TSystem.ComponentModel.ExtendedList(Of Room)
            ' The rooms are copied into a new list before sorting, so Building.Rooms keeps its own
            ' order.
            Dim sortedRooms As New TSystem.ComponentModel.ExtendedList(Of Room)
            sortedRooms.AddRange(_project.Building.Rooms)
            ' Sorting by the Name property in ascending order decides which 17 rooms share a page
            ' and their left-to-right column order on it.
            sortedRooms.Sort("Name", ComponentModel.ListSortDirection.Ascending)

            Return sortedRooms
        End Function

        Private Sub FillContent(rooms As TSystem.ComponentModel.ExtendedList(Of Room))
            ' Every page comes from these groups. With no rooms there are no groups, so no page,
            ' title or stamp is added at all.
            Dim roomGroups As List(Of List(Of Room)) = GetRoomGroupsOf17Rooms(rooms)
            SetupPagesPerRoomGroup(roomGroups)
        End Sub

        'Divides the rooms into groups of 17 rooms
        Private Function GetRoomGroupsOf17Rooms(rooms As TSystem.ComponentModel.ExtendedList(Of Room)) As List(Of List(Of Room))
            Dim roomGroups As New List(Of List(Of Room))

            Dim numberOfRoomsPerGroup As Integer = 17 ' (= 23-6) 23 symbol table number of columns, 6 empty columns
            ' The loop steps by 17 from 0 up to and including rooms.Count. For example, 40 rooms
            ' give i = 0, 17, 34 and groups of 17, 17 and 6. With 34 rooms the last pass is
            ' GetRange(34, 0), which is empty and dropped by the check below. The six columns left
            ' out of the 23 are the three label and three totals columns.
            For i As Integer = 0 To rooms.Count Step numberOfRoomsPerGroup
                ' Math.Min keeps the count within what is left after i, so GetRange never reads
                ' past the end of the list.
                Dim roomGroup As List(Of Room) = rooms.ToList.GetRange(i, Math.Min(numberOfRoomsPerGroup, rooms.Count - i))
                If roomGroup.Count > 0 Then
                    roomGroups.Add(roomGroup)
                End If
            Next

            Return roomGroups
        End Function


        Private Sub SetupPagesPerRoomGroup(roomGroups As List(Of List(Of Room)))
            ' The total is counted before any page is added because every title shows "page x of
            ' y". The methods below must add exactly as many pages as this count predicts.
            Dim totalPages As Integer = GetNumberOfTotalPages(roomGroups)
            Dim currentPage As Integer = 1
            For Each roomGroup In roomGroups
                ' This is evaluated per group. It uses the same extra-symbol filter as
                ' GetSymbolNameGroupsPerPage, so it is False exactly when that method returns no
                ' name groups.
                Dim hasExtraSymbolsPage As Boolean = GetAllExtraSymbolsOfRoomGroup(roomGroup).Any
                ' currentPage is 1 only for the first group, because the ByRef calls below advance
                ' it. Only that group gets the customer/electrician header and the
                ' whole-installation totals; later groups get a plain numbered title and page
                ' subtotals.
                If currentPage = 1 Then 'Add first  page with extra symbols page
                    AddFirstMainPageWithExtraSymbolsPage(roomGroup, currentPage, totalPages, hasExtraSymbolsPage)
                Else 'Add a main page with extra symbols page 
                    AddExtraMainPageWithExtraSymbolsPage(roomGroup, currentPage, totalPages, hasExtraSymbolsPage)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Example: if the first group needs two extra symbol pages, the main page is 1, the extra
        ''' pages are 2 and 3, and currentPage leaves as 4 for the next group's main page.
        ''' </summary>
        Private Sub AddFirstMainPageWithExtraSymbolsPage(roomGroup As List(Of Room), ByRef currentPage As Integer, totalPages As Integer, hasExtraSymbolsPage As Boolean)
            AddFirstMainPage(roomGroup, currentPage, totalPages)

            currentPage += 1 'Each alldata + symbols + totals page is counted two times, the first one for the main page, and the second one for the symbols 
            ' Skipping this for a group with no extra symbols matches GetNumberOfTotalPages, which
            ' counts zero extra pages for such a group.
            If hasExtraSymbolsPage Then
                AddExtraSymbolPages(roomGroup, currentPage, totalPages)
            End If
        End Sub

        ''' <summary>
        ''' Same sequence as for the first group, but the main page starts with a page break and
        ''' carries the plain title and group subtotals.
        ''' </summary>
        Private Sub AddExtraMainPageWithExtraSymbolsPage(roomGroup As List(Of Room), ByRef currentPage As Integer, totalPages As Integer, hasExtraSymbolsPage As Boolean)
            AddExtraMainPage(roomGroup, currentPage, totalPages)

            currentPage += 1 'Each alldata + symbols + totals page is counted two times, the first one for the main page, and the second one for the symbols 
            If hasExtraSymbolsPage Then
                AddExtraSymbolPages(roomGroup, currentPage, totalPages)
            End If
        End Sub

        Private Sub AddFirstMainPage(roomGroup As List(Of Room), currentPage As Integer, totalPages As Integer)
            ' The first page has no leading page break. The title table carries the handover and
            ' electrician details, followed by the grid, the checks and the stamp block.
            Content.Add(GetTitle(currentPage, totalPages))
            ' isFirstPage True makes the grid end with totals over every loaded symbol instead of
            ' a subtotal of this group.
            Content.Add(GetMainPageRoomsAndSymbolsTable(roomGroup, True, True))
            Content.Add(GetChecksTable())
            Content.Add(GetStampTable())
        End Sub

        Private Sub AddExtraSymbolPages(roomGroup As List(Of Room), ByRef currentPage As Integer, totalPages As Integer)
            ' Each group holds at most 36 distinct names, the number of name rows
            ' AddExtraSymbolsPageTable builds.
            Dim extraSymbolNameGroups As List(Of List(Of String)) = GetSymbolNameGroupsPerPage(roomGroup)

            For Each extraSymbolNames In extraSymbolNameGroups
                ' currentPage is incremented after each page so that the next extra page, or the
                ' next group's main page, continues the numbering.
                AddExtraSymbolsPage(extraSymbolNames, roomGroup, currentPage, totalPages)
                currentPage += 1
            Next
        End Sub

        Private Function GetSymbolNameGroupsPerPage(roomGroup As List(Of Room)) As List(Of List(Of String))
            ' Each symbol's name is its Name, or its library symbol's Name when Name is empty.
            ' Distinct then merges same-named symbols into one row. CStr is needed because IIf
            ' returns Object. This naming rule must stay in step with GetSymbolName, which the
            ' extra pages use to find rows.
            Dim extraSymbolNames As List(Of String) = GetAllExtraSymbolsOfRoomGroup(roomGroup).Select(Function(s) CStr(IIf(String.IsNullOrEmpty(s.Name), s.LibSymbol.Name, s.Name))).Distinct.ToList()

            Dim extraSymbolNamesGroupsPerPage As New List(Of List(Of String))

            Dim numberOfExtraSymbolsPerPage As Integer = 36 'This specifies the number of symbols that fit each page
            ' Same chunking as the room groups. Forty distinct names give pages of 36 and 4.
            ' Exactly 36 names give one page, because the final GetRange(36, 0) is empty and
            ' skipped.
            For i As Integer = 0 To extraSymbolNames.Count Step numberOfExtraSymbolsPerPage
                Dim extraSymbolNameGroup As List(Of String) = extraSymbolNames.ToList.GetRange(i, Math.Min(numberOfExtraSymbolsPerPage, extraSymbolNames.Count - i))
                If extraSymbolNameGroup.Count > 0 Then
                    extraSymbolNamesGroupsPerPage.Add(extraSymbolNameGroup)
                End If
            Next

            Return extraSymbolNamesGroupsPerPage
        End Function

        Private Sub AddExtraSymbolsPage(extraSymbolNames As List(Of String), roomGroup As List(Of Room), currentPage As Integer, totalPages As Integer)
            ' Each extra page starts on a new page with a numbered title but no header details. It
            ' then gets its own grid, in which only the listed names get values.
            Content.Add(New PageBreak)
            Content.Add(GetSecondaryPageTitle(currentPage, totalPages))
            ' The grid repeats the same room columns as the group's main page, so a room keeps the
            ' same column on all pages of its group.
            Content.Add(GetExtraPageRoomsAndSymbolsTable(extraSymbolNames, roomGroup))
        End Sub

        Private Sub AddExtraMainPage(roomGroup As List(Of Room), currentPage As Integer, totalPages As Integer)
            ' Later main pages always start on a new page, after the previous group's last page.
            Content.Add(New PageBreak)
            Content.Add(GetSecondaryPageTitle(currentPage, totalPages))
            ' isFirstPage False makes AddMainPageSymbolsTable add subtotals computed from this
            ' group's symbols only.
            Content.Add(GetMainPageRoomsAndSymbolsTable(roomGroup, False, True))
            Content.Add(GetChecksTable())
            Content.Add(GetStampTable())
        End Sub

        Private Function GetTitle(currentPage As Integer, totalPages As Integer) As Table
            ' Three roughly equal columns. The first row is the title table spanning all three;
            ' the customer and electrician rows that follow have three cells each.
            Dim titleTable As New Table(PageNetWidth, {33.3F, 33.3F, 33.4F})

            ' The nested title table fills the whole first row. Border = 0 keeps this outer cell
            ' unframed.
            titleTable.AddCell(GetFirstPageTitle(currentPage, totalPages), aHorizontalAlignment:=-1, aVerticalAlignment:=Style.VerticalAlignments.Middle, colspan:=3).Border = 0

            AddCustomersDetails(titleTable)
            AddElectricianDetails(titleTable)

            Return titleTable
        End Function

        Private Function GetNumberOfTotalPages(roomGroups As List(Of List(Of Room))) As Integer
            ' One main page per room group.
            Dim noOfRoomTablePages As Integer = roomGroups.Count

            Dim noOfExtraSymbolPages As Integer = 0
            For Each roomGroup In roomGroups
                ' The same grouping runs again when the pages are added, so both counts come from
                ' one rule. Example: groups with 40 and 0 extra names give 2 main pages + 2 + 0
                ' extra pages = 4.
                Dim extraSymbolNamesPerPage As Integer = GetSymbolNameGroupsPerPage(roomGroup).Count
                If extraSymbolNamesPerPage > 0 Then
                    noOfExtraSymbolPages += extraSymbolNamesPerPage
                End If
            Next

            'Total pages are the alldata pages and the symbol pages
            Dim totalNoOfPages As Integer = noOfRoomTablePages + noOfExtraSymbolPages

            Return totalNoOfPages
        End Function

        Private Function GetFirstPageTitle(currentPage As Integer, totalPages As Integer) As Table
            ' The 80/20 split puts the bold title on the left and the right-aligned "page x of y"
            ' on the right. Both cells are borderless.
            Dim firstPageTitle As New Table(PageNetWidth, {80, 20}) ' 100
            With firstPageTitle
                .AddCell($"<b>{Title}</b>", Arial12, aVerticalAlignment:=Style.VerticalAlignments.Middle).Border = 0
                .AddCell($"Σελίδα <b><i>{currentPage}</i></b> από <b><i>{totalPages}</i></b>", Arial9, aHorizontalAlignment:=Style.HorizontalAlignments.Right, aVerticalAlignment:=Style.VerticalAlignments.Middle).Border = 0
                .ClearBorders()
            End With
            Return firstPageTitle
        End Function

        Private Sub AddCustomersDetails(table As Table)
            ' The active style and padding set here stay on the same table for the electrician
            ' rows added next. AddCustomersDetails must therefore run before
            ' AddElectricianDetails, as GetTitle does.
            table.Cell_ActiveStyle = Arial8
            table.CellPadding = 0.1

            ' The literal run of spaces separates the owner checkbox from the consumer checkbox on
            ' one line.
            Dim spaceBetweenOwnerUser = "           "
            ' The first row has no bottom border and the second has no top border, so the two read
            ' as one framed band. The handover number, owner/consumer checkboxes and supply number
            ' are on top; the payer name and the street and apartment number are below.
            AddTitleRow(table, " Καταγραφή Στοιχείων ΕΗΕ No : <b><i>" & _reportsData.HandoverNo & "</b></i>", $" Ιδιοκτήτης   {CheckBox(_yde.OwnerCheck)}{spaceBetweenOwnerUser}Καταναλωτής  {CheckBox(_yde.UserCheck)}", " Αρ.παροχής : <b><i> " & _yde.PPCNo & "</b></i>", 0, 0.02)
            AddTitleRow(table, "", $" <b><i>{_yde.PayerName}</i></b>", " Διεύθυνση : <b><i> " & _yde.Street & " " & _yde.ApartmentNumber & "</b></i>", 0.02, 0)
        End Sub

        Private Sub AddElectricianDetails(table As Table)
            ' All three electrician rows pass 0 for the top and bottom borders, leaving only
            ' vertical lines between installation category, electrician and licence details.
            AddTitleRow(table, " Κατηγορία εγκατάστασης:", " Ηλεκτρολόγος εγκαταστάτης", " Αριθ. Aδειας/βεβ.αναγγελίας : <b><i>" & _project.Electrician.License & "</b></i>", 0, 0)
            AddTitleRow(table, $" <b><i>{_yde.EHECategoryShortName}</b></i>", " <b><i>" & _project.Electrician.Name & "</b></i>", " Ειδικότητα / Ομάδα : <b><i>" & _project.Electrician.Eidikotita & "</b></i>", 0, 0)
            ' The middle cell of this last row is empty.
            AddTitleRow(table, $" Κωδικός : <b><i>{_yde.EHESubCategoryCode}</b></i>", "", $" Κατηγορία :  <b><i>{_project.Electrician.Category}</b></i>", 0, 0)
        End Sub

        ''' <summary>
        ''' Adds exactly three cells, which fill one row of the three-column header. All three share
        ''' the same borders and padding; the optional border defaults are unused because every
        ''' caller passes both.
        ''' </summary>
        Private Sub AddTitleRow(table As Table, cell1 As String, cell2 As String, cell3 As String, Optional borderBottom As Single = 0.02, Optional borderTop As Single = 0.02)
            table.AddCell(cell1,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=borderTop,
                          nBorderBottom:=borderBottom,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)
            table.AddCell(cell2,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=borderTop,
                          nBorderBottom:=borderBottom,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)
            table.AddCell(cell3,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=borderTop,
                          nBorderBottom:=borderBottom,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)
        End Sub

        Private Function GetMainPageRoomsAndSymbolsTable(roomGroup As List(Of Room), isFirstPage As Boolean, isMainPage As Boolean) As Table
            ' Row 0 holds the three-column label, 17 room cells and three totals headings, each
            ' room and totals cell spanning rows 0 and 1. Row 1 holds only the second three-column
            ' label, so symbol rows start at row index 2.
            Dim roomAndSymbolsTable As New Table(PageNetWidth, symbolsPageColumns)

            roomAndSymbolsTable.Cell_ActiveStyle = Arial7

            roomAndSymbolsTable.AddCell($" {vbNewLine}Χώρος/τμήμα{vbNewLine}εγκατάστασης{vbNewLine} ",
                                        aHorizontalAlignment:=Style.HorizontalAlignments.Right,
                                        aVerticalAlignment:=Style.VerticalAlignments.Middle,
                                        colspan:=3,
                                        rowspan:=1,
                                        nBorderTop:=0.02,
                                        nBorderBottom:=0,
                                        nBorderLeft:=0.02,
                                        nBorderRight:=0.02,
                                        nPaddingLeft:=0.05,
                                        nPaddingRight:=0.05,
                                        nPaddingBottom:=0.1,
                                        FontHeight:=1.5)
            ' Set after the label cell, so only the room and totals cells that follow are centred.
            roomAndSymbolsTable.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

            AddRoomsCells(roomAndSymbolsTable, roomGroup)

            AddTotalSubTotalsCells(roomAndSymbolsTable)

            roomAndSymbolsTable.AddCell($" {vbNewLine}Αριθμός ηλεκτ.{vbNewLine}συσκευών & ηλ.{vbNewLine}εξοπλισμού,μηχανημάτων ",
                                        aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                                        aVerticalAlignment:=Style.VerticalAlignments.Middle,
                                        colspan:=3,
                                        rowspan:=1,
                                        nBorderTop:=0.02,
                                        nBorderBottom:=0.02,
                                        nBorderLeft:=0.02,
                                        nBorderRight:=0.02,
                                        nPaddingLeft:=0.05,
                                        nPaddingRight:=0.05,
                                        nPaddingTop:=0.1,
                                        nPaddingBottom:=0.05,
                                        FontHeight:=1.5)

            ' The symbol rows are added after the header, which keeps their indexes at 2 and above
            ' as the setters expect.
            AddMainPageSymbolsTable(roomAndSymbolsTable, roomGroup, isFirstPage)

            Return roomAndSymbolsTable
        End Function

        Private Function GetExtraPageRoomsAndSymbolsTable(extraSymbolNames As List(Of String), roomGroup As List(Of Room)) As Table
            ' Same 23 columns and the same two header rows as the main page, built with identical
            ' cells.
            Dim roomAndSymbolsTable As New Table(PageNetWidth, symbolsPageColumns)

            roomAndSymbolsTable.Cell_ActiveStyle = Arial7

            roomAndSymbolsTable.AddCell($" {vbNewLine}Χώρος/τμήμα{vbNewLine}εγκατάστασης{vbNewLine} ",
                                        aHorizontalAlignment:=Style.HorizontalAlignments.Right,
                                        aVerticalAlignment:=Style.VerticalAlignments.Middle,
                                        colspan:=3, rowspan:=1,
                                        nBorderTop:=0.02,
                                        nBorderBottom:=0,
                                        nBorderLeft:=0.02, nBorderRight:=0.02,
                                        nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingBottom:=0.1, FontHeight:=1.5)
            roomAndSymbolsTable.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

            AddRoomsCells(roomAndSymbolsTable, roomGroup)

            AddTotalSubTotalsCells(roomAndSymbolsTable)

            roomAndSymbolsTable.AddCell($" {vbNewLine}Αριθμός ηλεκτ.{vbNewLine}συσκευών & ηλ.{vbNewLine}εξοπλισμού,μηχανημάτων ",
                                        aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                                        aVerticalAlignment:=Style.VerticalAlignments.Middle,
                                        colspan:=3, rowspan:=1,
                                        nBorderTop:=0.02,
                                        nBorderBottom:=0.02,
                                        nBorderLeft:=0.02, nBorderRight:=0.02,
                                        nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingTop:=0.1,
                                        nPaddingBottom:=0.05, FontHeight:=1.5)

            ' Because the headers match the main page, name rows also start at index 2 here, which
            ' SetExtraSymbolName and GetExtraSymbolRow rely on.
            AddExtraSymbolsPageTable(extraSymbolNames, roomAndSymbolsTable, roomGroup)

            Return roomAndSymbolsTable
        End Function

        Private Sub AddRoomsCells(table As Table, roomGroup As List(Of Room))
            ' Always adds 17 cells, so a short last group still fills every room column, with " -
            ' " where no room exists. Room i of the group sits in grid column 4 + i, which the
            ' 1-based columnIndex used by the setters maps to.
            For i As Integer = 0 To 16
                Dim roomName As String = If(i < roomGroup.Count, roomGroup(i).Name, " - ")
                table.AddCell($"<i>{roomName}</i>",
                              aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                              colspan:=1, rowspan:=2,
                              nBorderLeft:=0.02, nBorderRight:=0.02,
                              nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingBottom:=0.05,
                              nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom,
                              FontHeight:=1.5).HeightForVerticalText = 2.5
            Next
        End Sub

        Private Sub AddTotalSubTotalsCells(table As Table)
            ' Three heading cells for grid columns 21 to 23, the same columns that
            ' UpdateRowCellTotalNumberOfSymbols, UpdateRowCellTotalKwsLighnting and
            ' UpdateCellTotalKwsMachineries fill on each row.
            table.AddCell("Σύνολο",
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1, rowspan:=2,
                          nBorderLeft:=0.02, nBorderRight:=0.02,
                          nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom).HeightForVerticalText = 2.5

            table.AddCell($"Ισχύς φωτισμού & {vbNewLine}ηλ.συσκευών (kW)",
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1, rowspan:=2,
                          nBorderLeft:=0.02, nBorderRight:=0.02,
                          nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom).HeightForVerticalText = 2.5

            table.AddCell($"Ισχύς ηλεκτρικών{vbNewLine}μηχανημάτων (kW)",
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1, rowspan:=2,
                          nBorderLeft:=0.02, nBorderRight:=0.02,
                          nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom).HeightForVerticalText = 2.5
        End Sub

        ''' <summary>
        ''' Adds 26 symbol rows (14 equipment, 9 fixed appliances, 3 lights; indexes 2 to 27), then
        ''' the two totals rows. The counts are filled only afterwards, because the setters look up
        ''' cells in rows that must already exist.
        ''' </summary>
        Private Sub AddMainPageSymbolsTable(table As Table, roomGroup As List(Of Room), isFirstPage As Boolean)
            table.Cell_ActiveStyle = Arial7
            AddElectricMaterialsCells(table)
            AddFixedAppliancesCells(table)
            AddLightningPointCells(table)
            If isFirstPage Then
                AddFirstPageTotalsCells(table)
            End If

            ' The first page gets totals over every loaded symbol; every other main page gets
            ' subtotals over its own group's symbols.
            If Not isFirstPage Then
                Dim roomGroupsSymbols As List(Of Elements.eSymbol) = GetMainPageRoomGroupSymbols(roomGroup)
                AddSecondaryPageTotalsCells(GetSecondaryPageTotalKwsLighting(roomGroupsSymbols), GetSecondaryPageTotalKwsMachineries(roomGroupsSymbols), table)
            End If

            ' Called last so that every row and its empty cells are in place before values are
            ' written into them.
            SetMainPageSymbolValues(roomGroup, table)
        End Sub

        Private Function GetMainPageRoomGroupSymbols(roomGroup As List(Of Room)) As List(Of Elements.eSymbol)
            Dim roomGroupSymbols As New List(Of Elements.eSymbol)
            For Each room In roomGroup
                ' The subtotal set is the group's symbols that have a numeric row. It includes
                ' symbols with SeparateRowFlag set, which SetMainPageSymbolValues leaves out of
                ' the grid counts.
                Dim roomSymbols As List(Of Elements.eSymbol) = _symbols.Where(Function(s) s.Room IsNot Nothing AndAlso s.Room.Guid = room.Guid AndAlso s.Report201Row <> "-").ToList
                roomGroupSymbols.AddRange(roomSymbols)
            Next

            Return roomGroupSymbols
        End Function

        Private Sub AddElectricMaterialsCells(table As Table)
            ' Fourteen rows, indexes 2 to 15: the distribution board, eight switch and control
            ' rows, three socket rows, the thermostat and one blank row.
            Dim noOfCells As Integer = 14

            table.AddCell("Ηλεκτρικός εξοπλισμός",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1,
                          rowspan:=noOfCells,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom)
            table.AddCell($"Πίνακας διανομής{vbNewLine} ",
                         aVerticalAlignment:=Style.VerticalAlignments.Middle,
                         colspan:=2, rowspan:=1,
                         nBorderTop:=0.02,
                         nBorderBottom:=0.02,
                         nBorderLeft:=0.02, nBorderRight:=0.02,
                         nPaddingLeft:=0, nPaddingRight:=0,
                         nPaddingTop:=0.05, nPaddingBottom:=0.05)

            ' Row 2 gets only 19 empty cells, for columns 4 to 22. With the group cell and the
            ' two-column label before them and the spanning blank after them, the row covers all
            ' 23 columns.
            AddEmptyCells(table, 19)

            ' Added after row 2's empty cells, so it lands in column 23. Rows 3 to 15 therefore
            ' end with their lighting cell at cell index 19.
            table.AddCell("",
                       aVerticalAlignment:=Style.VerticalAlignments.Middle,
                       colspan:=1, rowspan:=14,
                       nBorderTop:=0.02, nBorderBottom:=0.02,
                       nBorderLeft:=0.02, nBorderRight:=0.02,
                       nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingTop:=0.05, nPaddingBottom:=0.05)

            ' Switch and control rows 3 to 10 use a two-column label and 19 empty cells, because
            ' columns 1 and 23 are covered by the spanning cells.
            AddSymbolRow(table, $"Διακόπτης απλός{vbNewLine}", 2, 19)
            AddSymbolRow(table, $"Διακόπτης διπλός{vbNewLine}", 2, 19)
            AddSymbolRow(table, $"Διακόπτης αλλε{vbNewLine}-ρετούρ ακραίος", 2, 19)
            AddSymbolRow(table, $"Διακόπτης αλλε{vbNewLine}-ρετούρ μεσαίος", 2, 19)
            AddSymbolRow(table, $"Διακόπτης{vbNewLine}κομμυτατέρ", 2, 19)
            AddSymbolRow(table, $"Ρυθμιστής{vbNewLine}έντασης φωτισμού", 2, 19)

            AddSymbolRow(table, $"Κομβίον πίεσης{vbNewLine}", 2, 19)
            AddSymbolRow(table, $"Ανιχνευτής κίνησης{vbNewLine}", 2, 19)

            ' This label spans rows 11 to 13 in the second label column, so the three socket rows
            ' get one-column labels. Row 11 starts with this cell, which is why it is one of the
            ' rows with an extra cell.
            table.AddCell($"Πρίζα{vbNewLine}σούκο",
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1, rowspan:=3,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02, nBorderRight:=0.02,
                          nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingTop:=0.05, nPaddingBottom:=0.05)

            AddSymbolRow(table, $"μονή{vbNewLine}", 1, 19)
            AddSymbolRow(table, $"διπλή{vbNewLine} ", 1, 19)
            AddSymbolRow(table, $"τριπλή{vbNewLine}", 1, 19)

            AddSymbolRow(table, $"Θερμοστάτης{vbNewLine}χώρου", 2, 19)

            ' Blank label row. Its text is not the placeholder that SetExtraSymbolName looks for.
            AddSymbolRow(table, $" {vbNewLine} ", 2, 19)
        End Sub

        Private Sub AddFixedAppliancesCells(table As Table)
            ' Nine rows, indexes 16 to 24, each with 20 empty cells, since no spanning cell covers
            ' the machinery column from here on.
            Dim noOfCells As Integer = 9

            table.AddCell($"Σταθερές ηλεκτρικές συσκευές και {vbNewLine}ηλ. μηχανήματα",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1,
                          rowspan:=noOfCells,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom).HeightForVerticalText = 5

            AddSymbolRow(table, $"Σταθμός φόρτισης{vbNewLine} Η/Ο", 2, 20)
            AddSymbolRow(table, $"Αντλία{vbNewLine} θερμότητας", 2, 20)
            AddSymbolRow(table, $"Κουζίνα{vbNewLine}", 2, 20)
            AddSymbolRow(table, $"Δοχείο ζεστού{vbNewLine}νερού χρήσης", 2, 20)
            AddSymbolRow(table, $"Πλυντήριο{vbNewLine}", 2, 20)
            AddSymbolRow(table, $"Κλιματιστικό{vbNewLine}", 2, 20)
            AddSymbolRow(table, $"Ανελκυστήρας{vbNewLine}", 2, 20)

            AddSymbolRow(table, $"Ψυγείο, καταψύκτης{vbNewLine}", 2, 20)

            AddSymbolRow(table, $"Θερμαντικά σώματα{vbNewLine}", 2, 20)
        End Sub

        Private Sub AddLightningPointCells(table As Table)
            ' Three rows, indexes 25 to 27; the last two have blank labels.
            Dim noOfCells As Integer = 3
            table.AddCell($"Φωτιστικα",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=1,
                          rowspan:=noOfCells,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05,
                          nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom)

            AddSymbolRow(table, $"Απλό{vbNewLine}", 2, 20)
            AddSymbolRow(table, $" {vbNewLine} ", 2, 20)
            AddSymbolRow(table, $" {vbNewLine} ", 2, 20)
        End Sub

        Private Sub SetMainPageSymbolValues(roomGroup As List(Of Room), table As Table)
            For Each room In roomGroup
                ' Only symbols with SeparateRowFlag off are counted in the main grid. Flagged
                ' symbols that show in the report appear by name on the extra pages instead (see
                ' GetExtraSymbolsOfRoom).
                Dim roomSymbols As List(Of Elements.eSymbol) = _symbols.Where(Function(s) s.Room IsNot Nothing AndAlso s.Room.Guid = room.Guid AndAlso Not s.SeparateRowFlag).ToList
                ' The room's 1-based position in its group. The first room writes to cell 1 of an
                ' ordinary row.
                Dim columnIndex As Integer = roomGroup.IndexOf(room) + 1
                SetMainPageSymbolsValuesToRoom(columnIndex, roomSymbols, table)
            Next
        End Sub

        'This function sets the main page symbol values in a room
        Private Sub SetMainPageSymbolsValuesToRoom(columnIndex As Integer, roomSymbols As List(Of Elements.eSymbol), table As Table)
            Dim columnIndexWithExtraCell As Integer = 0

            'Updates the symbols cells
            For Each symbolGroup In roomSymbols.GroupBy(Function(s) s.Report201Row)
                ' Reset on every pass because only some rows shift their cells.
                columnIndexWithExtraCell = columnIndex
                Dim rowSymbolName As String = symbolGroup.Key
                ' Symbols marked "-" have no fixed row on the form. They appear only on the extra
                ' pages, when ShowInReport201 is set.
                If rowSymbolName = "-" Then
                    Continue For
                End If

                Dim totalNumberOfSymbols As Integer = symbolGroup.Count
                ' Report201Row holds the form's row number. For example, "1" selects row index 2
                ' (distribution board) and "10" selects row 11 (single socket). A key that is not
                ' an integer makes CInt throw, and a key with no matching row makes First throw.
                Dim symbolRow As Table.Row = table.Rows.Where(Function(r) r.Index = CInt(rowSymbolName) + 1).First ' The title row is not included in the rowIndexes and so we need to add 1
                ' Rows 2, 11, 16 and 25 begin with a group label cell that spans down from them,
                ' so their room, count and kW cells sit one position further right. The first room
                ' is cell 1 in row 3 but cell 2 in row 2.
                If symbolTableRowIndexesWithExtraCell.Contains(symbolRow.Index) Then
                    columnIndexWithExtraCell += 1
                End If

                Dim numberOfSymbolTotalCell As Table.Cell = symbolRow.Cells(columnIndexWithExtraCell)
                ' This overwrites the cell: each room meets each row key once per grouping, so its
                ' own count cell is written only once.
                numberOfSymbolTotalCell.Content = New Paragraph(totalNumberOfSymbols.ToString, Arial7)

                ' Power is divided by 1000 for the kW columns; for example, lighting symbols of 60
                ' and 40 give 0.10. Symbols of any other load category add to the count only.
                Dim totalSymbolKwsLighting As Double = symbolGroup.Where(Function(s) s.LoadCategory = InstalledkWCategory.LightingAndDevices).Sum(Function(s) s.Power) / 1000
                Dim totalSymbolKwsMachineries As Double = symbolGroup.Where(Function(s) s.LoadCategory = InstalledkWCategory.Machineries).Sum(Function(s) s.Power) / 1000

                ' The count and kW cells at the end of the row add up across all rooms of the
                ' group, because each call adds to what earlier rooms wrote.
                UpdateRowCellTotalNumberOfSymbols(totalNumberOfSymbols, symbolRow.Index, table, symbolTableRowIndexesWithExtraCell)
                UpdateRowCellTotalKwsLighnting(totalSymbolKwsLighting, symbolRow.Index, table, symbolTableRowIndexesWithExtraCell)
                ' The value 15 is the last main-page row of the equipment group.
                UpdateCellTotalKwsMachineries(totalSymbolKwsMachineries, symbolRow.Index, table, 15, symbolTableRowIndexesWithExtraCell)
            Next
        End Sub

        Private Sub UpdateRowCellTotalNumberOfSymbols(symbolsToAdd As Integer, rowIndex As Integer, table As Table, rowIndexesWithExtraCells As Integer())
            ' On an ordinary row, cell 18 follows the label at 0 and the rooms at 1 to 17. On the
            ' extra-cell rows it becomes 19.
            Dim totalSymbolsCellIndex As Integer = 18
            If rowIndexesWithExtraCells.Contains(rowIndex) Then
                totalSymbolsCellIndex += 1
            End If

            Dim totalSymbolRow As Table.Row = table.Rows.Where(Function(r) r.Index = rowIndex).First
            Dim symbolCell As Table.Cell = totalSymbolRow.Cells(totalSymbolsCellIndex)

            ' The running total exists only as cell text. An empty cell counts as 0; otherwise the
            ' text is parsed back, so "3" plus 2 gives "5". This assumes the cell content is a
            ' Paragraph.
            Dim currentSymbolsInCell As String = CType(symbolCell.Content, Paragraph).Text
            Dim currentNumberOfSymbolsInCell As Integer = 0
            If currentSymbolsInCell <> "" Then
                currentNumberOfSymbolsInCell = CInt(currentSymbolsInCell)
            End If

            Dim numberOfSymbolsInCell As Integer = currentNumberOfSymbolsInCell + symbolsToAdd
            symbolCell.Content = New Paragraph(numberOfSymbolsInCell.ToString, Arial7)
        End Sub

        Private Sub UpdateRowCellTotalKwsLighnting(totalSymbolKws As Double, rowIndex As Integer, table As Table, rowIndexesWithExtraCell As Integer())
            ' Lighting kW is the cell after the symbol count: 19 on ordinary rows, 20 on the
            ' extra-cell rows.
            Dim totalKwsLightingCellIndex As Integer = 19
            If rowIndexesWithExtraCell.Contains(rowIndex) Then
                totalKwsLightingCellIndex += 1
            End If

            Dim symbolTotalKwsLightingRow As Table.Row = table.Rows.Where(Function(r) r.Index = rowIndex).First
            Dim totalKwsLightingCell As Table.Cell = symbolTotalKwsLightingRow.Cells(totalKwsLightingCellIndex)

            Dim currentTotalKwsLightingInCell As String = CType(totalKwsLightingCell.Content, Paragraph).Text
            Dim currentTotalKwsLightingNumberInCell As Double = 0
            If currentTotalKwsLightingInCell <> "" Then
                currentTotalKwsLightingNumberInCell = CDbl(currentTotalKwsLightingInCell)
            End If

            Dim totalKwsLightingNumberInCell As Double = currentTotalKwsLightingNumberInCell + totalSymbolKws
            ' The sum is written with N2 and read back with CDbl, both in the current culture, so
            ' the running value is rounded to two decimals each time it is stored. A sum of 0
            ' leaves the cell empty rather than showing 0.00.
            totalKwsLightingCell.Content = New Paragraph(IIf(totalKwsLightingNumberInCell = 0, "", totalKwsLightingNumberInCell.ToString("N2")), Arial7)
        End Sub

        Private Sub UpdateCellTotalKwsMachineries(totalSymbolKws As Double, rowIndex As Integer, table As Table, totalKwsMachineriesStartingRowIndex As Integer, rowIndexesWithExtraCells As Integer())
            ' Machinery kW is the last grid column: cell 20 on ordinary rows, 21 on the extra-cell
            ' rows.
            Dim totalKwsMachineriesCellIndex As Integer = 20
            ' Rows whose index is at or below the given limit get no machinery value. The main
            ' page passes 15, and the extra pages pass 0, so every symbol row there gets one. On
            ' the main page the electrical-equipment rows 2 to 15 share a single blank cell
            ' spanning their machinery column.
            If rowIndex <= totalKwsMachineriesStartingRowIndex Then Exit Sub

            If rowIndexesWithExtraCells.Contains(rowIndex) Then
                totalKwsMachineriesCellIndex += 1
            End If

            Dim symbolTotalKwsMachineriesRow As Table.Row = table.Rows.Where(Function(r) r.Index = rowIndex).First
            Dim totalKwsMachineriesCell As Table.Cell = symbolTotalKwsMachineriesRow.Cells(totalKwsMachineriesCellIndex)

            Dim currentTotalKwsMachineriesInCell As String = CType(totalKwsMachineriesCell.Content, Paragraph).Text
            Dim currentTotalKwsMachineriesNumberInCell As Double = 0
            If currentTotalKwsMachineriesInCell <> "" Then
                currentTotalKwsMachineriesNumberInCell = CDbl(currentTotalKwsMachineriesInCell)
            End If

            Dim totalKwsMachineriesNumberInCell As Double = currentTotalKwsMachineriesNumberInCell + totalSymbolKws
            ' Same accumulation and rounding as the lighting column; a zero sum stays blank.
            totalKwsMachineriesCell.Content = New Paragraph(IIf(totalKwsMachineriesNumberInCell = 0, "", totalKwsMachineriesNumberInCell.ToString("N2")), Arial7)
        End Sub

        Private Sub AddFirstPageTotalsCells(table As Table)
            ' Rows 28 and 29. A note spans columns 1 to 11 over both rows. Row 28 adds the
            ' load-category label over columns 12 to 21 and the lighting and machinery totals in
            ' columns 22 and 23. Row 29 adds the installation label and the combined total over
            ' the last two columns.
            table.AddCell($" Η ονομαστική ισχύς μονοφασικού ρευματοδότη συνιστάται κατ' ελάχιστον 0,2 kW. {vbNewLine}" _
                       & " Συντελεστής ετεροχρονισμού για όλη την εγκατάσταση δεν υπολογίζεται.",
                          Arial7,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                          aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                          colspan:=11,
                          rowspan:=2,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($" Συνολική εγκατεστημένη ισχύς (kW) κατηγορίας φορτίων",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=10,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            ' These totals read every loaded symbol, not just the first group's rooms, so the
            ' first page states the installation as a whole; for example, lighting powers of 1500
            ' and 2300 give 3.80.
            table.AddCell($"{FirstPageTotalKwsLighting:N2}",
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($"{FirstPageTotalKwsMachineries:N2}",
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($"<b> Συνολική εγκατεστημένη ισχύς (kW) εγκατάστασης</b>",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=10,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($"<b>{FirstPageTotalKws:N2}</b>",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=2,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)
        End Sub

        Private Function GetChecksTable() As Table
            ' Two cells on one row, split 55/45, each ending with a checkbox taken from the report
            ' data.
            Dim checkTable As New Table(PageNetWidth, {55, 45})

            checkTable.Cell_ActiveStyle = Arial7

            checkTable.AddCell(" Η ΕΗΕ παραδίδεται έτοιμη προς χρήση σύμφωνα με την παρούσα καταγραφή" & vbNewLine _
                               & " των στοιχείων της " & CheckBox(_reportsData.HandoverReadyToBeUsed),
                               aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                               aVerticalAlignment:=Style.VerticalAlignments.Middle,
                               colspan:=1,
                               rowspan:=1,
                               nBorderTop:=0.02,
                               nBorderBottom:=0.02,
                               nBorderLeft:=0.02,
                               nBorderRight:=0.02,
                               nPaddingLeft:=0.05,
                               nPaddingRight:=0.05,
                               nPaddingTop:=0.05,
                               nPaddingBottom:=0.05)

            checkTable.AddCell(" Παράδοση πρόσθετης τεκμηρίωσης (π.χ. φωτογραφίες, οδηγίες, κλπ.) " & CheckBox(_reportsData.HandoverDrawings),
                               aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                               aVerticalAlignment:=Style.VerticalAlignments.Middle,
                               colspan:=1,
                               rowspan:=1,
                               nBorderTop:=0.02,
                               nBorderBottom:=0.02,
                               nBorderLeft:=0.02,
                               nBorderRight:=0.02,
                               nPaddingLeft:=0.05,
                               nPaddingRight:=0.05,
                               nPaddingTop:=0.05,
                               nPaddingBottom:=0.05)

            Return checkTable
        End Function

        Private Function GetStampTable() As Table
            ' Four equal columns. Two headings each span two columns, the two stamp cells below
            ' them do the same, and a final row of four cells gives a place and date for each
            ' signatory.
            Dim stampTable As New Table(PageNetWidth, {25, 25, 25, 25})
            With stampTable
                .Cell_ActiveStyle = Arial7
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell(
                            $"Ο ηλεκτρολόγος εγκαταστάτης{vbNewLine}<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>",
                            Nothing,
                            Nothing,
                            -1,
                            Style.VerticalAlignments.Middle,
                            2,
                            1,
                            0.02,
                            0.02,
                            0.02,
                            0.02,
                            0.05,
                            0.05,
                            0.05,
                            0.05)

                .AddCell(
                            $"O παραλαμβάνων την έκθεση παράδοσης ιδιοκτήτης / καταναλωτής{vbNewLine}<sub><i>(Όνομα, Yπογραφή)</i></sub>",
                            Nothing,
                            Nothing,
                            -1,
                            Style.VerticalAlignments.Middle,
                            2,
                            1,
                            0.02,
                            0.02,
                            0.02,
                            0.02,
                            0.05,
                            0.05,
                            0.05,
                            0.05)

                ' Switches to the document's "Stamp" style for the electrician's stamp only. The
                ' payer stamp passes Arial8 directly, and Arial8 becomes active again before the
                ' place/date row.
                .Cell_ActiveStyle = _document.GetStyle("Stamp")
                .AddCell(
                            _project.Electrician.GetStamp(_yde.StampCheck),
                            Nothing,
                            Nothing,
                            -1,
                            Style.VerticalAlignments.Middle,
                            2,
                            1,
                            0.02,
                            0.02,
                            0.02,
                            0.02,
                            0.05,
                            0.05,
                            0.05,
                            0.05)

                .AddCell(
                            _yde.PayerStamp,
                            Arial8,
                            Nothing,
                            -1,
                            Style.VerticalAlignments.Middle,
                            2,
                            1,
                            0.02,
                            0.02,
                            0.02,
                            0.02,
                            0.05,
                            0.05,
                            0.05,
                            0.05)

                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

                .AddCells(
               {$"   Τόπος :  <b><i>{_project.InspectionProtocol.Location1}</b></i>", $"Ημερ/νία :  <b><i>{_project.InspectionProtocol.Date1}</b></i>",
                $"Τόπος :<b><i>{_project.InspectionProtocol.Location2}</b></i>", $"Ημερ/νία : <b><i>{_project.InspectionProtocol.Date2}</b></i>"},
                           Nothing,
                           Nothing,
                           -1,
                           Style.VerticalAlignments.Middle,
                           1,
                           1,
                           0.02,
                           0.02,
                           0.02,
                           0.02,
                           0.05,
                           0.05,
                           0.05,
                           0.05,
                           0)

                ' KeepTogether is set so the signature block is kept as one unit.
                .KeepTogether = True

                .ApplyExternalCellBorders(0.04, True)
            End With

            Return stampTable
        End Function

        Private Function GetSecondaryPageTitle(currentPage As Integer, totalPages As Integer) As Table
            ' Same 80/20 layout as GetFirstPageTitle but with an empty left cell, so later pages
            ' show only the page number, in the same place.
            Dim firstPageTitle As New Table(PageNetWidth, {80, 20})
            With firstPageTitle
                .AddCell("", Arial12, aVerticalAlignment:=Style.VerticalAlignments.Middle).Border = 0
                .AddCell($"Σελίδα <b><i>{currentPage}</i></b> από <b><i>{totalPages}</i></b>", Arial9, aHorizontalAlignment:=Style.HorizontalAlignments.Right, aVerticalAlignment:=Style.VerticalAlignments.Middle).Border = 0
                .ClearBorders()
            End With
            Return firstPageTitle
        End Function

        Private Sub AddExtraSymbolsPageTable(extraSymbolNames As List(Of String), table As Table, roomGroup As List(Of Room))
            table.Cell_ActiveStyle = Arial7

            ' Thirty-six rows, indexes 2 to 37, matching the per-page chunk size in
            ' GetSymbolNameGroupsPerPage. Only row 2 carries the spanning blank group cell, so
            ' only row 2 shifts.
            Dim noOfSymbolRows As Integer = 36
            table.AddCell("",
                           Arial8,
                           aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                           aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                           colspan:=1,
                           rowspan:=noOfSymbolRows,
                           nBorderTop:=0.02,
                           nBorderBottom:=0.02,
                           nBorderLeft:=0.02,
                           nBorderRight:=0.02,
                           nPaddingLeft:=0.05,
                           nPaddingRight:=0.05,
                           nPaddingTop:=0.05,
                           nPaddingBottom:=0.05,
                           nTextOrientation:=Table.Cell.TextOrientations.VerticalTopBottom)

            For i = 1 To noOfSymbolRows
                ' Each placeholder label becomes vbNewLine followed by the space AddSymbolRow
                ' appends, which is exactly the text SetExtraSymbolName searches for. The 20 empty
                ' cells fill columns 4 to 23.
                AddSymbolRow(table, $"{vbNewLine}", 2, 20)
            Next

            ' Names must be written before values, because GetExtraSymbolRow finds each symbol's
            ' row by the name written here.
            SetExtraSymbolNames(extraSymbolNames, table)

            SetExtraSymbolsPageSymbolValues(extraSymbolNames, roomGroup, table)

            ' The page subtotal covers only the group's extra symbols whose names are on this
            ' page. Since the name chunks are distinct, a group's extra pages split its extra
            ' symbols without overlap.
            Dim roomGroupSymbols As List(Of Elements.eSymbol) = GetAllExtraSymbolsOfRoomGroup(roomGroup).Where(Function(s) extraSymbolNames.Contains(GetSymbolName(s))).ToList
            AddSecondaryPageTotalsCells(GetSecondaryPageTotalKwsLighting(roomGroupSymbols), GetSecondaryPageTotalKwsMachineries(roomGroupSymbols), table)
        End Sub

        Private Sub SetExtraSymbolNames(extraSymbolNames As List(Of String), table As Table)
            For Each extraSymbolName In extraSymbolNames
                SetExtraSymbolName(extraSymbolName, table)
            Next
        End Sub

        Private Sub SetExtraSymbolsPageSymbolValues(extraSymbolNames As List(Of String), roomGroup As List(Of Room), table As Table)
            For Each room In roomGroup
                Dim roomExtraSymbols As List(Of Elements.eSymbol) = GetExtraSymbolsOfRoom(room)
                ' Same 1-based column as on the group's main page, so each room keeps its column
                ' across pages.
                Dim columnIndex As Integer = roomGroup.IndexOf(room) + 1
                SetExtraPageSymbolsValuesToRoom(extraSymbolNames, columnIndex, roomExtraSymbols, table)
            Next
        End Sub

        Private Function GetAllExtraSymbolsOfRoomGroup(roomGroup As List(Of Room)) As List(Of Elements.eSymbol)
            Dim roomGroupExtraSymbols As New List(Of Elements.eSymbol)
            For Each room In roomGroup
                Dim roomExtraSymbols As List(Of Elements.eSymbol) = GetExtraSymbolsOfRoom(room)
                roomGroupExtraSymbols.AddRange(roomExtraSymbols)
            Next

            Return roomGroupExtraSymbols
        End Function

        Private Function GetExtraSymbolsOfRoom(room As Room) As List(Of Elements.eSymbol)
            Dim roomExtraSymbols As New List(Of Elements.eSymbol)

            ' Symbols with no form row ("-") that are marked to show in the report.
            Dim roomExtraSymbolsWithoutSeperateRow As List(Of Elements.eSymbol) = _symbols.Where(Function(s) s.Room IsNot Nothing AndAlso s.Room.Guid = room.Guid AndAlso
                                                                                             s.ShowInReport201 AndAlso s.Report201Row = "-").ToList
            ' Symbols flagged for a separate row that do have a form row. Together with the first
            ' set this gives two disjoint sets, split by Report201Row.
            Dim roomExtraSymbolsWithSeperateRow As List(Of Elements.eSymbol) = _symbols.Where(Function(s) s.Room IsNot Nothing AndAlso s.Room.Guid = room.Guid AndAlso
                                                                                               s.ShowInReport201 AndAlso s.SeparateRowFlag AndAlso s.Report201Row <> "-").ToList
            roomExtraSymbols.AddRange(roomExtraSymbolsWithoutSeperateRow)
            roomExtraSymbols.AddRange(roomExtraSymbolsWithSeperateRow)

            Return roomExtraSymbols
        End Function

        'This function sets the extra page symbol values in a room
        Private Sub SetExtraPageSymbolsValuesToRoom(extraSymbolNames As List(Of String), columnIndex As Integer, roomExtraSymbols As List(Of Elements.eSymbol), table As Table)
            Dim columnIndexWithExtraCell As Integer = 0 ' Sets the index for the scenario where a cell has an extra set of counters and totals

            ' On an extra page only row 2 begins with the spanning group cell.
            Dim tableRowIndexesWithExtraCell As Integer() = {2}

            ' Set the symbol TOTALS
            For Each extraSymbolGroup In roomExtraSymbols.Where(Function(s) extraSymbolNames.Contains(GetSymbolName(s))).ToList.GroupBy(Function(s) GetSymbolName(s))
                columnIndexWithExtraCell = columnIndex

                Dim extraSymbolName As String = extraSymbolGroup.Key
                Dim symbolRow As Table.Row = GetExtraSymbolRow(extraSymbolName, table)

                Dim totalSymbolsInRoom As Integer = extraSymbolGroup.Count
                If tableRowIndexesWithExtraCell.Contains(symbolRow.Index) Then
                    columnIndexWithExtraCell = columnIndex + 1
                End If

                ' One count per room and name, written once because each name forms one group.
                Dim symbolRoomTotalCell As Table.Cell = symbolRow.Cells(columnIndexWithExtraCell)
                symbolRoomTotalCell.Content = New Paragraph(totalSymbolsInRoom.ToString, Arial7)

                Dim totalSymbolKwsLighting As Double = extraSymbolGroup.Where(Function(s) s.LoadCategory = InstalledkWCategory.LightingAndDevices And extraSymbolNames.Contains(GetSymbolName(s))).ToList.Sum(Function(s) s.Power) / 1000
                Dim totalSymbolKwsMachineries As Double = extraSymbolGroup.Where(Function(s) s.LoadCategory = InstalledkWCategory.Machineries And extraSymbolNames.Contains(GetSymbolName(s))).ToList.Sum(Function(s) s.Power) / 1000

                UpdateRowCellTotalNumberOfSymbols(totalSymbolsInRoom, symbolRow.Index, table, tableRowIndexesWithExtraCell)
                UpdateRowCellTotalKwsLighnting(totalSymbolKwsLighting, symbolRow.Index, table, tableRowIndexesWithExtraCell)
                UpdateCellTotalKwsMachineries(totalSymbolKwsMachineries, symbolRow.Index, table, 0, tableRowIndexesWithExtraCell)
            Next
        End Sub

        ''' <summary>
        ''' Must give the same result as the name selector in GetSymbolNameGroupsPerPage, or the
        ''' extra rows would not be found by name.
        ''' </summary>
        Private Function GetSymbolName(symbol As Elements.eSymbol) As String
            If String.IsNullOrEmpty(symbol.Name) Then
                Return symbol.LibSymbol.Name
            Else
                Return symbol.Name
            End If
        End Function

        Private Function ExtraSymbolExists(symbolName As String, table As Table) As Boolean
            Dim rowIndex As Integer = 0
            For Each row In table.Rows
                Dim cellIndex As Integer = 0
                If row.Index = rowIndex Then
                    cellIndex += 1
                End If
                Dim cell As Table.Cell = row.Cells(cellIndex)
                Dim name As String = CType(cell.Content, Paragraph).Text
                If name = symbolName Then
                    Return True
                End If
            Next

            Return False
        End Function

        Private Sub SetExtraSymbolName(symbolName As String, table As Table)
            ' Walks the rows in order and fills the first label still holding the placeholder, so
            ' names occupy rows 2, 3, 4 and so on in list order. Row 2's label is cell 1 because
            ' cell 0 is the group cell. Header texts never equal the placeholder.
            Dim searchRowIndex As Integer = 2
            For Each row In table.Rows
                Dim cellIndex As Integer = 0
                If row.Index = searchRowIndex Then
                    cellIndex += 1
                End If
                Dim cell As Table.Cell = row.Cells(cellIndex)
                Dim extraSymbolPlaceholderName As String = CType(cell.Content, Paragraph).Text
                If extraSymbolPlaceholderName = vbNewLine & " " Then
                    ' The name is written without the trailing space AddSymbolRow adds, so
                    ' GetExtraSymbolRow's exact comparison later matches it.
                    cell.Content = New Paragraph(symbolName, Arial7)
                    cell.FixedHeight = 0.78
                    Exit For
                End If
            Next
        End Sub

        Private Function GetExtraSymbolRow(symbolName As String, table As Table) As Table.Row
            ' Reads the label cell with the same row-2 offset as SetExtraSymbolName.
            Dim searchRowIndex As Integer = 2
            For Each row In table.Rows
                Dim cellIndex As Integer = 0
                If row.Index = searchRowIndex Then
                    cellIndex += 1
                End If
                Dim cell As Table.Cell = row.Cells(cellIndex)
                Dim extraSymbolName As String = CType(cell.Content, Paragraph).Text
                If extraSymbolName = symbolName Then
                    Return row
                End If
            Next

            ' When no label matches, a new empty Row is returned instead of Nothing.
            Return New Table.Row
        End Function

        Private Sub AddSecondaryPageTotalsCells(totalKwsLighting As Double, totalKwsMachineries As Double, table As Table)
            ' Totals rows for every page except the first. The note spans columns 1 to 7 over two
            ' rows, the labels span columns 8 to 21, lighting and machinery sit in columns 22 and
            ' 23, and the combined subtotal spans both of those in the second row.
            table.AddCell(" Η ονομαστική ισχύς μονοφασικού ρευματοδότη συνιστάται κατ' ελάχιστον 0,2 kW. Συντελεστής" _
                        & " ετεροχρονισμού για όλη την εγκατάσταση δεν υπολογίζεται.",
                        Arial7,
                        aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                        aVerticalAlignment:=Style.VerticalAlignments.Bottom,
                        colspan:=7,
                        rowspan:=2,
                        nBorderTop:=0.02,
                        nBorderBottom:=0.02,
                        nBorderLeft:=0.02,
                        nBorderRight:=0.02,
                        nPaddingLeft:=0.05,
                        nPaddingRight:=0.05,
                        nPaddingTop:=0.05,
                        nPaddingBottom:=0.05)

            table.AddCell($" Συνολική εγκατεστημένη ισχύς (kW) κατηγορίας φορτίων (μερικό άθροισμα σελίδας)",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=14,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($"{totalKwsLighting:N2}",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=1,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            table.AddCell($"{totalKwsMachineries:N2}",
                         Arial8,
                         aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.Middle,
                         colspan:=1, rowspan:=1,
                         nBorderTop:=0.02, nBorderBottom:=0.02,
                         nBorderLeft:=0.02, nBorderRight:=0.02,
                         nPaddingLeft:=0.05, nPaddingRight:=0.05, nPaddingTop:=0.05, nPaddingBottom:=0.05)

            table.AddCell(" Συνολική εγκατεστημένη ισχύς (kW) εγκατάστασης (μερικό άθροισμα σελίδας)",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Left,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=14,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)

            ' The combined subtotal is the sum of the two values shown above it, rounded only by
            ' the N2 format.
            table.AddCell($"<b>{totalKwsLighting + totalKwsMachineries:N2}</b>",
                          Arial8,
                          aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=2,
                          rowspan:=1,
                          nBorderTop:=0.02,
                          nBorderBottom:=0.02,
                          nBorderLeft:=0.02,
                          nBorderRight:=0.02,
                          nPaddingLeft:=0.05,
                          nPaddingRight:=0.05,
                          nPaddingTop:=0.05,
                          nPaddingBottom:=0.05)
        End Sub

        Private ReadOnly Property FirstPageTotalKwsLighting As Double
            Get
                ' The sum covers every loaded symbol regardless of room, row or flag, including
                ' symbols without a Room.
                Dim totalKws As Double = _symbols.Where(Function(s) s.LoadCategory = InstalledkWCategory.LightingAndDevices).ToList.Sum(Function(s) s.Power) / 1000
                Return totalKws
            End Get
        End Property

        Private ReadOnly Property FirstPageTotalKwsMachineries As Double
            Get
                Dim totalKws As Double = _symbols.Where(Function(s) s.LoadCategory = InstalledkWCategory.Machineries).ToList.Sum(Function(s) s.Power) / 1000
                Return totalKws
            End Get
        End Property

        Private ReadOnly Property FirstPageTotalKws As Double
            Get
                ' Each read runs both sums again over the full symbol list.
                Return FirstPageTotalKwsLighting + FirstPageTotalKwsMachineries
            End Get
        End Property

        Private Function GetSecondaryPageTotalKwsLighting(roomGroupsSymbols As List(Of Elements.eSymbol)) As Double
            Dim totalKws As Double = roomGroupsSymbols.Where(Function(s) s.LoadCategory = InstalledkWCategory.LightingAndDevices).ToList.Sum(Function(s) s.Power) / 1000
            Return totalKws
        End Function

        Private Function GetSecondaryPageTotalKwsMachineries(roomGroupsSymbols As List(Of Elements.eSymbol)) As Double
            Dim totalKws As Double = roomGroupsSymbols.Where(Function(s) s.LoadCategory = InstalledkWCategory.Machineries).ToList.Sum(Function(s) s.Power) / 1000
            Return totalKws
        End Function

        Private Sub AddSymbolRow(table As Table, name As String, columnSpan As Integer, noOfEmptyCells As Integer)
            ' Writes the label cell first, then the empty cells. columnSpan is 2 for full labels
            ' and 1 under the socket group; noOfEmptyCells is 19 where the machinery column is
            ' already covered and 20 otherwise.
            table.AddCell($"{name} ",
                          aVerticalAlignment:=Style.VerticalAlignments.Middle,
                          colspan:=columnSpan, rowspan:=1,
                          nBorderTop:=0.02, nBorderBottom:=0.02,
                          nBorderLeft:=0.02, nBorderRight:=0.02,
                          nPaddingLeft:=0, nPaddingRight:=0,
                          nPaddingTop:=0.05, nPaddingBottom:=0.05)

            AddEmptyCells(table, noOfEmptyCells)
        End Sub

        Private Sub AddEmptyCells(table As Table, noOfCells As Integer)
            For i = 1 To noOfCells
                ' Every empty cell holds an empty text, which the update methods treat as a
                ' starting total of 0. Its fixed height is 0.6.
                table.AddCell("",
                           aHorizontalAlignment:=Style.HorizontalAlignments.Center,
                           aVerticalAlignment:=Style.VerticalAlignments.Middle,
                           colspan:=1,
                           rowspan:=1,
                           nBorderTop:=0.02,
                           nBorderBottom:=0.02,
                           nBorderLeft:=0.02,
                           nBorderRight:=0.02,
                           nPaddingLeft:=0.05,
                           nPaddingRight:=0.05,
                           nPaddingTop:=0.05,
                           nPaddingBottom:=0.05).FixedHeight = 0.6
            Next i
        End Sub

        Private Function CheckBox(logic As Boolean) As String
            If logic = True Then
                ' Emits the document's special-character markup: code 3 when logic is True, code 0
                ' otherwise.
                Return "<specialchar>" & 3.ToString & "</specialchar>"
            Else
                Return "<specialchar>" & 0.ToString & "</specialchar>"
            End If
        End Function

        Public Shared Function GetWarnings(project As ElectricalProject) As IEnumerable(Of ReportWarning)
            ' Symbols are loaded with the same call as in Initialize, so the warnings describe the
            ' set the report would use.
            Dim symbols As TSystem.ComponentModel.ExtendedList(Of Elements.eSymbol) = project.GetBuildingElectricalSymbols(True)
            Dim symbolsWithoutRoom = symbols.Where(Function(s) s.Room Is Nothing).ToList
            ' One warning per symbol with no Room, since every per-room filter here skips such
            ' symbols. The message includes the symbol's name and its floor's name, and Select
            ' builds the messages only when the result is enumerated.
            Return symbolsWithoutRoom.Select(Function(s) New ReportWarning With {.Message = $"Το σύμβολο {s.Name} στον όροφο {s.Floor.Name} δεν έχει αντιστοιχηθεί σε όροφο και δε θα εμφανιστεί στο έντυπο της καταγραφής στοιχείων."})
        End Function
    End Class
End Namespace
