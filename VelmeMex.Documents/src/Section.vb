' Holds one section of a document: its content elements, page geometry in centimetres, margins and
' the header and footer elements for first, odd and even pages. Orientation alone sets the page
' width and height. PageNetWidth (width minus the left and right margins) sizes the tables built
' here, including the wrapper table GetHeader and GetFooter make from a paragraph. StartPage and
' EndPage are filled from outside; PageCount, GetPageNumbers, ContainsPageNumber and
' HasEvenNumberOfPages derive from them, and SkidPageNumbers shifts both. Copy rebuilds the
' section with copied elements, and Sanitize gives unstyled paragraphs the document's plain style.
Imports VelmeMex.TSystem

''' <summary>
''' Represents a section of a document.
''' </summary>
Public Class Section

    Private _Title As String
    Private _Content As Content
    Private _PageOrientation As PageOrientations
    Private _PaperSize As PaperSizes
    Private _SectionType As Types
    ''' <summary>
    ''' The three header slots GetHeader chooses from by page type; the Header setter fills all
    ''' three with one element.
    ''' </summary>
    Private _FirstPageHeader As Element
    Private _OddPageHeader As Element
    Private _EvenPageHeader As Element
    ''' <summary>
    ''' The three footer slots GetFooter chooses from by page type; the Footer setter fills all
    ''' three with one element.
    ''' </summary>
    Private _FirstPageFooter As Element
    Private _OddPageFooter As Element
    Private _EvenPageFooter As Element
    ''' <summary>
    ''' Default margins in centimetres; New replaces all four only when AllMargins is above zero.
    ''' </summary>
    Private _MarginTop As Single = 2 '[cm]
    Private _MarginBottom As Single = 1.6 '[cm]
    Private _MarginLeft As Single = 1.7 '[cm]
    Private _MarginRight As Single = 1.7 '[cm]
    ''' <summary>
    ''' Never set directly: New and the Orientation setter fill width and height from orientation
    ''' alone, 21 × 29.7 cm for portrait and swapped otherwise, whatever PaperSize holds.
    ''' </summary>
    Private _PageWidth As Single '[cm]
    Private _PageHeight As Single '[cm]
    Private _HeaderHeight As Single = 1.2 '[cm]
    Private _FooterHeight As Single = 1.2 '[cm]
    Private _PageNumberFormat As PageNumberFormats = PageNumberFormats.Decimal_

    ''' <summary>
    ''' Represents a section of a published document.
    ''' </summary>
    ''' <param name="AllMargins">If given, MarginTop, MarginBottom, MarginLeft and MarginRight will be set to the
    ''' same value. For setting each of them individually further below, this parameter may be omitted.</param>
    Public Sub New(Optional ByVal Title As String = "",
                   Optional ByVal PageOrientation As PageOrientations = PageOrientations.Portrait,
                   Optional ByVal PaperSize As PaperSizes = PaperSizes.A4, Optional ByVal AllMargins As Single = -1)
        _Title = Title
        _PageOrientation = PageOrientation
        _PaperSize = PaperSize
        _SectionType = Types.Normal
        _Content = New Content
        ' Any orientation other than Portrait is treated as landscape; Default, Auto and
        ' currentApp all equal Portrait and so give the portrait size.
        If PageOrientation = PageOrientations.Portrait Then
            _PageWidth = 21
            _PageHeight = 29.7
        Else
            _PageWidth = 29.7
            _PageHeight = 21
        End If
        ' The default -1, like 0 or any negative value, keeps the field defaults; AllMargins 2.5
        ' sets all four margins to 2.5 cm, so a portrait PageNetWidth becomes 21 - 2.5 - 2.5 = 16.
        If AllMargins > 0 Then
            _MarginBottom = AllMargins
            _MarginTop = AllMargins
            _MarginLeft = AllMargins
            _MarginRight = AllMargins
        End If

    End Sub

    Public Property ForceEvenPageCount As Boolean = False
    ''' <summary>
    ''' Filled by outside code; with both left at 0, PageCount is 1.
    ''' </summary>
    Public Property StartPage As Integer = 0
    Public Property EndPage As Integer = 0

    Public Enum PageOrientations
        Portrait
        Landscape
        ''' <summary>A section's default orientation, the one New gives when none is named.</summary>
        [Default] = Portrait
        ''' <summary>
        ''' Left to the program: sections size their tables to the page's net width, so nothing
        ''' chooses after them; the default orientation.
        ''' </summary>
        Auto = [Default]
        ''' <summary>The current program's report orientation: its default, no setting changes it.</summary>
        currentApp = [Default]
    End Enum

    Public Enum PageNumberFormats
        Decimal_ = 1
        LowercaseRoman = 2
    End Enum

    Public Enum PaperSizes
        A1 = 1
        A2 = 2
        A3 = 3
        A4 = 4
        A5 = 5
        A6 = 6
        ''' <summary>A section's default paper size, the one New gives when none is named.</summary>
        [Default] = A4
    End Enum

    Public Enum Types
        Normal = 1
        Cover
        TOC
    End Enum


    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property
    Public Property Orientation() As PageOrientations
        Get
            Return _PageOrientation
        End Get
        Set(ByVal value As PageOrientations)
            _PageOrientation = value
            ' Recomputes the page size so that PageWidth, PageHeight and PageNetWidth follow a
            ' changed orientation.
            If _PageOrientation = PageOrientations.Portrait Then
                _PageWidth = 21
                _PageHeight = 29.7
            Else
                _PageWidth = 29.7
                _PageHeight = 21
            End If
        End Set
    End Property
    Public Property PaperSize() As PaperSizes
        Get
            Return _PaperSize
        End Get
        Set(ByVal Value As PaperSizes)
            _PaperSize = Value
        End Set
    End Property
    Public Property SectionType() As Types
        Get
            Return _SectionType
        End Get
        Set(ByVal Value As Types)
            _SectionType = Value
        End Set
    End Property
    Public WriteOnly Property Header() As Element
        Set(ByVal value As Element)
            ' All three slots receive the same instance. Set a per-page property afterwards to
            ' give one page type a different element.
            _FirstPageHeader = value
            _OddPageHeader = value
            _EvenPageHeader = value
        End Set
    End Property
    Public WriteOnly Property Footer() As Element
        Set(ByVal value As Element)
            _FirstPageFooter = value
            _OddPageFooter = value
            _EvenPageFooter = value
        End Set
    End Property
    Public Property FirstPageHeader() As Element
        Get
            Return _FirstPageHeader
        End Get
        Set(ByVal value As Element)
            _FirstPageHeader = value
        End Set
    End Property
    Public Property FirstPageFooter() As Element
        Get
            Return _FirstPageFooter
        End Get
        Set(ByVal Value As Element)
            _FirstPageFooter = Value
        End Set
    End Property
    Public Property OddPageHeader() As Element
        Get
            Return _OddPageHeader
        End Get
        Set(ByVal Value As Element)
            _OddPageHeader = Value
        End Set
    End Property
    Public Property OddPageFooter() As Element
        Get
            Return _OddPageFooter
        End Get
        Set(ByVal Value As Element)
            _OddPageFooter = Value
        End Set
    End Property
    Public Property EvenPageHeader() As Element
        Get
            Return _EvenPageHeader
        End Get
        Set(ByVal Value As Element)
            _EvenPageHeader = Value
        End Set
    End Property
    Public Property EvenPageFooter() As Element
        Get
            Return _EvenPageFooter
        End Get
        Set(ByVal Value As Element)
            _EvenPageFooter = Value
        End Set
    End Property


    Public Property MarginTop() As Single
        Get
            Return _MarginTop
        End Get
        Set(ByVal Value As Single)
            _MarginTop = Value
        End Set
    End Property
    Public Property MarginBottom() As Single
        Get
            Return _MarginBottom
        End Get
        Set(ByVal Value As Single)
            _MarginBottom = Value
        End Set
    End Property
    Public WriteOnly Property Margin As Single
        Set(ByVal value As Single)
            ' Sets all four margins at once, like AllMargins in New, but it applies zero and
            ' negative values too.
            _MarginBottom = value
            _MarginTop = value
            _MarginLeft = value
            _MarginRight = value
        End Set
    End Property
    Public Property MarginLeft() As Single
        Get
            Return _MarginLeft
        End Get
        Set(ByVal Value As Single)
            _MarginLeft = Value
        End Set
    End Property
    Public Property MarginRight() As Single
        Get
            Return _MarginRight
        End Get
        Set(ByVal Value As Single)
            _MarginRight = Value
        End Set
    End Property

    Public Property FooterHeight() As Single
        Get
            Return _FooterHeight
        End Get
        Set(ByVal Value As Single)
            _FooterHeight = Value
        End Set
    End Property

    Public Property PageNumberFormat() As PageNumberFormats
        Get
            Return _PageNumberFormat
        End Get
        Set(ByVal Value As PageNumberFormats)
            _PageNumberFormat = Value
        End Set
    End Property

    Public Property HeaderHeight() As Single
        Get
            Return _HeaderHeight
        End Get
        Set(ByVal Value As Single)
            _HeaderHeight = Value
        End Set
    End Property
    Public ReadOnly Property Content() As Content
        Get
            Return _Content
        End Get
    End Property
    Public ReadOnly Property PageWidth() As Single
        Get
            Return _PageWidth
        End Get
    End Property
    Public ReadOnly Property PageHeight() As Single
        Get
            Return _PageHeight
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return _Title

    End Function
    Public ReadOnly Property PageNetWidth As Single
        Get
            ' With the defaults in portrait this is 21 - 1.7 - 1.7 = 17.6 cm; in landscape it is
            ' 29.7 - 3.4 = 26.3 cm.
            Return Me._PageWidth - Me._MarginLeft - Me._MarginRight
        End Get
    End Property

    Public Overridable ReadOnly Property PageCount() As Integer
        Get
            ' Counts inclusively: StartPage 5 and EndPage 8 give 4.
            Return EndPage - StartPage + 1
        End Get
    End Property

    Public ReadOnly Property CountPageBreaks() As Integer
        Get
            Dim ic As Integer = 0
            ' Only elements held directly in Content are counted; page breaks nested inside tables
            ' or other elements are not seen.
            For Each e As Element In Me.Content.Elements
                If TypeOf e Is PageBreak Then
                    ic += 1
                End If
            Next e
            Return ic
        End Get
    End Property

    Public Sub SkidPageNumbers(ByVal increment As Integer)
        ' Both ends move by the same amount, so PageCount is unchanged; pages 5–8 with increment 3
        ' become 8–11.
        StartPage += increment
        EndPage += increment
    End Sub

    Public ReadOnly Property HasEvenNumberOfPages() As Boolean
        Get
            ' For pages 5–8, PageCount 4 Mod 2 = 0 gives True; for a single page 1 Mod 2 gives
            ' False.
            Return (PageCount Mod 2 = 0)
        End Get
    End Property

    Public Function Copy() As Section

        ' Title, orientation and paper size go through New, which also recomputes page width and
        ' height. The margins set below then replace New's defaults.
        Dim s As Section = New Section(_Title, _PageOrientation, _PaperSize)

        ' Each top-level element is copied through its own Copy, so the new section does not share
        ' those element instances with this one.
        For Each e As Element In _Content.Elements
            s.Content.Add(e.Copy)
        Next

        ' Empty slots stay Nothing in the copy. Slots that shared one instance through Header or
        ' Footer each receive a separate copy.
        If (_FirstPageHeader IsNot Nothing) Then s.FirstPageHeader = _FirstPageHeader.Copy
        If (_OddPageHeader IsNot Nothing) Then s.OddPageHeader = _OddPageHeader.Copy
        If (_EvenPageHeader IsNot Nothing) Then s.EvenPageHeader = _EvenPageHeader.Copy
        If (_FirstPageFooter IsNot Nothing) Then s.FirstPageFooter = _FirstPageFooter.Copy
        If (_OddPageFooter IsNot Nothing) Then s.OddPageFooter = _OddPageFooter.Copy
        If (_EvenPageFooter IsNot Nothing) Then s.EvenPageFooter = _EvenPageFooter.Copy

        ' StartPage, EndPage, ForceEvenPageCount and SectionType are not transferred, so the copy
        ' keeps New's values for them.
        s.MarginBottom = _MarginBottom
        s.MarginTop = _MarginTop
        s.MarginLeft = _MarginLeft
        s.MarginRight = _MarginRight
        s.HeaderHeight = _HeaderHeight
        s.FooterHeight = _FooterHeight
        s.PageNumberFormat = _PageNumberFormat

        Return (s)

    End Function

#Region "Convenience Methods"

#Region "for project reports"

    Public Function GetHeaderTableForProjectReport(ByVal doc As Document, ByVal labels As String(),
                            ByVal ProjectTexts As String()) As Table

        ' Two columns, given as 20 and 80, spread across the net page width.
        Dim t As New Table(PageNetWidth, {20, 80})
        With t
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

            ' Label cells pass Nothing as their style while SmallLabel is the active style; value
            ' cells name the Small style themselves.
            .Cell_ActiveStyle = doc.GetStyle("SmallLabel")
            ' labels and ProjectTexts are read with the same index, so ProjectTexts needs at least
            ' as many entries as labels or the read throws. Each pair adds a label cell with the
            ' report header background and a text cell without one.
            For i As Integer = 0 To labels.Length - 1
                .AddCell(labels(i), Nothing, Document.ReportTableHeaderColor,
                         Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1,
                         0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F,
                         Table.Cell.TextOrientations.Horizontal, -1)
                .AddCell(ProjectTexts(i), doc.GetStyle("Small"), Nothing,
                         Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1,
                         0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F,
                         Table.Cell.TextOrientations.Horizontal, -1)
            Next i

            .KeepTogether = True
        End With

        Return (t)

    End Function

    ''' <summary>
    ''' Fills the four header and footer elements that can be used in a VelmeMex report with their appropriate content.
    ''' </summary>
    ''' <param name="headerImage">Image to be displayed top-right; pass an instance of Image.None if no image should be
    ''' shown. For odd pages (right-hand pages), this image will be set to the right edge, for even pages
    ''' (left-hand pages) to the left edge.</param>
    ''' <param name="footer">String to be displayed at the footer (disclaimer), e. g. "Data provided by XYZ".</param>
    ''' <param name="footerDate">String to be displayed at the footer in the center the date, e. g. the search date.
    ''' Pass String.Empty (for '""') if no text should be displayed.</param>
    ''' <param name="projectFullName">String to be displayed in header, e. g. Projekt number and street.</param>
    Public Sub InitializeHeaderFooterForProjectReport(ByVal doc As Document,
    ByVal headerImage As Image, ByVal footer As String, ByVal footerDate As String,
    ByVal projectFullName As String, ByVal pageStr As String, ByVal fromStr As String)

        ' The first page of the section gets no header, only a footer.
        Me.FirstPageHeader = Nothing
        ' The footers differ only in the Boolean after the type name: True for even pages, False
        ' for first and odd pages. Me.GetType.Name passes the runtime class name, so a subclass
        ' passes its own name.
        Me.FirstPageFooter = HeadersFooters.ReportsFooter(doc, PageNetWidth, True, pageStr, footerDate, footer,
                                                          Me.GetType.Name, False, fromStr)

        ' Headers carry the section Title; the last argument is True for even pages and False for
        ' odd pages, matching the image placement the summary describes.
        Me.EvenPageHeader = HeadersFooters.ReportsHeader(doc, PageNetWidth, headerImage, Me.Title,
                                                         projectFullName, True)
        Me.EvenPageFooter = HeadersFooters.ReportsFooter(doc, PageNetWidth, True, pageStr, footerDate, footer,
                                                         Me.GetType.Name, True, fromStr)
        Me.OddPageHeader = HeadersFooters.ReportsHeader(doc, PageNetWidth, headerImage, Me.Title,
                                                        projectFullName, False)
        Me.OddPageFooter = HeadersFooters.ReportsFooter(doc, PageNetWidth, True, pageStr, footerDate, footer,
                                                        Me.GetType.Name, False, fromStr)

    End Sub

#End Region

#End Region


#Region "Styles"

    ''' <summary>
    ''' Sets the plain style to every paragraph, also inside table cells, that does not have a style.
    ''' </summary>
    Public Sub Sanitize(ByVal document As Document)
        SetStyleToParagraphsThatDoNotHaveAny(document)
    End Sub

    Private Sub SetStyleToParagraphsThatDoNotHaveAny(ByVal document As Document)

        ' Collects paragraphs held directly in Content, together with paragraphs that form a
        ' cell's content in a top-level table. Paragraphs in nested tables or other containers are
        ' not reached.
        Dim paragraphsWithoutStyle As List(Of Paragraph) = (From p As Paragraph In
            (From t As Table In Me.Content.Elements.OfType(Of Table)()
             From c As Table.Cell In t.Cells
             Select c.Content).OfType(Of Paragraph)().Concat(Me.Content.Elements.OfType(Of Paragraph)())
            Where p.Style Is Nothing).ToList
        ' The query is turned into a list before any style changes, so setting Style does not
        ' alter the Where filter while it is still being evaluated.
        paragraphsWithoutStyle.ForEach(
            Sub(p As Paragraph) p.Style = document.PlainStyle)

    End Sub

    Public ReadOnly Property IsPDFPage As Boolean
        Get
            ' Bookmarks are ignored. The result is True only when every other element's exact
            ' runtime type is PDFPage, so a subclass of PDFPage, any other element type, or
            ' content with nothing but bookmarks gives False.
            Dim bookmarks As IEnumerable(Of Bookmark) = Me.Content.Elements.OfType(Of Bookmark)()
            Dim nonBookmarkElements As IEnumerable(Of Element) = Me.Content.Elements.Except(bookmarks)
            Dim elementTypes As List(Of Type) = (From e As Element In nonBookmarkElements
                                                 Select t = e.GetType()).Distinct().ToList()
            Return ((elementTypes.Count = 1 AndAlso elementTypes.First Is GetType(PDFPage)))
        End Get
    End Property

    Friend Function GetHeader(ByVal pageType As iText7.PageType) As Table
        ' Maps the three page types to their header slots. Any other pageType value raises
        ' KeyNotFoundException, and an empty slot hands Nothing to ToTable.
        Dim headerAssignment As New Dictionary(Of iText7.PageType, Element)
        headerAssignment(iText7.PageType.FirstPageOfSection) = Me.FirstPageHeader
        headerAssignment(iText7.PageType.EvenPage) = Me.EvenPageHeader
        headerAssignment(iText7.PageType.OddPage) = Me.OddPageHeader
        Return (Me.ToTable(headerAssignment(pageType)))
    End Function

    Friend Function GetFooter(ByVal pageType As iText7.PageType) As Table
        ' Same lookup as GetHeader, over the footer slots.
        Dim footerAssignment As New Dictionary(Of iText7.PageType, Element)
        footerAssignment(iText7.PageType.FirstPageOfSection) = Me.FirstPageFooter
        footerAssignment(iText7.PageType.EvenPage) = Me.EvenPageFooter
        footerAssignment(iText7.PageType.OddPage) = Me.OddPageFooter
        Return (Me.ToTable(footerAssignment(pageType)))
    End Function

    ' Returns the element as a table.
    Private Function ToTable(ByVal element As Element) As Table
        ' A paragraph is wrapped in a one-column table spanning the net page width. Nothing fails
        ' the TypeOf test and comes back as Nothing from the cast, and any other non-table element
        ' raises InvalidCastException.
        If (TypeOf element Is Paragraph) Then
            Dim resultTable As New Table(Me.PageNetWidth, 1)
            resultTable.AddCell(element)
            Return (resultTable)
        Else
            Return (CType(element, Table))
        End If
    End Function

    Public Function GetPageNumbers() As Integer()
        ' Enumerable.Range yields PageCount consecutive numbers from StartPage, such as 5, 6, 7,
        ' 8. A negative PageCount, when EndPage is more than one below StartPage, throws
        ' ArgumentOutOfRangeException.
        Return Enumerable.Range(Me.StartPage, Me.PageCount).ToArray()
    End Function

    Public Function ContainsPageNumber(ByVal pageNumber As Integer) As Boolean
        ' Builds the whole array on each call; for a positive PageCount this is the same as
        ' testing StartPage <= pageNumber <= EndPage.
        Return Me.GetPageNumbers().Contains(pageNumber)
    End Function

#End Region

End Class
