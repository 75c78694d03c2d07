' Builds small sample Document instances, each exercising one layout feature: page breaks,
' paragraph alignment, tagged inline text, images, nested tables, cell spans, borders, cell
' alignment and rotated cell text. Every public function creates its own Document with the same
' Template.Empty arguments, adds elements either with doc.Add or to the Content of the last
' section, and returns it. The functions share no state, so they can be called in any order. Two
' private helpers build the tables that CellTextRotationWithSpansSimple and TextAndTable insert,
' and GetDocument wraps any given elements in the same kind of document.
Imports System.Drawing

Public Class TestElements

    Public Shared Function CenteredParagraph() As Document
        Dim doc As New Document(String.Empty, Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        ' The paragraph is built with Undefined alignment and centred afterwards through
        ' OverrideStyleHorizontalAlignment, while the paragraph after the page break keeps
        ' Undefined, so the two sides of the break differ only in that override.
        Dim par As New Paragraph("Centered", doc.PlainStyle, Style.HorizontalAlignments.Undefined)
        par.OverrideStyleHorizontalAlignment = Style.HorizontalAlignments.Center
        doc.Add(par)
        doc.Add(New PageBreak)
        doc.Add(New Paragraph("Left aligned", doc.PlainStyle, Style.HorizontalAlignments.Undefined))

        Return doc
    End Function


    ''' <summary>
    ''' Two one-character paragraphs with a PageBreak element between them, all added through
    ''' doc.Add rather than through a section's Content.
    ''' </summary>
    Public Shared Function PageBreak() As Document
        Dim doc As New Document(String.Empty, Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        doc.Add(New Paragraph("1", doc.PlainStyle, Style.HorizontalAlignments.Undefined))
        doc.Add(New PageBreak)
        doc.Add(New Paragraph("2", doc.PlainStyle, Style.HorizontalAlignments.Undefined))

        Return doc
    End Function


    ''' <summary>
    ''' Three header cells with VerticalBottomTop text, each followed by runs of single horizontal
    ''' cells, in one table built from nine column widths.
    ''' </summary>
    Public Shared Function CellTextRotationWithSpans() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {1.2, 0.8, 4.2, 2.3, 2.3, 1.8, 1.5, 2.1, 2.0})

        ' These eight labels are added only once, right after the "Κινητήρες" header cell.
        Dim secouyises As String() = {"1", "2", "3", "4", "5", "6", "7", "8"}
        Dim headers As String() = {
            "Κινητήρες",
            $"Ηλεκτρο-{vbCrLf}συγκ/σεις",
            $"Λοιπά{vbCrLf}μηχ/ματα"
        }
        For Each header In headers
            ' The seventh argument is 4 for "Κινητήρες" and 3 for the other headers;
            ' GetTableWithSpan passes its rowSpan in this same position. Unlike every other cell
            ' in this file, the four measures before the orientation are 0.05, 0.3, 0.1 and 0.05
            ' instead of all 0.05.
            tbl.AddCell(header, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, If(header = "Κινητήρες", 4, 3), 0.02, 0.02, 0.02, 0.02, 0.05, 0.3, 0.1, 0.05, Table.Cell.TextOrientations.VerticalBottomTop, -1)
            If header = "Κινητήρες" Then
                tbl.AddCells(secouyises, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
            End If

            Dim counters As List(Of String)
            ' Range(1, 24) gives "1" to "24". Overwriting indexes 0, 8 and 16 leaves "1" as it is,
            ' turns "9" into "2" and "17" into "3", so each header is followed by 1 to 8, 2, 10 to
            ' 16, 3, 18 to 24. With the eight labels, the first header brings 33 cells and each
            ' other header 25, which makes 83 cells in total.
            counters = Enumerable.Range(1, 24).Select(Function(k) k.ToString).ToList
            counters(0) = "1"
            counters(8) = "2"
            counters(16) = "3"

            tbl.AddCells(counters.ToArray, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

        Next

        ' The table is added only after all three headers and their cells are in place.
        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function


    ''' <summary>
    ''' Builds nineteen tables, for row spans 2 through 20, and follows each with a single-space
    ''' paragraph so that no two tables are adjacent in the content list.
    ''' </summary>
    Public Shared Function CellTextRotationWithSpansSimple() As Document
        Dim doc As New Document(String.Empty, Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)

        For counter As Integer = 2 To 20
            doc.Sections.Last.Content.Add(GetTableWithSpan(counter))
            doc.Sections.Last.Content.Add(New Paragraph(" ", doc.PlainStyle, Style.HorizontalAlignments.Undefined))
        Next

        Return doc
    End Function

    ''' <summary>
    ''' Adds one spanning cell, then rowSpan single "2" cells. For rowSpan 3, for example, the table
    ''' holds four cells.
    ''' </summary>
    Private Shared Function GetTableWithSpan(rowSpan As Integer) As Table
        Dim tbl As New Table(New List(Of Single) From {2, 2})
        Dim rspCell = tbl.AddCell("rowSpan rowSpan rowSpan rowSpan rowSpan rowSpan rowSpan rowSpan", Nothing, Color.Yellow, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, rowSpan, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        For rsp As Integer = 1 To rowSpan
            tbl.AddCells({"2"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        Next
        ' The orientation is changed through the cell AddCell returned, after the filler cells are
        ' in, rather than being passed in the call, which uses Horizontal.
        rspCell.TextOrientation = Table.Cell.TextOrientations.VerticalBottomTop
        tbl.Alignment = Style.HorizontalAlignments.Center

        Return tbl
    End Function


    Public Shared Function CellTextRotation() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {5, 5, 5})

        ' Both span positions are 2 here, and this is the only cell in the file with a light blue
        ' back colour.
        tbl.AddCell("rcrcrcrcrcrc", Nothing, Color.LightBlue, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 2, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.AddCells({"kotakota", "plakaplaka", "abgoabgo", "skataskata", "faefae"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        ' Indexes follow the order in which cells were added: 0 is the spanning "rcrcrcrcrcrc"
        ' cell, 1 is "kotakota" and 3 is "abgoabgo". The first two read bottom to top, the third
        ' reads top to bottom, and the rest stay Horizontal.
        tbl.Cells(0).TextOrientation = Table.Cell.TextOrientations.VerticalBottomTop
        tbl.Cells(1).TextOrientation = Table.Cell.TextOrientations.VerticalBottomTop
        tbl.Cells(3).TextOrientation = Table.Cell.TextOrientations.VerticalTopBottom

        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function


    Public Shared Function InlineImages() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)

        ' The <specialchar> tags use the tag syntax that TextPart maps to Formatting.SpecialChar.
        Dim text As String = $"First <specialchar>0</specialchar> text, second <specialchar>3</specialchar>"
        doc.Sections.Last.Content.Add(New Paragraph(text, doc.GetStyle(Style.StyleType.Plain), Style.HorizontalAlignments.Undefined))

        Return doc
    End Function

    Public Shared Function FormattedParagraphs() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim text As String = $"First <i>italic</i> text, second <i>italic</i>, third <i>italic</i> text, first <b>bold</b> text, second <b>bold</b> text, first <b><i>bolditalic</i></b> text, second <b><i>bolditalic</i></b> text, <u>underlined text</u> and lastly <b><i><u>alltogether</u></i></b>"
        Dim text2 As String = $"<i>it</i>"


        ' A single italic run written in the tag syntax that TextPart splits.
        doc.Sections.Last.Content.Add(New Paragraph(text2, doc.GetStyle(Style.StyleType.Plain), Style.HorizontalAlignments.Undefined))


        Return doc
    End Function


    Public Shared Function ImagesInTable() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {5, 5})

        Dim firstImg As New Image("c:\temp\picture1.png", 10, True, Style.HorizontalAlignments.Left)
        ' The cast to Element selects the AddCell overload that takes an element. The image's
        ' alignment is changed only after it is in the cell.
        tbl.AddCell(CType(firstImg, Element))
        firstImg.HorizontalAlignment = Style.HorizontalAlignments.Center

        ' Here the alignment is set through the object initializer, before the image is added,
        ' replacing the Left given to the constructor.
        Dim secondImg As New Image("c:\temp\picture2.jpg", 10, True, Style.HorizontalAlignments.Left) With {.HorizontalAlignment = Style.HorizontalAlignments.Right}
        tbl.AddCell(CType(secondImg, Element))


        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function

    Public Shared Function Images() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)

        Dim firstImg As New Image("c:\temp\picture1.png", 10, True, Style.HorizontalAlignments.Left) With {.HorizontalAlignment = Style.HorizontalAlignments.Center}
        Dim secondImg As New Image("c:\temp\picture2.jpg", 10, True, Style.HorizontalAlignments.Left) With {.HorizontalAlignment = Style.HorizontalAlignments.Right}

        ' The same two images as in ImagesInTable, placed directly in the section content instead
        ' of in table cells.
        doc.Sections.Last.Content.Add(firstImg)
        doc.Sections.Last.Content.Add(secondImg)

        Return doc
    End Function

    Public Shared Function TableInTable() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {15})
        ' The outer table has one width of 15 and the inner one a single width of 5, centred.
        Dim tbl2 As New Table(New List(Of Single) From {5})
        tbl2.Alignment = Style.HorizontalAlignments.Center
        tbl2.AddCell("1", Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)

        ' This AddCell call receives a Table as content and passes neither an orientation nor the
        ' trailing -1 that the text-cell calls pass.
        tbl.AddCell(tbl2, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)


        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function

    Public Shared Function TableWithEmptyCells() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {3, 8})

        ' Two widths and four values, of which the last two are a single space each.
        tbl.AddCells({"1", "2", " ", " "}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function


    Public Shared Function TableCellsAlignment() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {3, 4, 5})


        ' Each of the three cells pairs a different horizontal alignment with a different vertical
        ' one, and the middle text is much longer than the others.
        tbl.AddCell("right bottom", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Bottom, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.AddCell("center middle center middle center middle center middle center middle center middle center middle center middle center middle center middle center middle center middle " _
                    , Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.AddCell("left top", Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)

        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function

    Public Shared Function TableBorders() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        Dim tbl As New Table(New List(Of Single) From {3, 4, 5})

        tbl.AddCells({"3", "4", "5"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        ' Cells 0 to 2 are "3", "4" and "5" in the order they were added. The border changes and
        ' back colours apply to those cells only, not to "2cols" or "t", which come later.
        tbl.Cells(0).BorderTop = 0
        tbl.Cells(1).BorderBottom = 0
        tbl.Cells(2).BorderRight = 0.3
        tbl.Cells(1).BackColor = Color.Yellow
        tbl.Cells(0).BackColor = Color.Pink

        ' The value 2 sits in the position where CellTextRotation passes its first span value,
        ' matching the "2cols" text.
        tbl.AddCell("2cols", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.AddCell("t", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.Alignment = Style.HorizontalAlignments.Right

        doc.Sections.Last.Content.Add(tbl)

        Return doc
    End Function

    Public Shared Function TextAndTable() As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)

        ' Three heading styles and the plain style are all fetched from the document through
        ' GetStyle before the test table is added.
        doc.Sections.Last.Content.Add(New Paragraph("Επικεφαλίδα 1", doc.GetStyle(Style.StyleType.Heading1), Style.HorizontalAlignments.Undefined))
        doc.Sections.Last.Content.Add(New Paragraph("Επικεφαλίδα 2", doc.GetStyle(Style.StyleType.Heading2), Style.HorizontalAlignments.Undefined))
        doc.Sections.Last.Content.Add(New Paragraph("Επικεφαλίδα 3", doc.GetStyle(Style.StyleType.Heading3), Style.HorizontalAlignments.Undefined))
        doc.Sections.Last.Content.Add(New Paragraph("Απλό κείμενο", doc.GetStyle(Style.StyleType.Plain), Style.HorizontalAlignments.Undefined))
        doc.Sections.Last.Content.Add(GetTestTable())

        Return doc
    End Function

    Private Shared Function GetTestTable() As Table
        ' Unlike the other tables in this file, this one is built from two numbers instead of a
        ' list of widths, then filled with nine cells.
        Dim tbl As New Table(18, 3)
        tbl.AddCells({"1", "2", "3", "4", "5", "6", "7", "8", "9"}, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        Return tbl
    End Function

    ''' <summary>
    ''' Adds the passed elements, in the given order, to the last section of a new document.
    ''' </summary>
    Private Shared Function GetDocument(ParamArray elements As Element()) As Document
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Date.MinValue, "", False)
        doc.Sections.Last.Content.AddRange(elements)
        Return doc
    End Function

End Class
