Imports System.IO
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports UglyToad.PdfPig

Namespace Tests
''' <summary>
''' A small document (table of contents, heading, formatted paragraph, table with a row span,
''' image, header and footer) written as PDF and as RTF, and HTML text parsed into elements.
''' </summary>
<TestClass()> Public Class ConverterJobs

    Private Shared Function SmallDocument() As Document
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Sections.Insert(0, TOC.Default_(doc, "Contents"))
        Dim s As Section = doc.ActiveSection
        ' One element per slot: the RTF converter takes each header or footer object once.
        s.FirstPageHeader = New Paragraph("Report header", doc.GetStyle(Style.StyleType.Header))
        s.OddPageHeader = New Paragraph("Report header", doc.GetStyle(Style.StyleType.Header))
        s.EvenPageHeader = New Paragraph("Report header", doc.GetStyle(Style.StyleType.Header))
        s.FirstPageFooter = HeadersFooters.FooterWithPageNumber(doc.GetStyle(Style.StyleType.PageNumber), "Page", "of")
        s.OddPageFooter = HeadersFooters.FooterWithPageNumber(doc.GetStyle(Style.StyleType.PageNumber), "Page", "of")
        s.EvenPageFooter = HeadersFooters.FooterWithPageNumber(doc.GetStyle(Style.StyleType.PageNumber), "Page", "of")

        doc.Add(New Paragraph("Introduction", doc.GetStyle(Style.StyleType.Heading1)))
        doc.Add(New Paragraph("Plain text with <b>bold</b> and <i>italic</i> words.", doc.PlainStyle))
        Dim tbl As New Table(10, 2)
        tbl.AddCell("Spanned", doc.PlainStyle, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 1, 2)
        tbl.AddCell("Cell A", doc.PlainStyle)
        tbl.AddCell("Cell B", doc.PlainStyle)
        doc.Add(tbl)
        Dim bmp As New Bitmap(40, 20)
        Using g = System.Drawing.Graphics.FromImage(bmp) : g.Clear(Color.SteelBlue) : End Using
        doc.Add(New Image(bmp, 3))
        doc.AddPageBreak()
        doc.Add(New Paragraph("Results", doc.GetStyle(Style.StyleType.Heading1)))
        Return doc
    End Function

    ''' <summary>Words on the line of the given word, left to right.</summary>
    Private Shared Function LineOf(page As UglyToad.PdfPig.Content.Page, word As String) As String
        Dim w = page.GetWords().First(Function(x) x.Text = word)
        Return String.Join(" ", page.GetWords().Where(Function(x) Math.Abs(x.BoundingBox.Bottom - w.BoundingBox.Bottom) < 2).
                                    OrderBy(Function(x) x.BoundingBox.Left).Select(Function(x) x.Text))
    End Function

    <TestMethod()> Public Sub DocumentBecomesPdfWithTocAndPageNumbers()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim converter As New PDFConverter("")
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(SmallDocument(), file), If(failure?.ToString, ""))

        Using pdf = PdfDocument.Open(file)
            ' Page 1 is the table of contents (numbered i), the content follows on pages 2 and 3.
            Assert.AreEqual(3, pdf.NumberOfPages)
            Dim toc = pdf.GetPage(1)
            StringAssert.StartsWith(LineOf(toc, "Introduction"), "Introduction")
            StringAssert.EndsWith(LineOf(toc, "Introduction"), " 2")
            StringAssert.EndsWith(LineOf(toc, "Results"), " 3")
            Assert.AreEqual("i", LineOf(toc, "i"))
            Dim page2 As String = String.Join(" ", pdf.GetPage(2).GetWords().Select(Function(w) w.Text))
            For Each expected In {"Report header", "Introduction", "Plain text with bold and italic words.", "Spanned", "Cell A", "Cell B", "Page 2 of 3"}
                StringAssert.Contains(page2, expected)
            Next
            Assert.AreEqual(1, pdf.GetPage(2).GetImages().Count())
            StringAssert.Contains(String.Join(" ", pdf.GetPage(3).GetWords().Select(Function(w) w.Text)), "Page 3 of 3")
        End Using
        IO.File.Delete(file)
    End Sub

    <TestMethod()> Public Sub DocumentBecomesRtf()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".rtf")
        Dim converter As New RTFConverter(False)
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(SmallDocument(), file), If(failure?.ToString, ""))
        Dim rtf As String = IO.File.ReadAllText(file)
        StringAssert.StartsWith(rtf, "{\rtf")
        For Each expected In {"Introduction", "Results", "Spanned", "Cell A", "Report header", "\b", "\pict"}
            StringAssert.Contains(rtf, expected)
        Next
        IO.File.Delete(file)
    End Sub

    ''' <summary>A symbol in the text becomes its picture in the RTF, read from Pictures/ beside the assembly.</summary>
    <TestMethod()> Public Sub SymbolBecomesAPictureInRtf()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New Paragraph("Sum " & SpecialCharacter.Insert(Symbol.Summation), doc.PlainStyle))
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".rtf")
        Dim converter As New RTFConverter(False)
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        StringAssert.Contains(IO.File.ReadAllText(file), "\pict")
        IO.File.Delete(file)
    End Sub

    ''' <summary>A list numbered with Greek letters starts at α, written as an RTF escape.</summary>
    <TestMethod()> Public Sub GreekLetteredListStartsAtAlpha()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New List(doc.PlainStyle, New Collections.Generic.List(Of String) From {"one", "two"}, List.NumberingStyles.GreekLowerCaseLetters))
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".rtf")
        Dim converter As New RTFConverter(False)
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        StringAssert.Contains(IO.File.ReadAllText(file), RTFConverter.ToRTF("α") & ".\tab one")
        IO.File.Delete(file)
    End Sub

    ''' <summary>A section added by NewSection to a document with a template takes the title it is given.</summary>
    <TestMethod()> Public Sub NewSectionTakesItsTitle()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        Assert.AreEqual("Results", doc.NewSection("Results").Title)
    End Sub

    ''' <summary>
    ''' Characters outside the escape table are written as \'hh in the file's code page 1253 when it
    ''' holds them (typographic quotes), else as \uN? (an accented Latin letter).
    ''' </summary>
    <TestMethod()> Public Sub CharactersOutsideTheEscapeTableAreEscapedInRtf()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New Paragraph("Café " & ChrW(&H201C) & "menu" & ChrW(&H201D), doc.PlainStyle))
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".rtf")
        Dim converter As New RTFConverter(False)
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        StringAssert.Contains(IO.File.ReadAllText(file), "Caf\u233? \'93menu\'94")
        IO.File.Delete(file)
    End Sub

    <TestMethod()> Public Sub HtmlBecomesElements()
        Dim doc As New Document("test", Template.Reports("", Nothing))
        Dim elements = New HTMLParser(doc).ParseHtml("<h2>Heating</h2><p>Load <b>Q = 1,45 kW</b></p><page></page>").ToList()
        Assert.AreEqual(3, elements.Count)
        Assert.AreEqual(Style.StyleType.Heading2, CType(elements(0), Paragraph).Style.Type)
        Dim parts = TextPart.FromFormattedText(CType(elements(1), Paragraph).Text)
        Assert.AreEqual("Q = 1,45 kW", parts(1).Text)
        CollectionAssert.AreEqual({TextPart.Formatting.Bold}, parts(1).Formattings.ToArray())
        Assert.IsInstanceOfType(elements(2), GetType(PageBreak))
    End Sub

    ''' <summary>
    ''' On an odd continuation page the default template's header (a table as wide as the whole
    ''' page, title right-aligned) is fitted to the width between the margins.
    ''' </summary>
    <TestMethod()> Public Sub ContinuationPageHeaderStaysInsideTheMargins()
        Dim doc As New Document("Test report", Template.Default_("ProjectTitle", "Rooms"))
        For i = 1 To 80
            doc.Add(New Paragraph($"Body{i}", doc.PlainStyle))
        Next
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim converter As New PDFConverter("")
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        Using pdf = PdfDocument.Open(file)
            Dim page = pdf.GetPage(3)
            Dim title = page.GetWords().First(Function(w) w.Text = "ProjectTitle")
            Assert.IsTrue(title.BoundingBox.Right <= page.Width - PDFConverter.cmToPoints(doc.ActiveSection.MarginRight) + 1, title.BoundingBox.ToString())
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>A paragraph that sets no alignment (DoNotSet, as the room sheets give) is written to the PDF.</summary>
    <TestMethod()> Public Sub ParagraphWithoutAlignmentIsWritten()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New Paragraph("Room sheet", doc.PlainStyle, Style.HorizontalAlignments.DoNotSet))
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim converter As New PDFConverter("")
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        Using pdf = PdfDocument.Open(file)
            StringAssert.Contains(String.Join(" ", pdf.GetPage(1).GetWords().Select(Function(w) w.Text)), "Room sheet")
        End Using
        IO.File.Delete(file)
    End Sub

    <TestMethod()> Public Sub CellTextTakesItsFontHeight()
        ' A cell's FontHeight sizes its text as a multiple of the style's: 1.5 sets 9 pt text at 13.5 pt.
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        Dim tbl As New Table(10, 2)
        tbl.AddCell("Plain", doc.PlainStyle)
        tbl.AddCell("Larger", doc.PlainStyle, FontHeight:=1.5)
        doc.Add(tbl)
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim converter As New PDFConverter("")
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        Using pdf = PdfDocument.Open(file)
            Dim words = pdf.GetPage(1).GetWords().ToList()
            Assert.AreEqual(doc.PlainStyle.FontSize, words.First(Function(w) w.Text = "Plain").Letters(0).PointSize, 0.01)
            Assert.AreEqual(doc.PlainStyle.FontSize * 1.5, words.First(Function(w) w.Text = "Larger").Letters(0).PointSize, 0.01)
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>A one-page A4 landscape PDF holding the word in 40 pt text, as the drawings' PDF files are.</summary>
    Private Shared Function LandscapePdf(word As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim pdf As New iText.Kernel.Pdf.PdfDocument(New iText.Kernel.Pdf.PdfWriter(IO.File.Create(file)))
        pdf.SetDefaultPageSize(iText.Kernel.Geom.PageSize.A4.Rotate)
        Dim layout As New iText.Layout.Document(pdf)
        layout.Add(New iText.Layout.Element.Paragraph(word).SetFontSize(40))
        layout.Close()
        Return file
    End Function

    Private Shared Function WritePdf(doc As Document) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        Dim converter As New PDFConverter("")
        Dim failure As Exception = Nothing
        AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
        Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
        Return file
    End Function

    ''' <summary>A section after a copied drawing page starts on the page after it, with no blank page between.</summary>
    <TestMethod()> Public Sub SectionAfterACopiedPageFollowsIt()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New Paragraph("Before", doc.PlainStyle))
        Dim drawing As New Section("Drawing", Section.PageOrientations.Landscape)
        drawing.Content.Add(New PDFPage(LandscapePdf("Drawing")))
        Dim after As New Section("After")
        after.Content.Add(New Paragraph("After", doc.PlainStyle))
        doc.Sections.AddRange({drawing, after})
        Dim file As String = WritePdf(doc)
        Using pdf = PdfDocument.Open(file)
            Assert.AreEqual(3, pdf.NumberOfPages)
            Assert.AreEqual("After", pdf.GetPage(3).GetWords().First().Text)
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' A landscape drawing set FitToPage, after a portrait section that started a page but added nothing
    ''' to it, fills a landscape page (as the electrical report's short-circuit drawing does).
    ''' </summary>
    <TestMethod()> Public Sub FittedDrawingFillsItsLandscapePage()
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Add(New Paragraph("Before", doc.PlainStyle))
        Dim empty As New Section("Empty")
        empty.Content.Add(New Bookmark("Empty"))
        Dim drawing As New Section("Drawing", Section.PageOrientations.Landscape) With {.Margin = 0}
        drawing.Content.Add(New PDFPage(LandscapePdf("Drawing")) With {.SizeMode = PDFPage.SizeModes.FitToPage})
        doc.Sections.AddRange({empty, drawing})
        Dim file As String = WritePdf(doc)
        Using pdf = PdfDocument.Open(file)
            Dim page = pdf.GetPage(pdf.NumberOfPages)
            Assert.IsTrue(page.Width > page.Height, $"{page.Width} x {page.Height}")
            ' Without margins the drawing keeps its size: its 40 pt text stays 40 pt.
            Assert.AreEqual(40, page.GetWords().First(Function(w) w.Text = "Drawing").Letters(0).PointSize, 1)
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>A cover logo saved as a 16-bit-per-channel PNG is drawn on the cover.</summary>
    <TestMethod()> Public Sub CoverTakesA16BitPngLogo()
        Dim logo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
        ' A 4 x 4 red image, 16 bits per channel.
        IO.File.WriteAllBytes(logo, Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAQAAAAEEAIAAAB2A9VqAAAAE0lEQVQI12P8/58BK2BiYKCWBADGLwIGmJssjwAAAABJRU5ErkJggg=="))
        Dim doc As New Document("Test report", Template.Empty("Test report"))
        doc.Sections.Insert(0, Cover.Default_(doc, "Title", imagePath:=logo))
        doc.Add(New Paragraph("Text", doc.PlainStyle))
        Dim file As String = WritePdf(doc)
        Using pdf = PdfDocument.Open(file)
            Assert.AreEqual(1, pdf.GetPage(1).GetImages().Count())
        End Using
        IO.File.Delete(file)
        IO.File.Delete(logo)
    End Sub

    ''' <summary>The page headers take the logo set last, not the first one they read.</summary>
    <TestMethod()> Public Sub HeaderLogoFollowsALogoChange()
        Dim rs As New VelmeMex.Reports.Settings()
        rs.Logo = New Drawing.Bitmap(4, 4)
        Assert.AreEqual(4, rs.LogoForHeader.Width)
        rs.Logo = New Drawing.Bitmap(8, 8)
        Assert.AreEqual(8, rs.LogoForHeader.Width)
    End Sub

End Class
End Namespace
