Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.TSystem
Namespace Tests
''' <summary>
''' Checks that cells created with span arguments can be added to a table and the table added to a
''' document.
''' </summary>
<TestClass()> Public Class RowSpans

    ''' <summary>
    ''' No assertion: the test fails only if building the table or adding it throws.
    ''' </summary>
    <TestMethod()> Public Sub TableRowSpans()

        Dim doc As New Document("test", Nothing)

        Dim tbl As New Table(15, 4)
        tbl.AddCell("Row spanned 2", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 2)
        tbl.AddCell("1")
        tbl.AddCell("2")
        tbl.AddCell("Row spanned 2", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 2)
        tbl.AddCell("3")
        tbl.AddCell("4")
        doc.Add(tbl)

    End Sub

    ''' <summary>
    ''' A cell spanning two rows that starts in column 2, after a cell two columns wide, stays in
    ''' column 2 in the next row: after that row's own cells B and C.
    ''' </summary>
    <TestMethod()> Public Sub RowSpannedCellKeepsItsColumnInTheNextRow()

        Dim tbl As New Table(15, 3)
        tbl.AddCell("A", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 2, 1)
        tbl.AddCell("S", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 2)
        Dim b = tbl.AddCell("B")
        Dim c = tbl.AddCell("C")

        Dim cells = tbl.Rows(1).GetAllCells(tbl)

        Assert.AreSame(b, cells(0))
        Assert.AreSame(c, cells(1))
        Assert.IsTrue(cells(2).RowSpanned)

    End Sub

    ''' <summary>
    ''' A cell added to a copy goes into the copy's rows; the original keeps its cells.
    ''' </summary>
    <TestMethod()> Public Sub CellAddedToCopyStaysInTheCopy()

        Dim tbl As New Table(15, 2)
        tbl.AddCell("A")
        Dim copy = DirectCast(tbl.Copy, Table)
        copy.AddCell("B")

        Assert.AreEqual(1, tbl.Cells.Count)
        Assert.AreEqual(2, copy.Cells.Count)

    End Sub

    ''' <summary>
    ''' Removing an empty column hands its width to the columns left, so the table keeps its width.
    ''' </summary>
    <TestMethod()> Public Sub RemovedEmptyColumnKeepsTheTableWidth()

        Dim tbl As New Table(10, New Single() {20, 20, 30, 30})
        tbl.AddCells({"#", "A", "B", "C"})
        tbl.AddCells({"1", "2", "0", "4"})
        tbl.RemoveEmptyColumns(1, 1)

        Assert.AreEqual(3, tbl.ColumnWidths.Count)
        Assert.AreEqual(10, tbl.ColumnWidths.Sum(), 0.001)
        Assert.AreEqual(4, tbl.ColumnWidths(2), 0.001)

    End Sub

    ''' <summary>
    ''' The same under a first row spanning every column, as the pipe accessories' details tables have.
    ''' </summary>
    <TestMethod()> Public Sub RemovedEmptyColumnUnderASpanningHeaderKeepsTheTableWidth()

        Dim tbl As New Table(10, New Single() {20, 20, 30, 30})
        tbl.AddCell("Details", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 4)
        tbl.AddCells({"1", "2", "0", "4"})
        tbl.RemoveEmptyColumns(1, 1)

        Assert.AreEqual(10, tbl.ColumnWidths.Sum(), 0.001)
        Assert.AreEqual(4, tbl.ColumnWidths(2), 0.001)

    End Sub

End Class
End Namespace
