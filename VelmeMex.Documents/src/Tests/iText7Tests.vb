' Experiments with PDF output, both through the project's Document model and PDFConverter and
' directly through the iText 7 layout API. Several tests assemble a Document from sections,
' tables, images or pages from existing PDF files and pass it to Produce. Produce writes it with
' PDFConverter to a fixed file and opens that file, but only when the Type argument is New or
' Both. GetBigText supplies long repeated text so that content runs over many pages.
' ProducePdfWithLandscapeOrientationAndTheNextPageWithPortrait uses iText directly, without the
' project's converter.
Imports System.Drawing
Imports System.IO
Imports System.CodeDom.Compiler
Imports iText.IO.Image
Imports iText.Layout.Properties
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports iText.Kernel.Pdf
Imports iText.Layout
Imports iText.Layout.Element

Namespace Tests
<TestClass()> Public Class iText7Tests

    <TestMethod>
    <Ignore()>
    Public Sub SimpleText()
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"))
        Dim lTextSource As String = String.Join(", ",
                                                Enumerable.Range(1, 1000).
                                                Select(Function(i) "Created with itextsharp Version=5.0.2.0"))
        doc.Sections.Last.Content.Add(New Paragraph(lTextSource, doc.GetStyle(Style.StyleType.Plain)))
        Dim Temps As New TempFileCollection(Path.GetTempPath)

    End Sub

    <TestMethod>
    <Ignore()>
    Public Sub InvestigateFontsIssue()

        Dim doc As New Document("", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"))
        ' The Greek paragraph gets its own style, which names a font family at 9 points and left
        ' alignment, instead of the document's plain style.
        Dim lTimesStyle As New Style("TimesStyle", Style.StyleType.Plain, "TimesNewRoman", 9, Style.HorizontalAlignments.Left)
        Dim p As New Paragraph("Δοκιμή με Times", lTimesStyle)
        doc.Add(p)

        Dim pdfconverter As New PDFConverter("")

        pdfconverter.Write(doc, "c:\temp\pdf tests\times.pdf")

    End Sub

    <TestMethod>
    Public Sub Extract()

        ' Has more than one run each of italic, bold and nested bold-italic tags, with plain text
        ' between them, so FromFormattedText has to split it into many parts with different
        ' formatting.
        Dim testText As String = "First <i>italic</i> text, second <i>italic</i>, third <i>italic</i> text, first <b>bold</b> text, second <b>bold</b> text, first <b><i>bolditalic</i></b> text, second <b><i>bolditalic</i></b> text,"
        Dim testText1 As String = "This is a <b><i>bolditalic</i></b> text"
        Dim testGreek As String = "This is an <i>italic</i>, αυτό είναι <b><i>πλάγιο και χοντρό</i></b>"
        Dim text() As TextPart = TextPart.FromFormattedText(testText)
    End Sub

    Public Sub ProducePdfWithLandscapeOrientationAndTheNextPageWithPortrait()

        ' The PDF is built in memory, and its bytes are read only after document.Close, which
        ' finishes the PDF. MemoryStream.ToArray still works after the stream has been closed.
        Dim os As New MemoryStream
        Dim pdfDoc As PdfDocument = New PdfDocument(New PdfWriter(os))
        Dim document As iText.Layout.Document = New iText.Layout.Document(pdfDoc)
        Dim p0 As New iText.Layout.Element.Paragraph(GetBigText("Lalakis"))
        ' The default page size applies to pages created from then on. Rotated A4 is set before
        ' the first paragraph, so that paragraph's pages are landscape. Plain A4 is set again
        ' before the AreaBreak, so the page the break opens, and every page after it, is portrait.
        ' If the two calls were swapped, the new page would still be landscape.
        document.GetPdfDocument.SetDefaultPageSize(iText.Kernel.Geom.PageSize.A4.Rotate)
        document.Add(p0)
        document.GetPdfDocument.SetDefaultPageSize(iText.Kernel.Geom.PageSize.A4)
        document.Add(New iText.Layout.Element.AreaBreak(AreaBreakType.NEXT_PAGE))
        Dim p As New iText.Layout.Element.Paragraph(GetBigText("Mitsos"))
        document.Add(p)
        document.Close()
        Dim bytesPdf As Byte() = os.ToArray
        ' Appending ".pdf" to the temp name gives a path such as "tmpA1B2.tmp.pdf", and the empty
        ' .tmp file is left behind.
        Dim targetFile As String = Path.GetTempFileName + ".pdf"
        File.WriteAllBytes(targetFile, bytesPdf)
        Process.Start(targetFile)

    End Sub

    Public Function GetBigText(text As String) As String
        ' Repeats the text 5000 times, separated by single spaces. A 7-character word gives 5000 ×
        ' 7 + 4999 = 39999 characters.
        Return String.Join(" ", Enumerable.Range(1, 5000).Select(Function(i) text))
    End Function

    Public Sub ReproduceLayoutBug()
        Produce(GetTestDocument, Type.[New])
    End Sub

    Public Function GetTestDocument() As Document

        Dim doc As New Document()
        Dim s1 As New Section("Section 1", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
        Dim s2 As New Section("Section 2", Section.PageOrientations.Landscape, Section.PaperSizes.A4)
        Dim s3 As New Section("Section 3", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
        ' The section order is portrait, landscape, a section holding an imported PDF page, then
        ' portrait, so every change from one section to the next also changes the page layout.
        Dim sections() As Section = {s1, s2, GetPDFPageSection, s3}
        Enumerable.ToList(sections).ForEach(Sub(s) s.Margin = 1)
        ' Clear drops any sections the new Document already holds, so the document contains
        ' exactly these four sections, in array order.
        doc.Sections.Clear()
        doc.Sections.AddRange(sections)
        ' The content is added after the sections are attached to the document. This still reaches
        ' the document, because s1, s2 and s3 are the same objects that were added to
        ' doc.Sections.
        s1.Content.Add(New Paragraph(GetBigText("1"), doc.PlainStyle))
        s2.Content.Add(New Paragraph(GetBigText("2"), doc.PlainStyle))
        s3.Content.Add(New Paragraph(GetBigText("3"), doc.PlainStyle))
        Return doc

    End Function

    Public Function GetPDFPageSection() As Section

        Dim pdfFile As String = "C:\temp\fpa.pdf"
        Dim s1 As New Section("PDF page", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
        s1.Content.Add(New PDFPage(pdfFile, 1, 0, 100))
        Return s1

    End Function

    <TestMethod()>
    <Ignore()>
    Public Sub RowColSpan()

        Dim doc As New Document()
        ' The table is as wide as the active section's usable page width and has two columns.
        Dim tbl As New Table(doc.ActiveSection.PageNetWidth, 2)
        Dim nrOfColumns As Integer = 15
        ' The first cell spans 1 column and nrOfColumns rows, and its text runs vertically from
        ' bottom to top. Its span takes the first column of the next 14 rows, so the 15 "jjj"
        ' cells added below fill the second column: one in each of the 15 rows.
        tbl.AddCell("Κότες και αβγά ", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, nrOfColumns, 0.02, 0.02, 0.02, 0.02, 0.05,
                    0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)
        For i As Integer = 1 To nrOfColumns
            tbl.AddCell("jjj")
        Next
        doc.ActiveSection.Content.Add(tbl)
        Produce(doc, Type.[New])
    End Sub

    ''' <summary>
    ''' Selects the output path in Produce. Only New and Both lead to a file being written.
    ''' </summary>
    Public Enum Type
        [New]
        [Old]
        Both
    End Enum

    Public Sub PdfInTableCell()

        Dim doc As New Document()
        Dim pdfFile As String = "C:\temp\chart.pdf"
        Dim tbl As New Table(doc.ActiveSection.PageNetWidth, New Single() {100})
        tbl.AddCell(New PDFPage(pdfFile, New SizeF(12, 12), 1))
        doc.ActiveSection.Content.Add(tbl)
        Produce(doc, Type.[New])

    End Sub

    Public Sub Produce(document As Document, t As Type)

        If t = Type.[New] Or t = Type.Both Then
            Dim targetFile As String = "c:\temp\TestNew.pdf"
            ' Deleting the fixed output file first means an older result cannot be opened if
            ' writing fails. File.Delete does not throw when the file is absent. The value that
            ' Write returns is passed straight to Process.Start to open the result.
            File.Delete(targetFile)
            Process.Start(New PDFConverter("").Write(document, targetFile))
        End If

    End Sub

    <TestMethod()>
    <Ignore()>
    Public Sub AlignmentOfImageInCell()

        Dim doc As New Document("test pdf creator", Template.Reports("", Nothing), "VelmeMex", "", "", Date.MinValue, "", True)
        doc.Sections.Add(New Section("test"))

        ' The text table and the image table use the same three alignments, left, center and
        ' right, so the output shows text and image alignment inside cells side by side.
        Dim tbl As New Table(doc.Sections.First.PageNetWidth, 3)
        tbl.AddCell("left", doc.PlainStyle)
        tbl.AddCell("center", doc.PlainStyle, Nothing, Style.HorizontalAlignments.Center)
        tbl.AddCell("right", doc.PlainStyle, Nothing, Style.HorizontalAlignments.Right)

        Dim img As New Image("C:\develop\net\SharedResources\Pictures\Common\DefaultHeaderLogo.png")
        Dim tblImg As New Table(doc.Sections.First.PageNetWidth, 3)
        tblImg.AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Left))
        tblImg.AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Center))
        tblImg.AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Right))

        ' The report header is sized to the same net page width as both tables, so it lines up
        ' with them.
        doc.Sections.First.Header = HeadersFooters.ReportsHeader(doc, doc.Sections.First.PageNetWidth, Nothing, "", "", True)

        doc.Sections.First.Content.Add(New Paragraph("Test ", doc.PlainStyle))
        doc.Sections.First.Content.Add(tbl)
        doc.Sections.First.Content.Add(tblImg)

        Dim converter As New PDFConverter("")
        converter.Write(doc, "c:\temp\contypes-new.pdf")
    End Sub

End Class
End Namespace
