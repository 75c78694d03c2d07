' Builds a printable form section that lists the final circuits with an optional RCD, grouped
' under their distribution boards, together with owner and electrician details and a signature
' block. The constructor copies the parts of the project it needs, then Fillcontent lays out page
' 1 and, when the rows do not fit, AddExtraPages appends continuation pages. Page numbering
' depends on shared state: TotalPages is computed once before any title is built, and
' NextPageStart increments _PageNo before building each new title. Tables are appended to Content
' in the order they are to be printed.
Imports System.Drawing
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.NationalStandards


Namespace Installations.Reports
''' <summary>
''' A document section holding one form; its content is rebuilt by Fillcontent from the project
''' references captured in the constructor.
''' </summary>
Public Class OptionalRCDDocument
    Inherits VelmeMex.Documents.Section

    Private _Doc As Documents.Document
    Private _IP As Installations.InspectionProtocol
    Private _YDE As Installations.YDE
    Private _El As Electrician
    Private _PPCNode As DistributionNode
    Private _S As Settings

    ''' <summary>
    ''' Both counters feed the "page x of y" cell that TitleAndPage builds. _nTotalPages is set once
    ''' per Fillcontent, and _PageNo is raised by NextPageStart.
    ''' </summary>
    Private _nTotalPages As Integer = 1
    Private _PageNo As Integer = 1

    ''' <summary>
    ''' Page 1 always has exactly this many body rows, padded with empty rows when there are fewer
    ''' circuits; later pages hold up to MAX_ROWS_SECOND_PAGE counted rows.
    ''' </summary>
    Private Const MAX_ROWS_FIRST_PAGE As Integer = 7
    Private Const MAX_ROWS_SECOND_PAGE As Integer = 20
    Private Const HEADER_ROW_HEIGHT As Double = 2
    Private Const COMMENTS_ROW_HEIGHT As Double = 0.3
    Private Const BODY_ROW_HEIGHT As Double = 1.2

    ''' <summary>
    ''' Stores references to the project's parts, sets the page margins, and builds the content at
    ''' once, so the section is complete as soon as it is constructed.
    ''' </summary>
    Public Sub New(ByVal Document As Documents.Document, ByVal project As ElectricalProject)
        MyBase.New()
        Me.Title = "Εντυπο Προαιρετικής Εγκατάστασης ΔΔΡ"

        'Elements Initialization
        _Doc = Document
        _IP = project.InspectionProtocol
        _El = project.Electrician
        _YDE = project.YDE
        _PPCNode = project.PPCNode
        _S = project.ElectricalSettings

        Me.MarginLeft = 1.2
        Me.MarginRight = 0.8
        Me.MarginTop = 0.4
        Me.MarginBottom = 0
        Me.ForceEvenPageCount = False

        InitializeHeaderFooter()

        'Filling Initialization
        Fillcontent()

    End Sub


    ''' <summary>
    ''' Clears every header and footer slot, so the form carries only the title row that
    ''' TitleAndPage puts in the body of each page.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Me.FirstPageHeader = Nothing
        Me.FirstPageFooter = Nothing

        Me.EvenPageHeader = Nothing
        Me.EvenPageFooter = Nothing

        Me.OddPageHeader = Nothing
        Me.OddPageFooter = Nothing

    End Sub


    ''' <summary>
    ''' Each board after the first counts as two rows and each circuit as one. The first board's
    ''' header and up to 7 circuits count as the 7 rows of page 1. AddExtraPages advances its row
    ''' counter twice per board header so that it agrees with this count. Example: 30 rows gives (30
    ''' - 7) \ 20 + 2 = 1 + 2 = 3 pages.
    ''' </summary>
    Public Shared Function TotalPages(ByVal PPCNode As DistributionNode) As Integer
        ' Boards and circuits are counted from GetSubPinakesRecursive, while the first board comes
        ' from GetLowVoltagePinakesWithFinalLoadsRecursive, the same source that Fillcontent
        ' prints from.
        Dim FinalCircuitsCount As Integer = 0
        Dim FinalPinakesCount As Integer = 0
        For Each item As Pinakas In PPCNode.GetSubPinakesRecursive
            FinalPinakesCount += 1
            FinalCircuitsCount += item.AllFinalCircuitsWithOptionalRCD.Count
        Next
        ' Assumes at least one low-voltage board with final loads; index 0 is read without a
        ' check.
        Dim FirstCount As Integer = PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive(0).AllFinalCircuitsWithOptionalRCD.Count
        ' Math.Max pads a short first board up to 7 rows. Example: two boards, the first with 3
        ' circuits and the second with 5, gives 2*2 + 8 - 2 - 3 + 7 = 14 rows, so (14 - 7) \ 20 +
        ' 2 = 2 pages.
        Dim nRows As Integer = FinalPinakesCount * 2 + FinalCircuitsCount - 2 - FirstCount + Math.Max(FirstCount, MAX_ROWS_FIRST_PAGE)

        If nRows <= MAX_ROWS_FIRST_PAGE Then
            Return 1
        Else
            ' An exact multiple still adds a page: 27 rows gives 20 \ 20 + 2 = 3. This matches
            ' AddExtraPages, which opens a new page as soon as its counter reaches 20, and that
            ' page is then padded with empty rows.
            Return (nRows - MAX_ROWS_FIRST_PAGE) \ MAX_ROWS_SECOND_PAGE + 2
        End If

    End Function

    ''' <summary>
    ''' Clears Content and resets the page counter first, so calling this again rebuilds the section
    ''' instead of appending to it.
    ''' </summary>
    Public Sub Fillcontent()
        Content.Clear()
        InitializeHeaderFooter()


        ' Must run before TitleAndPage, because the title embeds _nTotalPages as text when it is
        ' built.
        _nTotalPages = TotalPages(_PPCNode)
        _PageNo = 1

        Dim PinakasWFinalCircuitsWithOptionalRCD As Pinakas = _PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive(0)

        Me.Content.Add(TitleAndPage())
        Me.Content.Add(First_PageHeader)
        Me.Content.Add(First_PageComments)
        Me.Content.Add(FirstPageRows(PinakasWFinalCircuitsWithOptionalRCD))
        Me.Content.Add(Stamp)

        ' Continuation pages are needed when the first board overflows its 7 rows or when other
        ' boards exist. Or evaluates both operands.
        If PinakasWFinalCircuitsWithOptionalRCD.AllFinalCircuitsWithOptionalRCD.Count > MAX_ROWS_FIRST_PAGE Or _PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive().Count > 1 Then

            AddExtraPages(PinakasWFinalCircuitsWithOptionalRCD)
        End If
    End Sub

    ''' <summary>
    ''' Produces the Documents special-character tag; code 3 is used for a ticked box and 0 for an
    ''' empty one.
    ''' </summary>
    Private Function CheckBox(ByVal checked As Boolean) As String
        If checked Then
            Return "<specialchar>" & 3.ToString & "</specialchar>"
        Else
            Return "<specialchar>" & 0.ToString & "</specialchar>"
        End If
    End Function
    ''' <summary>
    ''' Applies thin inner borders and a thick outline to a finished page table, then adds it to
    ''' Content. Call it only after every row of that page has been added.
    ''' </summary>
    Private Sub NextPageEnd(ByVal Details As Table)
        Details.SetCellBorders(0.01)
        Details.ApplyExternalCellBorders(0.04)
        Me.Content.Add(Details)


    End Sub

    ''' <summary>
    ''' Two columns by two rows; the page cell reads _PageNo at build time, so the counter must
    ''' already hold this page's number.
    ''' </summary>
    Private Function TitleAndPage() As Table
        Dim WidthPercentage() As Single = New Single() {82, 18}
        Dim Table As New Table(PageNetWidth, WidthPercentage)
        With Table
            .AddCell("<b>Έντυπο περί Προαιρετικής Εγκατάστασης ΔΔΡ</b>", Arial12)
            .AddCell("Σελίδα <b><i>" & _PageNo.ToString & "</i></b> από <b><i>" & _nTotalPages.ToString & "</i></b>", Arial9, , Style.HorizontalAlignments.Right)
            .AddCell("<b>με διαφορικό ρεύμα λειτουργίας που δεν υπερβαίνει τα 30 mA (ΕΠΕΔΔΡ)</b>", Arial12)
            .AddCell("", Arial12)

            .ClearBorders()


        End With
        Return Table
    End Function

    ''' <summary>
    ''' Five cells fill a 3-column grid because the first cell spans two rows. Row 1 holds the
    ''' protocol, owner and supply cells, and row 2 holds the electrician cells in columns 2 and 3.
    ''' </summary>
    Private Function First_PageHeader() As Table
        Dim WidthPercentage() As Single = New Single() {33, 34, 33}
        Dim Table As New Table(PageNetWidth, WidthPercentage)
        With Table
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .AddCell("Συνοδεύει το Πρωτόκολλο Ελέγχου" & vbNewLine & "Νο : <b><i>" & _IP.No & vbNewLine & "</i></b>", Nothing, , , Documents.Style.VerticalAlignments.Bottom, 1, 2)
            .AddCell("<b> Ιδιοκτήτης " & CheckBox(_YDE.OwnerCheck) & "        Χρήστης " & CheckBox(_YDE.UserCheck) & "</b>" & vbNewLine & "<b><i>" & _YDE.PayerName & "</i></b>", Nothing, , , , 1, 1, , , , , , , , , 2)
            .AddCell(" Αρ.παροχής : <b><i>" & _YDE.PPCNo & "</i></b>" & vbNewLine & " Διεύθυνση : <b><i>" & _YDE.Street & " " & _YDE.ApartmentNumber & "</i></b>", Arial10, , , , 1, 1, , , , , , , , , 2)
            .AddCell(" Ηλεκτρολόγος εγκαταστάτης" & vbNewLine & "<b><i>" & _El.Name & "</b></i>", Nothing, , , , 1, 1, , , , , , , , , 2)
            ' The specialty text is cut to MAX_ROWS_SECOND_PAGE, that is 20, characters.
            .AddCell(" Αρ. άδειας : <b><i>" & _El.License & "</i></b>" & vbNewLine & " Κατηγορία : <b><i>" & _El.Category & "</i></b>" & vbNewLine & " Ειδικότητα : <b><i>" & Left(_El.Eidikotita, MAX_ROWS_SECOND_PAGE) & "</i></b>", , , , , 1, 1, , , , , , , , , 2)
            .SetCellBorders(0.02)
            .ApplyExternalCellBorders(0.04)
            ' The bottom edge is set after the outer-border pass, so 0.02 is the value that
            ' remains there instead of 0.04.
            For Each Item In .LastRowCells
                Item.BorderBottom = 0.02
            Next

        End With
        First_PageHeader = Table
    End Function

    ''' <summary>
    ''' Each printed line of the declaration is its own row in the narrow-indent/wide-text grid, so
    ''' any change to the wording means re-splitting the text across rows by hand. The empty rows
    ''' serve as vertical spacing.
    ''' </summary>
    Private Function First_PageComments() As Table
        Dim WidthPercentage() As Single = New Single() {8, 92}
        Dim Table As New Table(PageNetWidth, WidthPercentage)
        With Table
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
            .AddCell(" Λαμβάνοντας υπόψη ότι :", Nothing, , , , 2, 1)

            .AddCells(New String() {"", "α) Οι τερματικές γραμμές του παρακάτω πίνακα τροφοδοτούν αποκλειστικά εγκατεστημένο, σταθερό και μόνιμα συνδεδεμένο"})
            .AddCells(New String() {"", "σε αυτές , ηλεκτρομηχανολογικό εξοπλισμό."})

            .AddCells(New String() {"", "β) Ο ηλεκτρομηχανολογικός εξοπλισμός δεν είναι εγκατεστημένος σε κατοικίες και ανάλογους χώρους, χώρους γραφείων,"})
            .AddCells(New String() {"", "χώρους εκπαίδευσης."})

            .AddCells(New String() {"", "γ) Οι χώροι στους οποίους είναι εγκατεστημένος ο ηλεκτρομηχανολογικός εξοπλισμός δεν χεησιμοποιούνται για διαμονή"})
            .AddCells(New String() {"", " προσώπων ( όπως δωμάτια ξενοδοχείων, νοσοκομείων, ιδρυμάτων) ή ως βοηθητικοί χώροι προσωπικού ( όπως αποδυτήρια,"})
            .AddCells(New String() {"", "κυλικεία"})

            .AddCells(New String() {"", "δ) Εχουν ληφθεί τα απαιτούμενα μέτρα προστασίας της υποπερίπτωσης γγ) της περίπτωσης ε) της παραγράφου 7 της"})
            .AddCells(New String() {"", "Υ.Α.Φ Α'50/12081/642/26.07.2006 , ώς ισχύει."})


            .AddCells(New String() {"", ""})
            .AddCells(New String() {"", ""})


            ' A column span of 2 lets these lines run under the indent column as well.
            .AddCell(" Οι τερματικές γραμμές και ο ηλεκτρομηχανολογικός εξοπλισμός της υποπερίπτωσης δδ) της μελέτης της περίπτωσης ε) της", , , , , 2, 1)
            .AddCell(" παραγράφου 7 του άρθρου 1 της Υ.Α.Φ Α'50/12081/642/26.07.2006, ώς ισχύει, περιγράφονται στον πίνακα που ακολουθεί", , , , , 2, 1)

            .AddCells(New String() {"", ""})
            .AddCells(New String() {"", ""})

        End With

        Table.ApplyExternalCellBorders(0.04, True)

        Return Table
    End Function

    ''' <summary>
    ''' Header row, a grey row for the board spanning all 4 columns, then exactly 7 body rows.
    ''' Example: 3 circuits give 3 filled rows plus 4 empty ones; 10 circuits give the first 7, and
    ''' AddExtraPages prints circuits 8 to 10.
    ''' </summary>
    Private Function FirstPageRows(ByVal FirstPinakas As Pinakas) As Table
        Dim WidthPercentage() As Single = New Single() {5, 25, 35, 35}
        Dim Table As New Table(PageNetWidth, WidthPercentage)
        With Table
            .Cell_ActiveStyle = Arial7
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center


            .AddCell("Aρ. Ηλ. Κυκλ.", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, , , , , , , , , , , Documents.Table.Cell.TextOrientations.VerticalBottomTop)

            .AddCell("Χώρος /Τμήμα εγκατάστασης" & vbNewLine & "Χρήση", , , , Documents.Style.VerticalAlignments.Bottom)
            .AddCell("Περιγραφή Τερματικών γραμμών", , , , Documents.Style.VerticalAlignments.Bottom)
            .AddCell("Περιγραφή ηλεκτρομηχανολογικού" & vbNewLine & "εξοπλισμού που τροφοδοτούν", , , , Documents.Style.VerticalAlignments.Bottom, , , , , , , , , , , , 2)
            .AddCell(FirstPinakas.ShortName & "  ,  " & FirstPinakas.Name & "  " & FirstPinakas.Phases & "~/" & FirstPinakas.Voltage.ToString("N0") & "V", , Color.LightGray, Style.HorizontalAlignments.Center, , 4, 1)
            Dim n As Integer = 0

            For Each item As Circuit In FirstPinakas.AllFinalCircuitsWithOptionalRCD
                .AddCell(item.SingleLineNo, , , , , , , , , , , , , , , , 1.2)
                .AddCell(item.Load.Name, , , Documents.Style.HorizontalAlignments.Left, , , , , , , , , , , , , 1.2)
                .AddCell(item.Load.TerminalLineName, , , , , , , , , , , , , , , , 1.2)
                .AddCell(item.Load.SuppliedEquipmentName, , , , , , , , , , , , , , , , 1.2)
                n += 1
                If n >= MAX_ROWS_FIRST_PAGE Then Exit For

            Next
            ' Padding rows get the same 1.2 fixed height as the circuit rows, so page 1 keeps a
            ' constant height whatever the circuit count.
            While n <= MAX_ROWS_FIRST_PAGE - 1
                .AddCells(New String() {"", "", "", ""})
                For Each cell As Documents.Table.Cell In .LastRowCells
                    If cell.RowSpan = 1 Then cell.FixedHeight = BODY_ROW_HEIGHT
                Next

                n += 1
            End While



            ' Keeps the circuit grid on one page along with the fixed-size content above it.
            .KeepTogether = True
        End With


        Table.SetCellBorders(0.01)
        Table.ApplyExternalCellBorders(0.04)

        ' Set after ApplyExternalCellBorders, so these edges end at 0.02 while the side edges keep
        ' 0.04.
        For Each item In Table.LastRowCells
            item.BorderBottom = 0.02
        Next

        For Each item In Table.FirstRowCells
            item.BorderTop = 0.02
        Next

        Return Table
    End Function

    ''' <summary>
    ''' Has side effects on Content: it adds a page break and the new page's title immediately, then
    ''' returns a table that holds only the column-header row. The caller fills that table and hands
    ''' it to NextPageEnd, which adds it after the title.
    ''' </summary>
    Private Function NextPageStart() As Table
        _PageNo += 1

        Me.Content.Add(New Documents.PageBreak)
        Me.Content.Add(TitleAndPage())

        Dim WidthPercentage() As Single = New Single() {5, 25, 35, 35}
        Dim Table As New Table(PageNetWidth, WidthPercentage)
        With Table
            .Cell_ActiveStyle = Arial7
            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
            .AddCell("Aρ. Ηλ. Κυκλ.", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Bottom, , , , , , , , , , , Documents.Table.Cell.TextOrientations.VerticalBottomTop)

            .AddCell("Χώρος /Τμήμα εγκατάστασης" & vbNewLine & "Χρήση", , , , Documents.Style.VerticalAlignments.Bottom)
            .AddCell("Περιγραφή Τερματικών γραμμών", , , , Documents.Style.VerticalAlignments.Bottom)

            .AddCell("Περιγραφή ηλεκτρομηχανολογικού" & vbNewLine & "εξοπλισμού που τροφοδοτούν", , , , Documents.Style.VerticalAlignments.Bottom, , , , , , , , , , , , 2)
        End With
        Table.Verify()

        Return Table

    End Function

    ''' <summary>
    ''' n counts the rows on the current continuation page; reaching 20 closes the page and opens
    ''' the next one.
    ''' </summary>
    Private Sub AddExtraPages(ByVal FirstPinakas As Pinakas)
        Dim n As Integer = 0
        Dim ActiveTable As Table = NextPageStart()
        ' Starting at 1 skips the first 7 circuits, which FirstPageRows already printed; the 8th
        ' circuit is the first with a count above 7.
        Dim CircuitRowsCount As Integer = 1
        For Each item As Circuit In FirstPinakas.AllFinalCircuitsWithOptionalRCD
            If CircuitRowsCount > MAX_ROWS_FIRST_PAGE Then
                ActiveTable.AddCell(item.SingleLineNo, , , , , , , , , , , , , , , , 1.2)
                ActiveTable.AddCell(item.Load.Name, , , Documents.Style.HorizontalAlignments.Left, , , , , , , , , , , , , 1.2)
                ActiveTable.AddCell(item.Load.TerminalLineName, , , , , , , , , , , , , , , , 1.2)
                ActiveTable.AddCell(item.Load.SuppliedEquipmentName, , , , , , , , , , , , , , , , 1.2)
                n += 1
                If n >= MAX_ROWS_SECOND_PAGE Then
                    NextPageEnd(ActiveTable)
                    n = 0
                    ActiveTable = NextPageStart()
                End If
            End If
            CircuitRowsCount += 1

        Next


        ' Each remaining board gets a grey header row followed by its circuits. A page break can
        ' fall right after the header, leaving the header as the last row of a page and its
        ' circuits on the next page.
        For Each Item As Pinakas In _PPCNode.GetLowVoltagePinakesWithFinalLoadsRecursive()
            ' The first board is skipped here because its circuits were handled above and on page
            ' 1.
            If Not Item.Equals(FirstPinakas) Then

                ActiveTable.AddCell(Item.ShortName & "  ,  " & Item.Name & "  " & Item.Phases & "~/" & Item.Voltage.ToString("N0") & "V", , Color.LightGray, Style.HorizontalAlignments.Center, , 4, 1)
                n += 1
                If n >= MAX_ROWS_SECOND_PAGE Then
                    NextPageEnd(ActiveTable)
                    n = 0
                    ActiveTable = NextPageStart()
                End If
                n += 1
                If n >= MAX_ROWS_SECOND_PAGE Then
                    NextPageEnd(ActiveTable)
                    n = 0
                    ActiveTable = NextPageStart()
                End If
                CircuitRowsCount = 1
                For Each circuitItem As Circuit In Item.AllFinalCircuitsWithOptionalRCD
                    ActiveTable.AddCell(circuitItem.SingleLineNo, , , , , , , , , , , , , , , , 1.2)
                    ActiveTable.AddCell(circuitItem.Load.Name, , , Documents.Style.HorizontalAlignments.Left, , , , , , , , , , , , , 1.2)
                    ActiveTable.AddCell(circuitItem.Load.TerminalLineName, , , , , , , , , , , , , , , , 1.2)
                    ActiveTable.AddCell(circuitItem.Load.SuppliedEquipmentName, , , , , , , , , , , , , , , , 1.2)
                    CircuitRowsCount += 1
                    n += 1
                    If n >= MAX_ROWS_SECOND_PAGE Then
                        NextPageEnd(ActiveTable)
                        n = 0
                        ActiveTable = NextPageStart()
                    End If
                Next

            End If

        Next

        ' Rows.Count includes the column-header row, so the last page is padded to 21 rows, that
        ' is 1 header row plus 20 body rows. Example: a last page with 5 rows receives 16 empty
        ' rows.
        While ActiveTable.Rows.Count <= MAX_ROWS_SECOND_PAGE
            ActiveTable.AddCells(New String() {"", "", "", ""})
            For Each cell As VelmeMex.Documents.Table.Cell In ActiveTable.LastRowCells
                If cell.RowSpan = 1 Then cell.FixedHeight = BODY_ROW_HEIGHT
            Next
        End While

        ' Only the last page is closed here; every earlier page was closed inside the loops when n
        ' reached 20.
        NextPageEnd(ActiveTable)

    End Sub

    ''' <summary>
    ''' An 8-column grid split into two 4-column halves, one for the electrician and one for the
    ''' owner or user. Each half has a label row, a stamp row and a place/date row, with empty rows
    ''' between them.
    ''' </summary>
    Private Function Stamp() As Table

        Dim Table As New Table(PageNetWidth, New Single() {10, 15, 10, 15, 10, 15, 10, 15})
        With Table
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

            .AddCell("Ο ηλεκτρολόγος εγκαταστάτης" & vbNewLine & "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>", , , , , 4, 1)
            .AddCell("O παραλαμβάνων ιδιοκτήτης ή χρήστης" & vbNewLine & "<sub><i>(Όνομα, Yπογραφή)</i></sub>", , , , , 4, 1)
            .AddRowWithEmptyCells()

            .Cell_ActiveStyle = _Doc.GetStyle("Stamp")
            ' The electrician's stamp content depends on the owner-side StampCheck flag.
            .AddCell(_El.GetStamp(_YDE.StampCheck), , , , , 4)
            .AddCell(_YDE.PayerStamp, , , , , 4)
            .AddRowWithEmptyCells()

            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

            .AddCells(New String() {"Τόπος", "<b><i>" & _IP.Location1 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date1 & "</b></i>",
                      "Τόπος", "<b><i>" & _IP.Location2 & "</b></i>", "Ημερ/νία ", "<b><i>" & _IP.Date2 & "</b></i>"})
            ' Keeps the signature block from splitting across a page break.
            .KeepTogether = True

            .ClearBorders()
            .ApplyExternalCellBorders(0.04)
            ' Applied after the outline pass, so the top edge ends at 0.02.
            .FirstRowCells.ForEach(Sub(c) c.BorderTop = 0.02)

        End With
        Stamp = Table
    End Function


    ''' <summary>
    ''' Each style property reads the named style from the owning document on every access, so these
    ''' names must match styles defined in _Doc.
    ''' </summary>
    Private ReadOnly Property Arial8 As Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property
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


    Private ReadOnly Property Arial6 As Style
        Get
            Return _Doc.GetStyle("Arial6")
        End Get
    End Property
End Class
End Namespace
