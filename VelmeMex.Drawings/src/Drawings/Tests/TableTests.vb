' Visual checks for drawing tables into a VectorDraw document. Each test builds a table from a
' generated sample string array, sets row heights, column widths and cell alignments through the
' chained With methods and setters, then draws it into a new document. It zooms to the extents,
' saves the result as a PDF at a fixed path and opens that file with the shell. No test asserts
' anything; a person checks the result by eye. All three carry Ignore, so automated runs skip
' them.
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdPrimaries
Imports Test = Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Drawings.Tests
<Test.TestClass()>
Public Class TableTests

    <Test.TestMethod>
    <Test.Ignore>
    Public Sub TableWithText()
        Dim DC As New vdDocumentComponent()

        ' The sample array has 7 rows and 5 columns, enough for the width indexes 2 and 4 and the
        ' height indexes 2 and 5 below.
        Dim values As String(,) = TSystem.ArrayUtil.GetSample2dArray(7, 5)
        Dim tbl As Table = New Table(values, 1, "", False).WithColumnWidth(2, 20).WithColumnWidth(4, 25).WithRowHeight(2, 5).WithRowHeight(5, 5)

        ' Every cell is centred both ways, so changed widths and heights show up as shifted text
        ' rather than differently aligned text.
        tbl.SetAllCellsAlignment(Drawings.Table.Cell.HorizontalAlignments.Center, Drawings.Table.Cell.VerticalAlignments.Middle)


        ' The table is drawn at scale 1 with no third argument.
        tbl.DrawOn(DC.Document, 1, Nothing)

        ' Zooming to the extents before saving frames the whole table in the PDF.
        DC.Document.ZoomExtents()
        Dim file As String = "c:\temp\table.pdf"
        DC.Document.SaveAs(file)
        ' Opening the file with the shell needs a program registered for PDF files and a writable
        ' c:\temp folder.
        Process.Start(file)
    End Sub

    <Test.TestMethod>
    <Test.Ignore>
    Public Sub TableAlignments()
        Dim DC As New vdDocumentComponent()

        Dim values As String(,) = TSystem.ArrayUtil.GetSample2dArray(3, 3)
        ' Columns get left, centre and right alignment in that order, and rows grow 3, 5, 7 tall,
        ' so each cell shows one pairing of horizontal and vertical alignment.
        Dim tbl As Table = New Table(values, 1, "", False).WithRowHeights({3, 5, 7}).WithColumnWidths({25, 28, 31}).WithColumnHorizontalAlignments({Drawings.Table.Cell.HorizontalAlignments.Left, Drawings.Table.Cell.HorizontalAlignments.Center, Drawings.Table.Cell.HorizontalAlignments.Right})
        ' The top, middle and bottom row alignments complete a 3 by 3 grid of every combination.
        tbl.SetRowCellsVerticalAlignment(0, Table.Cell.VerticalAlignments.Top)
        tbl.SetRowCellsVerticalAlignment(1, Table.Cell.VerticalAlignments.Middle)
        tbl.SetRowCellsVerticalAlignment(2, Table.Cell.VerticalAlignments.Bottom)

        tbl.DrawOn(DC.Document, 1, Nothing)

        DC.Document.ZoomExtents()
        Dim file As String = "c:\temp\table.pdf"
        DC.Document.SaveAs(file)
        Process.Start(file)
    End Sub

    <Test.TestMethod>
    <Test.Ignore>
    Public Sub TableAlignments2()
        Dim DC As New vdDocumentComponent()

        Dim values As String(,) = TSystem.ArrayUtil.GetSample2dArray(3, 3)
        ' The same grid with both orders reversed and slightly larger sizes, to check the
        ' alignment does not depend on position.
        Dim tbl As Table = New Table(values, 1, "", False).WithRowHeights({4, 6, 8}).WithColumnWidths({27, 30, 33}).WithColumnHorizontalAlignments({Drawings.Table.Cell.HorizontalAlignments.Right, Drawings.Table.Cell.HorizontalAlignments.Center, Drawings.Table.Cell.HorizontalAlignments.Left})
        tbl.SetRowCellsVerticalAlignment(0, Table.Cell.VerticalAlignments.Bottom)
        tbl.SetRowCellsVerticalAlignment(1, Table.Cell.VerticalAlignments.Middle)
        tbl.SetRowCellsVerticalAlignment(2, Table.Cell.VerticalAlignments.Top)


        tbl.DrawOn(DC.Document, 1, Nothing)

        DC.Document.ZoomExtents()
        Dim file As String = "c:\temp\table.pdf"
        DC.Document.SaveAs(file)
        Process.Start(file)
    End Sub

End Class
End Namespace
