' Stamps headers and footers onto the pages of an already rendered PDF held in a byte array.
' WriteHeadersAndFooters opens the bytes for reading and writing and walks every page. For each
' page it finds the owning Section of the source Document and chooses the first, odd or even
' header and footer. Each chosen element is converted to an iText element by a PDFConverter, its
' page placeholders are filled in, and it is drawn in a fixed-height box on that page. The pdfDoc
' and numberOfPages fields are set at the start of each call and read by the per-page helpers.
Imports System.IO
Imports System.Linq
Imports iText.Kernel.Font
Imports iText.Kernel.Pdf
Imports iText.Kernel.Pdf.Canvas
Imports iText.Layout
Imports iText.Layout.Element
Imports iText.Kernel.Geom

''' <summary>
''' writes headers and footers to an existing PDF
''' </summary>
Public Class PDFHeaderFooterStamper

    Private ReadOnly document As Document
    Private numberOfPages% 
    Private creator As PDFConverter
    Private pdfDoc As PdfDocument
    Private ReadOnly font As PdfFont
    
    Public Sub New(document As Document)
        Me.document = document
        ' This converter is used only to turn header and footer elements into iText layout
        ' elements.
        creator = New PDFConverter("", PDFConverter.Modes.HeaderFooterStamper, PdfAType.NonPdfA)
        font = iTextResource.GetDefaultFont()
    End Sub

    ''' <summary>
    ''' The bytes argument is replaced with the stamped PDF when the call returns.
    ''' </summary>
    Public Sub WriteHeadersAndFooters(ByRef bytes() As Byte)
        Dim inStream As New MemoryStream(bytes)
        Dim reader As New PdfReader(inStream)
        Dim outStream As New MemoryStream()
        Dim writer As New PdfWriter(outStream)
        ' Giving PdfDocument both a reader and a writer lets it edit the existing pages and write
        ' the result to outStream.
        pdfDoc = New PdfDocument(reader, writer)
        Dim iDoc = New iText.Layout.Document(pdfDoc)
        numberOfPages = pdfDoc.GetNumberOfPages()
        For pageNumber = 1 To numberOfPages
            WriteHeaderAndFooter(pageNumber)
        Next
        ' Closing the layout document also closes pdfDoc, which writes everything to outStream;
        ' ToArray must come after this, or the output would be incomplete.
        iDoc.Close()
        bytes = outStream.ToArray()
    End Sub

    Private Sub WriteHeaderAndFooter(pageNumber As Integer)
        Dim section = GetSection(pageNumber)
        ' Pages that no section claims get no header or footer.
        If section Is Nothing Then Exit Sub
        Dim header = GetHeader(section, pageNumber)
        If header IsNot Nothing Then
            WriteHeaderOrFooter(section, header, pageNumber, GetHeaderTop(section))
        End If
        Dim footer = GetFooter(section, pageNumber)
        If footer IsNot Nothing Then
            WriteHeaderOrFooter(section, footer, pageNumber, GetFooterTop(section))
        End If
    End Sub

    Private Function GetSection(pageNumber As Integer) As Section
        Return document.Sections.FirstOrDefault(Function(s) s.ContainsPageNumber(pageNumber))
    End Function

    Private Function GetHeader(section As Section, pageNumber As Integer) As Element
        ' The first page of a section always uses the first-page variant. Otherwise, with
        ' alternation on, page 4 gets EvenPageHeader and page 5 gets OddPageHeader; with
        ' alternation off, every other page gets OddPageHeader. The page number is the absolute
        ' PDF page, not its position within the section.
        If pageNumber = section.StartPage Then
            Return section.FirstPageHeader
        Else
            If Not document.AlternatingHeaderFooter Then
                Return section.OddPageHeader
            Else
                If pageNumber Mod 2 = 0 Then
                    Return section.EvenPageHeader
                Else
                    Return section.OddPageHeader
                End If
            End If
        End If
    End Function

    Private Function GetFooter(section As Section, pageNumber As Integer) As Element
        ' The footer is chosen by the same rules as GetHeader, using the footer properties.
        If pageNumber = section.StartPage Then
            Return section.FirstPageFooter
        Else
            If Not document.AlternatingHeaderFooter Then
                Return section.OddPageFooter
            Else
                If pageNumber Mod 2 = 0 Then
                    Return section.EvenPageFooter
                Else
                    Return section.OddPageFooter
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' writes the header/footer to the canvas
    ''' </summary>
    Private Sub WriteHeaderOrFooter(section As Section, headerOrFooter As Element, pageNumber%, y As Single)
        Dim element As IAbstractElement = creator.ToITextAbstractElement(headerOrFooter, Nothing)
        SetPageNr(section, element, pageNumber, numberOfPages)
        ' The box starts at the section's left margin and spans its net page width; y is its
        ' bottom edge, and its height is a fixed 30 points.
        Dim x! = PDFConverter.cmToPoints(section.MarginLeft)
        Dim width! = PDFConverter.cmToPoints(section.PageNetWidth)
        Dim pdfCanvas As New PdfCanvas(pdfDoc, pageNumber)
        Dim canvas As New Canvas(pdfCanvas, New Rectangle(x, y, width, 30))
        canvas.SetFont(font)
        ' Only tables and paragraphs are drawn; any other converted element type is skipped.
        Dim table = TryCast(element, iText.Layout.Element.Table)
        If table IsNot Nothing Then
            canvas.Add(table)
        End If
        Dim paragraph = TryCast(element, iText.Layout.Element.Paragraph)
        If paragraph IsNot Nothing Then
            canvas.Add(paragraph)
        End If
        canvas.Close()
    End Sub

    Private Function GetHeaderTop(section As Section) As Single
        ' The header box sits at the top margin line, measured up from the bottom of the page.
        Return PDFConverter.cmToPoints(section.PageHeight - section.MarginTop)
    End Function

    Private Function GetFooterTop(section As Section) As Single
        ' The footer box's bottom edge is placed 1 cm below the bottom margin line.
        Return PDFConverter.cmToPoints(section.MarginBottom - 1)
    End Function

    Private Sub SetPageNr(section As Section, element As IAbstractElement, pageNumber%, totalPages%)
        Dim texts As List(Of iText.Layout.Element.Text) = GetTexts(element).ToList()
        Dim sPageNumber As String = pageNumber.ToString()
        ' With any other format, the number is written as Arabic digits, such as "4";
        ' LowercaseRoman uses Utils.ToRoman's result in lowercase.
        If section.PageNumberFormat = Section.PageNumberFormats.LowercaseRoman Then
            sPageNumber = Utils.ToRoman(pageNumber).ToLowerInvariant()
        End If
        ' <PAGENR> and <TOTALPAGES> are replaced only inside single Text runs; a placeholder split
        ' across runs stays as it is.
        texts.ForEach(Sub(t) t.SetText(t.GetText().Replace("<PAGENR>", sPageNumber)))
        texts.ForEach(Sub(t) t.SetText(t.GetText().Replace("<TOTALPAGES>", totalPages.ToString())))
    End Sub

    Private Function GetTexts(element As IAbstractElement) As IEnumerable(Of iText.Layout.Element.Text)
        Dim tableElement = TryCast(element, iText.Layout.Element.Table)
        If tableElement IsNot Nothing Then
            ' The search covers only the table's direct cells, the paragraphs directly in those
            ' cells, and their direct Text children; deeper nesting is not searched.
            Dim cells = tableElement.GetChildren().OfType(Of iText.Layout.Element.Cell)().ToList()
            Dim paragraphs = cells.SelectMany(Function(c) c.GetChildren()).OfType(Of iText.Layout.Element.Paragraph)().ToList()
            Dim texts = paragraphs.SelectMany(Function(p) p.GetChildren()).OfType(Of iText.Layout.Element.Text)().ToList()
            Return texts
        End If
        Dim paragraphElement = TryCast(element, iText.Layout.Element.Paragraph)
        If paragraphElement IsNot Nothing Then
            Dim texts = paragraphElement.GetChildren().OfType(Of iText.Layout.Element.Text)().ToList()
            Return texts
        End If
        Return New List(Of iText.Layout.Element.Text)()
    End Function

End Class

''' <summary>
''' Table Of Content page
''' </summary>
Friend Class PdfToc
    ''' <summary>
    ''' Raw bytes of the contents pages, together with their page count.
    ''' </summary>
    Public Content As Byte()
    Public NumberOfPages%
End Class

''' <summary>
''' The Page with Header and Footer, combined with page number
''' </summary>
Public Class PdfPageHeaderFooter
    Public Page As PdfPage
    Public PageNumber%
    ''' <summary>
    ''' Header and footer are kept as iText tables for the page they belong to.
    ''' </summary>
    Public Header As Table
    Public Footer As Table
    Public Section As Section
End Class
