' Builds an in-memory document: a list of styles, an ordered list of sections, and an
' active-section pointer that every Add method appends to. The constructors seed the styles and a
' first section, either from a template's styles and default section or as one Plain style and one
' A4 section. After that, NewSection or AddSection append sections and move the active pointer.
' Styles are looked up by type, name or size, and the first match in list order wins. Copy
' produces a new document by copying each style and section, and the shared Test methods assemble
' sample documents from these same calls.
Imports System.Drawing

Public Class Document
    Implements IStyleProvider

    ''' <summary>
    ''' Minimal document: one Plain style (Arial 8) and one portrait A4 section, which is also
    ''' active. _Template stays Nothing, so NewSection later builds fresh sections instead of
    ''' copying a template section.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        _Styles = New List(Of Style) From {New Style("Plain", Style.StyleType.Plain, "Arial", 8, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)}
        _ActiveSection = New Section("Section 1", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
        _Sections = New List(Of Section) From {_ActiveSection}
    End Sub

    Public Sub New(title As String, Optional Template As Template = Nothing, Optional Author As String = "", Optional Subject As String = "",
                   Optional Keywords As String = "", Optional CreateDate As Date = Nothing, Optional Comments As String = "", Optional EmptyDocument As Boolean = False)

        MyBase.New()

        _Title = title : _Author = Author : _Subject = Subject : _Keywords = Keywords : _CreateDate = CreateDate : _Comments = Comments

        ' Nothing compared with a Date means the default date value, so an omitted CreateDate
        ' becomes the current time and overwrites the value set on the line above.
        If CreateDate = Nothing Then _CreateDate = Date.Now Else _CreateDate = CreateDate
        _Styles = New List(Of Style)


        ' Without a template, a default one is built from the title and a default section title.
        ' Its styles are then appended in order, so for any duplicate the template's earlier entry
        ' wins in GetStyle.
        If Template Is Nothing Then _Template = Documents.Template.Default_(_Title, "Μέρος 1", Nothing) Else _Template = Template
        For Each style In _Template.Styles : _Styles.Add(style) : Next

        ' With EmptyDocument the section list stays empty and ActiveSection stays Nothing, so
        ' NewSection or AddSection must run before any Add call.
        If Not EmptyDocument Then
            _Sections.Add(_Template.DefaultSection.Copy)
            _ActiveSection = Sections(0)
        End If
    End Sub

    Private _Styles As List(Of Style)
    ''' <summary>
    ''' Initialised here rather than in the constructors, so the template constructor can Add to it
    ''' directly.
    ''' </summary>
    Private _Sections As New List(Of Section)
    Private _ActiveSection As Section = Nothing
    Public ReadOnly Property Styles As List(Of Style)
        Get
            Return _Styles
        End Get
    End Property
    Public ReadOnly Property Sections As List(Of Section)
        Get
            Return _Sections
        End Get
    End Property


    Public ReadOnly Property ContentSections() As List(Of Section)
        Get
            ' Keeps document order and drops every section whose type is not Normal.
            Return _Sections.Where(Function(s) s.SectionType = Section.Types.Normal).ToList
        End Get
    End Property

    ''' <summary>
    ''' Parameterized property: returns, in document order, the sections whose type is one of the
    ''' filters. With no filters it returns an empty list, and a type repeated in the filters does
    ''' not duplicate results.
    ''' </summary>
    Public ReadOnly Property GetSections(ParamArray SectionTypeFilters() As Section.Types) As List(Of Section)


        Get

            Dim sfilters As New List(Of Section.Types)
            sfilters.AddRange(SectionTypeFilters)
            Dim ret As New List(Of Section)
            For Each s In Sections
                If sfilters.Contains(s.SectionType) Then
                    ret.Add(s)
                End If
            Next
            Return ret

        End Get
    End Property

    Private _Template As Template

    Private _IsWatermarked As Boolean = False
    Public Property IsWatermarked As Boolean
        Get
            Return _IsWatermarked
        End Get
        Set(value As Boolean)
            _IsWatermarked = value
        End Set
    End Property

    Private _IsPrintRestricted As Boolean = False
    Public Property IsPrintRestricted As Boolean
        Get
            Return _IsPrintRestricted
        End Get
        Set(value As Boolean)
            _IsPrintRestricted = value
        End Set
    End Property

    Private _Title As String
    Public Overloads Property Title As String
        Set
            _Title = Value
        End Set
        Get
            Return _Title
        End Get

    End Property

    Public Property ActiveSection As Section
        Get
            Return _ActiveSection
        End Get
        Set(value As Section)
            _ActiveSection = value
        End Set
    End Property

    Public ReadOnly Property Tables As List(Of Documents.Table)
        Get
            ' Flattens each section's top-level content elements in section order and keeps only
            ' tables, so the list is rebuilt on every read.
            Return Sections.SelectMany(Function(s) s.Content.Elements).OfType(Of Documents.Table).ToList
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _Title
    End Function

    Private _Subject As String, _Keywords As String, _CreateDate As Date, _Comments As String, _Author As String

    Public ReadOnly Property Cover As Documents.Cover
        Get
            Dim x = Sections.OfType(Of Cover)().ToList

            If x.Count > 1 Then
                Dim y As Integer = 1
            End If

            ' SingleOrDefault returns Nothing when no Cover section exists and throws when more
            ' than one does. HasCover inherits this behaviour.
            Return Sections.OfType(Of Cover)().SingleOrDefault()
        End Get
    End Property

    Public ReadOnly Property TOC As Documents.TOC
        Get
            Return Sections.OfType(Of TOC).SingleOrDefault()
        End Get
    End Property


    ''' <summary>
    ''' Linear scan in Styles order; returns the first style of that type, or Nothing if none
    ''' matches.
    ''' </summary>
    Public Function GetStyle(styleType As Style.StyleType) As Style Implements IStyleProvider.GetStyle
        For Each style As Style In Styles
            If style.Type = styleType Then Return style
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Linear scan; the first style whose Name equals the given name wins.
    ''' </summary>
    Public Function GetStyle(name As String) As Style Implements IStyleProvider.GetStyle
        For Each style As Style In Styles
            If style.Name = name Then Return style
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The template's style named after the size ("ExtraSmall"), or Nothing when it has none.
    ''' </summary>
    Public Function GetStyle(size As Style.StyleSize) As Style
        Return GetStyle(size.ToString)
    End Function

    ''' <summary>
    ''' The size-named style in the given tint: Headers gives the bold header style of that size
    ''' ("HeaderExtraSmall").
    ''' </summary>
    Public Function GetStyle(size As Style.StyleSize, tint As Style.StyleTint) As Style
        Select Case tint
            Case Style.StyleTint.Headers
                ' Any tint other than Headers falls back to the plain size-named style.
                Return GetStyle("Header" & size.ToString)
            Case Else
                Return GetStyle(size)
        End Select
    End Function

    Public Overloads Function AddParagraph(Text As String, style As Style) As Paragraph
        ' Undefined alignment is passed, so the paragraph carries no alignment of its own beyond
        ' what the style supplies.
        Dim Paragraph As New Paragraph(Text, style, Style.HorizontalAlignments.Undefined)
        _ActiveSection.Content.Add(Paragraph)

        Return Paragraph
    End Function

    Public Overloads Function AddParagraph(Text As String, Optional StyleType As Style.StyleType = Style.StyleType.Plain) As Paragraph
        ' When no style of that type exists, style is Nothing and the paragraph is still created
        ' with it.
        Dim style = GetStyle(StyleType)
        Dim Paragraph As New Paragraph(Text, style, Documents.Style.HorizontalAlignments.Undefined)

        _ActiveSection.Content.Add(Paragraph)

        Return Paragraph
    End Function

    Public Function AddImage(ImagePath As String, Optional Width As Single = -1) As Image
        ' A Width of -1 is passed through unchanged, and the image is always left-aligned.
        Dim img As New Image(ImagePath, Width, True, Style.HorizontalAlignments.Left)
        _ActiveSection.Content.Add(img)
        Return img
    End Function


    Public Function AddTable(Width As Single, NumberOfColumns As Integer, CellTexts() As String, Optional CellStyle As Style.StyleType = Style.StyleType.TableCell,
                             Optional Borders As Boolean = True) As Table
        Dim CellCollection As New List(Of Element)

        ' All cells share this single style instance, looked up once.
        Dim s = GetStyle(CellStyle)

        ' One paragraph per text, in array order, so Table.FromCells receives the cells in the
        ' same sequence as CellTexts.
        For Each CellText In CellTexts
            CellCollection.Add(New Paragraph(CellText, s, Style.HorizontalAlignments.Undefined))
        Next

        Dim table As Table = Table.FromCells(Width, NumberOfColumns, CellCollection, Borders)
        _ActiveSection.Content.Add(table)
        Return table

    End Function

    Public Function AddTable(Width As Single, NumberOfColumns As Integer, Cells As List(Of Element)) As Table
        ' Borders are always on in this overload, and the caller's list is passed in as is.
        Dim table As Table = Table.FromCells(Width, NumberOfColumns, Cells, True)
        _ActiveSection.Content.Add(table)
        Return table
    End Function


    ''' <summary>
    ''' Starts from the template's DefaultSection, or from a fresh section when no template is set,
    ''' then replaces its title, orientation and paper size. The
    ''' new section becomes active, so later Add calls go to it.
    ''' </summary>
    Public Function NewSection(Title As String,
                        Optional PageOrientation As Section.PageOrientations = Section.PageOrientations.Portrait,
                        Optional PaperSize As Section.PaperSizes = Section.PaperSizes.A4) As Section


        Dim s As Section
        ' A template copy keeps every setting of the template's default section; only title,
        ' orientation and paper size are overwritten below.
        If _Template Is Nothing Then s = New Section(Title, PageOrientation, PaperSize, -1) Else s = _Template.DefaultSection.Copy
        s.Title = Title
        s.Orientation = PageOrientation
        s.PaperSize = PaperSize

        _Sections.Add(s)
        _ActiveSection = s
        Return s
    End Function

    Public Sub Add(l As Element)

        ' The exact-type check means only instances of Image itself are validated, not subclasses.
        If l.GetType Is GetType(Image) Then
            ' An image is rejected only when it has neither a background object nor a URL; either
            ' one alone is enough.
            If (CType(l, Image).bg Is Nothing And CType(l, Image).URL = "") Then
                Throw New Exception("Empty Image")
            End If
        End If

        _ActiveSection.Content.Add(l)
    End Sub

    Public Sub AddPageBreak()
        _ActiveSection.Content.Add(New PageBreak)
    End Sub


    Private ReadOnly Property NewTableName As String
        Get
            ' Counts tables already placed in the document, e.g. two existing tables give "Table
            ' 3".
            Return "Table " & (Tables.Count + 1)
        End Get
    End Property


    Public Sub Verify()
        ' Runs each section's content check in section order.
        _Sections.ForEach(Sub(s) s.Content.Verify)
    End Sub

    ''' <summary>
    ''' Starts from the parameterless constructor, then overwrites metadata, styles and sections.
    ''' The flag properties (watermark, print restriction, alternating header/footer) keep their
    ''' defaults in the copy.
    ''' </summary>
    Public Function Copy() As Document
        Dim ret As New Document
        ret.Title = _Title
        ret._Author = _Author
        ret._Keywords = _Keywords
        ret._CreateDate = _CreateDate
        ret._Subject = _Subject
        ret._Comments = _Comments

        ' Replaces the constructor's single Plain style with a copy of each source style.
        ret._Styles = New List(Of Style)
        For Each style In _Styles
            ret._Styles.Add(style.Copy)
        Next

        ' The constructor's default "Section 1" is removed only when the source has sections. A
        ' source with none therefore yields a copy holding that one default section, which keeps
        ' the index below valid.
        If _Sections.Count > 0 Then ret._Sections.Clear()
        For Each Section In _Sections
            ret._Sections.Add(Section.Copy)
        Next

        ' The copy's active section is always its first section, whatever the source's active
        ' section was.
        ret._ActiveSection = ret._Sections(0)

        ' Without a source template the copy keeps Nothing, so its NewSection builds fresh
        ' sections.
        If _Template IsNot Nothing Then ret._Template = _Template.Copy

        Return ret
    End Function

    Public Function AddSection(Title As String,
                               Optional PageOrientation As Section.PageOrientations = Section.PageOrientations.Portrait) As Section
        ' Unlike NewSection, this ignores any template and always uses A4 paper.
        Dim NewSection As New Section(Title, PageOrientation, Section.PaperSizes.A4, -1)
        _Sections.Add(NewSection)
        ActiveSection = NewSection

        Return NewSection
    End Function


    ''' <summary>
    ''' Builds but does not add an empty-text Plain paragraph; IsEmptyParagraph is True for it.
    ''' </summary>
    Public Function GetLineBreak() As Paragraph
        Return New Paragraph(String.Empty, GetStyle(Style.StyleType.Plain), Style.HorizontalAlignments.Undefined)
    End Function

    Public Function AddLineBreak() As Paragraph
        Dim lb = GetLineBreak()


        ActiveSection.Content.Add(lb)
        Return lb
    End Function


    ''' <summary>
    ''' Concatenates the fixed text count times with no separator, e.g. count 2 gives two copies
    ''' back to back; a count below 1 returns an empty string.
    ''' </summary>
    Private Shared Function LotsOfText(Optional count As Integer = 1) As String
        Dim ret As String = ""
        For i = 1 To count
            ret = ret & "Ο Δομήνικος Θεοτοκόπουλος γεννήθηκε πιθανότατα το 1541 στον Χάνδακα[ii], το σημερινό Ηράκλειο της Κρήτης, την εποχή της Βενετοκρατίας. Η ημερομηνία γέννησης του προκύπτει όχι από κάποιο επίσημο έγγραφο της εποχής αλλά με βάση μία ιδιόχειρη σημείωση του, σύμφωνα με την οποία το 1606 ήταν 65 ετών. Ο πατέρας του, Γεώργιος Θεοτοκόπουλος, ήταν φοροσυλλέκτης και έμπορος. Για τη μητέρα του δεν διαθέτουμε πληροφορίες, ενώ άγνωστη παραμένει και η ταυτότητα μίας ενδεχόμενης πρώτης, Ελληνίδας συζύγου του. Είχε έναν μεγαλύτερο αδελφό, τον Μανούσο Θεοτοκόπουλο (1531-1604), ο οποίος ακολούθησε το επάγγελμα τού πατέρα τους. Η Κοίμηση της Παναγίας των Ψαριανών, περ. 1567, τέμπερα σε ξύλο, 61,4x45 εκ., Ερμούπολη, Εκκλησία της Κοίμησης της Παναγίας Ο Θεοτοκόπουλος εκπαιδεύτηκε ως αγιογράφος, γεγονός που πιστοποιείται από ένα δημόσιο έγγραφο του 1563, ενώ θα πρέπει να μελέτησε από νεαρή ηλικία την αρχαία ελληνική και κλασική γραμματεία, κρίνοντας από την πλούσια βιβλιοθήκη[iii] που κληροδότησε μετά το θάνατό του.[2] To όνομα του πρώτου δασκάλου του δεν είναι γνωστό, αν και το όνομα του Ιωάννη Γριπιώτη (1516-69) έχει προταθεί.[1] Στην Κρήτη, που από το 1211 αποτελούσε μέρος της ενετικής επικράτειας, οι ζωγράφοι και οι αγιογράφοι συνδύαζαν το βυζαντινό ιδίωμα με τις Δυτικές επιρροές, φιλοτεχνώντας φορητές κυρίως εικόνες και διαμορφώνοντας τη λεγόμενη «Κρητική σχολή». Στο Χάνδακα εργάζονταν κατά το 16ο αιώνα περίπου διακόσιοι ζωγράφοι, οργανωμένοι σε συντεχνίες σύμφωνα με τα ιταλικά πρότυπα. Ο Θεοτοκόπουλος εξοικειώθηκε από νωρίς με έργα καλλιτεχνών της Αναγέννησης που κυκλοφορούσαν στη βενετοκρατούμενη Κρήτη και από το 1563 εξασκούσε επίσημα το επάγγελμα του ζωγράφου. Η πληροφορία αυτή εκμαιεύεται από μία αναφορά στο όνομα του σε επίσημο έγγραφο της εποχής, στην οποία περιγράφεται ως δάσκαλος (maestro Domenigo).[3] Μία από τις πρώτες πληροφορίες που διαθέτουμε για κάποιο έργο του προέρχεται επίσης από άλλο έγγραφο του 1566, σύμφωνα με το οποίο δόθηκε στον Θεοτοκόπουλο άδεια για να πουλήσει με λαχνό μία εικόνα που εκτιμήθηκε στα 70 δουκάτα, ποσό ιδιαίτερα σημαντικό για την εποχή και ειδικότερα για έναν νέο καλλιτέχνη.[4][5] Με δεδομένο πως στην εποχή του συνυπήρχαν στην Κρήτη Ορθόδοξοι και Καθολικοί, παραμένει αμφιλεγόμενο σε ποιο από τα δόγματα αυτά ανήκε η οικογένειά του. Θεωρείται πιθανότερο πως ήταν ορθόδοξη,[5] εκδοχή που στηρίζεται σε μελέτες αρχειακών και νομικών εγγράφων, σύμφωνα με τις οποίες ένας θείος του ήταν ορθόδοξος ιερέας, ενώ το όνομα τού Δομήνικου Θεοτοκόπουλου δεν καταγράφεται στα αρχεία των βαφτίσεων της Καθολικής Εκκλησίας στην Κρήτη.[2] Διαφορετικές πηγές κάνουν επίσης λόγο για πιθανή καταγωγή του από καθολική οικογένεια.[1] Ορισμένοι μελετητές εκτιμούν πως ο Θεοτοκόπουλος ασπάστηκε αργότερα το καθολικό δόγμα, λαμβάνοντας υπόψη τη διαθήκη του, στην οποία ανέφερε πως υπήρξε «πιστός Καθολικός». Η διαθήκη αυτή έχει αμφισβητηθεί, συνυπολογίζοντας την υποχρέωση του να τη συντάξει σύμφωνα με τις επιταγές της Ιεράς Εξέτασης.[6]"
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Fixed colours exposed for callers that colour table cells.
    ''' </summary>
    Public Shared ReadOnly Property TOTEECellColor As Color
        Get
            Return Color.Beige
        End Get
    End Property

    Public Shared ReadOnly Property ReportTableHeaderColor As Color
        Get
            Return Color.LightGray
        End Get
    End Property

    Public Shared ReadOnly Property ParentCellColor As Color
        Get
            Return Color.Lavender
        End Get
    End Property

    Public Shared Function TestDocument3() As Document
        Dim doc As New Document


        Dim path = "C:\Develop\NET\Deployment\Program Files\VelmeMex\Pictures\CreateSetup\build_16.png"



        ' Table width is the net page width of the first section, which is the only section in a
        ' parameterless document.
        Dim tbl As New Table(doc.Sections(0).PageNetWidth, 1)
        tbl.AddCell("1", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        tbl.Cells(0).PaddingAll = 2
        tbl.Cells(0).BackColor = Color.GreenYellow

        ' Add checks only Image elements, so the table goes straight into the active section.
        doc.Add(tbl)


        Return doc
    End Function

    Public Shared Function TestTables(SimpleTable As Boolean) As Document

        ' A document built from an empty template with a header logo path, so its styles and first
        ' section come from that template.
        Dim doc As New Document("Tables", Template.Empty("", "Μέρος 1", "Pictures\Common\DefaultHeaderLogo.png"), "", "", "", Nothing, "", False)


        If SimpleTable Then

            ' May be Nothing if the template has no TableCell style; the cell is still built with
            ' it.
            Dim s = doc.GetStyle(Style.StyleType.TableCell)

            Dim tbl As New Table(doc.Sections(0).PageNetWidth, 2)

            tbl.AddCell(New Table.Cell("Κελί 1", s, Nothing,
                                       Style.HorizontalAlignments.Center,
                                       Style.VerticalAlignments.Top,
                                       2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))


            tbl.AddCell("Κελί 2", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
            tbl.AddCell("Κελί 3", Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)


            doc.Add(tbl)

        Else

            ' Sample with 10 labelled cells followed by 300 more, then row colouring and outer
            ' borders applied to the whole table.
            Dim tbl As New Table(doc.Sections(0).PageNetWidth, 10)
            For i = 1 To 10
                tbl.AddCell("Στήλη " & i, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
            Next
            For i = 1 To 300
                tbl.AddCell("Φυλακισμένος στο κελί Νο " & i, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
            Next

            ' The row-0 colour is applied before the alternating colours.
            tbl.ApplyRowBackColor(0, Color.DarkGray)
            tbl.ApplyAlternateRowColors(Color.White, Color.LightGray, True)
            tbl.ApplyExternalCellBorders(0.1, True)
            doc.Add(tbl)
        End If

        Return doc

    End Function


    Public Shared Function TestDocument2() As Document

        Dim d As New Document

        Dim imgPath = "C:\Develop\NET\Deployment\Program Files\VelmeMex\Pictures\ConstructionTypes\construction_material_insulation.jpg"

        ' Width -1 is forwarded unchanged to the image.
        d.AddImage(imgPath, -1)
        d.AddParagraph("Πολύ ωραίο εικόνα πολύ ωραία εικόνα πολύ ωραία εικόνα ", d.GetStyle(Style.StyleType.Caption))

        Return d
    End Function


    Public Shared Function TestDocument() As Document

        Dim d As New Document
        ' The parameterless document already holds "Section 1"; this adds a second section and
        ' makes it active, so the content below lands in Sections(1).
        Dim Section As New Section("Default", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4, -1)
        d.Sections.Add(Section)
        d.ActiveSection = Section

        d.AddParagraph("Μέρος 1", Style.StyleType.Heading1)
        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)
        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)
        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)

        ' Five column values that sum to 100.
        Dim t As New Table(d.Sections(0).PageNetWidth, {10, 20, 10, 30, 30})
        For i = 1 To 20
            t.AddCell("Κελί " & i, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        Next

        d.Add(t)

        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)

        ' The document has no template, so this builds a fresh landscape section and makes it
        ' active.
        d.NewSection("Μέρος 2", Documents.Section.PageOrientations.Landscape, Documents.Section.PaperSizes.A4)

        d.AddParagraph("O Δομήνικος Θεοτοκόπουλος στην Πάρο", d.GetStyle(Style.StyleType.Heading1))

        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)

        ' Width is taken from the first section, Sections(0).
        Dim t2 As New Table(d.Sections(0).PageNetWidth, 10)

        For i = 1 To 300
            t2.AddCell("Φυλακισμένος στο κελί Νο " & i, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
        Next

        d.Add(t2)

        d.NewSection("Μέρος 3", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4)

        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)

        d.AddParagraph("Οι μεγάλοι ζωγράφοι", d.GetStyle(Style.StyleType.Heading1))

        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)

        d.AddParagraph("Αναμνήσεις μιας γκέισας", d.GetStyle(Style.StyleType.Heading2))

        d.AddParagraph(LotsOfText(1), Style.StyleType.Plain)


        Return d

    End Function

    ''' <summary>
    ''' Shortcut for GetStyle by type; Nothing when the document has no Plain style.
    ''' </summary>
    Public ReadOnly Property PlainStyle As Style
        Get
            Return GetStyle(Style.StyleType.Plain)
        End Get
    End Property

    Public ReadOnly Property Heading1 As Style
        Get
            Return GetStyle(Style.StyleType.Heading1)
        End Get
    End Property

    Public ReadOnly Property Heading2 As Style
        Get
            Return GetStyle(Style.StyleType.Heading2)
        End Get
    End Property

    Public ReadOnly Property Heading3 As Style
        Get
            Return GetStyle(Style.StyleType.Heading3)
        End Get
    End Property

    ''' <summary>
    ''' Adds Arial6 to Arial12 and Times6 to Times12 (14 styles), then three named styles, skipping
    ''' any name already present, so repeated calls add nothing. All are of Plain type but are
    ''' appended last, so GetStyle(StyleType.Plain) still returns the earlier Plain style.
    ''' </summary>
    Public Sub AddDefaultStylesForElectrical()
        'Default Styles

        For i = 6 To 12
            If GetStyle($"Arial{i}") Is Nothing Then Styles.Add(New Style($"Arial{i}", Style.StyleType.Plain, "Arial", i, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing))
            If GetStyle($"Times{i}") Is Nothing Then Styles.Add(New Style($"Times{i}", Style.StyleType.Plain, "Times", i, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing))
        Next

        If GetStyle("ElectricianStamp") Is Nothing Then Styles.Add(New Style("ElectricianStamp", Style.StyleType.Plain, "Arial", 7, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing))
        If GetStyle("Stamp") Is Nothing Then Styles.Add(New Style("Stamp", Style.StyleType.Plain, "Arial", 8, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing))
        ' The two True flags are passed in the bold and underline positions, matching the style's
        ' name.
        If GetStyle("Times10BoldUnderline") Is Nothing Then Styles.Add(New Style("Times10BoldUnderline", Style.StyleType.Plain, "Times", 10, Style.HorizontalAlignments.Left, True, False, True, 0, 0, Nothing, Nothing))

    End Sub

    Public ReadOnly Property HasToc As Boolean
        Get
            ' Goes through TOC's SingleOrDefault, so it throws when more than one TOC section
            ' exists.
            Return Not TOC Is Nothing
        End Get
    End Property

    Public ReadOnly Property HasCover As Boolean
        Get
            Return Not Cover Is Nothing
        End Get
    End Property

    Public WriteOnly Property ForceEvenPageCount As Boolean

        Set(value As Boolean)
            ' Pushes the value into each section present now; sections added later are not
            ' updated, and there is no getter.
            Sections.ForEach(Sub(s) s.ForceEvenPageCount = value)
        End Set

    End Property

    ''' <summary>
    ''' Stored only; nothing in this class reads it.
    ''' </summary>
    Public Property AlternatingHeaderFooter As Boolean

End Class
