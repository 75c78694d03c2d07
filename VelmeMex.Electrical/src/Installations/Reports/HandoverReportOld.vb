' Builds a handover report section for an electrical project as a run of tables in the section's
' Content: a title line with page numbering, general data, a per-room count table of electrical
' materials, a checklist and a signature block. The constructor takes a snapshot of the project
' data, sorts the rooms by name and totals symbol power, then calls FillContent. FillContent
' splits the rooms into groups of 17 through GetPagesContentStructure and writes one or two pages
' per group. TotalPages counts pages by the same rule FillContent uses, so every "page X of Y"
' header agrees with the pages actually emitted.
Imports VelmeMex.NationalStandards

Namespace Installations.Reports
Public Class HandoverReportOld : Inherits Documents.Section

    Private _Doc As Documents.Document
    Private _IP As Installations.InspectionProtocol
    Private _El As Electrician
    Private _YDE As Installations.YDE
    Private _PPC As Elements.DistributionNode
    ''' <summary>
    ''' Rooms sorted by name in the constructor; this order decides which page and which column each
    ''' room gets.
    ''' </summary>
    Private _Rooms As New TSystem.ComponentModel.ExtendedList(Of Architectural.Elements.Room)
    Private _ReportsData As ReportsData
    Private _eSymbols As IList(Of Elements.eSymbol)
    ''' <summary>
    ''' Filled by GeneratePageSymbols, one entry per group of up to 17 rooms: A holds the rooms, B
    ''' the symbols counted in fixed catalogue rows, C the symbols listed on an extra page with rows
    ''' numbered on the fly.
    ''' </summary>
    Private _PagesContent As List(Of TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))
    ''' <summary>
    ''' Power of every symbol placed in a room, in kW after the constructor divides by 1000, printed
    ''' as the overall installed power on page one.
    ''' </summary>
    Private _TotalSymbolKW As Double = 0.0

    ''' <summary>
    ''' Every field FillContent reads is set before it is called at the end, so the content exists
    ''' as soon as the object is built.
    ''' </summary>
    Public Sub New(ByVal Document As Documents.Document, ByVal project As ElectricalProject)

        MyBase.New("Έκθεση Παράδοσης Ηλεκτρικής Εγκατάστασης")

        _Doc = Document
        _IP = project.InspectionProtocol
        _El = project.Electrician
        _YDE = project.YDE
        _PPC = project.PPCNode
        _ReportsData = project.OtherReports

        ' Sorting before paging makes the layout follow room names: with rooms named "B", "A",
        ' "C", column 1 of page one shows "A".
        _Rooms.AddRange(project.Building.Rooms)
        _Rooms.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)

        ' Only symbols with a room add to the total; the sum covers all pages, not just the rooms
        ' on page one, and is then turned into kW by dividing by 1000.
        _eSymbols = project.GetBuildingElectricalSymbols(False)
        For Each Esym In _eSymbols
            If Esym.Room IsNot Nothing Then _TotalSymbolKW += Esym.Power
        Next
        _TotalSymbolKW /= 1000.0

        'parent's class properties
        MarginLeft = 1.0       '1 cm
        MarginRight = 1.0      '1 cm
        MarginTop = 0.4
        MarginBottom = 0

        ForceEvenPageCount = False
        ' Must run last, since it reads _Rooms, _eSymbols and the other fields set above.
        FillContent()

    End Sub

    ''' <summary>
    ''' Clears all six header and footer slots, so the only per-page title is the TitleAndPage table
    ''' that FillContent writes at the top of each page.
    ''' </summary>
    Public Sub InitializeHeaderFooter()

        FirstPageHeader = Nothing
        FirstPageFooter = Nothing
        EvenPageHeader = Nothing
        EvenPageFooter = Nothing
        OddPageHeader = Nothing
        OddPageFooter = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds Content from scratch, so calling it again does not duplicate tables. Each room
    ''' group gives a main page and, if its C list is not empty, a second page right after it.
    ''' </summary>
    Public Sub FillContent()

        Content.Clear()
        InitializeHeaderFooter()
        ' Must come before any TitleAndPage call, because the page total printed in each header is
        ' computed from _PagesContent.
        GeneratePageSymbols()

        Dim CurrPage = 0

        For Each spage In _PagesContent

            ' A break goes before every page except the first, so no empty page starts the
            ' section.
            If CurrPage <> 0 Then Content.Add(New Documents.PageBreak())
            CurrPage += 1

            Content.Add(TitleAndPage(CurrPage))
            If CurrPage = 1 Then Content.Add(GeneralInfo())
            ' The fourth argument is true only for page one; later main pages get the taller
            ' 36-row layout with shifted catalogue rows.
            Content.Add(MainTable(spage.A, spage.B, True, CurrPage = 1))
            If CurrPage = 1 Then
                Content.Add(Checks())
                Content.Add(Stamp())
            End If

            ' The extra page gets its own break and page number and reuses the same rooms A, so
            ' its columns match the main page above it.
            If spage.C.Count > 0 Then

                Content.Add(New Documents.PageBreak())
                CurrPage += 1

                Content.Add(TitleAndPage(CurrPage))
                Content.Add(MainTable(spage.A, spage.C, False, False))

            End If

        Next

        ' With no rooms nothing was written in the loop, so one blank page one is emitted;
        ' TotalPages also returns 1 here, giving "1 of 1".
        If CurrPage = 0 Then

            Content.Add(TitleAndPage(CurrPage + 1))
            Content.Add(GeneralInfo())
            Content.Add(MainTable(New List(Of Architectural.Elements.Room), New List(Of Elements.eSymbol), True, True))
            Content.Add(Checks())
            Content.Add(Stamp())

        End If

    End Sub

    ''' <summary>
    ''' Two borderless cells: the report title, filled only on page 1 and a single space on other
    ''' pages, and a right-aligned "page N of M" where M comes from TotalPages.
    ''' </summary>
    Private Function TitleAndPage(ByVal CurrnetPage As Integer) As Documents.Table

        Dim table As New Documents.Table(PageNetWidth, {82, 18})
        Dim title As String = " "
        If CurrnetPage = 1 Then title = "<b>Έκθεση Παράδοσης Ηλεκτρικής Εγκατάστασης</b>"
        table.AddCell(title, Arial12)
        table.AddCell(String.Format("Σελίδα <b><i>{0}</i></b> από <b><i>{1}</i></b>", CurrnetPage, TotalPages(_PagesContent)), Arial10, Nothing, Documents.Style.HorizontalAlignments.Right)
        table.ClearBorders()
        Return table

    End Function

    ''' <summary>
    ''' Header block of page one with the report number, owner and user checkmarks, supply number
    ''' and address, inspection protocol number, electrician data and installation category, closed
    ''' with an outer border and a thinner bottom line.
    ''' </summary>
    Private Function GeneralInfo() As Documents.Table

        Dim table As New Documents.Table(PageNetWidth, {15, 15, 40, 30})
        table.Cell_ActiveStyle = Arial10
        table.AddCell(String.Format("Έκθεση παράδοσης Νο {0}", _ReportsData.HandoverNo), Arial12, , , Documents.Style.VerticalAlignments.Bottom, 2,,,,,,,,,,, 1.3)
        ' The owner and user marks use the same special-character code choice as CheckBox, driven
        ' by the OwnerCheck and UserCheck flags.
        table.AddCell(String.Format("Ιδιοκτήτης   {0}      Χρήστης   {1}{2}<b><i>{3}</i></b>", "<specialchar>" & If(_YDE.OwnerCheck, 3.ToString, 0.ToString) & "</specialchar>",
                                                                                                    "<specialchar>" & If(_YDE.UserCheck, 3.ToString, 0.ToString) & "</specialchar>",
                                                                                                    vbNewLine, _YDE.PayerName),,,,,,,,,,,,,,,, 1.3)

        table.AddCell(String.Format("Αρ.παροχής : <b><i>{0}</b></i>{1}Διεύθυνση : <b><i>{2} {3}</b></i>", _YDE.PPCNo, vbNewLine, _YDE.Street, _YDE.ApartmentNumber),,,,,,,,,,,,,,,, 1.3)
        table.AddCell(String.Format("Πρωτόκολλο ελέγχου Νο {0}", _IP.No),,,,, 2)
        table.AddCell(String.Format("Αδειούχος ηλεκτρολόγος εγκαταστάτης{0}<b><i>{1}</b></i>", vbNewLine, _El.Name),,,,,,,,,,,,,,,, 1.3)

        table.AddCell("Αριθ. άδειας : <b><i>" & _El.License & "</b></i>" & vbNewLine & "Κατηγορία : <b><i>" & _El.Category & "</b></i>" & vbNewLine & "Ειδικότητα : <b><i>" & _El.Eidikotita & "</b></i>",,,,,,,,,,,,,,,, 1.3)

        table.AddCell("Κατηγ.Εγκατ/σης:",,,,,,,,,, 0.0,,,,,, 0.7)
        table.AddCell("<b><i>" & _YDE.Category & "</b></i>", Arial7,,,,,,,, 0.0,,,,,,, 0.7)

        table.AddCell(" ",,,,,,,,,,,,,,,, 0.3)
        table.AddCell(" ",,,,,,,,,,,,,,,, 0.3)

        table.ApplyExternalCellBorders(0.04)
        For Each cell In table.LastRowCells
            cell.BorderBottom = 0.02
        Next

        Return table

    End Function

    ''' <summary>
    ''' Builds the material count table for one page. Rows are catalogue lines, columns are up to 17
    ''' rooms, then count, IP ratings and kW per row. On a main page (IsMainSymbolPage) the row of a
    ''' symbol comes from its Report201Row; otherwise rows are numbered here from Symbols.
    ''' </summary>
    Private Function MainTable(ByVal Rooms As List(Of Architectural.Elements.Room),
                               ByRef Symbols As List(Of Elements.eSymbol),
                               Optional ByVal IsMainSymbolPage As Boolean = True,
                               Optional ByVal IsFirstPage As Boolean = True) As Documents.Table

        ' 23 column widths: three for the row labels, seventeen for rooms, then total, IP and
        ' installed power. The footer spans below always add up to 23.
        Dim table As New Documents.Table(PageNetWidth, {4.5F, 6.5F, 6.4F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.1F, 4.7F})
        table.Cell_ActiveStyle = Arial7

        ' Default layout for page one: 26 rows, where rows 1-16 are power consumers, 17-23 fixed
        ' appliances and 24-26 lighting points.
        Dim RowsCount As Integer = 26
        Dim startFixAppliances As Integer = 3
        Dim startLightingRow As Integer = 9
        Dim PowerConsumersrow As Integer = 16
        Dim ApplianceAndLightNameRow As Integer = 17
        Dim LightRowSpan As Integer = 7
        Dim LightPointsRow As Integer = 24
        Dim LightPointRowSpan As Integer = 3

        ' Every page other than the first main page uses 36 rows: consumers 1-21, appliances
        ' 22-33, lighting points 34-36, so that more entries fit.
        If Not IsMainSymbolPage Or Not IsFirstPage Then
            RowsCount = 36
            startLightingRow = 10
            PowerConsumersrow = 21
            ApplianceAndLightNameRow = 22
            LightRowSpan = 12
            LightPointsRow = 34
        End If

        ' Header cell spanning the three label columns; the blank lines around the text give the
        ' vertical room names height.
        table.AddCell(String.Format(" {0}Χώρος/τμήμα{1}εγκατάστασης{2} ", vbNewLine, vbNewLine, vbNewLine), , , Documents.Style.HorizontalAlignments.Right, , 3,,,,,,,,,,, 1.5)
        For I = 0 To 16

            Dim room As String = " - "
            If I < Rooms.Count Then room = Rooms(I).Name
            ' Room names are written vertically and span two header rows; columns beyond the
            ' number of rooms show " - ".
            table.AddCell(String.Format("<i>{0}</i>", room), , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, 2,,,,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop, 1.5)

        Next
        table.AddCell("Σύνολο", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, 2, , 0.06, 0.06,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell(String.Format("Βαθμός{0}Προστασίας ΙΡ", vbNewLine), , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, 2, , 0.06, 0.06,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell(String.Format("Εγκατεστημένη{0}Ισχύς (ΚW)", vbNewLine), , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, 2, , 0.06, 0.06,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
        table.AddCell(String.Format(" {0}Αριθμός ηλεκτ.{1}συσκευών & υλικών{2} ", vbNewLine, vbNewLine, vbNewLine), , , Documents.Style.HorizontalAlignments.Left, , 3,,,,,,,,,,, 1.5)

        ' Only used on extra pages: each library symbol gets a row number, and each separate-row
        ' symbol gets its own row after those.
        Dim LibSymbolsDic As New Dictionary(Of Electrical.Libraries.Symbol, Integer)
        Dim SeparateRowSymbolsDic As New Dictionary(Of Elements.eSymbol, Integer)

        If Not IsMainSymbolPage Then

            For Each sym In Symbols
                If Not sym.SeparateRowFlag Then
                    ' Numbering goes by first appearance: symbols of library types X, Y, X give X
                    ' row 1 and Y row 2.
                    If Not LibSymbolsDic.ContainsKey(sym.LibSymbol) Then LibSymbolsDic.Add(sym.LibSymbol, LibSymbolsDic.Count + 1)
                End If
            Next
            For Each sym In Symbols
                If sym.SeparateRowFlag Then
                    ' Separate-row symbols follow the shared rows, one row each: with two library
                    ' rows, the first separate symbol gets row 3, the next row 4.
                    SeparateRowSymbolsDic.Add(sym, LibSymbolsDic.Count + SeparateRowSymbolsDic.Count + 1)
                End If
            Next

        End If

        Dim total As Double = 0.0
        ' Each pass writes one table row: a group label cell on the first row of each spanning
        ' group, then the name cell, 17 room counts and 3 summary cells.
        For I = 1 To RowsCount

            ' The vertical group labels span whole groups of rows, so later rows in the group add
            ' no cell in that first column.
            If I = 1 Then table.AddCell("Ηλεκτρολογικό υλικό", Arial8, , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, PowerConsumersrow,,,,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
            If I = ApplianceAndLightNameRow Then table.AddCell(String.Format("Γραμμές σταθερών ηλεκτρικών{0}συσκευών & κινητήρων", vbNewLine), Arial8, , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, LightRowSpan,,,,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
            If I = LightPointsRow Then table.AddCell(String.Format("Φωτιστικό{0}σημείo", vbNewLine), Arial8, , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, 1, LightPointRowSpan,,,,,,,,, Documents.Table.Cell.TextOrientations.VerticalBottomTop)

            If IsMainSymbolPage Then

                AddSymbolNames(table, I, ApplianceAndLightNameRow, LightPointsRow)

            Else

                ' Writes the name of whichever dictionary entry holds row I, or a blank cell when
                ' none does, so every row keeps the same number of cells.
                Dim found As Boolean = False
                For Each kv In LibSymbolsDic
                    If kv.Value = I Then
                        table.AddCell(kv.Key.Name, , , Documents.Style.HorizontalAlignments.Left, , 2,,,,,, 0.0, 0.0)
                        found = True
                    End If
                Next
                For Each kv In SeparateRowSymbolsDic
                    If kv.Value = I Then
                        table.AddCell(kv.Key.Name, , , Documents.Style.HorizontalAlignments.Left, , 2,,,,,, 0.0, 0.0)
                        found = True
                    End If
                Next
                If Not found Then table.AddCell(String.Format(" {0} ", vbNewLine), , , Documents.Style.HorizontalAlignments.Left, , 2,,,,,, 0.0, 0.0)

            End If

            Dim row As Double = 0.0
            Dim cg_dates As New List(Of Double)
            Dim cg_power As Double = 0.0
            ' Counts, for each room column, the symbols in that room whose resolved row equals I.
            ' At the same time it collects the row total, the distinct IP values and the summed
            ' kW.
            For J = 0 To 16

                Dim room As Architectural.Elements.Room = Nothing
                Dim count As Integer = 0

                If J < Rooms.Count Then
                    room = Rooms(J)
                    For Each sym In Symbols
                        Dim r As Integer = sym.LibSymbol.Report201Row
                        ' On later main pages the catalogue rows move to match the taller layout:
                        ' Report201Row 17 (first appliance) becomes 22, and 24 (first lighting
                        ' point) becomes 34.
                        If IsMainSymbolPage AndAlso Not IsFirstPage AndAlso sym.LibSymbol.Report201Row > 16 AndAlso r < 24 Then r += 5
                        If IsMainSymbolPage AndAlso Not IsFirstPage AndAlso sym.LibSymbol.Report201Row >= 24 Then r += 10
                        If Not IsMainSymbolPage AndAlso r = 0 Then
                            If sym.SeparateRowFlag Then r = SeparateRowSymbolsDic(sym) Else r = LibSymbolsDic(sym.LibSymbol)
                        End If

                        If room.Equals(sym.Room) AndAlso r = I Then
                            count += 1
                            row += 1.0
                            ' IP values are kept once per row in order of first use, so 44, 54, 44
                            ' is printed as "44, 54".
                            If Not cg_dates.Contains(sym.IP) Then cg_dates.Add(sym.IP)
                            cg_power += (sym.Power / 1000.0)
                        End If
                    Next
                End If
                ' Empty counts print as a space, and the extra line keeps the row height even.
                table.AddCell(IIf(count = 0, " ", count).ToString & vbNewLine & " ", , , Documents.Style.HorizontalAlignments.Center,,,,,,,, 0.0, 0.0)

            Next

            Dim cg_dates_str As String = " "
            If cg_dates.Count = 1 Then
                cg_dates_str = cg_dates(0).ToString("N0")
            ElseIf cg_dates.Count > 1 Then
                cg_dates_str = cg_dates(0).ToString("N0")
                For i1 = 1 To cg_dates.Count - 1
                    cg_dates_str &= ", " & cg_dates(i1).ToString("N0")
                Next
            End If
            ' Row summary: symbol count over all rooms, distinct IP values with no decimals, and
            ' power in kW with two decimals. Zero values are left blank.
            table.AddCell(IIf(row = 0, " ", row).ToString, , , Documents.Style.HorizontalAlignments.Center,,,,, 0.06, 0.06,, 0.0, 0.0)
            table.AddCell(cg_dates_str.ToString, , , Documents.Style.HorizontalAlignments.Center,,,,, 0.06, 0.06,, 0.0, 0.0)
            table.AddCell(IIf(cg_power = 0, " ", cg_power.ToString("N2")).ToString, , , Documents.Style.HorizontalAlignments.Center,,,,, 0.06, 0.06,, 0.0, 0.0)
            total += cg_power

            ' Only single-row cells get the fixed height; cells spanning several rows take their
            ' height from the rows they cover.
            For Each lc In table.LastRowCells
                If lc.RowSpan = 1 Then lc.FixedHeight = 0.65
            Next

        Next

        ' Page one shows its own partial sum next to the total for the whole building from
        ' _TotalSymbolKW; other pages show only their partial sum. The spans 1+11+9+2 and 1+20+2
        ' each fill the 23 columns.
        If IsFirstPage Then
            table.AddCell(" ")
            table.AddCell(String.Format("<b>Μερικό σύνολο (kW) {0:N2}</b>", total), Arial10, , Documents.Style.HorizontalAlignments.Right, , 11)
            table.AddCell("<b>Συνολική εγκατεστημένη ισχύς (kW)</b>", Arial10, , Documents.Style.HorizontalAlignments.Right, , 9)
            table.AddCell(String.Format("<b>{0:N2}</b>", _TotalSymbolKW), Arial10, , Documents.Style.HorizontalAlignments.Center, , 2,,,, 0.06)
        Else
            table.AddCell(" ")
            table.AddCell("<b>Μερικό σύνολο (kW) </b>", Arial10, , Documents.Style.HorizontalAlignments.Right, , 20)
            table.AddCell(String.Format("<b>{0:N2}</b>", total), Arial10, , Documents.Style.HorizontalAlignments.Center, , 2,,,, 0.06)
        End If

        table.ApplyExternalCellBorders(0.04)
        For Each cell In table.LastRowCells
            cell.BorderBottom = 0.02
        Next

        Return table

    End Function

    ''' <summary>
    ''' Writes the fixed catalogue name for a main-page row. Rows 1-13 are fixed, while the
    ''' appliance and lighting blocks start at the rows passed in, so the same code serves both the
    ''' 26- and 36-row layouts.
    ''' </summary>
    Private Sub AddSymbolNames(ByVal table As Documents.Table, ByVal row As Integer, ByVal FixedAppliancesRow As Integer, ByVal LightingPointRow As Integer)

        table.Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left

        Select Case row

            Case 1
                table.AddCell(String.Format("Πίνακας διανομής{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Πίνακας διανομής
            Case 2
                table.AddCell(String.Format("Διακόπτης απλός{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Διακόπτης απλός
            Case 3
                table.AddCell(String.Format("Διακόπτης διπλός{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Διακόπτης διπλός
            Case 4
                table.AddCell(String.Format("Διακόπτης αλλε{0}-ρετούρ ακραίος", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Διακόπτης αλ-ρετ ακραίος
            Case 5
                table.AddCell(String.Format("Διακόπτης αλλε{0}-ρετούρ μεσαίος", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Διακόπτης αλ-ρετ μεσαίος
            Case 6
                table.AddCell(String.Format("Διακόπτης{0}κομμυτατέρ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Διακόπτης κομμυτατέρ
            Case 7
                table.AddCell(String.Format("Ρυθμιστής{0}έντασης φωτισμού", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Ρυθμιστής 
            Case 8
                table.AddCell(String.Format("Μπουτόν{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Μπουτόν
            Case 9
                table.AddCell(String.Format("Ανιχνευτής κίνησης{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Ανιχνευτής
            Case 10
                ' The socket label spans rows 10-12 in one column, so rows 10-12 each add a
                ' one-column size cell ("μονή", "διπλή", "τριπλή") to fill the two name columns.
                table.AddCell(String.Format("Πρίζα{0}σούκο", vbNewLine),,,,, 1, 3)
                table.AddCell(String.Format("μονή{0} ", vbNewLine),,,,, 1,,,, 0.0, 0.0)
            Case 11
                table.AddCell(String.Format("διπλή{0} ", vbNewLine),,,,, 1,,,, 0.0, 0.0)
            Case 12
                table.AddCell(String.Format("τριπλή{0} ", vbNewLine),,,,, 1,,,, 0.0, 0.0)
            Case 13
                table.AddCell(String.Format("Θερμοστάτης{0}χώρου", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            ' Blank filler rows between thermostat and the appliance block: 14-16 on page one,
            ' 14-21 on later pages.
            Case 14 To FixedAppliancesRow - 1
                table.AddCell(String.Format(" {0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 0
                table.AddCell(String.Format("Κουζίνα{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 1
                table.AddCell(String.Format("Θερμοσίφωνο{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 2
                table.AddCell(String.Format("Πλυντήριο{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 3
                table.AddCell(String.Format("Κλιματιστικό{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 4
                table.AddCell(String.Format("Ανελκυστήρας{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case FixedAppliancesRow + 5
                table.AddCell(String.Format("Ψυγείο, καταψύκτης{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Ψυγείο
            Case FixedAppliancesRow + 6
                table.AddCell(String.Format("Θερμαντικά σώματα{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0) 'Θερμαντικά σώματα
            ' Filler between appliances and lighting points: an empty range on page one (24 to
            ' 23), rows 29-33 in the 36-row layout.
            Case FixedAppliancesRow + 7 To LightingPointRow - 1
                table.AddCell(String.Format(" {0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case LightingPointRow + 0
                table.AddCell(String.Format("Απλό{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case LightingPointRow + 1
                table.AddCell(String.Format("Πολλαπλό{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case LightingPointRow + 2
                table.AddCell(String.Format(">0,5 ΚW{0} ", vbNewLine),,,,, 2,,,,,, 0.0, 0.0)
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Two closing statements, each followed by a checkmark from CheckBox driven by the report's
    ''' handover flags.
    ''' </summary>
    Private Function Checks() As Documents.Table

        Dim table As New Documents.Table(PageNetWidth, {55, 45})
        table.Cell_ActiveStyle = Arial8

        table.AddCell("Η ηλεκτρική εγκατάσταση παραλήφθηκε έτοιμη προς χρήση σύμφωνα" & vbNewLine &
                      "με την παρούσα έκθεση παράδοσης " & CheckBox(_ReportsData.HandoverReadyToBeUsed), , , Documents.Style.HorizontalAlignments.Center)
        table.AddCell("Παράδοση πρόσθετης τεκμηρίωσης (π.χ. σχέδια) " & CheckBox(_ReportsData.HandoverDrawings), , , Documents.Style.HorizontalAlignments.Center)
        table.ApplyExternalCellBorders(0.04)
        For Each cell In table.LastRowCells
            cell.BorderBottom = 0.02
        Next

        Return table

    End Function

    ''' <summary>
    ''' Signature block across eight columns: a caption row for electrician and recipient, the
    ''' stamps in the "Stamp" style between empty spacer rows, then place and date for each side
    ''' from the inspection protocol.
    ''' </summary>
    Private Function Stamp() As Documents.Table

        Dim table As New Documents.Table(PageNetWidth, {10, 15, 10, 15, 10, 15, 10, 15})

        With table

            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
            .AddCell("Ο αδειούχος ηλεκτρολόγος εγκαταστάτης" & vbNewLine & "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>",,,,, 4)
            .AddCell("O παραλαμβάνων την έκθεση παράδοσης ιδιοκτήτης ή χρήστης" & vbNewLine & "<sub><i>(Όνομα, Yπογραφή)</i></sub>",,,,, 4)
            .Cell_ActiveStyle = _Doc.GetStyle("Stamp")
            .AddRowWithEmptyCells()
            .AddCell(_El.GetStamp(_YDE.StampCheck),,,,, 4)
            .AddCell(_YDE.PayerStamp,,,,, 4)

            .AddRowWithEmptyCells()
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .AddCells({"Τόπος", "<b><i>" & _IP.Location1 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date1 & "</b></i>",
                       "Τόπος", "<b><i>" & _IP.Location2 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date2 & "</b></i>"}, , , Documents.Style.HorizontalAlignments.Center)
            ' Keeps the block on one page so that captions, stamps and dates are not split apart.
            .KeepTogether = True

            .ApplyExternalCellBorders(0.04, True)
            .FirstRowCells.ForEach(Sub(c) c.BorderTop = 0.02)

        End With

        Return table

    End Function

    ''' <summary>
    ''' Splits the rooms into groups of 17, one per column set of MainTable, keeping the input
    ''' order. For each room, a symbol of that room goes to C if its library symbol has Report201Row
    ''' 0 and ShowInReport201 set; otherwise it goes to B.
    ''' </summary>
    Public Shared Function GetPagesContentStructure(ByVal Rooms As IList(Of Architectural.Elements.Room),
                                                    ByVal eSymbols As IList(Of Elements.eSymbol)) As List(Of TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))

        Dim PagesContent As New List(Of TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))
        Dim pageRooms As New List(Of Architectural.Elements.Room)
        Dim psymbols As New List(Of Elements.eSymbol)
        Dim hsymbols As New List(Of Elements.eSymbol)
        For Each r In Rooms
            ' The group is closed when an 18th room arrives: 40 rooms give groups of 17, 17 and 6.
            If pageRooms.Count = 17 Then
                PagesContent.Add(New TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol))(pageRooms, psymbols, hsymbols))
                pageRooms = New List(Of Architectural.Elements.Room)
                psymbols = New List(Of Elements.eSymbol)
                hsymbols = New List(Of Elements.eSymbol)
            End If
            pageRooms.Add(r)
            For Each sym In eSymbols
                ' A symbol is only checked against rooms, so a symbol without a matching room
                ' lands in no group.
                If sym.LibSymbol.Report201Row = 0 AndAlso sym.LibSymbol.ShowInReport201 AndAlso r.Equals(sym.Room) Then
                    hsymbols.Add(sym)
                ElseIf r.Equals(sym.Room) Then
                    psymbols.Add(sym)
                End If
            Next
        Next
        ' Adds the last partial group; an empty room list gives an empty result.
        If pageRooms.Count > 0 Then PagesContent.Add(New TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol))(pageRooms, psymbols, hsymbols))
        Return PagesContent
    End Function

    Private Sub GeneratePageSymbols()
        _PagesContent = GetPagesContentStructure(_Rooms, _eSymbols)
    End Sub

    ''' <summary>
    ''' One page per group plus one when its C list is not empty, and never fewer than 1. Groups of
    ''' 17, 17 and 6 with only the second having C symbols give 4.
    ''' </summary>
    Public Shared ReadOnly Property TotalPages(ByVal PagesContentStructure As List(Of TSystem.Triple(Of List(Of Architectural.Elements.Room), List(Of Elements.eSymbol), List(Of Elements.eSymbol)))) As Integer
        Get
            Dim pagesCount As Integer = 0
            For Each page In PagesContentStructure
                pagesCount += 1
                If page.C.Count > 0 Then pagesCount += 1
            Next
            If pagesCount = 0 Then pagesCount = 1
            Return pagesCount
        End Get
    End Property

    ''' <summary>
    ''' Builds the inline special-character markup used for checkmarks, with code 3 when the flag is
    ''' set and 0 when it is not.
    ''' </summary>
    Private Function CheckBox(ByVal logic As Boolean) As String
        Return "<specialchar>" & If(logic, 3.ToString, 0.ToString) & "</specialchar>"
    End Function

    ''' <summary>
    ''' Styles are looked up in the document each time by name.
    ''' </summary>
    Private ReadOnly Property Arial12 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial12")
        End Get
    End Property

    Private ReadOnly Property Arial10 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial10")
        End Get
    End Property

    Private ReadOnly Property Arial8 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property

    Private ReadOnly Property Arial7 As Documents.Style
        Get
            Return _Doc.GetStyle("Arial7")
        End Get
    End Property
End Class
End Namespace
