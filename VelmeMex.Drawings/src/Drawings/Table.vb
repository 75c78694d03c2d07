' Lays out a grid of text or figure cells as VectorDraw entities, with optional bold title above
' the grid, and adds them to a document. Table holds the cells plus row-height and column-width
' arrays, where any entry of zero or below means the size comes from the largest cell. GetFigures
' builds each cell's figures and padded bounding box, fills in the unset sizes, moves every cell's
' figures into its slot, and appends border lines and title figures. The grid's top-left corner
' sits at the origin, and rows run downward along negative y. DrawOn then moves and scales the
' result into place.
Imports VelmeMex.Geometry
Imports VelmeMex.vdUtil
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings

Public Class Table
    
    ''' <summary>
    ''' Drawn centred above the grid only when it holds non-whitespace text.
    ''' </summary>
    Private _title As String
    ''' <summary>
    ''' Indexed (row, column); its two dimensions fix the lengths of _rowHeights and _columnWidths.
    ''' </summary>
    Private _cells As Table.Cell(,)
    ''' <summary>
    ''' With the string constructor this is also each cell's text height; in both constructors it
    ''' sets the title text height and the title band, which is twice this value.
    ''' </summary>
    Private _textHeight As Double
    ''' <summary>
    ''' Entries of -1 from InitializeRowColumnSizes, or any value of zero or below, are replaced by
    ''' the tallest cell in that row during UpdateRowColumnSizes.
    ''' </summary>
    Private _rowHeights As Double()
    Private _columnWidths As Double()

    Public Sub New(cells As Table.Cell(,), Optional title As String = "", Optional titleTextHeight As Double = 1.0)
        _title = title
        _cells = cells
        _textHeight = titleTextHeight
        InitializeRowColumnSizes()
    End Sub

    ''' <summary>
    ''' Builds one text Cell per string, all at the same textHeight, so each cell starts with
    ''' padding textHeight / 3.
    ''' </summary>
    Public Sub New(contents As String(,), Optional ByVal textHeight As Double = 1.0, Optional ByVal title As String = "", Optional multiText As Boolean = False)
        _title = title
        _cells = GetCells(contents, textHeight, multiText)
        _textHeight = textHeight
        InitializeRowColumnSizes()
    End Sub

    ''' <summary>
    ''' Shifts the drawing so the top-left of its bounding box (the title band, if present) lands at
    ''' the origin, scales it about the origin, then moves it to topLeftPoint. For example, a box
    ''' top-left of (0, 2), scale 2 and topLeftPoint (10, 10) maps (0, 2) to (0, 0), then to (10,
    ''' 10), while a grid corner at (0, 0) goes to (0, -2), then (0, -4), then (10, 6).
    ''' </summary>
    Public Sub DrawOn(document As vdDocument, Optional scaleFactor As Double = 1.0, Optional topLeftPoint As Point = Nothing)
        Dim figures As IEnumerable(Of vdFigure) = GetFigures(document)
        Dim boundBox As Geometry.Box = figures.GetBoundingBox()

        Dim m As New Matrix()
        m.TranslateMatrix(-1 * boundBox.TopLeft.TogPoint)
        m.ScaleMatrix(scaleFactor, scaleFactor, scaleFactor)
        m.TranslateMatrix(topLeftPoint.TogPoint)
        figures.ToList().ForEach(Sub(f) f.Transformby(m))
        document.Model.Entities.AddItems(figures.ToArray)
    End Sub

    ''' <summary>
    ''' Order matters: cells must build their figures and bounding boxes before UpdateRowColumnSizes
    ''' reads cell Width and Height, and sizes must be final before GetCellContentFigures, borders
    ''' and title use them.
    ''' </summary>
    Public Function GetFigures(document As vdDocument) As IEnumerable(Of vdFigure)
        UpdateCellFigures(document)
        UpdateRowColumnSizes()
        Dim figures As vdFigure() = GetCellContentFigures().Concat(GetBorderFigures(document)).Concat(GetTitleFigures(document)).ToArray()
        ' Figures not owned by the target document are cloned into it. Figures that already belong
        ' to it are passed through as they are.
        If document IsNot Nothing Then figures = figures.Select(Function(f) If(f.Document IsNot document, DirectCast(f.Clone(document), vdFigure), f)).ToArray()
        Return figures
    End Function

    Public Sub CenterAllCells()
        For row = 0 To _cells.GetLength(0) - 1
            For col = 0 To _cells.GetLength(1) - 1
                _cells(row, col).HorizontalAlignment = Cell.HorizontalAlignments.Center
                _cells(row, col).VerticalAlignment = Cell.VerticalAlignments.Middle
            Next
        Next
    End Sub

    Public Function WithAllCellsCentered() As Table
        CenterAllCells()
        Return Me
    End Function

    Public Function WithAllCellsAlignment(horizontalAlignment As Cell.HorizontalAlignments, verticalAlignment As Cell.VerticalAlignments) As Table
        GetAllCells().ToList().ForEach(Sub(c)
                                           c.HorizontalAlignment = horizontalAlignment
                                           c.VerticalAlignment = verticalAlignment
                                       End Sub)
        Return Me
    End Function

    Public Function WithAllCellsPadding(padding As Double) As Table
        GetAllCells().ToList().ForEach(Sub(c) c.Padding = padding)
        Return Me
    End Function

    Public Function WithCellPadding(padding As Double) As Table
        SetCellPadding(padding)
        Return Me
    End Function

    Public Sub SetCellPadding(padding As Double)
        GetAllCells().ToList().ForEach(Sub(p) p.Padding = padding)
    End Sub

    Public Sub SetAllColumnWidths(columnWidth As Double)
        For i = 0 To _columnWidths.Length - 1
            _columnWidths(i) = columnWidth
        Next
    End Sub

    Public Function WithAllColumnsWidth(columnWidth As Double) As Table
        SetAllColumnWidths(columnWidth)
        Return Me
    End Function

    Public Sub SetAllRowsHeight(rowHeight As Double)
        For i = 0 To _rowHeights.Length - 1
            _rowHeights(i) = rowHeight
        Next
    End Sub

    ''' <summary>
    ''' The count must equal the number of rows, or SetRowHeights throws.
    ''' </summary>
    Public Function WithRowHeights(ParamArray rowHeights As Double()) As Table
        SetRowHeights(rowHeights)
        Return Me
    End Function

    Public Function WithRowHeight(rowIndex As Integer, rowHeight As Double) As Table
        SetRowHeight(rowIndex, rowHeight)
        Return Me
    End Function

    Public Sub SetRowHeights(ParamArray rowHeights As Double())
        ' Stores the passed array itself. A value of zero or below in it still means an automatic
        ' height.
        If _rowHeights.Length <> rowHeights.Length Then Throw New Exception("Row count mismatch")
        _rowHeights = rowHeights
    End Sub

    Public Sub SetRowHeight(rowIndex As Integer, rowHeight As Double)
        _rowHeights(rowIndex) = rowHeight
    End Sub

    Public Sub SetColumnWidths(ParamArray columnWidths As Double())
        If _columnWidths.Length <> columnWidths.Length Then Throw New Exception("Column count mismatch")
        _columnWidths = columnWidths
    End Sub

    Public Function WithColumnWidths(ParamArray columnWidths As Double()) As Table
        SetColumnWidths(columnWidths)
        Return Me
    End Function

    Public Function WithColumnWidth(columnIndex As Integer, columnWidth As Double) As Table
        SetColumnWidth(columnIndex, columnWidth)
        Return Me
    End Function

    Public Sub SetColumnWidth(columnIndex As Integer, columnWidth As Double)
        _columnWidths(columnIndex) = columnWidth
    End Sub

    ''' <summary>
    ''' Expects one alignment per column, in column order, and changes only horizontal alignment.
    ''' </summary>
    Public Function WithColumnHorizontalAlignments(ParamArray alignments As Cell.HorizontalAlignments()) As Table
        If alignments.Length <> _columnWidths.Length Then Throw New Exception("Column count mismatch")
        For j = 0 To alignments.Length - 1
            For Each c In GetColumnCells(j)
                c.HorizontalAlignment = alignments(j)
            Next
        Next
        Return Me
    End Function

    Public Sub SetColumnCellsAlignment(columnIndex As Integer, horizontalAlignment As Cell.HorizontalAlignments, verticalAlignment As Cell.VerticalAlignments)
        GetColumnCells(columnIndex).ToList().ForEach(Sub(c)
                                                         c.HorizontalAlignment = horizontalAlignment
                                                         c.VerticalAlignment = verticalAlignment
                                                     End Sub)
    End Sub

    Public Sub SetRowCellsVerticalAlignment(rowIndex As Integer, verticalAlignment As Cell.VerticalAlignments)
        GetRowCells(rowIndex).ToList().ForEach(Sub(c) c.VerticalAlignment = verticalAlignment)
    End Sub

    Public Sub SetRowCellsAlignment(rowIndex As Integer, horizontalAlignment As Cell.HorizontalAlignments, verticalAlignment As Cell.VerticalAlignments)
        GetRowCells(rowIndex).ToList().ForEach(Sub(c)
                                                   c.HorizontalAlignment = horizontalAlignment
                                                   c.VerticalAlignment = verticalAlignment
                                               End Sub)
    End Sub

    Public Sub SetAllCellsAlignment(horizontalAlignment As Cell.HorizontalAlignments, verticalAlignment As Cell.VerticalAlignments)
        GetAllCells().ToList().ForEach(Sub(c)
                                           c.HorizontalAlignment = horizontalAlignment
                                           c.VerticalAlignment = verticalAlignment
                                       End Sub)
    End Sub

    Public Function WithAllRowsHeight(rowHeight As Double) As Table
        SetAllRowsHeight(rowHeight)
        Return Me
    End Function

    ''' <summary>
    ''' Throws if the cells were built as multi-text, because Cell.Bold rejects True for them. It
    ''' takes effect only if called before the cell's text figure is first built.
    ''' </summary>
    Public Function WithFirstRowBold() As Table
        For Each c In GetRowCells(0)
            c.Bold = True
        Next
        Return Me
    End Function

    ''' <summary>
    ''' Moves a cell's padded bounding box so its top-left meets the top-left of its slot, then
    ''' shifts it within the slot by alignment. The slot's x is the sum of earlier column widths,
    ''' and its y is the negative sum of earlier row heights. For example, with widths 3 and 5 and a
    ''' centred cell 2 wide in column 1, x = 3 plus (5 - 2) / 2 = 1.5, so the box starts at 4.5.
    ''' </summary>
    Private Function GetCellPositioningMatrix(rowIndex As Integer, columnIndex As Integer) As Matrix
        Dim tableCell As Table.Cell = _cells(rowIndex, columnIndex)
        Dim y As Double = _rowHeights.Take(rowIndex).Sum()
        Dim x As Double = _columnWidths.Take(columnIndex).Sum()
        Dim startPoint As New Point(x, -y)
        Dim mat As New Matrix()
        mat.TranslateMatrix(-1 * tableCell.ContentBoundingBox.TopLeft.TogPoint())
        mat.TranslateMatrix(startPoint.TogPoint())
        mat.TranslateMatrix(New gPoint(GetHorizontalDisplacement(rowIndex, columnIndex), 0))
        mat.TranslateMatrix(New gPoint(0, -GetVerticalDisplacement(rowIndex, columnIndex)))
        Return mat
    End Function

    ''' <summary>
    ''' Left, or any other value, gives zero. If the cell is wider than a fixed column width, the
    ''' result is negative and the content spills left.
    ''' </summary>
    Private Function GetHorizontalDisplacement(rowIndex As Integer, columnIndex As Integer) As Double
        Dim tableCell As Table.Cell = _cells(rowIndex, columnIndex)
        If tableCell.HorizontalAlignment = Cell.HorizontalAlignments.Center Then
            Return (_columnWidths(columnIndex) - tableCell.Width) / 2.0
        ElseIf tableCell.HorizontalAlignment = Cell.HorizontalAlignments.Right Then
            Return _columnWidths(columnIndex) - tableCell.Width
        Else
            Return 0.0
        End If
    End Function

    ''' <summary>
    ''' Returned as a downward distance, so the caller negates it. Top, or any other value, gives
    ''' zero.
    ''' </summary>
    Private Function GetVerticalDisplacement(rowIndex As Integer, columnIndex As Integer) As Double
        Dim tableCell As Table.Cell = _cells(rowIndex, columnIndex)
        If tableCell.VerticalAlignment = Cell.VerticalAlignments.Middle Then
            Return (_rowHeights(rowIndex) - tableCell.Height) / 2.0
        ElseIf tableCell.VerticalAlignment = Cell.VerticalAlignments.Bottom Then
            Return _rowHeights(rowIndex) - tableCell.Height
        Else
            Return 0.0
        End If
    End Function

    Private Function GetCells(contents As String(,), textHeight As Double, multiText As Boolean) As Cell(,)
        ' VB array bounds are upper indices, hence the - 1 to keep the same shape as contents.
        Dim result As Cell(,) = New Cell(contents.GetLength(0) - 1, contents.GetLength(1) - 1) {}
        For row = 0 To contents.GetLength(0) - 1
            For col = 0 To contents.GetLength(1) - 1
                result(row, col) = New Cell(contents(row, col), textHeight, multiText)
            Next
        Next
        Return result
    End Function

    Private Sub UpdateCellFigures(document As vdDocument)
        For row = 0 To _cells.GetLength(0) - 1
            For col = 0 To _cells.GetLength(1) - 1
                _cells(row, col).UpdateFigures(document)
            Next
        Next
    End Sub

    ''' <summary>
    ''' -1 marks every row and column as automatic until UpdateRowColumnSizes measures the cells.
    ''' </summary>
    Private Sub InitializeRowColumnSizes()
        _rowHeights = Enumerable.Range(0, _cells.GetLength(0)).Select(Function(i) -1.0).ToArray()
        _columnWidths = Enumerable.Range(0, _cells.GetLength(1)).Select(Function(i) -1.0).ToArray()
    End Sub

    ''' <summary>
    ''' Fills only entries of zero or below, so explicit sizes win and measured sizes stay fixed on
    ''' later calls. For example, cell heights 1.2 and 1.8 in an automatic row give 1.8. Max throws
    ''' on an empty row or column.
    ''' </summary>
    Private Sub UpdateRowColumnSizes()
        For i = 0 To _rowHeights.Length - 1
            If _rowHeights(i) <= 0 Then _rowHeights(i) = GetRowCells(i).Select(Function(c) c.Height).Max()
        Next
        For i = 0 To _columnWidths.Length - 1
            If _columnWidths(i) <= 0 Then _columnWidths(i) = GetColumnCells(i).Select(Function(c) c.Width).Max()
        Next
    End Sub

    Private Function GetTitleFigures(document As vdDocument) As IEnumerable(Of vdFigure)
        ' With no title, nothing is drawn above the grid, and the grid's top edge is the top of
        ' the bounding box.
        If String.IsNullOrWhiteSpace(_title) Then Return Enumerable.Empty(Of vdFigure)()

        Dim figures As New List(Of vdFigure)()
        ' Centred horizontally over the full table width at half the band height. Its vertical
        ' justification is left to vdText's default.
        figures.Add(New vdText(document, _title, New gPoint(Me.Width / 2.0, _textHeight / 2.0), _textHeight) With {
            .Bold = True,
            .HorJustify = VdConstHorJust.VdTextHorCenter
        })
        ' Side lines and the top line close the title band from y = 0 up to y = 2 × _textHeight.
        ' The grid's own top border forms the band's bottom.
        figures.Add(New Geometry.Line(New Point(0, 0),
                               New Point(0, _textHeight * 2.0)).ToVdline(document))
        figures.Add(New Geometry.Line(New Point(Me.Width, 0),
                               New Point(Me.Width, _textHeight * 2.0)).ToVdline(document))
        figures.Add(New Geometry.Line(New Point(0, _textHeight * 2.0),
                               New Point(Me.Width, _textHeight * 2.0)).ToVdline(document))
        Return figures
    End Function

    ''' <summary>
    ''' Only meaningful after sizes are resolved. Before that, automatic columns add -1 each.
    ''' </summary>
    Public ReadOnly Property Width As Double
        Get
            Return _columnWidths.Sum()
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Return _rowHeights.Sum()
        End Get
    End Property

    Public ReadOnly Property Cells As Cell(,)
        Get
            Return _cells
        End Get
    End Property

    Public Class Cell
        Private _horizontalAlignment As HorizontalAlignments = HorizontalAlignments.Center
        Private _verticalAlignment As VerticalAlignments = VerticalAlignments.Middle
        Private _bold As Boolean
        Private _text As String
        Private _textHeight As Double
        Private _multiText As Boolean
        Private _padding As Double = 0.5
        Private _contentBoundingBox As Geometry.Box
        Private _figures As vdFigure()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Wraps figures supplied by the caller. No text is set, so UpdateFigures keeps these
        ''' figures and only measures them.
        ''' </summary>
        Public Sub New(figures As IEnumerable(Of vdFigure), _
                       Optional horizontalAlignment As HorizontalAlignments = HorizontalAlignments.Center, _
                       Optional verticalAlignment As VerticalAlignments = VerticalAlignments.Middle)
            _figures = figures.ToArray()
            Me.HorizontalAlignment = horizontalAlignment
            Me.VerticalAlignment = verticalAlignment
        End Sub

        ''' <summary>
        ''' Nothing becomes an empty string so UpdateFigures still creates a text figure. Padding
        ''' scales with the text, e.g. height 1.5 gives padding 0.5.
        ''' </summary>
        Public Sub New(text As String, textHeight As Double, multiText As Boolean)
            _text = text
            If _text Is Nothing Then _text = String.Empty
            _textHeight = textHeight
            _padding = textHeight / 3.0
            _multiText = multiText
        End Sub

        ''' <summary>
        ''' Builds the text figure only the first time, so later changes to text, alignment or Bold
        ''' do not reach it. The bounding box is recomputed on every call and uses the current
        ''' Padding.
        ''' </summary>
        Friend Sub UpdateFigures(document As vdDocument)
            If Figures Is Nothing AndAlso _text IsNot Nothing Then _figures = {GetTextFigure(document)}
            InitializeBoundingBox()
        End Sub

        Private Function GetTextFigure(document As vdDocument) As vdFigure
            If _multiText Then
                Return GetMultiTextFigure(document)
            Else
                Return GetSimpleTextFigure(document)
            End If
        End Function

        ''' <summary>
        ''' Attaches the document without registering the text in it, so the defaults come from that
        ''' document. Alignments are copied onto the text's own justification as well as being used
        ''' by Table for placement.
        ''' </summary>
        Private Function GetSimpleTextFigure(document As vdDocument) As vdFigure
            Dim text As New vdText() With {
                .TextString = _text,
                .Height = _textHeight
            }
            text.SetUnRegisterDocument(document)
            text.setDocumentDefaults()
            text.Bold = _bold
            text.HorJustify = GetVdHorizontalAlignment(_horizontalAlignment)
            text.VerJustify = GetVdVerticalAlignment(_verticalAlignment)
            Return text
        End Function

        ''' <summary>
        ''' Same as the simple text, but without Bold, which the Bold setter forbids for multi-text.
        ''' </summary>
        Private Function GetMultiTextFigure(document As vdDocument) As vdFigure
            Dim text As New vdMText() With {
                .TextString = _text,
                .Height = _textHeight
            }
            text.SetUnRegisterDocument(document)
            text.setDocumentDefaults()
            text.HorJustify = GetVdHorizontalAlignment(_horizontalAlignment)
            text.VerJustify = GetVdVerticalAlignment(_verticalAlignment)
            Return text
        End Function

        Public ReadOnly Property Figures As vdFigure()
            Get
                Return _figures
            End Get
        End Property

        Public Property Padding As Double
            Get
                Return _padding
            End Get
            Set(value As Double)
                _padding = value
            End Set
        End Property

        Public ReadOnly Property ContentBoundingBox As Geometry.Box
            Get
                Return _contentBoundingBox
            End Get
        End Property

        Private Sub InitializeBoundingBox()
            ' The padded box is what Table uses for the cell's size and for positioning its
            ' figures.
            _contentBoundingBox = _figures.GetBoundingBox.ExpandBy(Padding)
        End Sub

        Public ReadOnly Property Height As Double
            Get
                ' -1 before UpdateFigures runs, matching the "automatic" sentinel used for row and
                ' column sizes.
                If _contentBoundingBox Is Nothing Then Return -1
                Return _contentBoundingBox.Height
            End Get
        End Property

        Public ReadOnly Property Width As Double
            Get
                If _contentBoundingBox Is Nothing Then Return -1
                Return _contentBoundingBox.Width
            End Get
        End Property

        Public Enum HorizontalAlignments
            Left = 1
            Right = 2
            Center = 3
        End Enum

        Public Enum VerticalAlignments
            Top = 1
            Middle = 2
            Bottom = 3
        End Enum

        Public Property Bold() As Boolean
            Get
                Return Me._bold
            End Get
            Set(value As Boolean)
                ' Only setting True is rejected. Setting False is always allowed.
                If _multiText AndAlso value Then Throw New Exception("Multi text does not support bold text")
                Me._bold = value
            End Set
        End Property

        Private Shared Function GetVdHorizontalAlignment(horizontal As HorizontalAlignments) As VdConstHorJust
            Select Case horizontal
                Case HorizontalAlignments.Left : Return VdConstHorJust.VdTextHorLeft
                Case HorizontalAlignments.Right : Return VdConstHorJust.VdTextHorRight
                Case HorizontalAlignments.Center : Return VdConstHorJust.VdTextHorCenter
                Case Else : Return VdConstHorJust.VdTextHorLeft
            End Select
        End Function

        ''' <summary>
        ''' Top maps to the text baseline, not the top of the glyphs.
        ''' </summary>
        Private Function GetVdVerticalAlignment(vertical As VerticalAlignments) As VdConstVerJust
            Select Case vertical
                Case VerticalAlignments.Top : Return VdConstVerJust.VdTextVerBaseLine
                Case VerticalAlignments.Middle : Return VdConstVerJust.VdTextVerCen
                Case VerticalAlignments.Bottom : Return VdConstVerJust.VdTextVerBottom
                Case Else : Return VdConstVerJust.VdTextVerBaseLine
            End Select
        End Function

        Public Property HorizontalAlignment() As HorizontalAlignments
            Get
                Return Me._horizontalAlignment
            End Get
            Set(value As HorizontalAlignments)
                Me._horizontalAlignment = value
            End Set
        End Property

        Public Property VerticalAlignment() As VerticalAlignments
            Get
                Return Me._verticalAlignment
            End Get
            Set(value As VerticalAlignments)
                Me._verticalAlignment = value
            End Set
        End Property
    End Class

    Public Iterator Function GetAllCells() As IEnumerable(Of Cell)
        For rowIndex = 0 To _cells.GetLength(0) - 1
            For colIndex = 0 To _cells.GetLength(1) - 1
                Yield _cells(rowIndex, colIndex)
            Next
        Next
    End Function

    ''' <summary>
    ''' Transforms each cell's own figures in place while yielding them, so the cells' figures end
    ''' up at their table positions.
    ''' </summary>
    Private Iterator Function GetCellContentFigures() As IEnumerable(Of vdFigure)
        For rowIndex = 0 To _cells.GetLength(0) - 1
            For colIndex = 0 To _cells.GetLength(1) - 1
                Dim m As Matrix = GetCellPositioningMatrix(rowIndex, colIndex)
                For Each f In _cells(rowIndex, colIndex).Figures
                    f.Transformby(m)
                    Yield f
                Next
            Next
        Next
    End Function

    Public Iterator Function GetRowCells(rowIndex As Integer) As IEnumerable(Of Cell)
        For colIndex = 0 To _cells.GetLength(1) - 1
            Yield _cells(rowIndex, colIndex)
        Next
    End Function

    Public Iterator Function GetColumnCells(columnIndex As Integer) As IEnumerable(Of Cell)
        For rowIndex = 0 To _cells.GetLength(0) - 1
            Yield _cells(rowIndex, columnIndex)
        Next
    End Function

    ''' <summary>
    ''' All horizontal lines are yielded first, then all vertical ones.
    ''' </summary>
    Private Iterator Function GetBorderFigures(document As vdDocument) As IEnumerable(Of vdLine)
        For Each l In GetHorizontalLines()
            Yield l.ToVdline(document)
        Next
        For Each l In GetVerticalLines()
            Yield l.ToVdline(document)
        Next
    End Function

    ''' <summary>
    ''' Yields one line above each row plus one below the last. For example, heights 2 and 3 give
    ''' lines at y = 0, -2 and -5, each spanning the full Width.
    ''' </summary>
    Private Iterator Function GetHorizontalLines() As IEnumerable(Of Line)
        Dim y = 0.0
        For rowIndex = 0 To _rowHeights.Length - 1
            Yield New Line(
                New Point(0, y),
                New Point(Me.Width, y))
            y = y - _rowHeights(rowIndex)
        Next
        Yield New Line(
            New Point(0, y),
            New Point(Me.Width, y))
    End Function

    ''' <summary>
    ''' Yields one line left of each column plus the right edge. For example, widths 3 and 5 give x
    ''' = 0, 3 and 8, each running from y = 0 down to -Height.
    ''' </summary>
    Private Iterator Function GetVerticalLines() As IEnumerable(Of Line)
        Dim x = 0.0
        For colIndex = 0 To _columnWidths.Length - 1
            Yield New Line(
                New Point(x, 0),
                New Point(x, -Me.Height))
            x = x + _columnWidths(colIndex)
        Next
        Yield New Line(
            New Point(x, 0),
            New Point(x, -Me.Height))
    End Function
End Class

End Namespace
