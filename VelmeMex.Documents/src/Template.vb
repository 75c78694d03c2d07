''' <summary>
''' Bundles a named list of text styles with a default page section, and builds the preset
''' templates. Each shared factory creates a Template, builds Style objects, appends them to Styles
''' in a fixed order, then creates DefaultSection and fills its header and footer paragraphs. Some
''' of those paragraphs come from HeadersFooters helpers that take the section's PageNetWidth, so
''' the section must exist before they are built. GetStyle later resolves a style by type and takes
''' the first match in list order, so the order of AddRange calls decides which style wins when
''' several share a type. Copy makes a new style list and a copied section but reuses the same Style
''' objects, and ReportSectionTitle reads a heading style from a Document to build a one-cell table.
''' </summary>
Public Class Template
    ''' <summary>
    ''' The list is created with the instance and the property has no setter, so callers add or
    ''' remove styles in place; only Copy swaps in a new list, through the backing field.
    ''' </summary>
    Public ReadOnly Property Styles As New List(Of Style)

    ''' <summary>
    ''' Set only by the constructor, so a template's name is fixed once it is built.
    ''' </summary>
    Private _Name As String

    ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    ''' <summary>
    ''' Left as Nothing by the constructor; every factory here sets it, and Copy expects it to be
    ''' set.
    ''' </summary>
    Property DefaultSection As Section

    Sub New(Name As String)
        _Name = Name
    End Sub
    Overrides Function ToString() As String
        Return _Name
    End Function
    ''' <summary>
    ''' Scans Styles from the start and returns the first style whose Type matches, or Nothing if
    ''' none does. For a template from Reports, asking for Plain returns the "Plain" style, because
    ''' Pl is added before the many other Plain-typed styles; asking for Header returns "PageHeader"
    ''' rather than "PageHeaderSmall".
    ''' </summary>
    Function GetStyle(StyleType As Style.StyleType) As Style
        For Each D In Me.Styles
            If D.Type = StyleType Then Return D
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' The clone gets its own list, so adding or removing styles on one template does not change
    ''' the other, but both lists hold the same Style instances. Changing a style's settings through
    ''' either template therefore shows in both. The section is duplicated through Section.Copy.
    ''' </summary>
    Function Copy() As Template
        Dim T As New Template(Me._Name)
        T._Styles = New List(Of Style)
        For Each style In Me._Styles
            T._Styles.Add(style)
        Next
        ' Reads DefaultSection without a check, so this call needs a template whose DefaultSection
        ' has been assigned, as every factory in this class does.
        T._DefaultSection = Me._DefaultSection.Copy
        Return T
    End Function

    ''' <summary>
    ''' Builds the "Default" template: twelve Arial styles, with Times New Roman for header, footer
    ''' and page number, plus the report heading styles, on an A4 portrait section. Odd pages carry
    ''' DocTitle next to the logo and even pages carry SectionTitle. HeaderLogo may be left as
    ''' Nothing; what the header helper does with it then is decided there.
    ''' </summary>
    Public Shared Function Default_(DocTitle As String, Optional SectionTitle As String = "Μέρος 1", Optional HeaderLogo As Drawing.Image = Nothing) As Template

        Dim T As New Template("Default")

        Dim H1 As New Style("Heading 1", Style.StyleType.Heading1, "Arial", 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim H2 As New Style("Heading 2", Style.StyleType.Heading2, "Arial", 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim H3 As New Style("Heading 3", Style.StyleType.Heading3, "Arial", 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0, Nothing, Nothing)
        Dim Pl As New Style("Plain", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0.2, Nothing, Nothing)
        Dim TC As New Style("TableCell", Style.StyleType.TableCell, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim TH As New Style("TableHeader", Style.StyleType.TableHeader, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Ti As New Style("Title", Style.StyleType.Title, "Arial", 30, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim STi As New Style("Subtitle", Style.StyleType.Subtitle, "Arial", 14, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim HF As New Style("Header", Style.StyleType.Header, "Times New Roman", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim FF As New Style("Footer", Style.StyleType.Footer, "Times New Roman", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim PN As New Style("PageNumber", Style.StyleType.PageNumber, "Times New Roman", 9, Style.HorizontalAlignments.Center, False, True, False, 0, 0, Nothing, Nothing)
        Dim Cap As New Style("Caption", Style.StyleType.Caption, "Arial", 9, Style.HorizontalAlignments.Left, False, True, False, 0.2, 0.2, Drawing.Color.DarkGray, Nothing)

        ' The order here fixes what GetStyle returns, and each of these twelve styles has its own
        ' type, so every lookup is unambiguous.
        T.Styles.AddRange({H1, H2, H3, Pl, TC, TH, Ti, STi, HF, FF, PN, Cap})
        ' Appended after the base styles, so the base styles keep their place at the front of the
        ' list.
        T.Styles.AddRange(ReportHeadingStyles("Arial"))

        ' Created before any header is built, because the odd and even headers below are sized
        ' from this section's PageNetWidth.
        T.DefaultSection = New Section(SectionTitle, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        ' The first page gets an empty header paragraph, so the logo header appears only from the
        ' second page on.
        T.DefaultSection.FirstPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        ' Odd pages pass True and even pages pass False as the fourth argument, the reverse of
        ' CustomerReports and Offer.
        T.DefaultSection.OddPageHeader = HeadersFooters.HeaderWithLogo(DocTitle, HF, HeaderLogo, True, T.DefaultSection.PageNetWidth)
        T.DefaultSection.EvenPageHeader = HeadersFooters.HeaderWithLogo(SectionTitle, HF, HeaderLogo, False, T.DefaultSection.PageNetWidth)
        ' The first and odd footers are aligned left and the even footer is aligned right; all
        ' three use the PageNumber style and the same two labels.
        T.DefaultSection.FirstPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Left)
        T.DefaultSection.OddPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Left)
        T.DefaultSection.EvenPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Right)

        Return T
    End Function
    ''' <summary>
    ''' Builds the same twelve styles as Default_ but leaves out the report heading styles, and
    ''' fills every header and footer with an empty paragraph. No logo image is loaded. The
    ''' resulting template is also named "Default", so its Name and ToString match those of
    ''' Default_.
    ''' </summary>
    Public Shared Function Empty(DocTitle As String, Optional SectionTitle As String = "Μέρος 1", Optional HeaderLogo As String = "Pictures\Common\DefaultHeaderLogo.png") As Template

        Dim T As New Template("Default")

        Dim H1 As New Style("Heading 1", Style.StyleType.Heading1, "Arial", 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim H2 As New Style("Heading 2", Style.StyleType.Heading2, "Arial", 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim H3 As New Style("Heading 3", Style.StyleType.Heading3, "Arial", 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0, Nothing, Nothing)
        Dim Pl As New Style("Plain", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0.2, Nothing, Nothing)
        Dim TC As New Style("TableCell", Style.StyleType.TableCell, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim TH As New Style("TableHeader", Style.StyleType.TableHeader, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Ti As New Style("Title", Style.StyleType.Title, "Arial", 30, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim STi As New Style("Subtitle", Style.StyleType.Subtitle, "Arial", 14, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim HF As New Style("Header", Style.StyleType.Header, "Times New Roman", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim FF As New Style("Footer", Style.StyleType.Footer, "Times New Roman", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim PN As New Style("PageNumber", Style.StyleType.PageNumber, "Times New Roman", 9, Style.HorizontalAlignments.Center, False, True, False, 0, 0, Nothing, Nothing)
        Dim Cap As New Style("Caption", Style.StyleType.Caption, "Arial", 9, Style.HorizontalAlignments.Left, False, True, False, 0.2, 0.2, Drawing.Color.DarkGray, Nothing)

        T.Styles.AddRange({H1, H2, H3, Pl, TC, TH, Ti, STi, HF, FF, PN, Cap})

        ' All six header and footer slots are set, so the section holds no header or footer from
        ' an earlier template.
        T.DefaultSection = New Section(SectionTitle, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        T.DefaultSection.FirstPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        T.DefaultSection.OddPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        T.DefaultSection.EvenPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        ' Footers take the Footer style FF, while the headers above take HF, matching what the
        ' text would use if filled in later.
        T.DefaultSection.FirstPageFooter = New Paragraph("", FF, Style.HorizontalAlignments.Undefined)
        T.DefaultSection.OddPageFooter = New Paragraph("", FF, Style.HorizontalAlignments.Undefined)
        T.DefaultSection.EvenPageFooter = New Paragraph("", FF, Style.HorizontalAlignments.Undefined)

        Return T
    End Function

    ''' <summary>
    ''' Builds a Segoe UI template named "CustomerReports" with an 18 pt title. The section is
    ''' titled with CustomerName, odd headers show CustomerName and even headers show ReportTitle,
    ''' and all three footers are centred. The logo always comes from the Pictures folder beside the
    ''' entry assembly.
    ''' </summary>
    Public Shared Function CustomerReports(ReportTitle As String, CustomerName As String) As Template

        Dim T As New Template("CustomerReports")

        Dim H1 As New Style("Heading 1", Style.StyleType.Heading1, "Segoe UI", 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim H2 As New Style("Heading 2", Style.StyleType.Heading2, "Segoe UI", 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim H3 As New Style("Heading 3", Style.StyleType.Heading3, "Segoe UI", 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0, Nothing, Nothing)
        Dim Pl As New Style("Plain", Style.StyleType.Plain, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0.2, Nothing, Nothing)
        Dim TC As New Style("TableCell", Style.StyleType.TableCell, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim TH As New Style("TableHeader", Style.StyleType.TableHeader, "Segoe UI", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Ti As New Style("Title", Style.StyleType.Title, "Segoe UI", 18, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim STi As New Style("Subtitle", Style.StyleType.Subtitle, "Segoe UI", 14, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim HF As New Style("Header", Style.StyleType.Header, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim FF As New Style("Footer", Style.StyleType.Footer, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim PN As New Style("PageNumber", Style.StyleType.PageNumber, "Segoe UI", 9, Style.HorizontalAlignments.Center, False, True, False, 0, 0, Nothing, Nothing)
        Dim Cap As New Style("Caption", Style.StyleType.Caption, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0.2, 0.2, Drawing.Color.DarkGray, Nothing)

        T.Styles.AddRange({H1, H2, H3, Pl, TC, TH, Ti, STi, HF, FF, PN, Cap})

        ' The section must exist before the headers are built, since they take their width from
        ' its PageNetWidth.
        T.DefaultSection = New Section(CustomerName, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        ' Image.FromFile throws when the file is missing or is not a valid image, so this factory
        ' fails unless Pictures\Common\DefaultHeaderLogo.png is present. The loaded image keeps
        ' the file open until the image is disposed, and the same instance is handed to both
        ' headers.
        Dim HeaderLogo As Drawing.Image = Drawing.Image.FromFile(IO.Path.Combine(PicsFolder.FullName, "Common\DefaultHeaderLogo.png"))

        T.DefaultSection.FirstPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        ' Here odd pages pass False and even pages pass True, the reverse of Default_.
        T.DefaultSection.OddPageHeader = HeadersFooters.HeaderWithLogo(CustomerName, HF, HeaderLogo, False, T.DefaultSection.PageNetWidth)
        T.DefaultSection.EvenPageHeader = HeadersFooters.HeaderWithLogo(ReportTitle, HF, HeaderLogo, True, T.DefaultSection.PageNetWidth)
        ' The first page still gets a numbered footer even though its header is left empty.
        T.DefaultSection.FirstPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)
        T.DefaultSection.OddPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)
        T.DefaultSection.EvenPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)

        Return T
    End Function
    ''' <summary>
    ''' Identical to CustomerReports except that the Title style is 24 pt instead of 18 pt. It also
    ''' names itself "CustomerReports", so the two templates can't be told apart by Name.
    ''' </summary>
    Public Shared Function Offer(ReportTitle As String, CustomerName As String) As Template

        Dim T As New Template("CustomerReports")

        Dim H1 As New Style("Heading 1", Style.StyleType.Heading1, "Segoe UI", 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim H2 As New Style("Heading 2", Style.StyleType.Heading2, "Segoe UI", 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim H3 As New Style("Heading 3", Style.StyleType.Heading3, "Segoe UI", 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0, Nothing, Nothing)
        Dim Pl As New Style("Plain", Style.StyleType.Plain, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0.2, Nothing, Nothing)
        Dim TC As New Style("TableCell", Style.StyleType.TableCell, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim TH As New Style("TableHeader", Style.StyleType.TableHeader, "Segoe UI", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Ti As New Style("Title", Style.StyleType.Title, "Segoe UI", 24, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim STi As New Style("Subtitle", Style.StyleType.Subtitle, "Segoe UI", 14, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim HF As New Style("Header", Style.StyleType.Header, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim FF As New Style("Footer", Style.StyleType.Footer, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim PN As New Style("PageNumber", Style.StyleType.PageNumber, "Segoe UI", 9, Style.HorizontalAlignments.Center, False, True, False, 0, 0, Nothing, Nothing)
        Dim Cap As New Style("Caption", Style.StyleType.Caption, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0.2, 0.2, Drawing.Color.DarkGray, Nothing)

        T.Styles.AddRange({H1, H2, H3, Pl, TC, TH, Ti, STi, HF, FF, PN, Cap})

        T.DefaultSection = New Section(CustomerName, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        ' Same file load as in CustomerReports, with the same need for the logo file to exist.
        Dim HeaderLogo As Drawing.Image = Drawing.Image.FromFile(IO.Path.Combine(PicsFolder.FullName, "Common\DefaultHeaderLogo.png"))

        T.DefaultSection.FirstPageHeader = New Paragraph("", HF, Style.HorizontalAlignments.Undefined)
        T.DefaultSection.OddPageHeader = HeadersFooters.HeaderWithLogo(CustomerName, HF, HeaderLogo, False, T.DefaultSection.PageNetWidth)
        T.DefaultSection.EvenPageHeader = HeadersFooters.HeaderWithLogo(ReportTitle, HF, HeaderLogo, True, T.DefaultSection.PageNetWidth)
        T.DefaultSection.FirstPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)
        T.DefaultSection.OddPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)
        T.DefaultSection.EvenPageFooter = HeadersFooters.FooterWithPageNumber(PN, "Σελίδα", "από", Style.HorizontalAlignments.Center)

        Return T
    End Function
    ''' <summary>
    ''' Resolves the Pictures folder next to the entry assembly's file: for an entry assembly in a
    ''' folder D, this returns D\Pictures. It is recomputed on every read, and DirectoryInfo does
    ''' not check that the folder exists; only the later Image.FromFile call fails if the file is
    ''' absent.
    ''' </summary>
    Private Shared ReadOnly Property PicsFolder As IO.DirectoryInfo
        Get
            Dim assemblyPath As String = Reflection.Assembly.GetEntryAssembly.Location
            Dim Dir = IO.Path.GetDirectoryName(assemblyPath)
            Return New IO.DirectoryInfo(IO.Path.Combine(Dir, "Pictures"))
        End Get
    End Property
    ''' <summary>
    ''' Builds the richest preset: headings, table-of-contents levels, several header and footer
    ''' variants, and a family of sized Plain-typed styles for labels, values, units and symbols,
    ''' plus the report heading styles. Only the section, titled ProjectName, is created; no header
    ''' or footer paragraphs are assigned here. The template is named "CustomerReports".
    ''' </summary>
    Public Shared Function Reports(Optional ProjectName As String = "", Optional HeaderLogo As Drawing.Image = Nothing) As Template
        Dim T As New Template("CustomerReports")

        Dim H1 As New Style("Heading 1", Style.StyleType.Heading1, "Arial", 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim H2 As New Style("Heading 2", Style.StyleType.Heading2, "Arial", 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim H3 As New Style("Heading 3", Style.StyleType.Heading3, "Arial", 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0, Nothing, Nothing)
        ' The TOC styles keep the same spacing values as H1 to H3, 0.5, 0.3 and 0.2, but use
        ' smaller sizes (10, 9 and 9); the third level is not bold.
        Dim TH1 As New Style("TOC_Heading 1", Style.StyleType.TocEntryLevel1, "Arial", 10, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0, Nothing, Nothing)
        Dim TH2 As New Style("TOC_Heading 2", Style.StyleType.TocEntryLevel2, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0, Nothing, Nothing)
        Dim TH3 As New Style("TOC_Heading 3", Style.StyleType.TocEntryLevel3, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0, Nothing, Nothing)


        Dim Pl As New Style("Plain", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0.2, 0.2, Nothing, Nothing)
        Dim TC As New Style("TableCell", Style.StyleType.TableCell, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim TH As New Style("TableHeader", Style.StyleType.TableHeader, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Ti As New Style("Title", Style.StyleType.Title, "Segoe UI", 30, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim STi As New Style("Subtitle", Style.StyleType.Subtitle, "Segoe UI", 14, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        ' PageHeader and PageHeaderSmall share the Header type, so GetStyle(Header) returns
        ' PageHeader, which is added first. PageHeaderSmall can only be reached by going through
        ' Styles directly.
        Dim HF As New Style("PageHeader", Style.StyleType.Header, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim HFs As New Style("PageHeaderSmall", Style.StyleType.Header, "Segoe UI", 8, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        Dim FF As New Style("PageFooter", Style.StyleType.Footer, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Nothing, Nothing)
        ' Likewise PageFooter, PageFooterGray and PageFooterSmall share the Footer type, and
        ' GetStyle returns PageFooter because it comes first in the list below.
        Dim FFg As New Style("PageFooterGray", Style.StyleType.Footer, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Drawing.Color.Gray, Nothing)
        Dim FFs As New Style("PageFooterSmall", Style.StyleType.Footer, "Segoe UI", 8, Style.HorizontalAlignments.Left, False, True, False, 0, 0, Drawing.Color.Gray, Nothing)
        Dim PN As New Style("PageNumber", Style.StyleType.PageNumber, "Segoe UI", 9, Style.HorizontalAlignments.Center, False, True, False, 0, 0, Nothing, Nothing)
        Dim Cap As New Style("Caption", Style.StyleType.Caption, "Segoe UI", 9, Style.HorizontalAlignments.Left, False, True, False, 0.2, 0.2, Drawing.Color.DarkGray, Nothing)
        ' From here on, every style is typed Plain, so these styles differ only by name and
        ' settings, and GetStyle(Plain) never returns any of them.
        Dim Eq As New Style("Equation", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Nothing, Nothing)
        Dim EqS As New Style("SmallEquation", Style.StyleType.Plain, "TimesNewRoman", 8.25, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Nothing, Nothing)
        Dim S As New Style("Small", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim T1 As New Style("ExtraSmall", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim T1S As New Style("Tiny", Style.StyleType.Plain, "Arial", 6, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim L As New Style("Large", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim XL As New Style("ExtraLarge", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim HS As New Style("HeaderSmall", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim HT1 As New Style("HeaderExtraSmall", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim HT2 As New Style("HeaderExtraSmallUnderLine", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, True, False, True, 0, 0, Nothing, Nothing)
        Dim HL As New Style("HeaderLarge", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim HXL As New Style("HeaderExtraLarge", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim SLa As New Style("SmallLabel", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim T1La As New Style("ExtraSmallLabel", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim Lab As New Style("Label", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim LL As New Style("LargeLabel", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim XLL As New Style("ExtraLargeLabel", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim SV As New Style("SmallValue", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim T1V As New Style("ExtraSmallValue", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim T2V As New Style("ExtraExtraSmallValue", Style.StyleType.Plain, "Arial", 7, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim V As New Style("Value", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim LV As New Style("LargeValue", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim XLV As New Style("ExtraLargeValue", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim SU As New Style("SmallUnit", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim T1U As New Style("ExtraSmallUnit", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim U As New Style("Unit", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim LU As New Style("LargeUnit", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim XLU As New Style("ExtraLargeUnit", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim SS As New Style("SmallSymbol", Style.StyleType.Plain, "Arial", 8.25, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim T1S1 As New Style("ExtraSmallSymbol", Style.StyleType.Plain, "Arial", 7.5, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim SB As New Style("Symbol", Style.StyleType.Plain, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim LS As New Style("LargeSymbol", Style.StyleType.Plain, "Arial", 9.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)
        Dim XLS As New Style("ExtraLargeSymbol", Style.StyleType.Plain, "Arial", 10.75, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Nothing, Nothing)

        ' The list order matters only for shared types. Pl is the first Plain style, HF the first
        ' Header and FF the first Footer, and the whole order here is what GetStyle resolves
        ' against.
        T.Styles.AddRange({H1, H2, H3, Pl, TC, TH, Ti, STi, HF, HFs, FF, FFs, TH1, TH2, TH3, PN, FFg, Eq, EqS, SS, XLS, SB, LS, Cap, S, T1, T1S, L, XL, SLa, Lab, T1La, LL, XLL, HS, HT1, HT2, HL, HXL, SU, T1U, U, LU, XLU, SV, T1V, T2V, V, LV, XLV})
        ' The ten report heading styles have types that no style above uses, so appending them
        ' last does not shadow anything.
        T.Styles.AddRange(ReportHeadingStyles("Arial"))

        ' The -1 and the A4 portrait settings match the other factories; the section title may be
        ' an empty string when no ProjectName is given.
        T.DefaultSection = New Section(ProjectName, Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)

        Return T
    End Function

    ''' <summary>
    ''' The electrical reports' heading styles, one of each type, largest first: bold from the
    ''' document title (24 pt) to a plain-text heading (10 pt); a list item and a drawing page's heading
    ''' are plain.
    ''' </summary>
    Public Shared Function ReportHeadingStyles(fontName As String) As Style()
        ' Builds new Style instances on every call, so each template that appends them gets its
        ' own objects. The sizes fall from 24 to 8 pt and the spacing values fall in step, 0.5/0.2
        ' at the top down to 0/0 for the list item and drawing page styles. This overload passes
        ' no colour arguments, unlike the base styles above.
        Return {New Style("DocumentTitle", Style.StyleType.DocumentTitle, fontName, 24, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0.2),
                New Style("Title1", Style.StyleType.Title1, fontName, 20, Style.HorizontalAlignments.Left, True, False, False, 0.5, 0.2),
                New Style("H1", Style.StyleType.H1, fontName, 18, Style.HorizontalAlignments.Left, True, False, False, 0.4, 0.2),
                New Style("SectionTitle", Style.StyleType.SectionTitle, fontName, 16, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0.2),
                New Style("HeaderMedium", Style.StyleType.HeaderMedium, fontName, 14, Style.HorizontalAlignments.Left, True, False, False, 0.3, 0.1),
                New Style("SubHeaderLevel1", Style.StyleType.SubHeaderLevel1, fontName, 13, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0.1),
                New Style("isHeading3", Style.StyleType.isHeading3, fontName, 12, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0.1),
                New Style("Text_Header", Style.StyleType.Text_Header, fontName, 10, Style.HorizontalAlignments.Left, True, False, False, 0.2, 0.1),
                New Style("ListItem", Style.StyleType.ListItem, fontName, 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0),
                New Style("pdf_Page", Style.StyleType.pdf_Page, fontName, 8, Style.HorizontalAlignments.Left, False, True, False, 0, 0)}
    End Function

    ''' <summary>
    ''' Returns a table as the section-title element, with Title set in the heading style that Doc
    ''' resolves for Heading2. Doc must be non-null, because GetStyle is called on it directly. The
    ''' two text parameters after Title are not read.
    ''' </summary>
    Public Shared Function ReportSectionTitle(Doc As Document, Width As Single, Title As String, LocStrProject As String, ProjectDestcription As String) As Element

        ' The table spans the given Width and gets the column values 15 and 85.
        Dim T As New VelmeMex.Documents.Table(Width, {15, 85})

        ' The single cell holds the whole title; the 2 and 1 after the vertical alignment set the
        ' cell's extent, and the four 0.05 values are passed as equal margins or padding. The cell
        ' reference C is kept but not used afterwards.
        Dim C = T.AddCell(Title, Doc.GetStyle(Style.StyleType.Heading2), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 2, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)

        ' The table is returned as an Element so the caller can insert it like any other document
        ' element.
        Return T
    End Function

End Class
