' Builds a table as a list of column widths plus a list of rows, where each row holds its own Cell
' objects. Cells are appended through the AddCell overloads, which all end in AddCell(Cell). That
' method fills the active row until its own column spans, plus those of cells spanning down from
' earlier rows, reach the column count, and then opens a new row whose Index is its position.
' GetRowSpannedCellsAffectingRow resolves row spans from each cell's Row.Index and RowSpan, and
' AddCell, Verify and LastRowCells rely on it, so rows must carry their position as Index. The
' factory functions, border and colour helpers and column clean-up routines all change these same
' cell objects in place.
Imports System.Data
Imports VelmeMex.TSystem.HTML
Imports VelmeMex.TSystem.Collections
Imports VelmeMex.TSystem.String

Public Class Table : Inherits Element : Implements IVerifiable


    ''' <summary>
    ''' Total table width. The constructors set it, and CheckInput compares it with the sum of
    ''' ColumnWidths.
    ''' </summary>
    Public Width As Single

    ''' <summary>
    ''' List of width values for columns (one value per column)
    ''' </summary>
    ''' <remarks>The sum of column width values must be equal to <c>Width</c> property. A proper way to set column widths, when creating a new <c>Table</c> object instance, is provided in the constructors.</remarks>
    Public ColumnWidths As List(Of Single)


    ''' <summary>
    ''' The rows of the table
    ''' </summary>
    Public Rows As New List(Of Row)

    ''' <summary>
    ''' This is a kind of active row, not in the sense that it serves a special purpose, but rather in the sense that it stores the last
    ''' row that had been added with the <c>AddCell</c> method.
    ''' </summary>
    Private _ActiveRow As Row

    Public Property KeepTogether As Boolean = False
    Public Tag As String

    Public Property WordStyleBorders As Boolean = True
    Public Alignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left

    ''' <summary>
    ''' Fallbacks read by AddCell(text): a Nothing style, an Empty back colour or an Undefined
    ''' horizontal alignment passed there is replaced by these values. Cell_ActiveBackColor starts
    ''' as Empty, which the Cell constructor turns into white.
    ''' </summary>
    Public Cell_ActiveStyle As Style = Nothing
    Public Cell_ActiveHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left
    Public Cell_ActiveVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Middle
    Public Cell_ActiveBackColor As System.Drawing.Color = Nothing
    ''' <summary>
    ''' Border width (cm) of the cells added next where AddCell is left at its default width; a
    ''' negative value keeps the widths each AddCell call gives.
    ''' </summary>
    Public Cell_ActiveBorderWidth As Single = -1
    ''' <summary>
    ''' Border colour asked for the cells added next (the converters draw borders black).
    ''' </summary>
    Public Cell_ActiveBorderColor As System.Drawing.Color = Nothing


    ''' <summary>
    ''' Φτιάχνει ένα πίνακα δεδομένου πλάτους (σε cm) με waoδοσμένο αριθμό στηλών. Όλες οι στήλες έχουν ίσο πλάτος
    ''' </summary>
    ''' <param name="nWidth">Το πλάτος του πίνακα σε cm</param>
    ''' <param name="nNumberOfColumns">Ο αριθμός των στηλών</param>
    Public Sub New(ByVal nWidth As Single, ByVal nNumberOfColumns As Integer)
        ' Each column gets an equal share of the width: 16 cm over 4 columns gives four widths of
        ' 4.
        Width = nWidth
        ColumnWidths = New List(Of Single)
        For i As Integer = 1 To nNumberOfColumns
            ColumnWidths.Add(nWidth / nNumberOfColumns)
        Next
        CheckInput()
    End Sub

    ''' <summary>
    ''' Φτιάχνει ένα πίνακα δεδομένου πλάτους (σε cm) με waoδοσμένο αριθμό στηλών. Όλες οι στήλες έρχονται σε ποσοστά απο το nWidth
    ''' </summary>
    ''' <param name="nWidth">Το πλάτος του πίνακα σε cm</param>
    ''' <param name="columnWidthPercents">Τα πλάτη των στηλών ως ποσοστά του πλάτους του πίνακα.</param>
    Public Sub New(ByVal nWidth As Single, ByVal ParamArray columnWidthPercents As Single())
        ' Each percentage becomes a share of nWidth: 16 cm with 25 and 75 gives widths 4 and 12.
        ' Percentages that do not add up to 100 leave the widths summing to something other than
        ' Width, and CheckInput reports that only while a debugger is attached.
        ColumnWidths = New List(Of Single)
        Width = nWidth

        For Each fPercent As Single In columnWidthPercents
            ColumnWidths.Add((fPercent / 100) * nWidth)
        Next
        CheckInput()
    End Sub

    ''' <summary>
    ''' Φτιάχνει ένα πίνακα με δεδομένο πλάτος και με στήλες των οποίων τα πλάτη δίδονται.
    ''' </summary>
    ''' <param name="aColumnWidths">Τα πλάτη των στηλών.</param>
    Public Sub New(ByVal aColumnWidths As List(Of Single))
        ' The given list becomes ColumnWidths itself, not a copy, so later changes to it, for
        ' example by RemoveEmptyColumns, are seen by the caller and by any other Table built from
        ' the same list. Width is summed in the same order CheckInput uses, so only the 30 limit
        ' can fail here.
        ColumnWidths = aColumnWidths
        For Each W As Single In aColumnWidths
            Width += W
        Next
        CheckInput()
    End Sub

    Public Shared Function FromDataTable(ByVal width As Single, ByVal datatable As DataTable) As Table
        ' The first table row holds one light-gray, centred header cell per DataColumn, using
        ' Caption unless it is Nothing and ColumnName otherwise. Each DataRow then adds a row of
        ' centred cells holding each value's ToString text. Every cell has span 1 and there are as
        ' many table columns as DataColumns, so each AddCells call fills exactly one table row.
        Dim t As New Table(width, datatable.Columns.Count)

        t.AddCells(datatable.Columns.Cast(Of DataColumn).Select(Function(c) If(c.Caption, c.ColumnName)).ToArray, Nothing, System.Drawing.Color.LightGray, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)

        For Each r As DataRow In datatable.Rows
            t.AddCells(datatable.Rows(0).ItemArray.Select(Function(col, index) r.Item(index).ToString).ToArray, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
        Next

        Return t
    End Function

    Public Shared Function From2dStringArray(ByVal width As Single, ByVal array As String(,), Optional alignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Center, Optional firstRowWithGrayFont As Boolean = True) As Table
        Dim dt As DataTable = VelmeMex.TSystem.Collections.Utils.ToDataTable(array, False)
        ' Table columns follow dt.Columns.Count, and each DataRow adds one row of middle-aligned
        ' cells. Only the row at position 0 gets LightGray when firstRowWithGrayFont is True; for
        ' the other rows Nothing reaches the Cell constructor through AddCell and becomes white.
        Dim t As New Table(width, dt.Columns.Count)


        For Each r As DataRow In dt.Rows
            t.AddCells(dt.Columns.Cast(Of DataColumn).Select(Function(col, index) r.Item(index).ToString).ToArray, Nothing, If(firstRowWithGrayFont AndAlso dt.Rows.IndexOf(r) = 0, System.Drawing.Color.LightGray, Nothing), alignment, Style.VerticalAlignments.Middle)
        Next

        Return t
    End Function

    Public Overrides Function Copy() As Element

        ' Cells are re-added through AddCell, so rows, Row links and the active row are rebuilt by
        ' the normal filling rules. The new table receives this table's ColumnWidths list itself,
        ' so the two tables share it. Row heights and indices are then copied by position, which
        ' needs the re-added cells to produce as many rows as the source has.
        Dim t As New Table(ColumnWidths)
        For Each sourceCell As Cell In Cells
            t.AddCell(DirectCast(sourceCell.Copy, Cell))
        Next

        For r As Integer = 0 To t.Rows.Count - 1
            t.Rows(r).MinimumHeight = Rows(r).MinimumHeight
            t.Rows(r).Index = Rows(r).Index
        Next

        t.WordStyleBorders = WordStyleBorders
        t.KeepTogether = KeepTogether
        ' Points the copy's active row at its last row, so further AddCell calls continue where
        ' they would on the source.
        t._ActiveRow = t.Rows.LastOrDefault
        t.Width = Width
        t.Cell_ActiveStyle = Cell_ActiveStyle
        t.Cell_ActiveHorizontalAlignment = Cell_ActiveHorizontalAlignment
        t.Cell_ActiveBackColor = Cell_ActiveBackColor
        t.Alignment = Alignment

        Return t
    End Function

    Private Sub CheckInput()
        ' Any width above 30 is refused outright. A gap of more than 0.1 between the column sum
        ' and Width throws only when a debugger is attached and is ignored otherwise; widths 5, 5
        ' and 5.2 with Width 15 differ by 0.2 and throw under the debugger.
        If Width > 30 Then Throw New Exception("Κάπως μεγάλο το πλάτος σου, φίλε as single Είσαι σίγουρα σωστός;")
        Dim Check As Single = 0
        For Each wdth As Single In ColumnWidths
            Check += wdth
        Next
        If (Math.Abs(Check - Width) > 0.1) AndAlso Debugger.IsAttached Then Throw New Exception("Το άθροισμα των πλατών των στηλών είναι " & Check & " δηλαδή διαφορετικό από το πλάτος του πίνακα (" & Width)
    End Sub
    ''' <summary>
    ''' Each row must fill exactly NumberOfColumns with its own spans plus the column spans of cells
    ''' reaching into it from earlier rows. With 3 columns, a row holding one span-1 cell below a
    ''' cell of span 2 and RowSpan 2 sums to 3 and passes; any other total throws
    ''' ColumnSpanMismatchException naming that row.
    ''' </summary>
    Public Sub Verify() Implements IVerifiable.Verify
        For Each tableRow As Row In Rows
            Dim rowSpanned As List(Of Cell) = GetRowSpannedCellsAffectingRow(tableRow).ToList()
            Dim otherCellCount As Integer = rowSpanned.Aggregate(0, Function(a, b) a + b.ColumnSpan)
            If Not tableRow.ColumnSpanCount + otherCellCount = ColumnWidths.Count Then Throw New ColumnSpanMismatchException(Me, tableRow)

        Next
    End Sub

    Public ReadOnly Property NumberOfColumns As Integer
        Get
            Return ColumnWidths.Count
        End Get
    End Property


    ''' <summary>
    ''' Gets a list of all the cells (content and formatting) contained in this table.
    ''' </summary>
    Public ReadOnly Property Cells As List(Of Cell)
        Get
            ' A new flat list, row by row, of each row's own cells. A cell spanning several rows
            ' appears only once, under the row it was added to.
            Return Rows.SelectMany(Function(r) r.Cells).ToList
        End Get
    End Property

    Private Function GetCellsHypotheticalArea() As Double
        Return Cells.Aggregate(0.0, Function(a, b) a + GetCellHypotheticalArea(b))
    End Function

    ''' <summary>
    ''' Takes the cell's position in its row's list as its first column, adds the widths of the
    ''' columns it spans and multiplies by RowSpan. With widths 2, 3 and 4, a cell at position 1
    ''' with ColumnSpan 2 and RowSpan 2 gives (3 + 4) × 2 = 14.
    ''' </summary>
    Private Function GetCellHypotheticalArea(ByVal targetCell As Cell) As Double
        Dim index As Integer = targetCell.Row.Cells.IndexOf(targetCell)
        Dim wdth As Single = ColumnWidths(index)
        If targetCell.ColumnSpan > 1 Then
            For i As Integer = 2 To targetCell.ColumnSpan
                wdth += ColumnWidths(index + i - 1)
            Next
        End If
        Return wdth * targetCell.RowSpan
    End Function

    ''' <summary>
    ''' Overwrites all four sides of every cell in Cells with the same thickness, discarding
    ''' per-cell borders.
    ''' </summary>
    Public Sub SetCellBorders(ByVal BorderThickness As Single)
        For Each c As Cell In Cells
            c.BorderTop = BorderThickness
            c.BorderBottom = BorderThickness
            c.BorderLeft = BorderThickness
            c.BorderRight = BorderThickness
        Next
    End Sub

    Public Sub ClearBorders()
        Me.SetCellBorders(0)
    End Sub

    ''' <summary>
    ''' Outer sides are doubled first and then every side of every cell is halved. Outer edges
    ''' therefore end at their original width while inner sides are halved, so two neighbouring
    ''' cells with 0.02 each meet with 0.01 + 0.01 = 0.02, the same as one outer border. Running it
    ''' a second time halves the inner borders again.
    ''' </summary>
    Sub FixDoubleBorders()

        For Each c As Cell In FirstColumnCells
            c.BorderLeft *= 2
        Next


        For Each c As Cell In FirstRowCells
            c.BorderTop *= 2
        Next

        For Each c As Cell In LastColumnCells
            c.BorderRight *= 2
        Next

        ' LastRowCells includes cells spanning down into the last row, so their bottom edges are
        ' treated as outer as well.
        For Each c As Cell In LastRowCells
            c.BorderBottom *= 2
        Next

        For Each c As Cell In Cells
            c.BorderLeft /= 2
            c.BorderTop /= 2
            c.BorderRight /= 2
            c.BorderBottom /= 2
        Next


    End Sub

    ''' <summary>
    ''' Gets a list of all cells with a row span greater than 1
    ''' </summary>
    Private ReadOnly Property RowSpannedCells As List(Of Cell)
        Get
            ' Collected afresh from all rows on each read.
            Return Cells.Where(Function(c) c.RowSpan > 1).ToList
        End Get
    End Property

    ''' <summary>
    ''' Given an instance of the <c>Row</c> class, this function returns a list of all cells that are row-spanned by the cells of this object instance.
    ''' </summary>
    ''' <remarks>An empty list is returned if given row is not affected by other row-spanned cells</remarks>
    Public Function GetRowSpannedCellsAffectingRow(ByVal r As Row) As List(Of Cell)
        ' A cell affects row r when it starts in an earlier row and its last covered row,
        ' Row.Index + RowSpan - 1, is at or after r.Index. A cell in row 1 with RowSpan 3 affects
        ' rows 2 and 3 but not row 4, since 1 + 3 - 1 = 3 < 4. The cell's own row is excluded, and
        ' the result depends on each Row.Index matching its place in Rows.
        Dim result As New List(Of Cell)
        For Each c As Cell In RowSpannedCells
            If c.Row.Index >= r.Index Then Continue For
            If c.Row.Index + c.RowSpan - 1 < r.Index Then Continue For
            result.Add(c)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Προσθέτει ένα κελί στον πίνακα.
    ''' </summary>
    ''' <param name="C">Το κελί που θα προστεθει</param>
    ''' <remarks>Εαν δεν υπάρχει διαθέσιμη σειρά για να εισάγει το κελί προστίθεται μία νέα σειρά</remarks>
    Public Sub AddCell(ByVal C As Cell)

        ' The only check possible before the target row is known: a cell wider than the whole
        ' table is refused at once.
        If C.ColumnSpan > NumberOfColumns Then Throw New ArgumentException($"You cannot add a cell with column span {C.ColumnSpan} to a table with {NumberOfColumns} columns")

        If Rows.Count = 0 Then
            _ActiveRow = New Row()
            _ActiveRow.Index = Me.Rows.Count
            Rows.Add(_ActiveRow)

        Else
            ' Columns already taken in the active row are its own spans plus those of cells
            ' reaching down from earlier rows. With 3 columns, one own span-1 cell and a span-1
            ' cell from above take 2 and leave 1, so a cell with ColumnSpan 2 throws while a
            ' span-1 cell is appended.
            Dim rowSpan As Integer = _ActiveRow.ColumnSpanCount
            For Each spanningCell As Cell In GetRowSpannedCellsAffectingRow(_ActiveRow)
                rowSpan += spanningCell.ColumnSpan
            Next

            ' A full row starts a new one whose Index is its position in Rows, which the span
            ' lookups rely on.
            If rowSpan >= NumberOfColumns Then
                _ActiveRow = New Row()
                _ActiveRow.Index = Me.Rows.Count
                Rows.Add(_ActiveRow)
            Else
                Dim availableColumnSpan As Integer = NumberOfColumns - rowSpan
                If C.ColumnSpan > availableColumnSpan Then
                    Throw New ArgumentException($"The row to which the cell is to be added (row with index {_ActiveRow.Index}) does not have enough available column span ({availableColumnSpan}) to accommodate the cell's column span ({C.ColumnSpan})")
                End If
            End If
        End If
        _ActiveRow.Cells.Add(C)

        ' Links the cell back to its row. Span logic reads cell.Row.Index, so a cell must pass
        ' through here before its RowSpan is taken into account.
        C.Row = _ActiveRow

    End Sub
    ''' <summary>
    ''' Same sum as Row.ColumnSpanCount: the row's own column spans, without cells spanning in from
    ''' above.
    ''' </summary>
    Private Function SpanCount(ByVal r As Row) As Integer
        Dim result As Integer = 0
        For Each c As Cell In r.Cells
            result += c.ColumnSpan
        Next
        Return result
    End Function
    ''' <summary>
    ''' Προσθέτει ένα νέο κελί στον πίνακα, με δοσμένο οριζόντιο προσανατολισμό.
    ''' </summary>
    ''' <param name="cellTable">Το στοιχείο για το οποίο θα δημιουργηθεί Νέο Κελί</param> 
    Public Function AddCell(ByVal cellTable As Table, Optional ByVal Style As Style = Nothing, Optional ByVal backcolor As System.Drawing.Color = Nothing, Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Undefined, Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top, Optional ByVal colspan As Integer = 1, Optional ByVal rowspan As Integer = 1, Optional ByVal nBorderTop As Single = 0.02, Optional ByVal nBorderBottom As Single = 0.02, Optional ByVal nBorderLeft As Single = 0.02, Optional ByVal nBorderRight As Single = 0.02, Optional ByVal nPaddingTop As Single = 0.05, Optional ByVal nPaddingBottom As Single = 0.05, Optional ByVal nPaddingLeft As Single = 0.05, Optional ByVal nPaddingRight As Single = 0.05) As Cell

        ' The given table becomes the cell content with a white background, and AddCell(Cell) then
        ' decides the row placement.
        Dim c As New Cell(cellTable, Nothing, aHorizontalAlignment, aVerticalAlignment, colspan, rowspan, nBorderTop, nBorderBottom, nBorderLeft, nBorderRight, nPaddingTop, nPaddingBottom, nPaddingLeft, nPaddingRight)
        AddCell(c)
        Return c

    End Function
    ''' <summary>
    ''' Προσθέτει ένα νέο κελί στον πίνακα.
    ''' </summary>
    ''' <param name="l">Το στοιχείο για το οποίο θα δημιουργηθεί Νέο Κελί</param> 
    Public Function AddCell(ByVal l As Element) As Cell
        ' Uses fixed defaults: left, top, span 1, borders 0.02 and padding 0.05. The Cell_Active
        ' values are not applied here.
        Dim c As New Cell(l, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        AddCell(c)
        Return c
    End Function

    Public Function AddCellWithImage(ImagePath As String, Alignment As Style.HorizontalAlignments, Optional Width As Single = -1) As Cell
        ' The image gets the given Width (-1 when none is passed) and alignment Left, while the
        ' cell gets the requested alignment.
        Dim img As New Image(ImagePath, Width, True, Style.HorizontalAlignments.Left)
        Dim c As New Cell(img, Nothing, Alignment, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        AddCell(c)
        Return c
    End Function
    Public Sub AddCellWithImageNoΒorders(ImagePath As String, Alignment As Style.HorizontalAlignments, Optional Width As Single = -1)
        Dim img As New Image(ImagePath, Width, True, Style.HorizontalAlignments.Left)
        ' Same as AddCellWithImage except that all four borders are zero and nothing is returned.
        Dim c As New Cell(img, Nothing, Alignment, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        AddCell(c)
    End Sub
    ''' <summary>
    ''' Προσθέτει ένα νέο κελί στον πίνακα, με δοσμένο χρώμα και οριζόντιο προσανατολισμό.
    ''' </summary>
    ''' <param name="text">Το περιεχόμενο</param>   
    Public Function AddCell(ByVal text As String, Optional ByVal style As Style = Nothing, Optional ByVal backcolor As System.Drawing.Color = Nothing, Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Undefined, Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top, Optional ByVal colspan As Integer = 1, Optional ByVal rowspan As Integer = 1, Optional ByVal nBorderTop As Single = 0.02, Optional ByVal nBorderBottom As Single = 0.02, Optional ByVal nBorderLeft As Single = 0.02, Optional ByVal nBorderRight As Single = 0.02, Optional ByVal nPaddingTop As Single = 0.05, Optional ByVal nPaddingBottom As Single = 0.05, Optional ByVal nPaddingLeft As Single = 0.05, Optional ByVal nPaddingRight As Single = 0.05, Optional nTextOrientation As Cell.TextOrientations = Cell.TextOrientations.Horizontal, Optional nFixedHeight As Single = -1, Optional FontHeight As Single = 1, Optional ParagraphLineSpacing As Single = 1, Optional textAlpha As Single = 1) As Cell

        ' Fallbacks apply only to arguments left at their marker values: a Nothing style, an Empty
        ' colour or Undefined alignment. An explicit alignment such as Left is kept even when
        ' Cell_ActiveHorizontalAlignment differs.
        If style Is Nothing Then style = Cell_ActiveStyle
        If backcolor = Nothing Then backcolor = Cell_ActiveBackColor
        If aHorizontalAlignment = Style.HorizontalAlignments.Undefined Then aHorizontalAlignment = Cell_ActiveHorizontalAlignment


        Dim c As New Cell(text, style, backcolor, aHorizontalAlignment, aVerticalAlignment, colspan, rowspan, nBorderTop, nBorderBottom, nBorderLeft, nBorderRight, nPaddingTop, nPaddingBottom, nPaddingLeft, nPaddingRight)
        ' Borders left at the default 0.02 take the active border width when one is set.
        If Cell_ActiveBorderWidth >= 0 Then
            ' With Cell_ActiveBorderWidth 0.05 and a call giving nBorderTop 0, the top stays 0 and
            ' the other three sides become 0.05. The comparison is with 0.02F because the Single
            ' parameter holds that single-precision value.
            If nBorderTop = 0.02F Then c.BorderTop = Cell_ActiveBorderWidth
            If nBorderBottom = 0.02F Then c.BorderBottom = Cell_ActiveBorderWidth
            If nBorderLeft = 0.02F Then c.BorderLeft = Cell_ActiveBorderWidth
            If nBorderRight = 0.02F Then c.BorderRight = Cell_ActiveBorderWidth
        End If
        ' -1 means no fixed height, so the cell keeps its default of 0.
        If nFixedHeight <> -1 Then c.FixedHeight = nFixedHeight
        c.TextOrientation = nTextOrientation
        ' The text's size (a multiple of the style's), line spacing and opacity.
        With CType(c.Content, Paragraph)
            .FontHeight = FontHeight
            .LineSpacing = ParagraphLineSpacing
            .TextAlpha = textAlpha
        End With
        AddCell(c)
        Return c
    End Function
    ''' <summary>
    ''' Προσθέτει ένα νέο κελί στον πίνακα, με δοσμένο χρώμα και οριζόντιο προσανατολισμό.
    ''' </summary>
    ''' <param name="text">Το περιεχόμενο</param>   
    Public Function AddCellWithoutBorders(ByVal text As String, Optional ByVal style As Style = Nothing, Optional ByVal cBackColor As System.Drawing.Color = Nothing, Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Undefined, Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top, Optional ByVal nColumnSpan As Integer = 1, Optional ByVal nRowSpan As Integer = 1, Optional ByVal nPaddingTop As Single = 0.05, Optional ByVal nPaddingBottom As Single = 0.05, Optional ByVal nPaddingLeft As Single = 0.05, Optional ByVal nPaddingRight As Single = 0.05, Optional nTextOrientation As Cell.TextOrientations = Cell.TextOrientations.Horizontal, Optional nFixedHeight As Single = -1) As Cell
        ' Passes zero for every border width, and since none equals 0.02, an active border width
        ' leaves them at zero. Font height, line spacing and text alpha stay at 1.
        Return Me.AddCell(text, style, cBackColor, aHorizontalAlignment, aVerticalAlignment, nColumnSpan, nRowSpan, 0, 0, 0, 0, nPaddingTop, nPaddingBottom, nPaddingLeft, nPaddingRight, nTextOrientation, nFixedHeight)
    End Function
    Public Function AddRowWithEmptyCells() As List(Of Cell)
        Dim result As New List(Of Cell)
        For i As Integer = 1 To Me.NumberOfColumns
            ' Adds one single-space cell per column through AddCell, so the cells follow the
            ' normal row filling and go into a fresh row only when the active row is already full.
            result.Add(AddCell(" "))
        Next
        Return result
    End Function

    Public Function AddRowsWithEmptyCells(numberOfRows As Integer) As List(Of Cell)
        Dim result As New List(Of Cell)
        For i As Integer = 1 To numberOfRows
            result.AddRange(AddRowWithEmptyCells())
        Next
        Return result

    End Function
    Public Function AddRowsWithEmptyCellsWithFixedHeight(numberOfRows As Integer, CellHeight As Single) As List(Of Cell)
        Dim result As New List(Of Cell)
        For i As Integer = 1 To numberOfRows
            result.AddRange(AddRowWithEmptyCells())
            ' Sets FixedHeight on every cell gathered so far, so cells from earlier iterations are
            ' set again to the same value; every returned cell ends with CellHeight.
            result.ForEach(Sub(c As Cell) c.FixedHeight = CellHeight)
        Next
        Return result

    End Function
    ''' <summary>
    ''' Adds a cell for each text, in order (see AddCells with an array of texts).
    ''' </summary>
    Public Function AddCells(ByVal text1 As String, ByVal text2 As String, ByVal ParamArray moreTexts As String()) As List(Of Cell)
        ' The If guards against moreTexts being passed explicitly as Nothing; the two fixed texts
        ' always come first.
        Return AddCells({text1, text2}.Concat(If(moreTexts, New String() {})).ToArray())
    End Function

    ''' <summary>
    ''' Adds one new cell per content element and returns the created cell objects in a list.
    ''' </summary>
    ''' <remarks>All parameters marked "Optional" are applied to all cells.</remarks>
    Public Function AddCells(texts As String(),
                                    Optional ByVal style As Style = Nothing,
                                    Optional ByVal backColor As System.Drawing.Color = Nothing,
                                    Optional ByVal aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Undefined,
                                    Optional ByVal aVerticalAlignment As Style.VerticalAlignments = Style.VerticalAlignments.Top,
                                    Optional ByVal nColumnSpan As Integer = 1,
                                    Optional ByVal nRowSpan As Integer = 1,
                                    Optional ByVal nBorderTop As Single = 0.02,
                                    Optional ByVal nBorderBottom As Single = 0.02,
                                    Optional ByVal nBorderLeft As Single = 0.02,
                                    Optional ByVal nBorderRight As Single = 0.02,
                                    Optional ByVal nPaddingTop As Single = 0.05,
                                    Optional ByVal nPaddingBottom As Single = 0.05,
                                    Optional ByVal nPaddingLeft As Single = 0.05,
                                    Optional ByVal nPaddingRight As Single = 0.05,
                                    Optional nTextOrientation As Cell.TextOrientations = Cell.TextOrientations.Horizontal) As List(Of Cell)

        ' Each text becomes one cell through AddCell(text), so the same fallbacks, active border
        ' width and row filling apply. Starting from a full or empty active row, 5 span-1 texts in
        ' a 3-column table fill one row and two cells of the next.
        Dim result As New List(Of Cell)
        For Each text As String In texts
            result.Add(Me.AddCell(text, style, backColor, aHorizontalAlignment, aVerticalAlignment, nColumnSpan, nRowSpan, nBorderTop, nBorderBottom, nBorderLeft, nBorderRight, nPaddingTop, nPaddingBottom, nPaddingLeft, nPaddingRight, nTextOrientation))
        Next
        Return result
    End Function

    Public Sub AddDataview(ByVal dv As DataView, ByVal VisibleColumns As String(), ByVal ColumnFormatings As Dictionary(Of String, String), ByVal Style As Style, Optional ByVal Alignments As Style.HorizontalAlignments() = Nothing, Optional ByVal BackColors As System.Drawing.Color() = Nothing)
        ' Repeats the single style once per visible column, so the array overload can index it by
        ' column position.
        Dim styles As New List(Of Style)
        For i As Integer = 1 To VisibleColumns.Length
            styles.Add(Style)
        Next
        AddDataview(dv, VisibleColumns, ColumnFormatings, styles.ToArray, Alignments, BackColors)
    End Sub
    Public Sub AddDataview(ByVal dv As DataView, ByVal VisibleColumns As String(), ByVal ColumnFormatings As Dictionary(Of String, String), Optional ByVal Styles As Style() = Nothing, Optional ByVal Alignments As Style.HorizontalAlignments() = Nothing, Optional ByVal BackColors As System.Drawing.Color() = Nothing)
        ' Each row is built directly and added to Rows without AddCell. No column span check runs,
        ' the new rows keep Index 0, their cells' Row stays unset, and the active row used by
        ' AddCell does not change.
        For Each r As DataRowView In dv
            Dim newRow As New Row
            Dim i As Integer = 0

            For Each column As String In VisibleColumns
                Dim s As String
                ' A non-empty format string converts the value with CDbl before formatting, so
                ' such a column must hold numbers: format N2 turns 1234.5 into 1,234.50 under an
                ' English culture. Without a format, the value's ToString text is used.
                If ColumnFormatings.ContainsKey(column) AndAlso ColumnFormatings(column) <> "" Then
                    s = CDbl(r(column)).ToString(ColumnFormatings(column))
                Else
                    s = r(column).ToString
                End If

                Dim newCell As Table.Cell
                ' Styles, Alignments and BackColors are indexed by the visible column's position
                ' i, so each array that is given needs at least one entry per visible column.
                If Not Styles Is Nothing Then
                    newCell = New Table.Cell(s, Styles(i), Nothing)
                Else
                    newCell = New Table.Cell(s, Nothing, Nothing)
                End If

                newCell.HorizontalAlignment = Style.HorizontalAlignments.Left
                If Not Alignments Is Nothing Then newCell.HorizontalAlignment = Alignments(i)
                If Not BackColors Is Nothing Then newCell.BackColor = BackColors(i)

                newRow.Cells.Add(newCell)
                i += 1
            Next

            Rows.Add(newRow)
        Next

    End Sub

    Public Property HeaderBackColor As System.Drawing.Color
        Get
            ' The getter reads only the first cell of the first row, and the setter colours every
            ' own cell of the first row. Both need at least one row, and the getter also needs a
            ' cell in it.
            Return Rows(0).Cells(0).BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            For Each c As Table.Cell In Rows(0).Cells
                c.BackColor = value
            Next
        End Set
    End Property

    Public WriteOnly Property CellPadding As Single
        Set(value As Single)
            For Each c As Table.Cell In Cells
                c.PaddingAll = value
            Next
        End Set
    End Property


    Public ReadOnly Property FirstRow As Row
        Get
            ' Returns Nothing for a table with no rows; ApplyExternalCellBorders uses it without
            ' checking.
            If Not Rows Is Nothing AndAlso Rows.Count > 0 Then
                Return Rows(0)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property LastRow As Row
        Get
            If Rows.Count > 0 Then
                Return Rows(Rows.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property FirstRowCells As List(Of Cell)
        Get
            Dim result As New List(Of Cell)
            If Rows.Count > 0 Then
                result.AddRange(Rows(0).Cells)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property LastRowCells As List(Of Cell)
        Get
            Dim result As New List(Of Cell)
            Dim rowCount = Rows.Count
            If Rows.Count > 0 Then
                ' Also adds cells spanning down from earlier rows into the last row, since their
                ' bottom edges lie on the table's bottom edge.
                result.AddRange(Rows(rowCount - 1).Cells)
                result.AddRange(GetRowSpannedCellsAffectingRow(Rows(rowCount - 1)))
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property FirstColumnCells As List(Of Cell)
        Get
            Dim result As New List(Of Cell)
            Dim rowIndex As Integer = 0
            ' Takes the first own cell of each row and then skips the rows its RowSpan covers,
            ' because that spanning cell already forms the left edge of those rows: a first cell
            ' with RowSpan 2 in row 0 moves the walk to row 2. Empty rows and a RowSpan of 0 or
            ' less advance by one, so the loop always ends.
            While rowIndex < Rows.Count
                If Rows(rowIndex).Cells.Count = 0 Then
                    rowIndex += 1
                    Continue While
                End If
                Dim firstCell As Cell = Rows(rowIndex).Cells(0)
                result.Add(firstCell)
                If firstCell.RowSpan > 0 Then
                    rowIndex += firstCell.RowSpan
                Else
                    rowIndex += 1
                End If
            End While
            Return result
        End Get
    End Property

    Public ReadOnly Property LastColumnCells As List(Of Cell)
        Get
            Dim result As New List(Of Cell)
            Dim rowIndex As Integer = 0
            ' Mirrors FirstColumnCells, using each row's last own cell and skipping the rows
            ' covered by its RowSpan.
            While rowIndex < Rows.Count
                If Rows(rowIndex).Cells.Count = 0 Then
                    rowIndex += 1
                    Continue While
                End If
                Dim lastCell As Cell = Rows(rowIndex).Cells(Rows(rowIndex).Cells.Count - 1)
                result.Add(lastCell)
                If lastCell.RowSpan > 0 Then
                    rowIndex += lastCell.RowSpan
                Else
                    rowIndex += 1
                End If
            End While
            Return result
        End Get
    End Property

    Public Sub RemoveEmptyColumns(ByVal FirstDataRowIndex As Integer, ByVal LastDataRowIndex As Integer)
        Dim colsToBeRemoved As New List(Of Integer)
        ' A column counts as empty when, in every row from FirstDataRowIndex to LastDataRowIndex,
        ' the cell at that position in the row's list holds a Paragraph whose text parses as a
        ' number equal to zero, such as 0 or 0.00. Any other content, or text that does not parse,
        ' keeps the column. Columns are visited from last to first, so colsToBeRemoved is in
        ' descending order.
        For c As Integer = NumberOfColumns - 1 To 0 Step -1
            Dim isEmpty As Boolean = True
            For Each r As Table.Row In Rows
                If Rows.IndexOf(r) < FirstDataRowIndex OrElse Rows.IndexOf(r) > LastDataRowIndex Then
                    Continue For
                Else
                    Dim p As Paragraph = TryCast(r.Cells(c).Content, Paragraph)
                    If p Is Nothing Then
                        isEmpty = False
                        Exit For
                    End If

                    Dim d As Double

                    If Double.TryParse(p.Text, d) AndAlso d = 0 Then
                    Else
                        isEmpty = False
                        Exit For
                    End If
                End If
            Next

            If isEmpty Then colsToBeRemoved.Add(c)
        Next


        Dim totalWidth As Double
        ' Each cell's span is reduced by one for each removed column it covers, as found by
        ' GetCellSpannedCols. Cells left with no column are dropped, and the others get the
        ' reduced span. Widths of removed columns are summed from row 0 only, so each removed
        ' column that row 0 covers is counted once.
        For Each r As Table.Row In Rows
            Dim cellsToBeRemoved As New List(Of Table.Cell)
            Dim modifiedSpan As New Dictionary(Of Table.Cell, Integer)
            For Each rowCell As Table.Cell In r.Cells
                modifiedSpan.Add(rowCell, rowCell.ColumnSpan)


                For Each colindex As Integer In colsToBeRemoved
                    If r.GetCellSpannedCols(rowCell).Contains(colindex) Then
                        modifiedSpan(rowCell) -= 1
                        If Rows.IndexOf(r) = 0 Then totalWidth += ColumnWidths(colindex)
                    End If
                Next

                If modifiedSpan(rowCell) < 1 Then
                    cellsToBeRemoved.Add(rowCell)
                End If
            Next

            ' Removal waits until the loop over r.Cells has finished, because removing from the
            ' list inside a For Each over it would throw.
            For Each c As Table.Cell In cellsToBeRemoved
                r.Cells.Remove(c)
            Next
            For Each c As Table.Cell In r.Cells
                If modifiedSpan.ContainsKey(c) Then c.ColumnSpan = modifiedSpan(c)
            Next


        Next

        Dim extraWidthPerColumn As Double = 0
        If colsToBeRemoved.Count > 0 Then
            ' The freed width is spread evenly over the remaining columns, keeping their sum at
            ' Width: widths 2, 3 and 4 with the last column removed give 4 / 2 = 2 extra each,
            ' leaving 4 and 5. Walking backwards lets RemoveAt drop an index without shifting the
            ' indices still to be visited.
            extraWidthPerColumn = totalWidth / (ColumnWidths.Count - colsToBeRemoved.Count)
            For i As Integer = ColumnWidths.Count - 1 To 0 Step -1
                ColumnWidths(i) += extraWidthPerColumn
                If colsToBeRemoved.Contains(i) Then ColumnWidths.RemoveAt(i)
            Next
        End If

    End Sub

    Public Sub ReplaceValueInZeroCells(column As Integer, newValue As String, Optional FirstDataRowIndex As Integer = 0, Optional LastDataRowIndex As Integer = -1, Optional ApplyOnSpannedCells As Boolean = False)
        ' -1 stands for the last row.
        If LastDataRowIndex = -1 Then LastDataRowIndex = Rows.Count - 1
        For i As Integer = FirstDataRowIndex To LastDataRowIndex
            Dim r As Table.Row = Rows(i)
            ' A cell at list position p starts at column p or later, so positions past column
            ' cannot cover it and are not visited.
            For c As Integer = 0 To Math.Min(r.Cells.Count - 1, column)
                Dim rowCell As Cell = r.Cells(c)
                Dim spannedCols As List(Of Integer) = r.GetCellSpannedCols(rowCell)
                ' With ApplyOnSpannedCells, a cell matches when any of its columns is column;
                ' without it, only a single-column cell sitting exactly on column matches. In
                ' matching cells, Paragraph text that parses to zero, such as 0 or 0.0, is
                ' replaced by newValue.
                If (ApplyOnSpannedCells AndAlso spannedCols.Contains(column)) OrElse (Not ApplyOnSpannedCells AndAlso spannedCols.Count = 1 AndAlso spannedCols(0) = column) Then
                    Dim p As Paragraph = TryCast(rowCell.Content, Paragraph)
                    If Not p Is Nothing Then
                        Dim d As Double
                        If Double.TryParse(p.Text, d) AndAlso d = 0 Then
                            p.Text = newValue
                        End If
                    End If
                End If

            Next

        Next
    End Sub
    Public Sub ReplaceValueInZeroCells(columns As Integer(), newValue As String, Optional FirstDataRowIndex As Integer = 0, Optional LastDataRowIndex As Integer = -1, Optional ApplyOnSpannedCells As Boolean = False)
        ' Resolving -1 here first gives every per-column call the same concrete last row.
        If LastDataRowIndex = -1 Then LastDataRowIndex = Rows.Count - 1
        For Each column As Integer In columns
            ReplaceValueInZeroCells(column, newValue, FirstDataRowIndex, LastDataRowIndex, ApplyOnSpannedCells)
        Next
    End Sub
    Public Shared Function FromCells(ByVal TableWidth As Single, ByVal NumberOfColumns As Integer, ByVal Cells As List(Of Element), Optional ByVal Borders As Boolean = True) As Table
        Dim t As New Table(TableWidth, NumberOfColumns)

        For Each c As Element In Cells
            ' Borders only changes the padding, 0.1 with it and 0 without; each cell keeps 0.02
            ' borders either way. The elements fill rows left to right through AddCell,
            ' NumberOfColumns per row.
            Dim Padding As Single = 0.1
            If Not Borders Then Padding = 0
            t.AddCell(New Table.Cell(c, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, Padding, Padding, Padding, Padding))
        Next

        Return t
    End Function

    Public Shared Function FromCells(ByVal TableWidth As Single, ByVal NumberOfColumns As Integer, ByVal Cells As List(Of Cell)) As Table
        Dim t As New Table(TableWidth, NumberOfColumns)

        For Each c As Cell In Cells
            ' The given cells themselves are added, not copies, so each cell's Row is set to a row
            ' of the new table.
            t.AddCell(c)
        Next

        Return t
    End Function

    Public Shared Function FractionEquation(
                ByVal Result As String,
                ByVal Enumerator As String,
                ByVal Denominator As String,
                ByVal TextStyle As Style,
                Column1Width As Single,
                Column2Width As Single) As Table
        ' Builds two columns with the given widths. The Result cell spans two rows on the left,
        ' and the Enumerator fills the rest of row 0 and draws the fraction bar with its 0.02
        ' bottom border. Row 0 is then full, so the Denominator opens row 1, where the spanning
        ' Result already takes column 0 and leaves column 1 for it.
        Dim Table As New Table(New List(Of Single) From {Column1Width, Column2Width})
        Table.AddCell(Result, TextStyle, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 2, 0, 0, 0, 0)
        Table.AddCell(Enumerator, TextStyle, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Bottom, 1, 1, 0, 0.02, 0, 0)
        Table.AddCell(Denominator, TextStyle, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0)

        Return Table
    End Function

    Public Shared Function SampleFractionEquation(ByVal s As Style) As Table

        Return FractionEquation("ΣΑ<sub>i</sub> = ", "<i>a<sup>2</sup> + b<sub>j</sub>", "c² + r³ + z·y", s, 2, 3)

    End Function
    ''' <summary>
    ''' Applies two alternating background colors to the cells of this table, alternating one for each row.
    ''' </summary>
    ''' <param name="FirstColor">This refers to the color applied to the first row of the table. If <c>ExcludeFirstRow</c> is set to <c>True</c>, it will be ignored.</param>
    ''' <param name="SecondColor">This color will be applied to the second row of the table. If <c>ExcludeFirstRow</c> is set to <c>True</c>, it will be the color that will be applied to the first row.</param>
    ''' <param name="ExcludeFirstRow">If set to <c>True</c>, the alternation begins from the second row.</param>
    Public Sub ApplyAlternateRowColors(ByVal FirstColor As System.Drawing.Color, ByVal SecondColor As System.Drawing.Color, Optional ByVal ExcludeFirstRow As Boolean = False)

        ' Rows from startRow onward alternate by checking the current colour against FirstColor.
        ' With ExcludeFirstRow, row 1 gets FirstColor, row 2 SecondColor and so on, while row 0
        ' keeps its colours. If both colours are equal, every row gets that colour.
        Dim startRow As Integer = 0
        If ExcludeFirstRow Then startRow = 1
        Dim currentColor As System.Drawing.Color = FirstColor
        For rowIndex As Integer = startRow To Rows.Count - 1
            Me.ApplyRowBackColor(rowIndex, currentColor)
            If currentColor = FirstColor Then
                currentColor = SecondColor
            Else
                currentColor = FirstColor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies a given background color to a given table row, applying the color to each cell of the row individually.
    ''' </summary>
    ''' <param name="RowIndex">The index of the row where the cells that will receive the given background color are contained.</param>
    ''' <param name="cBackColor">The color to be applied as cell background color.</param>
    Public Sub ApplyRowBackColor(ByVal RowIndex As Integer, ByVal cBackColor As System.Drawing.Color)
        ' Only the row's own cells change; a cell spanning into this row from above keeps its
        ' colour.
        For Each c As Cell In Rows(RowIndex).Cells
            c.BackColor = cBackColor
        Next
    End Sub
    Public Sub ApplyExternalCellBorders(Optional ByVal BorderWidth As Single = 0.1, Optional ByVal ClearAllCellBordersFirst As Boolean = True)

        ' Clearing first zeroes every border, so only the outer frame remains; without it, the
        ' outer sides are overwritten and inner borders stay as they were. FirstRow and LastRow
        ' are Nothing for an empty table, so at least one row is needed.
        If ClearAllCellBordersFirst Then Me.ClearBorders()
        For Each c As Cell In Me.FirstRow.Cells
            c.BorderTop = BorderWidth
        Next
        ' Only the last row's own cells get the bottom border here; a cell spanning down into the
        ' last row from above is not in LastRow.Cells.
        For Each c As Cell In Me.LastRow.Cells
            c.BorderBottom = BorderWidth
        Next
        For Each c As Cell In Me.FirstColumnCells
            c.BorderLeft = BorderWidth
        Next
        For Each c As Cell In Me.LastColumnCells
            c.BorderRight = BorderWidth
        Next


    End Sub

End Class
