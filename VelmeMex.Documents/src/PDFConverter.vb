' Renders a Document model to PDF bytes with iText in several passes. CreatePdf first lays out
' every content section in one converter. For each section it records the start and end pages, and
' for each heading and bookmark a TOC entry carrying the page current at that moment. Page-start
' and page-end events keep the page counter, apply section margins and stamp the watermark. The
' closed bytes are then prefixed with a table of contents and a cover, each rendered by a new
' converter in Toc or Cover mode, and TOC entries and section page numbers are shifted by the
' pages placed in front. A header/footer stamper runs last over the merged bytes, and Cancel sets
' a flag that makes CreatePdf return Nothing at its next check.
Imports System.Drawing.Imaging
Imports iText.IO.Image
Imports iText.Kernel.Colors
Imports iText.Kernel.Events
Imports iText.Kernel.Geom
Imports iText.Kernel.Pdf
Imports iText.Kernel.Pdf.Action
Imports iText.Kernel.Pdf.Canvas.Draw
Imports iText.Kernel.Pdf.Layer
Imports iText.Kernel.Pdf.Xobject
Imports iText.Layout
Imports iText.Layout.Borders
Imports iText.Layout.Element
Imports iText.Layout.Properties
Imports iText.Pdfa
Imports VelmeMex.Documents.iText7
Imports VelmeMex.TSystem

Public Class PDFConverter
    Implements Converter, ProgressReporter, Cancellable

    ''' <summary>
    ''' Fraction of the font size added below each paragraph on top of its SpaceAfter; a 12 pt style
    ''' gains 3 pt.
    ''' </summary>
    Public Const BELOW_BASELINE_FACTOR = 0.25

    Public Event ProgressChanged As ProgressChangedEventHandler Implements ProgressReporter.ProgressChanged
    Public Event ExceptionThrown As EventHandler(Of Exception) Implements ProgressReporter.ExceptionThrown

    ''' <summary>
    ''' Layout document wrapping pdfDoc, which writes into stream; all three are replaced by
    ''' Initialize at the start of every pass, and the bytes are complete only once idocument is
    ''' closed.
    ''' </summary>
    Private idocument As iText.Layout.Document
    Private document As Document
    Private pdfDoc As PdfDocument
    Private stream As System.IO.MemoryStream
    Private watermark As String
    ''' <summary>
    ''' Section being written. WriteSection sets it before its first page break, so OnPageStarted
    ''' applies that section's margins to the pages it opens, and new TOC entries are tied to it.
    ''' </summary>
    Private currentSection As Section
    ''' <summary>
    ''' Number of the page last started in pdfDoc, set by OnPageStarted and raised by one for each
    ''' PDF page copied whole; zero until the first page starts.
    ''' </summary>
    Private currentPageNumber As Integer
    Private pageStartHandler As PageStartHandler
    Private pageEndHandler As PageEndHandler
    ''' <summary>
    ''' Only Document mode resets the model, reports progress and collects TOC entries; the Cover
    ''' and Toc passes only render.
    ''' </summary>
    Private mode As Modes
    ''' <summary>
    ''' Set by Cancel and polled by CreatePdf around each section and by WriteSection after each
    ''' element.
    ''' </summary>
    Private cancellationPending As Boolean = False
    Private pdfAType As PdfAType = PdfAType.NonPdfA

    Public Enum Modes
        Document
        Cover
        Toc
        HeaderFooterStamper
        ' The names callers use for the main pass.
        [Default] = Document
        Normal = Document
        vPDF = Document
        Create = Document
    End Enum

    Sub New(Optional watermark As String = "", Optional mode As Modes = Modes.Document, Optional pdfAType As PdfAType = PdfAType.NonPdfA)
        ' One specific watermark value is swapped for a different fixed text before being stored;
        ' any other value is kept as given.
        If watermark = "ElectricalInst Trial" Then watermark = "PanelCAD δοκιμαστική έκδοση"
        Me.watermark = watermark
        Me.mode = mode
        Me.pdfAType = pdfAType
    End Sub

    ''' <summary>
    ''' Writes the document to the given path or a temporary PDF, then hands the path to
    ''' Process.Start; when writing failed or was cancelled the path is empty and nothing is
    ''' started.
    ''' </summary>
    Public Shared Sub ProduceAndShow(document As Document, Optional filename As String = "", Optional watermark As String = "")
        Dim writer As New PDFConverter(watermark)

        filename = writer.Write(document, filename)

        If String.IsNullOrWhiteSpace(filename) Then Exit Sub
        Process.Start(filename)

    End Sub

    ''' <summary>
    ''' Builds the PDF and saves it. Failures while building or saving are reported through
    ''' ExceptionThrown instead of being thrown, and both they and cancellation yield an empty
    ''' string, so callers test the result rather than catch.
    ''' </summary>
    Public Function Write(document As Document, Optional filePath As String = "") As String Implements Converter.Write
        If String.IsNullOrWhiteSpace(filePath) Then
            Dim tempPath As String = System.IO.Path.GetTempFileName
            ' GetTempFileName creates an empty .tmp file; it is deleted so only its unique name is
            ' reused with a .pdf extension.
            System.IO.File.Delete(tempPath)
            filePath = tempPath.Replace(".tmp", ".pdf")
        End If

        Try
            Dim content As Byte() = CreatePdf(document)
            If content Is Nothing Then Return String.Empty
            System.IO.File.WriteAllBytes(filePath, content)
        Catch ex As Exception
            RaiseEvent ExceptionThrown(Me, ex)
            Return String.Empty
        End Try

        Return filePath
    End Function

    ''' <summary>
    ''' The name callers use for Write.
    ''' </summary>
    Public Function WritePdf(document As Document, Optional filePath As String = "") As String
        Return Write(document, filePath)
    End Function

    ''' <summary>
    ''' Zeroes StartPage and EndPage of every section so a rerun on the same model starts clean;
    ''' ReportProgress counts sections with StartPage above zero as started.
    ''' </summary>
    Private Sub ResetSectionPageNumbers()
        document.Sections.ForEach(
            Sub(s)
                s.StartPage = 0
                s.EndPage = 0
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Empties the TOC before the main pass collects entries again. First every TocEntry goes, then
    ''' every remaining element but the first. With [title, entryA, note, entryB], the first step
    ''' leaves [title, note] and the second leaves [title].
    ''' </summary>
    Private Sub ClearTocEntries()
        If document.TOC Is Nothing Then Exit Sub
        document.TOC.Content.Elements.RemoveAll(Function(t) TypeOf t Is TocEntry)

        Dim toRemove As List(Of Element) = document.TOC.Content.Elements.Skip(1).ToList
        For Each e In toRemove
            document.TOC.Content.Elements.Remove(e)
        Next

    End Sub

    ''' <summary>
    ''' Runs the main pass, then the post-passes on the closed bytes. Returns Nothing if cancelled,
    ''' leaving in the model whatever page numbers were recorded so far.
    ''' </summary>
    Public Function CreatePdf(document As Document) As Byte()
        Initialize(document)

        For Each s As Section In document.ContentSections
            ' Cancellation is checked before and after each section, so a cancel during the last
            ' section still returns Nothing before the document is closed.
            If cancellationPending Then Return Nothing
            WriteSection(s)
            If cancellationPending Then Return Nothing

        Next

        idocument.Close()
        ' MemoryStream.ToArray still works after iText closes the stream on Close.
        Dim content() As Byte = stream.ToArray

        Dim sectionTitles As List(Of String) = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

        ' The TOC is merged in before the cover, so the cover ends up first and the output reads
        ' cover, TOC, content. InsertToc already adds the cover's pages to the TOC entries it
        ' renders.
        If document.HasToc Then InsertToc(content)
        If document.HasCover Then InsertCover(content)

        sectionTitles = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList
        ' Header and footer stamping runs last, over the merged bytes, once the section page
        ' numbers include the cover and TOC pages.
        Dim headerFooterStamper As New PDFHeaderFooterStamper(document)
        headerFooterStamper.WriteHeadersAndFooters(content)

        Return content

    End Function

    ''' <summary>
    ''' Prepares a fresh writer, PDF document and layout document for one pass. The page handlers
    ''' are registered before the layout document is created, so they are in place for the first
    ''' page. Only Document mode resets section page numbers and TOC entries; the Cover and Toc
    ''' passes must keep the entries collected by the main pass.
    ''' </summary>
    Private Sub Initialize(document As Document)
        Me.document = document
        currentPageNumber = 0
        Me.stream = New System.IO.MemoryStream()
        Dim writerProperties As WriterProperties = New WriterProperties()
        writerProperties.SetFullCompressionMode(True)
        Dim writer As iText.Kernel.Pdf.PdfWriter = New PdfWriter(Me.stream)
        Me.pdfDoc = InitializePdfDocument(writer)

        pageStartHandler = New PageStartHandler(Me)
        pageEndHandler = New PageEndHandler(Me)
        Me.pdfDoc.AddEventHandler(PdfDocumentEvent.START_PAGE, pageStartHandler)
        Me.pdfDoc.AddEventHandler(PdfDocumentEvent.END_PAGE, pageEndHandler)

        Me.idocument = New iText.Layout.Document(pdfDoc)
        Me.idocument.SetFont(iTextResource.GetDefaultFont)

        If Me.mode = Modes.Document Then ResetDocument()

    End Sub

    ''' <summary>
    ''' Plain documents need nothing more. For any PDF/A level, the document gets an sRGB output
    ''' intent whose profile is read from ColorProfiles next to the running assembly, and it is
    ''' tagged. A missing profile file makes FileStream throw, which Write reports through
    ''' ExceptionThrown.
    ''' </summary>
    Private Function InitializePdfDocument(writer As iText.Kernel.Pdf.PdfWriter) As iText.Kernel.Pdf.PdfDocument

        If pdfAType = PdfAType.NonPdfA Then
            Return New PdfDocument(writer)
        Else
            Dim iccProfilePath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "ColorProfiles\sRGB_CS_profile.icm")
            Dim conformanceLevel As PdfAConformanceLevel = GetPdfAConformanceLevel(pdfAType)
            Dim pdfaDoc As PdfADocument
            Using iccStream As New System.IO.FileStream(iccProfilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                pdfaDoc = New PdfADocument(writer, conformanceLevel, New PdfOutputIntent("Custom", "", "https://www.color.org", "sRGB IEC61966-2.1", iccStream))
            End Using
            pdfaDoc.SetTagged()
            ' Only PDF/A-3A additionally asks the catalog to create its optional-content
            ' properties dictionary.
            Dim specPdfAImages As List(Of PdfAType) = New List(Of PdfAType) From {PdfAType.PdfA3A}
            If specPdfAImages.Contains(pdfAType) Then
                ' 1b. Adding optional content properties structure and BaseState feature (OCProperties dictionary) graphic blocks
                Dim catalog As PdfCatalog = pdfaDoc.GetCatalog()
                Dim ocProperties As PdfOCProperties = catalog.GetOCProperties(True)
            End If
            Return pdfaDoc
        End If

    End Function

    ''' <summary>
    ''' Maps the option to iText's level; a value missing from the table throws
    ''' KeyNotFoundException. NonPdfA maps to Nothing, but InitializePdfDocument never calls this
    ''' for it.
    ''' </summary>
    Private Function GetPdfAConformanceLevel(pdfAType As PdfAType) As PdfAConformanceLevel

        Dim d As New Dictionary(Of PdfAType, PdfAConformanceLevel) From {
            {PdfAType.NonPdfA, Nothing},
            {PdfAType.PdfA1B, PdfAConformanceLevel.PDF_A_1B},
            {PdfAType.PdfA2A, PdfAConformanceLevel.PDF_A_2A},
            {PdfAType.PdfA2B, PdfAConformanceLevel.PDF_A_2B},
            {PdfAType.PdfA2U, PdfAConformanceLevel.PDF_A_2U},
            {PdfAType.PdfA3A, PdfAConformanceLevel.PDF_A_3A},
            {PdfAType.PdfA3B, PdfAConformanceLevel.PDF_A_3B},
            {PdfAType.PdfA3U, PdfAConformanceLevel.PDF_A_3U}
        }

        Return d(pdfAType)

    End Function

    ''' <summary>
    ''' Called only in Document mode, before any section is written.
    ''' </summary>
    Private Sub ResetDocument()
        ResetSectionPageNumbers()
        ClearTocEntries()
    End Sub

    ''' <summary>
    ''' Prepends the cover rendered by a separate Cover-mode converter. It then shifts the TOC
    ''' entries and every section other than the cover by 2 pages when the cover forces an even
    ''' count, else by 1, whatever the cover's real length. Example: with ForceEvenPageCount, a
    ''' section recorded as pages 3–5 becomes 5–7.
    ''' </summary>
    Private Sub InsertCover(ByRef content As Byte())

        Dim sectionTitles As List(Of String) = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

        Dim coverWriter As New PDFConverter(watermark, Modes.Cover)
        Dim cover() As Byte = coverWriter.CreateCover(document)
        content = PdfUtils.Merge(cover, content)

        Dim skid As Integer = If(document.Cover.ForceEvenPageCount = True, 2, 1)
        SkidTocEntriesBy(skid)

        Dim allSectionsButCover As List(Of Section) = document.Sections.Except({document.Cover}).ToList
        allSectionsButCover.ForEach(Sub(section) section.SkidPageNumbers(skid))

        sectionTitles = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

    End Sub

    ''' <summary>
    ''' Adds the offset to the stored page number of each TOC entry; with no TOC nothing changes.
    ''' </summary>
    Private Sub SkidTocEntriesBy(pageNumberSkid As Integer)

        If document.TOC Is Nothing Then Exit Sub

        Dim allTocEntries As List(Of TocEntry) = document.TOC.Content.Elements.OfType(Of TocEntry).ToList
        allTocEntries.ForEach(Sub(t) t.PageNumber += pageNumberSkid)

    End Sub

    ''' <summary>
    ''' Renders only the cover section into this instance's own stream; it runs on a new Cover-mode
    ''' converter, so the main pass's state is untouched.
    ''' </summary>
    Private Function CreateCover(document As Document) As Byte()
        Initialize(document)
        WriteSection(document.Cover)

        idocument.Close()
        Dim result() As Byte = stream.ToArray

        Return result

    End Function

    ''' <summary>
    ''' Entries need their final page numbers before the TOC is rendered, so the TOC's length is
    ''' measured first by a throwaway render. Entries are shifted by that length plus the cover's 1
    ''' or 2 pages, since the cover goes in front afterwards. Example: a 2-page TOC and an
    ''' even-forced cover make an entry for page 1 read 5.
    ''' </summary>
    Private Sub InsertToc(ByRef content As Byte())

        Dim sectionTitles As List(Of String) = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

        Dim tocPageCount As Integer = GetTocPageCount()
        Dim skid As Integer = tocPageCount
        If document.Cover IsNot Nothing Then skid += If(document.Cover.ForceEvenPageCount = True, 2, 1)

        SkidTocEntriesBy(skid)

        Dim tocCreator As New PDFConverter(watermark, Modes.Toc)
        Dim toc() As Byte = tocCreator.CreateToc(document)
        content = PdfUtils.Merge(toc, content)

        sectionTitles = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

        ' Sections other than the cover and TOC are shifted only by the TOC length here;
        ' InsertCover adds the cover's share. When there is no cover, Nothing in the array simply
        ' matches no section.
        Dim allSectionsButCoverAndTOC As List(Of Section) = document.Sections.Except(New Section() {document.Cover, document.TOC}).ToList
        allSectionsButCoverAndTOC.ForEach(Sub(section) section.SkidPageNumbers(tocPageCount))

        sectionTitles = document.Sections.Select(Function(s) s.Title & " " & String.Join(",", s.GetPageNumbers)).ToList

    End Sub

    ''' <summary>
    ''' Renders the TOC in a scratch Toc-mode converter only to count its pages; the bytes are
    ''' dropped.
    ''' </summary>
    Private Function GetTocPageCount() As Integer
        Dim tocCreator As New PDFConverter(watermark, Modes.Toc)
        Dim pageCount As Integer = 0
        Dim toc() As Byte = tocCreator.CreateToc(document, pageCount)
        Return pageCount
    End Function

    Private Function CreateToc(document As Document, Optional ByRef numberOfPages As Integer = 0) As Byte()
        Initialize(document)
        WriteSection(document.TOC)
        ' Page count is read before Close, while the PDF document is still open.
        numberOfPages = Me.idocument.GetPdfDocument.GetNumberOfPages
        idocument.Close()
        Dim result() As Byte = stream.ToArray

        Return result
    End Function

    ''' <summary>
    ''' Converts a section's cm margins to points; iText's SetMargins takes top, right, bottom,
    ''' left, so the arguments are reordered. It affects content laid out afterwards, which is why
    ''' OnPageStarted calls it on every new page.
    ''' </summary>
    Friend Shared Sub SetMargins(section As Section, document As iText.Layout.Document)
        Dim marginTop As Single = cmToPoints(section.MarginTop)
        Dim marginBottom As Single = cmToPoints(section.MarginBottom)
        Dim marginLeft As Single = cmToPoints(section.MarginLeft)
        Dim marginRight As Single = cmToPoints(section.MarginRight)

        document.SetMargins(marginTop, marginRight, marginBottom, marginLeft)
    End Sub

    ''' <summary>
    ''' Writes one section and records its page range. Deferred sections fill their content first,
    ''' with progress forwarded while filling. Orientation is set before the optional page break
    ''' because the default page size only affects pages created later, so the new page already has
    ''' the section's orientation. StartPage is read after the break so that it names the section's
    ''' first page.
    ''' </summary>
    Private Sub WriteSection(section As Section)
        currentSection = section

        If Me.mode = Modes.Document Then ReportProgress()

        If TypeOf section Is IDeferredProduction Then
            Dim ds As IDeferredProduction = CType(section, IDeferredProduction)
            AddHandler ds.FillStatusChanged, AddressOf FillContentStatusChangedHandler
            ds.FillContent()
            RemoveHandler ds.FillStatusChanged, AddressOf FillContentStatusChangedHandler
        End If

        SetOrienation(section)
        If MustAddPageBreakBefore(section) Then idocument.Add(New AreaBreak(AreaBreakType.NEXT_PAGE))
        currentSection.StartPage = GetCurrentPageNumber()
        section.Sanitize(document)

        Dim total As Integer = section.Content.Elements.Count
        For ix As Integer = 0 To total - 1
            WriteElement(section.Content.Elements.Item(ix))
            ReportProgress($"{ix + 1}/{total}")
            ' Cancellation is checked after each element and leaves the section half written;
            ' CreatePdf then returns Nothing.
            If cancellationPending Then Exit Sub

        Next

        currentSection.EndPage = GetCurrentPageNumber()

        ' A section forced to an even count gets one more page when it reports an odd count, and
        ' EndPage is read again to include that page.
        If section.ForceEvenPageCount AndAlso Not section.HasEvenNumberOfPages Then
            idocument.Add(New AreaBreak(AreaBreakType.NEXT_PAGE))
            currentSection.EndPage = GetCurrentPageNumber()
        End If

    End Sub

    ''' <summary>
    ''' Progress text while a deferred section fills, such as "Loading 3/10".
    ''' </summary>
    Private Sub FillContentStatusChangedHandler(status As String, noOfActions As Integer, currentAction As Integer)
        ReportProgress($"{status} {currentAction}/{noOfActions}")
    End Sub

    ''' <summary>
    ''' The percentage is the share of sections that already have a start page: 2 of 8 gives CInt(2
    ''' / 8 * 100) = 25. A section counts only after its StartPage is set, so reports from
    ''' WriteSection's element loop include it and the report before its content is written does
    ''' not.
    ''' </summary>
    Private Sub ReportProgress(Optional message As String = "")
        Dim currentSectionIndex As Integer = document.Sections.Where(Function(s) s.StartPage > 0).Count
        Dim percentComplete = CInt(currentSectionIndex / document.Sections.Count * 100)

        RaiseEvent ProgressChanged(percentComplete, currentSection.Title & " " & message)

    End Sub

    ''' <summary>
    ''' Never below 1, so TOC entries and start pages read before any page has started still name
    ''' page 1.
    ''' </summary>
    Private Function GetCurrentPageNumber() As Integer
        Return Math.Max(1, currentPageNumber)
    End Function

    ''' <summary>
    ''' A section starts on a new page only when the section before it in ContentSections exists and
    ''' has elements, it has elements itself, and it is not a PDF-page section. The first section, a
    ''' section after an empty one, and an empty section continue on the current page.
    ''' currentSection is the section being added, since WriteSection sets it first.
    ''' </summary>
    Private Function MustAddPageBreakBefore(sectionToBeAdded As Section) As Boolean

        If document Is Nothing Then Return False

        Dim sectionToBeAddedIndex As Integer = document.ContentSections.IndexOf(sectionToBeAdded)
        Dim previousSection As Section = Nothing
        If sectionToBeAddedIndex > 0 Then previousSection = document.ContentSections(sectionToBeAddedIndex - 1)

        'Order is important
        If previousSection Is Nothing Then Return False
        If previousSection.Content.Elements.Any = False Then Return False
        If sectionToBeAdded.Content.Elements.Any = False Then Return False
        If currentSection.IsPDFPage Then Return False
        If previousSection.Orientation <> sectionToBeAdded.Orientation Then Return True

        Return True

    End Function

    ''' <summary>
    ''' Every section is A4, turned to landscape when asked; the size applies to pages started after
    ''' this call.
    ''' </summary>
    Private Sub SetOrienation(section As Section)
        Dim pageSize As PageSize = PageSize.A4

        If section.Orientation = Section.PageOrientations.Landscape Then pageSize = pageSize.Rotate

        idocument.GetPdfDocument.SetDefaultPageSize(pageSize)
    End Sub

    ''' <summary>
    ''' Converts one model element and adds it to the layout flow; elements that convert to Nothing,
    ''' such as bookmarks, add nothing.
    ''' </summary>
    Private Sub WriteElement(element As Element)

        If TypeOf element Is PDFPage Then
            ' FitToPage, FitWidth and ShrinkToFit set the page inside this section's page, in the flow.
            Select Case CType(element, PDFPage).SizeMode
                Case Global.VelmeMex.Documents.PDFPage.SizeModes.FitToPage, Global.VelmeMex.Documents.PDFPage.SizeModes.FitWidth, Global.VelmeMex.Documents.PDFPage.SizeModes.ShrinkToFit
                    idocument.Add(PDFContentToImage(CType(element, PDFPage)))
                    Exit Sub
            End Select
            ' Other size modes copy the source's first page into the output as a page of its own,
            ' after the pages so far. The counter is raised here for that copied page.
            currentPageNumber += 1
            Dim pdfPage As PDFPage = CType(element, PDFPage)
            Dim srcDoc As New PdfDocument(New PdfReader(CType(element, PDFPage).Filepath))
            srcDoc.CopyPagesTo(1, 1, Me.pdfDoc)
            srcDoc.Close()
            Exit Sub
        End If

        ' Only block elements, images and area breaks reach the document; any other result is
        ' dropped.
        Dim iElement As IAbstractElement = ToITextAbstractElement(element)

        If TypeOf iElement Is IBlockElement Then
            idocument.Add(CType(iElement, IBlockElement))
        ElseIf TypeOf iElement Is iText.Layout.Element.Image Then
            idocument.Add(CType(iElement, iText.Layout.Element.Image))
        ElseIf TypeOf iElement Is AreaBreak Then
            idocument.Add(CType(iElement, AreaBreak))
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the model type. A bookmark yields no element; in the main pass of a document
    ''' with a TOC, it only adds a level-3 entry for the current page. Unknown types also give
    ''' Nothing, and cellContainer is passed on only for paragraphs.
    ''' </summary>
    Friend Function ToITextAbstractElement(element As Element, Optional cellContainer As Table.Cell = Nothing) As IAbstractElement

        If TypeOf element Is Paragraph Then
            Return ToIParagraph(element, cellContainer)

        ElseIf TypeOf element Is Table Then
            Return ToITable(element)

        ElseIf TypeOf element Is Image Then
            Return ToIImage(element)

        ElseIf TypeOf element Is PageBreak Then
            Return New AreaBreak(AreaBreakType.NEXT_PAGE)

        ElseIf TypeOf element Is Bookmark Then
            If MustAddTocEntry(Style.StyleType.Heading2) Then AddTocEntry(CType(element, Bookmark).Title, 3)
            Return Nothing
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the paragraph from its style, then, inside a table cell, lets the cell's alignments
    ''' win and zeroes the top margin. Rotated text gets an explicit width, which becomes its length
    ''' once rotated: HeightForVerticalText cm when set, else 0.45 cm per spanned row, so RowSpan 4
    ''' gives 1.8 cm ≈ 51 pt.
    ''' </summary>
    Private Function ToIParagraph(element As Element, Optional cellContainer As Table.Cell = Nothing) As iText.Layout.Element.Paragraph
        Dim paragraph As iText.Layout.Element.Paragraph = Me.ToIParagraph(CType(element, Paragraph))

        If cellContainer Is Nothing Then
        Else
            paragraph.SetHorizontalAlignment(ToIHorAlignment(cellContainer.HorizontalAlignment))
            paragraph.SetVerticalAlignment(ToIVerAlignment(cellContainer.VerticalAlignment))
            paragraph.SetTextAlignment(ToITextAlignment(cellContainer.HorizontalAlignment))
            paragraph.SetMarginTop(0)
            Dim textRotationAngleRad As Double = cellContainer.GetTextRotationAngleRad
            If textRotationAngleRad > 0 Then
                paragraph.SetRotationAngle(textRotationAngleRad)

                If cellContainer.HeightForVerticalText.HasValue Then
                    paragraph.SetWidth(cmToPoints(cellContainer.HeightForVerticalText))
                Else
                    paragraph.SetWidth(cmToPoints(cellContainer.RowSpan * 0.45))
                End If

            End If
        End If

        Return paragraph

    End Function

    ''' <summary>
    ''' Turns a model paragraph into an iText paragraph and, as a side effect, collects TOC entries
    ''' for headings. A paragraph without a style gets the Plain style written back into it; ToIText
    ''' relies on this when it reads paragraph.Style to size subscripts.
    ''' </summary>
    Friend Function ToIParagraph(paragraph As Paragraph) As iText.Layout.Element.Paragraph
        Dim style As Style = paragraph.Style
        If style Is Nothing Then style = document.GetStyle(Style.StyleType.Plain)
        paragraph.Style = style

        If MustAddTocEntry(style.Type) Then AddTocEntry(paragraph.Text, style.Type)

        'TOC row Tab markers
        Dim iParagraph As New iText.Layout.Element.Paragraph()
        If TypeOf paragraph Is TocEntry Then
            Dim toc As TocEntry = CType(paragraph, TocEntry)
            Dim tabStops As New List(Of iText.Layout.Element.TabStop)
            ' TOC rows get a right-aligned tab stop at 580 pt with a dotted leader, where the page
            ' number lands. They are indented 1 cm per nest level above 2, so level 3 gets 1 cm
            ' and levels 1 and 2 get none.
            tabStops.Add(New iText.Layout.Element.TabStop(580, TabAlignment.RIGHT, New DottedLine))
            Dim nestLevel As Integer = Math.Max(0, toc.NestLevel - 2)
            iParagraph.SetMarginLeft(cmToPoints(nestLevel))
            iParagraph.AddTabStops(tabStops)
        End If

        ' Blank text still yields a line break, so the paragraph keeps a line's height.
        If String.IsNullOrWhiteSpace(paragraph.Text) Then
            iParagraph.Add(Environment.NewLine)
        Else
            ' Formatted text is split into parts, each becoming a Text run or a symbol image.
            Dim iTextParts As List(Of iText.Layout.Element.ILeafElement) = (From p In TextPart.FromFormattedText(paragraph.Text) Select ToIText(p, paragraph)).ToList
            iTextParts.ForEach(Sub(i) iParagraph.Add(i))
        End If

        If TypeOf paragraph Is TocEntry Then
            Dim toc As TocEntry = CType(paragraph, TocEntry)
            ' The page number goes after the tab, and the whole row links to a named destination
            ' equal to the entry's title.
            iParagraph.Add(New Tab()).Add(toc.PageNumber.ToString()).SetAction(PdfAction.CreateGoTo(toc.Title))
        End If

        iParagraph.SetMarginTop(cmToPoints(style.SpaceBefore))
        ' Bottom margin is SpaceAfter plus a quarter of the font size: 0.2 cm and 12 pt give 5.67
        ' + 3 = 8.67 pt.
        iParagraph.SetMarginBottom(cmToPoints(style.SpaceAfter) + style.FontSize * BELOW_BASELINE_FACTOR)
        iParagraph.SetMultipliedLeading(paragraph.LineSpacing)
        iParagraph.SetFontSize(style.FontSize)
        ' FontHeight scales the style's size: 10 pt at 1.5 becomes 15 pt.
        If paragraph.FontHeight <> 1 Then iParagraph.SetFontSize(style.FontSize * paragraph.FontHeight)
        If paragraph.TextAlpha <> 1 Then iParagraph.SetOpacity(paragraph.TextAlpha)

        If paragraph.OverrideStyleHorizontalAlignment <> Style.HorizontalAlignments.Undefined Then
            iParagraph.SetTextAlignment(ToITextAlignment(paragraph.OverrideStyleHorizontalAlignment))
            iParagraph.SetHorizontalAlignment(ToIHorAlignment(paragraph.OverrideStyleHorizontalAlignment))
        Else
            iParagraph.SetTextAlignment(ToITextAlignment(style.HorizontalAlignment))
            iParagraph.SetHorizontalAlignment(ToIHorAlignment(style.HorizontalAlignment))
        End If
        ' Only a font name containing "Times" changes the font; others keep the default set in
        ' Initialize.
        If style.FontName.Contains("Times") Then iParagraph.SetFont(iTextResource.TimesFont)
        If style.Bold Then iParagraph.SetBold()
        If style.Italic Then iParagraph.SetItalic()
        If style.Underline Then iParagraph.SetUnderline()
        If style.IndentRight > 0 Then iParagraph.SetMarginRight(cmToPoints(style.IndentRight))
        ' Indents apply only when positive, and a positive left indent replaces the TOC nest
        ' margin set earlier.
        If style.IndentLeft > 0 Then iParagraph.SetMarginLeft(cmToPoints(style.IndentLeft))
        iParagraph.SetFontColor(ToIColor(style.ForeColor))

        Return iParagraph

    End Function

    ''' <summary>
    ''' True only in the main pass of a document with a TOC and for the three heading types, so the
    ''' Toc and Cover passes never add entries while rendering.
    ''' </summary>
    Private Function MustAddTocEntry(Optional styleType As Style.StyleType = Style.StyleType.Heading2) As Boolean
        If mode <> Modes.Document Then Return False 'Recursive call not desired
        If document.TOC Is Nothing Then Return False 'No TOC means no need for toc entry
        Return {Style.StyleType.Heading1, Style.StyleType.Heading2, Style.StyleType.Heading3}.Contains(styleType)
    End Function

    ''' <summary>
    ''' Records a TOC entry for the page current now, before the heading has been laid out. Blank
    ''' titles are skipped, line breaks are removed, and an entry with the same title and page is
    ''' not added twice. Callers pass the style type as the nest level, so GetTocEntryStyle must
    ''' find it among 1, 2 and 3.
    ''' </summary>
    Private Sub AddTocEntry(title As String, nestLevel As Integer)
        Dim pageNumber As Integer = Me.GetCurrentPageNumber()

        If String.IsNullOrWhiteSpace(title) Then Exit Sub
        title = title.Replace(System.Environment.NewLine, String.Empty)
        Dim exists As Boolean = Me.document.TOC.Content.Elements.OfType(Of TocEntry).Any(Function(t) t.Title = title AndAlso t.PageNumber = pageNumber)
        If exists Then Exit Sub
        Dim toc As New TocEntry(currentSection, nestLevel, title, pageNumber, Me.GetTocEntryStyle(nestLevel))
        Me.document.TOC.Content.Add(toc)
    End Sub

    ''' <summary>
    ''' Levels 1–3 map to the three TOC entry styles; any other level throws KeyNotFoundException.
    ''' </summary>
    Private Function GetTocEntryStyle(level As Integer) As Style
        Dim d As New Dictionary(Of Integer, Style)
        d.Add(1, document.GetStyle(Style.StyleType.TocEntryLevel1))
        d.Add(2, document.GetStyle(Style.StyleType.TocEntryLevel2))
        d.Add(3, document.GetStyle(Style.StyleType.TocEntryLevel3))

        Return d(level)
    End Function

    ''' <summary>
    ''' Special-character parts become small images; other parts become Text runs with bold, italic
    ''' and underline as marked. Subscript uses 70% of the paragraph style's size, lowered 2 pt: 10
    ''' pt becomes 7 pt.
    ''' </summary>
    Private Function ToIText(part As TextPart, paragraph As Paragraph) As ILeafElement

        If part.Formattings.Contains(TextPart.Formatting.SpecialChar) Then Return GetSpecialCharImage(part.Text)

        Dim textElement As New iText.Layout.Element.Text(part.Text)
        If part.Formattings.Contains(TextPart.Formatting.Bold) Then textElement.SetBold()
        If part.Formattings.Contains(TextPart.Formatting.Italic) Then textElement.SetItalic()
        If part.Formattings.Contains(TextPart.Formatting.Underline) Then textElement.SetUnderline()
        If part.Formattings.Contains(TextPart.Formatting.Subscript) Then
            textElement.SetFontSize(paragraph.Style.FontSize * 0.7)
            textElement.SetTextRise(-2)
        End If
        If paragraph.OverrideStyleHorizontalAlignment <> Style.HorizontalAlignments.Undefined Then textElement.SetHorizontalAlignment(ToIHorAlignment(paragraph.OverrideStyleHorizontalAlignment))

        Return textElement

    End Function

    ''' <summary>
    ''' The part text is an integer code cast to Symbol and looked up in the image map. Non-numeric
    ''' text throws FormatException, and an unmapped symbol throws KeyNotFoundException. The image
    ''' is 0.3 cm (≈8.5 pt) wide.
    ''' </summary>
    Private Function GetSpecialCharImage(text As String) As iText.Layout.Element.[Image]
        Dim character As Symbol = CType(Int32.Parse(text), Symbol)
        Dim imageMap = SpecialCharacter.GetImagesDictionary
        Dim path As String = imageMap(character)
        Dim widthCm As Single = 0.3
        Return GetEmbeddedImage(path, widthCm)
    End Function

    ''' <summary>
    ''' Column widths go from cm to points. Cells are added row by row, and iText wraps them into
    ''' rows by column count, so the spans in each model row must match the column count for rows to
    ''' line up.
    ''' </summary>
    Friend Function ToITable(table As Table) As iText.Layout.Element.Table
        If table.WordStyleBorders Then table.FixDoubleBorders()
        Dim itable As New iText.Layout.Element.Table(table.ColumnWidths.Select(Function(w) cmToPoints(w)).ToArray)
        SetFormatting(table, itable)

        For Each row As Table.Row In table.Rows
            For Each cell As Table.Cell In row.Cells
                Dim icell As iText.Layout.Element.Cell = Me.ToICell(cell)
                itable.AddCell(icell)
            Next
        Next

        Return itable

    End Function

    ''' <summary>
    ''' An image is aligned as the cell, a PDF page is drawn as a scaled image, and anything else is
    ''' converted with the cell passed so paragraphs take its alignment. A missing image file leaves
    ''' the cell empty. The row's minimum height is used as given, but a fixed height is applied at
    ''' 80%: 2 cm becomes 1.6 cm ≈ 45.4 pt.
    ''' </summary>
    Private Function ToICell(cell As Table.Cell) As iText.Layout.Element.Cell

        Dim icell As New iText.Layout.Element.Cell(cell.RowSpan, cell.ColumnSpan)

        SetFormatting(cell, icell)

        If TypeOf cell.Content Is Image Then
            Dim iImage As iText.Layout.Element.Image = ToIImage(CType(cell.Content, Image))
            If iImage IsNot Nothing Then
                iImage.SetHorizontalAlignment(ToIHorAlignment(cell.HorizontalAlignment))
                icell.Add(iImage)
            End If

        ElseIf TypeOf cell.Content Is PDFPage Then
            icell.Add(Me.PDFContentToImage(CType(cell.Content, PDFPage)))

        Else
            icell.Add(CType(ToITextAbstractElement(cell.Content, cell), IBlockElement))

        End If

        If cell.Row.MinimumHeight > 0 Then icell.SetMinHeight(cmToPoints(cell.Row.MinimumHeight))
        If cell.FixedHeight > 0 Then icell.SetHeight(cmToPoints(cell.FixedHeight * 0.8))

        Return icell

    End Function

    ''' <summary>
    ''' Picks the source in order: a path ending in jpg, then png (compared in lower case, so .jpeg
    ''' does not match), then the in-memory bitmap saved as PNG, else a blank 16×16 bitmap. A jpg or
    ''' png path whose file does not exist returns Nothing. Width -1 keeps the natural size.
    ''' </summary>
    Private Function ToIImage(image As Image) As iText.Layout.Element.[Image]
        Dim imageData As ImageData = Nothing

        If image.URL.ToLowerInvariant.EndsWith("jpg") Then
            If System.IO.File.Exists(image.URL) = False Then Return Nothing
            imageData = ImageDataFactory.CreateJpeg(New Uri(image.URL))
        ElseIf image.URL.ToLowerInvariant.EndsWith("png") Then
            If System.IO.File.Exists(image.URL) = False Then Return Nothing
            imageData = ImageDataFactory.CreatePng(New Uri(image.URL))
        ElseIf image.bg IsNot Nothing Then
            Dim bytes() As Byte
            Using ms = New System.IO.MemoryStream
                image.bg.Save(ms, ImageFormat.Png)
                bytes = ms.ToArray
            End Using
            imageData = ImageDataFactory.Create(bytes)
        Else
            Using bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(16, 16)
                Using ms = New System.IO.MemoryStream
                    bmp.Save(ms, ImageFormat.Png)
                    imageData = ImageDataFactory.Create(ms.ToArray)
                End Using
            End Using
        End If

        Dim iImage = New iText.Layout.Element.Image(imageData)
        iImage.SetHorizontalAlignment(ToIHorAlignment(image.HorizontalAlignment))
        If image.Width > -1 Then iImage.SetWidth(cmToPoints(image.Width))

        Return iImage

    End Function

    Private Function ToIHorAlignment(alignment As Style.HorizontalAlignments) As iText.Layout.Properties.HorizontalAlignment?
        ' Justified and Undefined have no block equivalent here, so they centre the block.
        ' Text alignment keeps JUSTIFIED. DoNotSet sets no alignment, as in the RTF converter.
        If alignment = Style.HorizontalAlignments.DoNotSet Then Return Nothing
        Dim d As New Dictionary(Of Style.HorizontalAlignments, iText.Layout.Properties.HorizontalAlignment) From {
            {Style.HorizontalAlignments.Center, iText.Layout.Properties.HorizontalAlignment.CENTER},
            {Style.HorizontalAlignments.Left, iText.Layout.Properties.HorizontalAlignment.LEFT},
            {Style.HorizontalAlignments.Undefined, iText.Layout.Properties.HorizontalAlignment.CENTER},
            {Style.HorizontalAlignments.Right, iText.Layout.Properties.HorizontalAlignment.RIGHT},
            {Style.HorizontalAlignments.Justified, iText.Layout.Properties.HorizontalAlignment.CENTER}
        }
        Return d(alignment)
    End Function

    ''' <summary>
    ''' Only Top, Middle and Bottom are mapped; any other value throws KeyNotFoundException.
    ''' </summary>
    Private Function ToIVerAlignment(alignment As Style.VerticalAlignments) As iText.Layout.Properties.VerticalAlignment
        Dim d As New Dictionary(Of Style.VerticalAlignments, iText.Layout.Properties.VerticalAlignment) From {
            {Style.VerticalAlignments.Top, iText.Layout.Properties.VerticalAlignment.TOP},
            {Style.VerticalAlignments.Middle, iText.Layout.Properties.VerticalAlignment.MIDDLE},
            {Style.VerticalAlignments.Bottom, iText.Layout.Properties.VerticalAlignment.BOTTOM}
        }
        Return d(alignment)
    End Function

    Private Function ToITextAlignment(alignment As Style.HorizontalAlignments) As iText.Layout.Properties.TextAlignment?
        If alignment = Style.HorizontalAlignments.DoNotSet Then Return Nothing
        Dim d As New Dictionary(Of Style.HorizontalAlignments, iText.Layout.Properties.TextAlignment) From {
            {Style.HorizontalAlignments.Center, iText.Layout.Properties.TextAlignment.CENTER},
            {Style.HorizontalAlignments.Left, iText.Layout.Properties.TextAlignment.LEFT},
            {Style.HorizontalAlignments.Undefined, iText.Layout.Properties.TextAlignment.CENTER},
            {Style.HorizontalAlignments.Right, iText.Layout.Properties.TextAlignment.RIGHT},
            {Style.HorizontalAlignments.Justified, iText.Layout.Properties.TextAlignment.JUSTIFIED}
        }
        Return d(alignment)
    End Function

    Private Function ToIColor(color As System.Drawing.Color) As iText.Kernel.Colors.Color
        Return New DeviceRgb(color)
    End Function

    Private Sub SetFormatting(table As Table, itable As iText.Layout.Element.Table)
        itable.SetKeepTogether(table.KeepTogether)
        itable.SetHorizontalAlignment(ToIHorAlignment(table.Alignment))
    End Sub

    Private Sub SetFormatting(cell As Table.Cell, icell As iText.Layout.Element.Cell)
        SetPadding(cell, icell)
        SetBorder(cell, icell)
        icell.SetBackgroundColor(ToIColor(cell.BackColor))
        icell.SetHorizontalAlignment(ToIHorAlignment(cell.HorizontalAlignment))
        icell.SetVerticalAlignment(ToIVerAlignment(cell.VerticalAlignment))
    End Sub

    Private Sub SetPadding(cell As Table.Cell, icell As iText.Layout.Element.Cell)
        icell.SetPaddingBottom(cmToPoints(cell.PaddingBottom))
        icell.SetPaddingTop(cmToPoints(cell.PaddingTop))
        icell.SetPaddingLeft(cmToPoints(cell.PaddingLeft))
        icell.SetPaddingRight(cmToPoints(cell.PaddingRight))
    End Sub

    Private Sub SetBorder(cell As Table.Cell, icell As iText.Layout.Element.Cell)
        icell.SetBorderBottom(GetBorder(cell.BorderBottom))
        icell.SetBorderTop(GetBorder(cell.BorderTop))
        icell.SetBorderLeft(GetBorder(cell.BorderLeft))
        icell.SetBorderRight(GetBorder(cell.BorderRight))
    End Sub

    ''' <summary>
    ''' Widths under 0.001 cm count as no border; 0.05 cm gives a 1.42 pt solid line.
    ''' </summary>
    Private Shared Function GetBorder(width_cm As Single) As Border
        If width_cm < 0.001 Then Return iText.Layout.Borders.Border.NO_BORDER
        Return New SolidBorder(cmToPoints(width_cm))
    End Function

    ''' <summary>
    ''' 72 points per inch over 2.54 cm per inch: 1 cm ≈ 28.35 pt, and A4's 21 cm ≈ 595.3 pt.
    ''' </summary>
    Public Shared Function cmToPoints(centimeters As Single) As Single
        Return centimeters * 72 / 2.54
    End Function

    ''' <summary>
    ''' Reads the bytes from a resource embedded in this assembly and sets only the width, so the
    ''' height follows the aspect ratio.
    ''' </summary>
    Private Shared Function GetEmbeddedImage(imageName As String, width_cm As Single) As iText.Layout.Element.[Image]
        Dim bytes() As Byte = Resources.GetEmbeddedResource(System.Reflection.Assembly.GetExecutingAssembly(), imageName)
        Dim imageData As ImageData = ImageDataFactory.Create(bytes)
        Dim iImage As New iText.Layout.Element.[Image](imageData)
        iImage.SetWidth(cmToPoints(width_cm))
        Return iImage
    End Function

    ''' <summary>
    ''' Copies the file's first page as a form XObject belonging to this converter's pdfDoc, so the
    ''' source can be closed afterwards. Fit modes scale against the section's net area; other modes
    ''' fit RectangleToFit. Scaling happens before rotation, hence the axis swap for turned pages.
    ''' </summary>
    Private Function PDFContentToImage(pdfPage As PDFPage) As iText.Layout.Element.Image

        Dim pdfFile As PdfDocument = New PdfDocument(New PdfReader(pdfPage.Filepath))
        Dim page As iText.Kernel.Pdf.PdfPage = pdfFile.GetPage(1)

        Dim formXObject As PdfFormXObject = page.CopyAsFormXObject(Me.pdfDoc)
        Dim image As iText.Layout.Element.Image = New iText.Layout.Element.Image(formXObject)
        Select Case pdfPage.SizeMode
            Case Global.VelmeMex.Documents.PDFPage.SizeModes.FitToPage, Global.VelmeMex.Documents.PDFPage.SizeModes.FitWidth, Global.VelmeMex.Documents.PDFPage.SizeModes.ShrinkToFit
                ' The section's net area in the page's own axes: a page turned by 90 degrees has its
                ' height across the sheet.
                Dim netWidth As Single = cmToPoints(currentSection.PageNetWidth)
                Dim netHeight As Single = cmToPoints(currentSection.PageHeight - currentSection.MarginTop - currentSection.MarginBottom)
                ' Example: a portrait section 17 cm net wide and 25.7 cm net high, with Rotation
                ' 90, gives fitWidth 25.7 cm and fitHeight 17 cm, so once turned the image spans
                ' the sheet's width.
                Dim turned As Boolean = CInt(pdfPage.Rotation) Mod 180 <> 0
                Dim fitWidth As Single = If(turned, netHeight, netWidth), fitHeight As Single = If(turned, netWidth, netHeight)
                Dim pageSize = page.GetPageSize()
                Select Case pdfPage.SizeMode
                    Case Global.VelmeMex.Documents.PDFPage.SizeModes.FitToPage
                        image.ScaleToFit(fitWidth, fitHeight)
                    Case Global.VelmeMex.Documents.PDFPage.SizeModes.FitWidth
                        ' FitWidth leaves the other axis unbounded, so the fitted side matches the
                        ' net width on the sheet, growing or shrinking the page.
                        If turned Then image.ScaleToFit(Single.MaxValue, fitHeight) Else image.ScaleToFit(fitWidth, Single.MaxValue)
                    Case Global.VelmeMex.Documents.PDFPage.SizeModes.ShrinkToFit
                        ' ShrinkToFit scales only when the source page is larger than the area on
                        ' either side; smaller pages keep their size.
                        If pageSize.GetWidth() > fitWidth OrElse pageSize.GetHeight() > fitHeight Then image.ScaleToFit(fitWidth, fitHeight)
                End Select
            Case Else
                image.ScaleToFit(cmToPoints(pdfPage.RectangleToFit.Width), cmToPoints(pdfPage.RectangleToFit.Height))
        End Select
        ' Rotation is stored in degrees on the model; iText takes radians.
        image.SetRotationAngle(CSng(DToR(pdfPage.Rotation)))
        image.SetPadding(0)
        image.SetHorizontalAlignment(HorizontalAlignment.CENTER)
        pdfFile.Close()

        Return image

    End Function
    ''' <summary>
    ''' 90 degrees gives π/2 ≈ 1.5708.
    ''' </summary>
    Public Shared Function DToR(nDegrees As Double) As Double
        Return (nDegrees * Math.PI / 180)
    End Function

    ''' <summary>
    ''' Records the page just started and applies the current section's margins to it; before any
    ''' section is set, only the number is recorded.
    ''' </summary>
    Public Sub OnPageStarted(page As iText.Kernel.Pdf.PdfPage)
        Me.currentPageNumber = Me.pdfDoc.GetPageNumber(page)
        If Me.currentSection Is Nothing Then Exit Sub
        PDFConverter.SetMargins(Me.currentSection, Me.idocument)
    End Sub

    ''' <summary>
    ''' Every finished page is stamped with the watermark.
    ''' </summary>
    Public Sub OnPageEnded(page As iText.Kernel.Pdf.PdfPage)
        AddWatermark(page)
    End Sub

    ''' <summary>
    ''' Draws the watermark at the page centre in 50 pt bold at 30% opacity, rotated 2π/7 (≈51.4°),
    ''' in a red converted to CMYK, on a canvas closed right after.
    ''' </summary>
    Private Sub AddWatermark(page As iText.Kernel.Pdf.PdfPage)
        Dim pageSize As iText.Kernel.Geom.Rectangle = page.GetPageSize()

        'Initialize watermark
        Dim paragraph As iText.Layout.Element.Paragraph = (New iText.Layout.Element.Paragraph(watermark)).SetFontColor(iText.Kernel.Colors.Color.ConvertRgbToCmyk(New DeviceRgb(193, 0, 12))).SetFont(iTextResource.GetDefaultFont).SetRotationAngle(2 * Math.PI / 7).SetBold().SetOpacity(0.3).SetFontSize(50)
        'Initialize canvas
        Dim canvas As iText.Layout.Canvas = New iText.Layout.Canvas(page, pageSize)
        'Add watermark
        canvas.ShowTextAligned(paragraph, pageSize.GetWidth() / 2, pageSize.GetHeight() / 2, TextAlignment.CENTER, VerticalAlignment.MIDDLE)
        'Close canvas
        canvas.Close()
    End Sub

    ''' <summary>
    ''' Requests cancellation; the running pass stops at its next check, and CreatePdf returns
    ''' Nothing.
    ''' </summary>
    Public Sub Cancel() Implements Cancellable.Cancel
        cancellationPending = True

    End Sub
End Class
