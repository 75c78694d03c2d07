Partial Class Table

    ''' <summary>
    ''' This class is a way to clean up the <c>Table</c> class, which was getting more and more cluttered after the addition of row-span capability.
    ''' </summary>
    Public NotInheritable Class Row : Inherits Element
        ''' <summary>
        ''' Αρχικοποίηση με ένα σύνολο από κείμενα που αντιστοιχούν στα κελιά
        ''' </summary>
        ''' <param name="CellTexts">Τα κείμενα</param>
        Sub New(ParamArray ByVal CellTexts As String())
            ' Each text becomes a cell holding an unstyled Paragraph with default layout.
            ' Cell.Row is not set here.
            For Each Name As String In CellTexts
                Cells.Add(New Cell(New Paragraph(Name, Nothing, Style.HorizontalAlignments.Undefined), Nothing))
            Next
        End Sub

        ''' <summary>
        ''' Αρχικοποίηση με ένα σύνολο από κείμενα που αντιστοιχούν στα κελιά
        ''' </summary>
        ''' <param name="cCells">Τα κελιά</param>
        Sub New(ParamArray ByVal cCells As Cell())
            ' The given cells are added as they are, without setting Cell.Row.
            For Each Cell As Cell In cCells
                Cells.Add(Cell)
            Next
        End Sub

        ''' <summary>
        ''' Δημιουργεί ένα νέο κενό Row
        ''' </summary>
        Sub New()
        End Sub

        Public Overrides Function Copy() As Element
            ' Cells are copied, but Index is not, so it is 0 on the copy.
            Dim newRow As New Row
            newRow.MinimumHeight = MinimumHeight
            For Each c As Cell In Cells
                newRow.Cells.Add(c.Copy)
            Next
            Return newRow
        End Function

        ''' <summary>
        ''' The minimum height of the row in cm
        ''' </summary>
        Public MinimumHeight As Single = 0

        ''' <summary>
        ''' Gets the sum of the column spans of the cells of this row.
        ''' </summary>
        Public Function ColumnSpanCount() As Integer
            ' Counts only this row's own cells; callers add the spans of cells reaching down
            ' from earlier rows.
            Return Cells.Aggregate(0, Function(a, b) a + b.ColumnSpan)
        End Function

        ''' <summary>
        ''' Τα κελιά που αποτελούν τη γραμμή
        ''' </summary>
        Public Cells As New List(Of Cell)

        ''' <summary>
        ''' Expected to equal the row's position in Table.Rows, since the row-span lookups
        ''' compare these values.
        ''' </summary>
        Public Index As Integer
        ''' <summary>
        ''' Gets a list of all cells that belong to this row and also extend into other rows due to their row spans.
        ''' </summary>
        Public ReadOnly Property RowSpannedCells As List(Of Cell)
            Get
                Dim result As New List(Of Cell)
                For Each c In Cells
                    If c.RowSpan > 1 Then result.Add(c)
                Next
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Gets a list of cells composed of both this row's own cells and the row-spanning cells of other rows that affect this row.
        ''' </summary>
        ''' <param name="Table">The table-parent object instance</param>
        Public Function GetAllCells(ByVal Table As Table) As List(Of Cell)
            ' Own cells get Index set to their position, which changes the real cells. Copies
            ' of spanning cells from earlier rows are inserted where their start column falls in
            ' this row and marked RowSpanned. For example, own cells [A, B] and a cell S at
            ' position 0 of the row above give [copy of S, A, B]. When no cells span into the
            ' row, the row's own Cells list is returned, not a copy.
            Dim cellsFromOtherRows As List(Of Cell) = Table.GetRowSpannedCellsAffectingRow(Me)
            If cellsFromOtherRows.Count > 0 Then
                Dim allcells As New List(Of Cell)
                For Each c As Cell In Cells
                    c.Index = Cells.IndexOf(c)
                    allcells.Add(c)
                Next
                For Each cellFromOtherRow As Cell In cellsFromOtherRows.OrderBy(Function(x) StartColumn(Table, x)).ToList()
                    Dim tmp As Cell = cellFromOtherRow.Copy
                    tmp.Index = cellFromOtherRow.Row.Cells.IndexOf(cellFromOtherRow)
                    tmp.RowSpanned = True
                    allcells.Insert(InsertPosition(allcells, StartColumn(Table, cellFromOtherRow)), tmp)
                Next
                Return allcells
            Else
                Return Cells
            End If

        End Function

        Private Shared Function StartColumn(ByVal Table As Table, ByVal cell As Cell) As Integer
            Dim col As Integer = 0
            For Each c As Cell In cell.Row.GetAllCells(Table)
                If c Is cell Then Exit For
                col += c.ColumnSpan
            Next
            Return col
        End Function

        Private Shared Function InsertPosition(ByVal cells As List(Of Cell), ByVal column As Integer) As Integer
            Dim col As Integer = 0
            For i As Integer = 0 To cells.Count - 1
                If col >= column Then Return i
                col += cells(i).ColumnSpan
            Next
            Return cells.Count
        End Function

        ''' <summary>
        ''' Column indices come from the spans of earlier cells in this row only. For example,
        ''' spans [2, 1, 3] give {3, 4, 5} for the third cell. A cell not in the row gives an
        ''' empty list.
        ''' </summary>
        Public Function GetCellSpannedCols(ByVal cell As Cell) As List(Of Integer)
            Dim tmpCount As Integer = 0
            Dim result As New List(Of Integer)
            For Each c As Cell In Cells
                If c Is cell Then
                    For i As Integer = tmpCount To tmpCount + c.ColumnSpan - 1
                        result.Add(i)
                    Next
                    Exit For
                Else
                    tmpCount += c.ColumnSpan
                End If
            Next
            Return result
        End Function

        Public Overrides Function ToString() As String
            Return Index.ToString
        End Function
    End Class

End Class
