Option Strict On
Option Explicit On

Imports System.Reflection

''' <summary>
''' Shared builders only. Each call returns a new table or paragraph. The even and odd variants
''' place the same cells mirrored, so even and odd pages show them on opposite sides.
''' </summary>
Public Class HeadersFooters
    ''' <summary>
    ''' Επιστρέφει σε πίνακα μια επικεφαλίδα που έχει στα δεξιά το λογότυπο της εταιρείας (αρχείο εικόνας) και αριστερά ένα κείμενο (σε ένα πίνακα).
    ''' </summary>
    ''' <param name="Text">Το κείμενο της επικεφαλίδας</param>
    ''' <param name="Style">Το Style που θα εφαρμοστεί στο κείμενο της επικεφαλίδας</param>
    ''' <param name="Logo">Εικόνα (π.χ. λογότυπο της εταιρείας)  </param>
    ''' <param name="LogoOnTheLeft">True αν αν η εικόνα πάμε την εικόνα στο αριστερό μέρος της επικεφαλίδας.</param>
    ''' <param name="HeaderWidth">Το πλάτος της επικεφαλίδας σε εκατοστά.</param>
    ''' <returns></returns>
    Public Shared Function HeaderWithLogo(Text As String, Style As Style, Logo As System.Drawing.Image, LogoOnTheLeft As Boolean, HeaderWidth As Single) As Table
        ' Two columns filled in AddCell order, so the first cell added lands on the left. Swapping
        ' the two AddCell calls swaps logo and text.
        Dim HeaderTable As New Table(HeaderWidth, 2)
        Dim Image As Image
        ' Both branches pass the same cell spacing values and differ only in cell order and
        ' alignment, so change them together.
        If LogoOnTheLeft Then
            Image = New Image(Logo, 1.7, False, Documents.Style.HorizontalAlignments.Left)
            Image.IsCached = True
            HeaderTable.AddCell(New Table.Cell(Image, Nothing, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top, 1, 1, 0, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05))
            HeaderTable.AddCell(New Table.Cell(Text, Style, Nothing, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Bottom, 1, 1, 0, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05))
        Else
            HeaderTable.AddCell(New Table.Cell(Text, Style, Nothing, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Bottom, 1, 1, 0, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05))
            HeaderTable.AddCell(New Table.Cell(New Image(Logo, 1.7, False, Documents.Style.HorizontalAlignments.Right), Nothing, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top, 1, 1, 0, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05))

        End If
        Return HeaderTable
    End Function

    ''' <summary>
    ''' Δημιουργεί και επιστρέφει σε μορφή πίνακα τη standardized επικεφαλίδα του τίτλου αναφορών ή φακέλου σ'εκ. για τη κεντρική περιοχή του τίτλου της αναφοράς.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ReportsHeader(Document As Document, PageWidth As Single, Optional HeaderImage As Image = Nothing, Optional EvenHeader As String = "", Optional OddHeader As String = "", Optional ByVal EvenPage As Boolean = True) As Table
        Dim LogoCell, TextCell As Table.Cell
        Dim HeaderTable As Table
        Dim FolderPath As String
        If HeaderImage Is Nothing Then
            ' Set default header image
            FolderPath = IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
            HeaderImage = New Image(IO.Path.Combine(FolderPath, "Pictures\Common\DefaultHeaderLogo.png"), -1, True)
        End If
        ' This also applies to an image the caller passes in, so that object is changed in place
        ' and its own Width is discarded.
        HeaderImage.Width = 1
        HeaderImage.IsCached = True
        LogoCell = New Table.Cell(HeaderImage, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        ' Set after the constructor, so these replace the padding and border values passed to it.
        LogoCell.Padding = 0.08
        LogoCell.Border = 0
        LogoCell.BorderBottom = 0.02
        ' Both header strings go into every header, one per line; EvenPage changes only the
        ' layout. With both defaults the cell holds just a line break.
        TextCell = New Table.Cell(EvenHeader + System.Environment.NewLine + OddHeader, Document.GetStyle("PageHeader"), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Bottom, 1, 1, 0, 0.02, 0, 0, 0, 0.08, 0, 0)

        ' Column shares follow cell order, so the wide column always holds the text. Even pages
        ' put text left and logo right, odd pages the reverse. The alignments set here replace the
        ' Left given to both constructors.
        If EvenPage Then
            HeaderTable = New Table(PageWidth, New Single() {80, 20})
            LogoCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            TextCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            HeaderTable.AddCell(TextCell)
            HeaderTable.AddCell(LogoCell)
        Else
            HeaderTable = New Table(PageWidth, New Single() {20, 80})
            LogoCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            TextCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            HeaderTable.AddCell(LogoCell)
            HeaderTable.AddCell(TextCell)
        End If
        HeaderTable.WordStyleBorders = False
        Return HeaderTable
    End Function


    ''' <summary>
    ''' Δημιουργεί και επιστρέφει σε μορφή πίνακα τη standardized υποσέλιδο του τίτλου φακέλου ή αναφοράς.
    ''' </summary>
    ''' <param name="Document">The Document</param>
    ''' <param name="PageWidth"></param>
    ''' <param name="AddTotalPages">Επιλέγει το αν θα εμφανίζονται οι συνολικές σελίδες ή όχι, για παράδειγμα εφαρμογές σε δικαστικές αποφάσεις δεν χρειάζεται να εμφανίζονται οι συνολικές σελίδες</param>
    ''' <param name="LocPageStr">String "Σελίδα"</param>
    ''' <param name="DateStr">Το string της ημερομηνίας που εξάγεται η αναφορά.</param>
    ''' <param name="OfficeName">Το όνομα του γραφείου που υπογράφει την αναφορά.</param>
    ''' <param name="ReportCode">Ο κωδικός της αναφοράς ή του φακέλου.</param>
    ''' <param name="EvenPage">Όταν η παράμετρος έχει τιμή True, δημιουργεί σελίδα ζυγής σελίδας.</param>
    ''' <param name="OfStr">Το string "από"</param>
    ''' <returns></returns>
    Public Shared Function ReportsFooter(Document As Document, PageWidth As Single, AddTotalPages As Boolean, Optional LocPageStr As String = "", Optional DateStr As String = " ", Optional OfficeName As String = "", Optional ReportCode As String = "", Optional ByVal EvenPage As Boolean = True, Optional ByVal OfStr As String = "/") As Table
        ' Two columns and four cells give two rows.
        Dim FooterTable As New Table(PageWidth, {50, 50})
        Dim DateCell, CodeCell, NumberCell, OfficeCell As Table.Cell
        Dim PageNumbersStr As String
        'Template Header
        DateCell = New Table.Cell(DateStr, Document.GetStyle("PageFooter"), Nothing, Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        ' Only the first-row cells, date and page number, get a top border. The office and code
        ' cells keep none.
        DateCell.Border = 0
        DateCell.BorderTop = 0.04
        DateCell.Padding = 0.025
        ' <PAGENR> and <TOTALPAGES> stay in the text as literal markers. Example: LocPageStr
        ' "Σελίδα" with totals gives "Σελίδα <PAGENR> / <TOTALPAGES>". An empty LocPageStr leaves
        ' a leading space.
        PageNumbersStr = $"{LocPageStr} <PAGENR>"
        If AddTotalPages Then
            PageNumbersStr += $" {OfStr} <TOTALPAGES>"
        End If
        NumberCell = New Table.Cell(PageNumbersStr, Document.GetStyle("PageNumber"), Nothing, Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        NumberCell.Border = 0
        NumberCell.BorderTop = 0.04
        NumberCell.Padding = 0.025
        ' Exact, case-sensitive match; any other spelling of the office name is printed unchanged.
        If OfficeName = "VelmeMex BribeRa" Then
            ' Adds approval number
            OfficeName += " Αρ. έγκρισης 1879/23.11.2010"
        End If
        OfficeCell = New Table.Cell(OfficeName, Document.GetStyle("PageFooterGray"), Nothing, Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        OfficeCell.Border = 0
        OfficeCell.Padding = 0.025
        CodeCell = New Table.Cell(ReportCode, Document.GetStyle("PageFooterSmall"), Nothing, Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        CodeCell.Border = 0
        CodeCell.Padding = 0.025
        ' On even pages row 1 is number | date and row 2 is code | office. Odd pages mirror this,
        ' so number and code sit left on even pages and right on odd ones.
        If EvenPage Then
            ' Even page
            OfficeCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            DateCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            NumberCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            CodeCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            FooterTable.AddCell(NumberCell)
            FooterTable.AddCell(DateCell)
            FooterTable.AddCell(CodeCell)
            FooterTable.AddCell(OfficeCell)
        Else
            ' Odd page
            OfficeCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            DateCell.HorizontalAlignment = Style.HorizontalAlignments.Left
            NumberCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            CodeCell.HorizontalAlignment = Style.HorizontalAlignments.Right
            FooterTable.AddCell(DateCell)
            FooterTable.AddCell(NumberCell)
            FooterTable.AddCell(OfficeCell)
            FooterTable.AddCell(CodeCell)

        End If
        Return FooterTable
    End Function


    ''' <summary>
    ''' Δημιουργεί και επιστρέφει ένα απλό υποσέλιδο σε μορφή Παραγραφου
    ''' </summary>
    ''' <param name="Style">Το Style του υποσέλιδου</param>
    ''' <param name="Alignment">Ο τύπος στοίχισης για το υποσέλιδο</param>
    ''' <returns></returns>
    Public Shared Function SimpleFooter(Style As Style, Optional Alignment As Style.HorizontalAlignments = Documents.Style.HorizontalAlignments.Center) As Paragraph
        Dim FooterParagraph As Paragraph

        ' Page number only, with no total; the paragraph takes the requested alignment.
        FooterParagraph = New Paragraph("<PAGENR>", Style, Alignment)
        Return FooterParagraph
    End Function


    ''' <summary>
    ''' Επικεφαλίδα πίνακα περιεχομένων
    ''' </summary>
    ''' <param name="Text">Το κείμενο της επικεφαλίδας.</param>
    ''' <param name="Style">Το Style της επικεφαλίδας</param>
    ''' <param name="HeaderWidth">Το πλάτος της επικεφαλίδας σε εκ.</param>
    ''' <returns></returns>
    Public Shared Function TOCHeader(Text As String, Style As Style, HeaderWidth As Single, Optional ByVal Alignment As Style.HorizontalAlignments = Documents.Style.HorizontalAlignments.Center) As Table
        Dim HeaderTable As New Table(HeaderWidth, 1)
        ' Single column, so the one cell spans the whole HeaderWidth.
        HeaderTable.AddCell(New Table.Cell(Text, Style, Nothing, Alignment, Documents.Style.VerticalAlignments.Bottom, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
        Return HeaderTable
    End Function

    ''' <summary>
    ''' Δημιουργεί και επιστρέφει ένα απλό υποσέλιδο της μορφής "Σελίδα <PAGENR> από <TOTALPAGES>
    ''' </summary>
    ''' <param name="PageString">Το String "Σελίδα"</param>
    ''' <param name="FromString">Το String "από"</param>
    ''' <param name="Style">Το Style του υποσέλιδου.</param>
    ''' <param name="Alignment">Ο τρόπος στοίχισης.</param>
    ''' <returns></returns>
    Public Shared Function FooterWithPageNumber(Style As Style, Optional ByVal PageString As String = "Σελίδα", Optional ByVal FromString As String = "από", Optional Alignment As Style.HorizontalAlignments = Documents.Style.HorizontalAlignments.Center) As Paragraph
        ' With the defaults this gives "Σελίδα <PAGENR> από <TOTALPAGES>", with the markers kept
        ' literally.
        Dim FooterParagraph As New Paragraph($"{PageString} <PAGENR> {FromString} <TOTALPAGES>", Style, Alignment)
        Return FooterParagraph
    End Function

End Class
