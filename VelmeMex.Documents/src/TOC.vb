''' <summary>
''' Section for a table of contents. The constructor marks the section as a TOC, stores a read-only
''' depth and clears the generic Header and Footer. Default_ then builds a ready-to-use portrait A4
''' instance. It adds a Heading1 title paragraph, gives the first, odd and even pages their own
''' headers and footers from the document's styles, and numbers its pages in lowercase Roman.
''' </summary>
Public Class TOC
    Inherits Section
    Public Const BOOKMARK_INDENTATION As String = "      "

    Private _Depth As Integer = 3
    Public ReadOnly Property Depth As Integer
        Get
            Return _Depth
        End Get
    End Property

    Public Sub New(title As String, Optional depth As Integer = 3, Optional PageOrientation As Section.PageOrientations = PageOrientations.Portrait,
                   Optional PaperSize As PaperSizes = PaperSizes.A4)
        MyBase.New(title, PageOrientation, PaperSize)

        SectionType = Types.TOC
        _Depth = depth
        ' The generic Header and Footer stay empty; Default_ assigns first, odd and even page
        ' variants instead.
        Header = Nothing
        Footer = Nothing
    End Sub

    Public Shared Function Default_(doc As Document, ContentsTitle As String, Optional Depth As Integer = 3) As TOC
        Dim TocSection As TOC = New TOC(ContentsTitle, Depth, PageOrientations.Portrait, PaperSizes.A4)

        Dim HeadingStyle As Style = doc.GetStyle(Style.StyleType.Heading1)
        ' The contents title appears as the first body paragraph and again in the odd and even
        ' page headers.
        TocSection.Content.Add(New Paragraph(ContentsTitle, HeadingStyle))

        ' Only the first page header shows the document title; odd and even pages repeat the
        ' contents title. All headers use the net page width and are centred.
        TocSection.FirstPageHeader = HeadersFooters.TOCHeader(doc.Title, doc.GetStyle(Style.StyleType.Header),
                                                                TocSection.PageNetWidth, Style.HorizontalAlignments.Center)
        TocSection.OddPageHeader = HeadersFooters.TOCHeader(ContentsTitle, doc.GetStyle(Style.StyleType.Header),
                                                                TocSection.PageNetWidth, Style.HorizontalAlignments.Center)
        TocSection.EvenPageHeader = HeadersFooters.TOCHeader(ContentsTitle, doc.GetStyle(Style.StyleType.Header),
                                                                TocSection.PageNetWidth, Style.HorizontalAlignments.Center)
        ' All three page kinds get the same centred page number footer in the PageNumber style.
        TocSection.FirstPageFooter =
                    HeadersFooters.SimpleFooter(doc.GetStyle(Style.StyleType.PageNumber), Style.HorizontalAlignments.Center)
        TocSection.OddPageFooter =
                    HeadersFooters.SimpleFooter(doc.GetStyle(Style.StyleType.PageNumber), Style.HorizontalAlignments.Center)
        TocSection.EvenPageFooter =
                    HeadersFooters.SimpleFooter(doc.GetStyle(Style.StyleType.PageNumber), Style.HorizontalAlignments.Center)
        ' Lowercase Roman numbering, so the third TOC page shows iii.
        TocSection.PageNumberFormat = Section.PageNumberFormats.LowercaseRoman

        Return TocSection
    End Function
End Class
