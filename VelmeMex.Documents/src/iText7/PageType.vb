Namespace iText7

    ''' <remarks>Whilst should be one value in Enum, they are assumed to have values 0,1,2 in current code.</remarks>
    Friend Enum PageType
        ''' <summary>
        ''' First page is either a Header, TOC or a TitlePage.
        ''' </summary>
        ''' <remarks>Generate each Page with headers/footers, to be hidden if not needed.</remarks>
        FirstPageOfSection

        ''' <summary>
        ''' If the first page is not the FirstPage, then it is the odd-numbered pages.
        ''' </summary>
        ''' <remarks>Generate with odd-page headers/footers, to be hidden if only one type of header and it is the first page.  Use title of section in numbered footnotes.</remarks>
        OddPage

        ''' <summary>
        ''' Generate with even-page headers/footers, to be hidden if only one type of header and it is the first page.
        ''' </summary>
        ''' <remarks>Use title of document in numbered footnotes.</remarks>
        EvenPage
    End Enum
End Namespace
