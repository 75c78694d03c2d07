' Builds a report section that lists the installation's electrical elements room by room, with up
' to 17 rooms per page group. The constructor copies the project data, sorts the rooms, adds up
' the two kW totals for the whole installation and then calls FillContent. FillContent asks
' GetPagesContentStructure to split the rooms and their symbols into per-group quadruples stored
' in _PagesContent. It then emits each group's main page, plus an extra page for each non-empty
' group of row-0 symbols. TotalPages counts pages by the same rule, so the "page X of Y" text in
' TitleAndPage agrees with the pages FillContent emits.
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Namespace Installations.Reports
''' <summary>
''' The page content is built once, inside the constructor. FillContent clears Content and rebuilds
''' it from the project data captured here, so calling it again regenerates the same pages rather
''' than appending to them.
''' </summary>
Public Class HandoverReportELOT60364
    Inherits Section
    '==================================================================================================
#Region "Props & ctors"
    ''' <summary>
    ''' These references are copied from the project in the constructor and read every time a table
    ''' is built, so they must be set before FillContent runs.
    ''' </summary>
    Private _Doc As Document
    Private _IP As Installations.InspectionProtocol
    Private _El As Electrician
    Private _YDE As Installations.YDE
    Private _PPC As Elements.DistributionNode
    ''' <summary>
    ''' A private copy of the building's rooms, sorted later in the constructor; its order decides
    ''' which rooms share a page.
    ''' </summary>
    Private _Rooms As New ExtendedList(Of Architectural.Elements.Room)
    Private _ReportsData As ReportsData

    ''' <summary>
    ''' Δημιουργία της reports για την ΚΗΗ.
    ''' </summary>
    Public Sub New(Document As Document, project As ElectricalProject)
        ' The base receives the section title; the same text is printed as the heading of page 1
        ' by TitleAndPage.
        MyBase.New("Καταγραφή Στοιχείων Εσωτερικής Ηλεκτρικής Εγκατάστασης")
        _Doc = Document
        _IP = project.InspectionProtocol
        _El = project.Electrician
        _YDE = project.YDE
        _PPC = project.PPCNode
        _ReportsData = project.OtherReports
        _Rooms.AddRange(project.Building.Rooms)
        ' Sorting by Name, ascending, must happen before FillContent, because
        ' GetPagesContentStructure slices this list into groups of 17 in the order it finds them.
        _Rooms.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
        _eSymbols = project.GetBuildingElectricalSymbols(True)
        '''Για τον υπολογισμό του συνόλου που υπάρχει στις τελευταίες σειρές των πινάκων.
        For Each eSymbol In _eSymbols
            ' Symbols without a room add no power to either total.
            If eSymbol.Room Is Nothing Then Continue For
            ' Library rows 2 to 14 (switches, sockets and thermostat in AddSymbolNames) always
            ' count as lighting and devices, whatever their LoadCategory; for example, a 2000 W
            ' symbol on row 10 adds 2.0 to _TotalSymbolKW1. Any other row, including 0, 1 and 15
            ' or more, falls through to the LoadCategory test.
            If eSymbol.LibSymbol.Report201Row > 1 And eSymbol.LibSymbol.Report201Row < 15 Then
                _TotalSymbolKW1 += eSymbol.Power / 1000
            Else
                ' Power is in watts and is divided by 1000, so both totals are in kW. Every symbol
                ' that has a room is counted here, even one whose count never appears in a table
                ' row.
                If eSymbol.LoadCategory = InstalledkWCategory.LightingAndDevices Then
                    _TotalSymbolKW1 += eSymbol.Power / 1000
                Else
                    _TotalSymbolKW2 += eSymbol.Power / 1000
                End If
            End If
        Next

        MyBase.MarginLeft = 1
        MyBase.MarginRight = 1
        MyBase.MarginTop = 0.4
        MyBase.ForceEvenPageCount = False
        ' Runs last, because the tables read _eSymbols, _Rooms and the two kW totals set above.
        FillContent()
    End Sub
    '--------------------------------------------------------------------------------------------------

#End Region
    '==================================================================================================
#Region "Σταθερές"
    Const PADDING_LEFT = 0.4
    Const CELL_FIXED_HEIGHT As Single = 0.6
    ''' <summary>
    ''' The main page has 26 rows: equipment rows 1 to 14, fixed appliance rows 15 to 23 and
    ''' lighting rows 24 to 26, matching the 14, 9 and 3 row spans in MainTable.
    ''' </summary>
    Const MAX_ROWS_MAIN_PAGE = 26
    ''' <summary>
    ''' The row count for the extra pages of row-0 symbols, whose rows are numbered at run time
    ''' rather than fixed.
    ''' </summary>
    Const MAX_ROWS_NEXT_PAGE = 36
    ''' <summary>
    ''' Must equal the 17 room columns that MainTable fills with its For i = 0 To 16 loops.
    ''' </summary>
    Const ROOMS_PER_PAGE = 17
#End Region
    '==================================================================================================
#Region "Header Footer"

    ''' <summary>
    ''' Every header is cleared, and the first, even and odd pages get the same footer.
    ''' GetType().Name returns the runtime type, so a derived class would print its own name in the
    ''' footer.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        MyBase.FirstPageHeader = Nothing
        MyBase.FirstPageFooter = HeadersFooters.ReportsFooter(_Doc, MyBase.PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{MyBase.GetType().Name}", False, "")
        MyBase.EvenPageHeader = Nothing
        MyBase.EvenPageFooter = HeadersFooters.ReportsFooter(_Doc, MyBase.PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{MyBase.GetType().Name}", False, "")
        MyBase.OddPageHeader = Nothing
        MyBase.OddPageFooter = HeadersFooters.ReportsFooter(_Doc, MyBase.PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{MyBase.GetType().Name}", False, "")

    End Sub
#End Region
    '==================================================================================================
#Region "Fillcontent"
    ''' <summary>
    ''' Η λίστα με τα array που περιέχουν για κάθε σελίδα:
    ''' 0: Τα Δωμάτια ανά σελίδα
    ''' 1: Τα eSymbols των rooms της σελίδας που εμφανίζονται στις σειρές του κύριου πίνακα
    ''' 2: Τα eSymbols των rooms της σελίδας που έχουν Report201Row=0 και ShowInReport201
    ''' 3: Τα eSymbols των rooms της σελίδας που έχουν Report201Row=0, ShowInReport201 και IsOnSeparatePageForNetMetering
    ''' </summary>
    Private _PagesContent As List(Of Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))
    ''' <summary>
    ''' Προσθέτει το περιεχόμενο της αναφοράς στο parent.Content
    ''' </summary>
    Public Sub FillContent()
        ' Clearing first keeps a repeated call from doubling the pages.
        Content.Clear()
        Dim sPageCounter As Integer
        ' Must run before the first TitleAndPage call, because TitleAndPage passes _PagesContent
        ' to TotalPages.
        GeneratePageSymbols()
        sPageCounter = 0
        For Each PC In _PagesContent
            ' The Integer is used as a Boolean: any non-zero count adds a page break, so every
            ' group except the first starts on a new page.
            If sPageCounter Then Content.Add(New PageBreak)
            sPageCounter += 1
            Content.Add(TitleAndPage(sPageCounter))
            ' The owner, electrician, checks and stamp tables appear only when the running page
            ' number is odd. If group 1 uses pages 1 and 2 (main page plus a C page), group 2's
            ' main page is page 3 and gets them; if group 1 used pages 1 to 3, group 2's main page
            ' is page 4 and does not.
            If sPageCounter Mod 2 Then
                Content.Add(GetOwnerTable())
                Content.Add(GetElectricianTable)
            End If
            ' Only the very first main page shows the installation-wide totals in its footer;
            ' later main pages show sums for their own rows.
            Content.Add(MainTable(PC.A, PC.B, True, sPageCounter = 1))

            If sPageCounter Mod 2 Then
                Content.Add(GetChecksTable())
                Content.Add(GetStampTable())
            End If
            ' Row-0 symbols shown in the report get an extra page for the same rooms, with rows
            ' built from the symbols themselves.
            If PC.C.Count > 0 Then
                Content.Add(New PageBreak)
                sPageCounter += 1
                Content.Add(TitleAndPage(sPageCounter))

                Content.Add(MainTable(PC.A, PC.C, False, False))
            End If

            ' Net-metering row-0 symbols get one more page of their own, laid out the same way as
            ' the C page.
            If PC.D.Count > 0 Then
                Content.Add(New PageBreak)
                sPageCounter += 1
                Content.Add(TitleAndPage(sPageCounter))

                Content.Add(MainTable(PC.A, PC.D, False, False))
            End If
        Next
        ' With no rooms there are no groups, so a single empty page 1 is emitted with every fixed
        ' table. This matches TotalPages, which returns 1 for an empty structure.
        If sPageCounter = 0 Then
            Content.Add(TitleAndPage(sPageCounter + 1))
            Content.Add(GetOwnerTable())
            Content.Add(GetElectricianTable)
            Content.Add(MainTable(New List(Of Architectural.Elements.Room), New List(Of Elements.eSymbol), True, True))
            Content.Add(GetChecksTable())
            Content.Add(GetStampTable())
        End If
    End Sub

    Private Function TitleAndPage(CurrnetPage As Integer) As Table
        Dim table As New Table(PageNetWidth, {82, 18})
        Dim cellTitle As String = " "
        ' Only page 1 gets the bold title; other pages keep a one-space cell, so the page-number
        ' cell stays in the right column.
        If CurrnetPage = 1 Then
            cellTitle = "<b>Καταγραφή Στοιχείων Εσωτερικής Ηλεκτρικής Εγκατάστασης</b>"
        End If
        table.AddCell(cellTitle, Arial12,,, VerticalAlignments.Middle,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        ' The total comes from TotalPages, which must follow the same page rules as FillContent,
        ' or the "of Y" figure will be wrong.
        table.AddCell($"Σελίδα <b><i>{CurrnetPage}</i></b> από <b><i>{TotalPages(_PagesContent)}</i></b>", Arial9,, HorizontalAlignments.Justify, VerticalAlignments.Middle,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        table.ClearBorders()
        Return table
    End Function
    '-------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Δημιουργεί τον πίνακα πάνω δεξιά για τον Ιδιοκτήτη (Πελάτη).
    ''' </summary>
    Private Function GetOwnerTable() As Table
        ' Three columns and six cells give two rows. The border edits below remove the line
        ' between them, so each column reads as one boxed block.
        Dim table As Table = New Table(PageNetWidth, {33, 34, 33})
        With table
            .Cell_ActiveStyle = Arial9
            .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center
            .AddCell(" Καταγραφή Στοιχείων ΕΗΕ No : <b><i>" & _ReportsData.HandoverNo & "</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($" Ιδιοκτήτης   {CheckBox(_YDE.OwnerCheck)}           Καταναλωτής  {CheckBox(_YDE.UserCheck)}",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(" Αρ.παροχής : <b><i> " & _YDE.PPCNo & "</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($" <b><i>{_YDE.PayerName}</i></b>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(" Διεύθυνση : <b><i> " & _YDE.Street & " " & _YDE.ApartmentNumber & "</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .KeepTogether = True
            .ApplyExternalCellBorders(0.04)
            .LastRowCells.ForEach(Sub(c As Table.Cell) c.BorderTop = 0)
            .FirstRowCells.ForEach(Sub(c As Table.Cell) c.BorderBottom = 0)

        End With
        Return table
    End Function
    ''' <summary>
    ''' Δημιουργεί τον πίνακα πάνω δεξιά για τον Εγκαταστάτη Ηλετρολόγο.
    ''' </summary>
    Private Function GetElectricianTable() As Table
        ' The category cell and the electrician's name cell each span two rows, so the seven cells
        ' fill a three-by-three grid.
        Dim table As Table = New Table(PageNetWidth, {33, 34, 33})
        With table
            .Cell_ActiveStyle = Arial9
            .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center
            .AddCell(" Κατηγορία εγκατάστασης:" & vbCrLf &
                     $" <b><i>{_YDE.EHECategoryShortName}</b></i>",,,,, 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(" Ηλεκτρολόγος εγκαταστάτης",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(" Αριθ. Aδειας/βεβ.αναγγελίας : <b><i>" & _El.License & "</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($" <b><i>{_El.Name}</b></i>",,,,, 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(" Ειδικότητα / Ομάδα : <b><i>" & _El.Eidikotita & "</b></i>",,,,, 1, 1, 0, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($" Κωδικός : <b><i>{_YDE.EHESubCategoryCode}</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($" Κατηγορία :  <b><i>{_El.Category}</b></i>",,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .KeepTogether = True
            .ApplyExternalCellBorders(0.04)
            .LastRowCells.ForEach(Sub(c As Table.Cell) c.BorderTop = 0)
            .FirstRowCells.ForEach(Sub(c As Table.Cell) c.BorderBottom = 0)
        End With
        Return table
    End Function
    ''' <summary>
    ''' Ο κυρίως πίνακς της σελίδας με τα ΗΕ.
    ''' </summary>
    Private Function MainTable(Rooms As List(Of Architectural.Elements.Room), ByRef Symbols As List(Of Elements.eSymbol), IsMainSymbolPage As Boolean, IsFirstPage As Boolean) As Table
        ' There are 23 columns: type label, a 2-column element name, 17 room columns, then the
        ' count, lighting and devices kW, and machinery kW.
        Dim table As Table = New Table(PageNetWidth, {4.5F, 6.5F, 6.4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4F, 4.3F, 4.6F, 5.7F})
        table.Cell_ActiveStyle = Arial7
        ' In AddCell calls here, the first span number is the column span and the second is the
        ' row span. The header row, for example, adds up to 3 + 17 × 1 + 3 = 23 columns.
        Dim RowCount As Integer = If(IsMainSymbolPage, MAX_ROWS_MAIN_PAGE, MAX_ROWS_NEXT_PAGE)
        '''μεταβλητές που αφροούν το ύψος των γραμμών για την ΚΗΕ
        Dim row14 As Integer = 14
        Dim row15 As Integer = 15
        Dim row9 As Integer = 9
        Dim row24 As Integer = 24
        Dim row3 As Integer = 3
        '''μεταβλητές που αφροούν το ύψος των γραμμών για την ΔΕΗΕ
        If Not IsMainSymbolPage Then
            row14 = 21
            row15 = 22
            row9 = 12
            row24 = 34
        End If

        ' This header cell spans the first three columns. The room cells and the three total cells
        ' each span two rows, so the second header row only needs the 3-column cell added after
        ' them.
        table.AddCell($" {vbCrLf}Χώρος/τμήμα{vbCrLf}εγκατάστασης{vbCrLf} ", ,, HorizontalAlignments.Justify,, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, 1.5)
        table.Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
        For i = 0 To 16
            ' Columns beyond the page's room count show " - ", so every page keeps all 17 columns.
            table.AddCell($"<i>{If(i < Rooms.Count, CType(Rooms(i), Architectural.Elements.Element).Name, " - ")}</i>", ,,, VerticalAlignments.Bottom, 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, 1.5)
        Next
        table.AddCell("Σύνολο", ,,, VerticalAlignments.Bottom, 1, 2, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell($"Ισχύς φωτισμού & {vbCrLf}ηλ.συσκευών (kW)", ,,, VerticalAlignments.Bottom, 1, 2, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell($"Ισχύς ηλεκτρικών{vbCrLf}μηχανημάτων (kW)", ,,, VerticalAlignments.Bottom, 1, 2, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell($" {vbCrLf}Αριθμός ηλεκτ.{vbCrLf}συσκευών & ηλ.{vbCrLf}εξοπλισμού,μηχανημάτων ",,, HorizontalAlignments.Center,, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, 1.5)
        Dim RowDictionary As New Dictionary(Of Libraries.Symbol, Integer)
        Dim SepratRowDictionary As New Dictionary(Of Elements.eSymbol, Integer)
        ' On extra pages each distinct library symbol gets a row in order of first appearance.
        ' Each separate-row element then gets its own row after those: for elements A (lib X), B
        ' (lib Y), C (lib X) and D (separate), X is row 1, Y is row 2 and D is row 3.
        If Not IsMainSymbolPage Then
            For Each Symbol In Symbols
                If Not Symbol.SeparateRowFlag Then
                    If Not RowDictionary.ContainsKey(Symbol.LibSymbol) Then RowDictionary.Add(Symbol.LibSymbol, RowDictionary.Count + 1)
                End If
            Next
            For Each Symbol In Symbols
                If Symbol.SeparateRowFlag Then
                    ' Add would throw if the same element appeared twice in Symbols. Only row
                    ' numbers up to RowCount are drawn.
                    SepratRowDictionary.Add(Symbol, RowDictionary.Count + SepratRowDictionary.Count + 1)
                End If
            Next
        End If
        ' The two Total* values hold one row's kW and are reset after each row. The RowsTotal*
        ' values sum every row for the partial-sum footer on pages other than the first.
        Dim TotalElecDevice As Double = 0
        Dim TotalElecMach As Double = 0
        Dim RowsTotalElecDevice As Double = 0
        Dim RowsTotalElecMach As Double = 0

        For r = 1 To RowCount
            table.Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
            If IsMainSymbolPage Then
                ' A group label is added only on the row where its group starts, and its row span
                ' covers the rest of the group. Later rows therefore add one cell fewer at this
                ' position.
                If r = 1 Then table.AddCell("Ηλεκτρικός εξοπλισμός", Arial8,,, VerticalAlignments.Bottom, 1, row14, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, -1)
                If r = row15 Then table.AddCell($"Σταθερές ηλεκτρικές συσκευές και {vbCrLf}ηλ. μηχανήματα", Arial8,,, VerticalAlignments.Bottom, 1, row9, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, -1)
                If r = row24 Then table.AddCell("Φωτιστικα", Arial8,,, VerticalAlignments.Bottom, 1, row3, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, -1)
                AddSymbolNames(table, r, row15, row24)
                table.Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
            Else
                ' Extra pages have no type groups, so a single empty label cell spans all rows to
                ' keep the column layout.
                If r = 1 Then table.AddCell("", Arial8,,, VerticalAlignments.Bottom, 1, RowCount, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, -1)
                Dim IsSmphRow = False
                ' More than one dictionary entry could share a row number, but the numbering above
                ' makes them distinct.
                For Each smbRow In RowDictionary
                    If smbRow.Value = r Then
                        table.AddCell(smbRow.Key.Name,,, HorizontalAlignments.Center, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
                        IsSmphRow = True
                    End If
                Next

                For Each smbRow In SepratRowDictionary
                    If smbRow.Value = r Then
                        table.AddCell(smbRow.Key.Name,,, HorizontalAlignments.Center, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
                        IsSmphRow = True
                    End If
                Next
                ' A row with no symbol still needs its 2-column name cell to keep 23 columns per
                ' row.
                If Not IsSmphRow Then table.AddCell($" {vbCrLf} ",,,, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            End If
            Dim SymbolCount As Integer = 0
            ' Each room column counts that room's symbols whose effective row is r, and adds their
            ' kW to the row totals by LoadCategory.
            For i = 0 To 16
                Dim Symbolsrooms = 0
                If i < Rooms.Count Then
                    Dim room = Rooms(i)
                    For Each Symbol In Symbols
                        ' On the main page the effective row is the library's Report201Row, so a
                        ' symbol with row 0, or a row above RowCount, matches no row and adds
                        ' nothing here.
                        Dim rSymbol = Symbol.LibSymbol.Report201Row
                        If Not IsMainSymbolPage AndAlso rSymbol = 0 Then
                            If Symbol.SeparateRowFlag Then
                                ' On extra pages every symbol has Report201Row 0, so its row comes
                                ' from the dictionaries built above.
                                rSymbol = SepratRowDictionary(Symbol)
                            Else
                                rSymbol = RowDictionary(Symbol.LibSymbol)
                            End If
                        End If
                        If room.Equals(Symbol.Room) AndAlso rSymbol = r Then
                            Symbolsrooms += 1
                            SymbolCount += 1
                            If Symbol.LoadCategory = InstalledkWCategory.LightingAndDevices Then
                                TotalElecDevice += (Symbol.Power / 1000)
                            Else
                                TotalElecMach += (Symbol.Power / 1000)
                            End If
                        End If
                    Next
                End If
                ' A zero count is printed as a blank, not as "0".
                table.AddCell(IIf(Symbolsrooms = 0, " ", Symbolsrooms).ToString & vbCrLf & " ",,,, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Next
            ' A blank also replaces zero for the row count and the kW values, which are formatted
            ' to two decimals (1.5 kW shows as 1.50).
            Dim NumSymbols = If(SymbolCount = 0, " ", $"{SymbolCount}")
            Dim totalSymbolElecDev = If(TotalElecDevice = 0, " ", $"{TotalElecDevice:N2}")
            Dim totalSymbolElecMach = If(TotalElecMach = 0, " ", $"{TotalElecMach:N2}")
            table.AddCell(NumSymbols,,,, VerticalAlignments.Middle, 1, 1, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' The branches differ only in border widths: on the first page, rows above the
            ' fixed-appliance group give the machinery cell two zero borders.
            If IsFirstPage AndAlso r < row15 Then
                table.AddCell(totalSymbolElecDev,,,, VerticalAlignments.Middle, 1, 1, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(totalSymbolElecMach,,,, VerticalAlignments.Middle, 1, 1, 0, 0, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05)
            Else
                table.AddCell(totalSymbolElecDev,,,, VerticalAlignments.Middle, 1, 1, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05)
                table.AddCell(totalSymbolElecMach,,,, VerticalAlignments.Middle, 1, 1, 0.02, 0.06, 0.06, 0.02, 0.05, 0.05, 0.05, 0.05)
            End If
            '''συλλογή των αθροισμάτων για τελευταίες στήλες
            RowsTotalElecDevice += TotalElecDevice
            RowsTotalElecMach += TotalElecMach
            ' Resetting after each row makes each row's kW cells show only that row's power, while
            ' the RowsTotal* sums keep growing.
            TotalElecDevice = 0
            TotalElecMach = 0
            ' Only single-row cells get the fixed height; the group labels spanning many rows keep
            ' the height of the rows they cover.
            table.LastRowCells.ForEach(Sub(c)
                                           If c.RowSpan = 1 Then c.FixedHeight = CELL_FIXED_HEIGHT
                                       End Sub)
        Next
        ' First-page footer: the note spans 11 columns and 2 rows, and the label takes 10 columns,
        ' 11 + 10 + 1 + 1 = 23. The values are the installation-wide totals from the constructor.
        If IsFirstPage Then
            table.AddCell(" Η ονομαστική ισχύς μονοφασικού ρευματοδότη συνιστάται κατ' ελάχιστον 0,2 kW. " & vbCrLf &
                                    " Συντελεστής ετεροχρονισμού για όλη την εγκατάσταση δεν υπολογίζεται.", Arial7,, HorizontalAlignments.Center, VerticalAlignments.Bottom, 11, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell(" Συνολική εγκατεστημένη ισχύς (kW) κατηγορίας φορτίων", Arial8,, HorizontalAlignments.Center, VerticalAlignments.Middle, 10, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"{_TotalSymbolKW1:N2}",,, HorizontalAlignments.Right, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"{_TotalSymbolKW2:N2}",,, HorizontalAlignments.Right, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell("<b> Συνολική εγκατεστημένη ισχύς (kW) εγκατάστασης</b>", Arial8,, HorizontalAlignments.Center, VerticalAlignments.Middle, 10, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"<b>{(_TotalSymbolKW1 + _TotalSymbolKW2):N2}</b>", Arial8,, HorizontalAlignments.Right, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
        Else
            ' On other pages the footer uses page sums. For example, rows holding 1.5 kW of
            ' devices and 3.0 kW of machines print 1.50, 3.00 and 4.50. The spans are 7 + 14 + 1 +
            ' 1 = 23.
            table.AddCell(" Η ονομαστική ισχύς μονοφασικού ρευματοδότη συνιστάται κατ' ελάχιστον 0,2 kW. " &
                                    "Συντελεστής ετεροχρονισμού για όλη την εγκατάσταση δεν υπολογίζεται.", Arial7,, HorizontalAlignments.Center, VerticalAlignments.Bottom, 7, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell(" Συνολική εγκατεστημένη ισχύς (kW) κατηγορίας φορτίων (μερικό άθροισμα σελίδας)", Arial8,, HorizontalAlignments.Center, VerticalAlignments.Middle, 14, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"{RowsTotalElecDevice:N2}", Arial8,, HorizontalAlignments.Right, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"{RowsTotalElecMach:N2}", Arial8,, HorizontalAlignments.Right, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell(" Συνολική εγκατεστημένη ισχύς (kW) εγκατάστασης (μερικό άθροισμα σελίδας)", Arial8,, HorizontalAlignments.Center, VerticalAlignments.Middle, 14, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)
            table.AddCell($"<b>{RowsTotalElecDevice + RowsTotalElecMach:N2}</b>", Arial8,, HorizontalAlignments.Right, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, -1)

        End If


        ' Applied last, so the borders and padding cover the footer cells too.
        table.ApplyExternalCellBorders(0.04)
        table.LastRowCells.ForEach(Sub(c As Table.Cell) c.BorderBottom = 0.02)
        table.Cells.ForEach(Sub(c As Table.Cell) c.PaddingAll = 0.02)
        Return table
    End Function
    ''' <summary>
    ''' Writes the fixed 2-column name cell for one main-page row. The labels line up with the
    ''' counts only because those counts come from symbols whose Report201Row equals this row
    ''' number.
    ''' </summary>
    Private Sub AddSymbolNames(table As Table, row As Integer, FixedAppliancesRow As Integer, LightingPointRow As Integer)
        table.Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center
        ' Select Case takes the first matching case. With the main-page values 15 and 24, row 14
        ' is the only blank equipment row.
        Select Case row
            Case 1
                table.AddCell($"Πίνακας διανομής{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 2
                table.AddCell($"Διακόπτης απλός{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 3
                table.AddCell($"Διακόπτης διπλός{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 4
                table.AddCell($"Διακόπτης αλλε{vbCrLf}-ρετούρ ακραίος", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 5
                table.AddCell($"Διακόπτης αλλε{vbCrLf}-ρετούρ μεσαίος", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 6
                table.AddCell($"Διακόπτης{vbCrLf}κομμυτατέρ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 7
                table.AddCell($"Ρυθμιστής{vbCrLf}έντασης φωτισμού", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 8
                table.AddCell($"Κομβίον πίεσης{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 9
                table.AddCell($"Ανιχνευτής κίνησης{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case 10
                ' The socket label spans rows 10 to 12 in the first name column, so rows 10, 11
                ' and 12 each add only a 1-column cell for the second.
                table.AddCell($"Πρίζα{vbCrLf}σούκο", ,,,, 1, 3, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, )
                table.AddCell($"μονή{vbCrLf} ", ,,,, 1, 1, 0.02, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05,, )
            Case 11
                table.AddCell($"διπλή{vbCrLf} ", ,,,, 1, 1, 0.02, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05,, )
            Case 12
                table.AddCell($"τριπλή{vbCrLf} ", ,,,, 1, 1, 0.02, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05,, )
            Case 13
                table.AddCell($"Θερμοστάτης{vbCrLf}χώρου", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            ' Blank filler rows between the equipment list and the fixed appliances; with
            ' FixedAppliancesRow = 15 this is row 14 only.
            Case 14 To FixedAppliancesRow - 1
                table.AddCell($" {vbCrLf} ",,,, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            ' Nine appliance labels fill FixedAppliancesRow to FixedAppliancesRow + 8, which is
            ' rows 15 to 23 on the main page.
            Case FixedAppliancesRow + 0
                table.AddCell($"Σταθμός φόρτισης{vbCrLf} Η/Ο", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 1
                table.AddCell($"Αντλία{vbCrLf} θερμότητας", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 2
                table.AddCell($"Κουζίνα{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 3
                table.AddCell($"Δοχείο ζεστού{vbCrLf}νερού χρήσης", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 4
                table.AddCell($"Πλυντήριο{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 5
                table.AddCell($"Κλιματιστικό{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 6
                table.AddCell($"Ανελκυστήρας{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 7
                table.AddCell($"Ψυγείο, καταψύκτης{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case FixedAppliancesRow + 8
                table.AddCell($"Θερμαντικά σώματα{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            ' With the main-page values this range runs from 24 to 23, so it matches nothing and
            ' no filler row is added.
            Case FixedAppliancesRow + 9 To LightingPointRow - 1
                table.AddCell($" {vbCrLf} ",,,, VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            ' The lighting group has three rows; only the first has a label.
            Case LightingPointRow + 0
                table.AddCell($"Απλό{vbCrLf} ", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case LightingPointRow + 1
                table.AddCell($"", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
            Case LightingPointRow + 2
                table.AddCell($"", ,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0.05, 0.05,, )
        End Select
    End Sub

    ''' <summary>
    ''' Two checkbox cells show the handover flags from _ReportsData; the last row gets a thinner
    ''' bottom border.
    ''' </summary>
    Private Function GetChecksTable() As Table
        Dim table As New Table(PageNetWidth, {55, 45})
        table.Cell_ActiveStyle = Arial7
        table.AddCell(" Η ΕΗΕ παραδίδεται έτοιμη προς χρήση σύμφωνα με την παρούσα καταγραφή" & vbCrLf &
                      " των στοιχείων της " & CheckBox(_ReportsData.HandoverReadyToBeUsed),,, HorizontalAlignments.Center, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, )
        table.AddCell(" Παράδοση πρόσθετης τεκμηρίωσης (π.χ. φωτογραφίες, οδηγίες, κλπ.) " & CheckBox(_ReportsData.HandoverDrawings),,, HorizontalAlignments.Right, VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, )
        For Each c In table.LastRowCells : c.BorderBottom = 0.02 : Next
        Return table
    End Function

    ''' <summary>
    ''' Four columns: two caption cells spanning two columns each, then the two stamps, then a row
    ''' of place and date cells from the inspection protocol.
    ''' </summary>
    Private Function GetStampTable() As Table
        Dim table As New Table(PageNetWidth, {25, 25, 25, 25})
        With table
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
            .AddCell("Ο ηλεκτρολόγος εγκαταστάτης" & vbCrLf & "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>",,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("O παραλαμβάνων την έκθεση παράδοσης ιδιοκτήτης / καταναλωτής" & vbCrLf & "<sub><i>(Όνομα, Yπογραφή)</i></sub>",,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' The stamp cells use the document's "Stamp" style, and Arial8 is restored afterwards
            ' for the place and date row.
            .Cell_ActiveStyle = _Doc.GetStyle("Stamp")
            .AddCell(_El.GetStamp(_YDE.StampCheck),,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(_YDE.PayerStamp,,,,, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center
            .AddCells({$"   Τόπος :  <b><i>{_IP.Location1}</b></i>", $"Ημερ/νία :  <b><i>{_IP.Date1}</b></i>",
                       $"Τόπος :<b><i>{_IP.Location2}</b></i>", $"Ημερ/νία : <b><i>{_IP.Date2}</b></i>"},
                      ,,,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .KeepTogether = True
            .ApplyExternalCellBorders(0.04, True)
        End With
        Return table
    End Function

#End Region
#Region "Rooms & Symbols"

    ''' <summary>
    ''' All of the building's electrical symbols, taken in the constructor and shared by the kW
    ''' totals and the page grouping.
    ''' </summary>
    Private _eSymbols As IList(Of Elements.eSymbol)
    ''' <summary>
    ''' Δημιουργία της λίστας με τα ανά σελίδα δεδομένα ώστε να αρχικοποιηθεί η λίστα _PagesContent.
    '''  0: Τα Δωμάτια ανά σελίδα
    '''  1: Τα eSymbols που εμφανίζονται στις σειρές του κύριου πίνακα
    '''  2: Τα eSymbols που έχουν Report201Row=0 και ShowInReport201
    '''  3: Τα eSymbols που έχουν Report201Row=0, ShowInReport201 και IsOnSeparatePageForNetMetering
    ''' </summary>
    Public Shared Function GetPagesContentStructure(Rooms As IList(Of Architectural.Elements.Room), eSymbols As IList(Of Elements.eSymbol)) As List(Of Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))
        ' Shared and without side effects: it walks the rooms in order, groups them 17 per page,
        ' and scans the whole symbol list once for every room. A symbol whose room is not in Rooms
        ' is never placed.
        Dim pagesContentStructure As New List(Of Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))
        Dim pageRoom As New List(Of Architectural.Elements.Room)
        Dim PageeSymbols As New List(Of Elements.eSymbol)
        Dim PageSeparateeSymbols As New List(Of Elements.eSymbol)
        Dim PageSeparateMeterseSymbols As New List(Of Elements.eSymbol)
        For Each aRoom In Rooms
            ' A group is closed only when an 18th room arrives, so there is never an empty
            ' trailing group. For example, 40 rooms give groups of 17, 17 and 6.
            If pageRoom.Count = ROOMS_PER_PAGE Then
                pagesContentStructure.Add(New Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol))(pageRoom, PageeSymbols, PageSeparateeSymbols, PageSeparateMeterseSymbols))
                pageRoom = New List(Of Architectural.Elements.Room)
                PageeSymbols = New List(Of Elements.eSymbol)
                PageSeparateeSymbols = New List(Of Elements.eSymbol)
                PageSeparateMeterseSymbols = New List(Of Elements.eSymbol)
            End If
            pageRoom.Add(aRoom)
            For Each aSymbol In eSymbols
                If aRoom.Equals(aSymbol.Room) Then
                    ' Row-0 symbols flagged ShowInReport201 go to C or D. Everything else goes to
                    ' B, including row-0 symbols without the flag, which then match no main-table
                    ' row.
                    If aSymbol.LibSymbol.Report201Row = 0 AndAlso aSymbol.LibSymbol.ShowInReport201 Then
                        If aSymbol.LibSymbol.IsOnSeparatePageForNetMetering Then
                            PageSeparateMeterseSymbols.Add(aSymbol)
                        Else
                            PageSeparateeSymbols.Add(aSymbol)
                        End If
                    Else
                        PageeSymbols.Add(aSymbol)
                    End If
                End If
            Next

        Next
        ' Adds the final partial group; with no rooms the result stays empty.
        If pageRoom.Count > 0 Then pagesContentStructure.Add(New Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol))(pageRoom, PageeSymbols, PageSeparateeSymbols, PageSeparateMeterseSymbols))
        Return pagesContentStructure
    End Function
    ''' <summary> 
    ''' Η ΛΙΣΤΑ ΠΟΥ ΠΕΡΙΕΧΕΙ ΤΑ ΣΥΜΒΟΛΑ ΚΑΙ ΤΑ ROOMS ΑΝΛΟΓΑ ΜΕ ΤΗΝ ΣΕΛΙΔΑ
    ''' </summary>
    Private Sub GeneratePageSymbols()
        _PagesContent = GetPagesContentStructure(_Rooms, _eSymbols)
    End Sub
    ''' <summary>
    ''' Το πλήθος των σελίδων της αναφοράς.
    ''' </summary>
    Public Shared ReadOnly Property TotalPages(PagesContentStructure As List(Of Quaduple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))) As Integer
        Get
            ' Counts one page per group plus one for each non-empty C and D list, following
            ' FillContent's rule. Two groups, the first with C and D both non-empty, give 4 pages.
            Dim pages As Integer = 0
            For Each pageContent In PagesContentStructure
                pages += 1
                If pageContent.C.Count > 0 Then pages += 1
                If pageContent.D.Count > 0 Then pages += 1
            Next
            ' Matches FillContent's fallback page when there are no rooms.
            If pages = 0 Then pages = 1
            Return pages
        End Get
    End Property

#End Region
#Region "Printing symbols on each page"
    ''' <summary>
    ''' Set only in the constructor, and printed in the first page's footer and in its grand total.
    ''' </summary>
    Private _TotalSymbolKW1 As Double = 0 'ΣΥΝΟΛΟ ΛΑΙΤΙΚΩΝ ΚΑΙ ΣΥΣΚΕΥΩΝ
    Private _TotalSymbolKW2 As Double = 0 'ΣΥΝΟΛΟ ΗΛΕΚΤΡΙΚΩΝ ΜΗΧΑΝΗΜΑΤΩΝ
#End Region
#Region "Common properties & Methods"
    ''' <summary>
    ''' Returns a specialchar markup: code 3 when the flag is True, 0 when it is False.
    ''' </summary>
    Private Function CheckBox(logic As Boolean) As String
        If logic Then
            Return "<specialchar>" & 3.ToString & "</specialchar>"
        Else
            Return "<specialchar>" & 0.ToString & "</specialchar>"
        End If
    End Function
    ''' <summary>
    ''' Each style property looks the style up in the document by name on every access; nothing is
    ''' cached.
    ''' </summary>
    Private ReadOnly Property Arial12 As Style
        Get
            Return _Doc.GetStyle("Arial12")
        End Get
    End Property
    Private ReadOnly Property Arial10 As Style
        Get
            Return _Doc.GetStyle("Arial10")
        End Get
    End Property
    Private ReadOnly Property Arial8 As Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property
    Private ReadOnly Property Arial9 As Style
        Get
            Return _Doc.GetStyle("Arial9")
        End Get
    End Property
    Private ReadOnly Property Arial7 As Style
        Get
            Return _Doc.GetStyle("Arial7")
        End Get
    End Property


#End Region

End Class
End Namespace
