' Builds a printable, fixed-layout application form for a new electricity supply connection from
' one set of named text fields kept per project. The constructor either adopts saved form data or
' seeds a fresh set from the project's YDE and contact details, and then registers it with the
' project. GetDocument reads every field back by its string key and lays the values out in tables,
' with fixed explanatory text between them. The keys written in GetInitialFormData and the keys
' read in GetDocument must match character for character, because values are found only by those
' strings. The licensing restrictions passed in decide whether the output may be printed and
' whether it is watermarked.
Imports VelmeMex.Documents
Imports VelmeMex.Licensing
Imports VelmeMex.Reports
Imports VelmeMex.Electrical.Reports
Namespace Installations.Reports
''' <summary>
''' A report that implements the form-data report interface: its only state is the project it reads
''' defaults from and the FormData that holds the user-editable values.
''' </summary>
Public Class Deddhe_Request_A
    Implements VelmeMex.Electrical.Reports.IReportWithFormData
    ''' <summary>
    ''' Declared to satisfy the interface; consumers may subscribe, but nothing in this class raises
    ''' it.
    ''' </summary>
    Public Event DataChanged As VelmeMex.Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements VelmeMex.Electrical.Reports.IReportWithFormData.DataChanged
    ''' <summary>
    ''' Holds every value the form prints, keyed by the Greek field names. It is public and
    ''' settable, so whatever object is here when GetDocument runs is what gets rendered.
    ''' </summary>
    Public Property FormData As FormData Implements VelmeMex.Electrical.Reports.IReportWithFormData.FormData
    ''' <summary>
    ''' Used as the title of the generated Document. Changing it changes only the document's title,
    ''' not the printed heading cells, which are hard-coded in GetDocument.
    ''' </summary>
    Public Property Title As String = "Αίτηση ηλεκτροδότησης (Τύπου Α')" Implements VelmeMex.Electrical.Reports.IReportWithFormData.Title
    ''' <summary>
    ''' Identifies this report's data. For data created by GetInitialFormData the name is the
    ''' runtime type name, so the key is "Deddhe_Request_A". It returns an empty string instead of
    ''' failing while FormData is Nothing.
    ''' </summary>
    Public ReadOnly Property ReportKey As String Implements VelmeMex.Electrical.Reports.IReportWithFormData.ReportKey
        Get
            If FormData Is Nothing Then Return ""
            Return FormData.Name
        End Get
    End Property
    ''' <summary>
    ''' Source of the default field values; it must be set before GetInitialFormData runs, because
    ''' that method dereferences it immediately.
    ''' </summary>
    Dim _Project As ElectricalProject
    ''' <summary>
    ''' Assigning _Project first is required, because GetInitialFormData reads _Project.YDE and
    ''' _Project.ContactInfo. Only freshly seeded data is passed to AddReportData; data supplied by
    ''' the caller is adopted as is and not registered again.
    ''' </summary>
    Public Sub New(Project As ElectricalProject, Optional FormData As FormData = Nothing)
        _Project = Project
        Me.FormData = FormData
        If FormData Is Nothing Then
            Me.FormData = GetInitialFormData()
            _Project.AddReportData(Me.FormData)
        End If
    End Sub
    ''' <summary>
    ''' Builds a new FormData named after the runtime type from a flat dictionary of 60 string
    ''' fields. A few fields are copied from the project, and the rest start empty or hold a
    ''' placeholder. Dictionary.Add throws on a repeated key, so each key may appear only once. A
    ''' key added here that GetDocument never reads is stored but not printed.
    ''' </summary>
    Public Function GetInitialFormData() As FormData Implements VelmeMex.Electrical.Reports.IReportWithFormData.GetInitialFormData
        Dim data As New Dictionary(Of String, String)
        ' These two values come from the project's YDE data and are printed in the header block as
        ' ΠΕΡΙΟΧΗ and ΠΡΑΚΤΟΡΕΙΟ.
        data.Add("Περιοχή", _Project.YDE.ParoxosPerioxh)
        data.Add("Πρακτορείο", _Project.YDE.ParoxosPraktorio)
        ' Fields with an empty default are meant to be filled in by the user; until then,
        ' GetDocument prints only the label text next to them.
        data.Add("Αριθμ. Α.Η.", "")
        data.Add("Δ/ΜΗ-Βιβλίο", "")
        data.Add("Αρ. Καταναλ.", _Project.YDE.PPCNo)
        data.Add("Χρήση ρεύματος", "")
        data.Add("Ονοματεπώνυμο καταναλωτή", _Project.YDE.UserName)
        data.Add("Ονοματεπώνυμο ιδιοκτήτη", _Project.YDE.OwnerName)
        ' Street and apartment number are joined with a single space, so "Ermou" and "12" give
        ' "Ermou 12", and two empty parts still leave a lone space.
        data.Add("Διεύθυνση αιτούντος", _Project.YDE.Street & " " & _Project.YDE.ApartmentNumber)
        ' The submission date is copied from the project at creation time only; later changes to
        ' the project do not reach existing form data.
        data.Add("Ημερομηνία", _Project.YDE.YpobolisDate)
        ' Two different phone numbers feed two different places on the form: Τηλέφωνο1 appears in
        ' the applicant block and Τηλέφωνο2 in the property block.
        data.Add("Τηλέφωνο1", _Project.ContactInfo.Phone1)
        data.Add("Υπογραφή", "")
        data.Add("Δήμος-κοινότητα", _Project.YDE.Municipality)
        data.Add("Συνοικία", _Project.ContactInfo.City)
        data.Add("Διεύθυνση", _Project.ContactInfo.Address)
        data.Add("Τηλέφωνο2", _Project.ContactInfo.Phone2)
        data.Add("Μεταξύ των οδών", "")
        ' The key spelling here is the one GetDocument looks up, which differs from the printed
        ' label "Το ακίνητο κατοικείται". Renaming one side without the other would lose the
        ' value.
        data.Add("Το ακοίνητο κατοικείται", "ΝΑΙ/ΟΧΙ")
        ' The default shows both choices separated by a slash, and GetDocument prints it verbatim
        ' unless the user edits the field.
        data.Add("Διαμονή", "ΜΟΝΙΜΗ/ΕΠΟΧΙΑΚΗ")
        data.Add("Απόσταση ακινήτου από δίκτυο Χ.Τ.", "")
        data.Add("Μονοφασικοί μετρητές", "")
        data.Add("Τριφασικοί μετρητές", "")
        data.Add("Απαιτούνται μετρητές", "")
        data.Add("Απλής εγγραφής οικιών μονοφασικοί", "")
        data.Add("Απλής εγγραφής οικιών τριφασικοί", "")
        data.Add("Απλής εγγραφής καταστημάτων μονοφασικοί", "")
        data.Add("Απλής εγγραφής καταστημάτων τριφασικοί", "")
        data.Add("Απλής εγγραφής κινήσεως μονοφασικοί", "")
        data.Add("Απλής εγγραφής κινήσεως τριφασικοί", "")
        data.Add("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση μονοφασικοί", "")
        data.Add("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση τριφασικοί", "")
        data.Add("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση μονοφασικοί", "")
        data.Add("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση τριφασικοί", "")
        ' Each load category has three fields, HP, KW and Φάσεις, that fill one row of the
        ' requested-power grid in GetDocument.
        data.Add("Φωτισμός HP", "")
        data.Add("Φωτισμός KW", "")
        data.Add("Φωτισμός Φάσεις", "")
        data.Add("Οικιακές συσκευές HP", "")
        data.Add("Οικιακές συσκευές KW", "")
        data.Add("Οικιακές συσκευές Φάσεις", "")
        data.Add("Θέρμανση HP", "")
        data.Add("Θέρμανση KW", "")
        data.Add("Θέρμανση Φάσεις", "")
        data.Add("Κινητήρες HP", "")
        data.Add("Κινητήρες KW", "")
        data.Add("Κινητήρες Φάσεις", "")
        data.Add("Ανελκυστήρες HP", "")
        data.Add("Ανελκυστήρες KW", "")
        data.Add("Ανελκυστήρες Φάσεις", "")
        data.Add("Επαγγελματικά ψυγεία HP", "")
        data.Add("Επαγγελματικά ψυγεία KW", "")
        data.Add("Επαγγελματικά ψυγεία Φάσεις", "")
        data.Add("Ηλεκτροσυγκολλήσεις HP", "")
        data.Add("Ηλεκτροσυγκολλήσεις KW", "")
        data.Add("Ηλεκτροσυγκολλήσεις Φάσεις", "")
        ' The totals are free-text fields like the others. GetDocument prints them as stored and
        ' never sums the category rows.
        data.Add("ΣΥΝΟΛΟ HP", "")
        data.Add("ΣΥΝΟΛΟ KW", "")
        data.Add("ΣΥΝΟΛΟ Φάσεις", "")
        data.Add("Συμφωνημένη ισχύς", "")
        data.Add("Ισχύς μεγαλύτερου κινητήρα", "")
        ' Printed just before the dotted signature line at the very end of the document, so its
        ' placeholder appears there until it is edited.
        data.Add("Κοινοποίηση στοιχείων στην έρευνα", "ΝΑΙ/ΟΧΙ")
        ' Using Me.GetType().Name makes the data name equal the class name, and that name is what
        ' ReportKey later returns.
        Dim result As New FormData(Me.GetType().Name, data)
        Return result
    End Function

    ''' <summary>
    ''' Builds the whole form top to bottom: logo, header grid, applicant block, property and power
    ''' grid, footnote, and notice paragraphs. Every value comes from FormData.GetFieldValue, so
    ''' FormData and Restrictions must both be set before the call. Cells are added in reading order
    ''' and wrap to the next row when a row's columns are filled, so inserting or removing a single
    ''' cell shifts every later cell into a different column.
    ''' </summary>
    Public Function GetDocument(Restrictions As VelmeMex.Licensing.Restrictions) As Documents.Document Implements VelmeMex.Electrical.Reports.IReportWithFormData.GetDocument
        Dim doc As New Document(Title, Nothing, "", "", "", Nothing, "")
        ' Printing is blocked exactly when the licence does not allow it, and watermarking follows
        ' its own separate flag.
        doc.IsPrintRestricted = Not Restrictions.CanPrint
        doc.IsWatermarked = Restrictions.WatermarkedReports
        Dim header As String = doc.Title

        ' Clearing all six header and footer slots of the first section leaves no running headers
        ' or footers, so the form's only heading is the one built from tables below.
        doc.Sections(0).EvenPageFooter = Nothing
        doc.Sections(0).EvenPageHeader = Nothing
        doc.Sections(0).OddPageFooter = Nothing
        doc.Sections(0).OddPageHeader = Nothing
        doc.Sections(0).FirstPageFooter = Nothing
        doc.Sections(0).FirstPageHeader = Nothing

        ' The left and top margins are wider than the right margin. Together with PageNetWidth,
        ' which every table below uses as its width, they set the space available for the columns.
        doc.Sections(0).MarginLeft = 1.5
        doc.Sections(0).MarginRight = 1.0
        doc.Sections(0).MarginTop = 1.5

        ' Disables padding the output to an even number of pages.
        doc.Sections(0).ForceEvenPageCount = False

        ' Both styles share the name "White" and are registered with the document, but the cells
        ' below pass style objects directly instead.
        Dim cellTitleStyle As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Drawing.Color.White, Drawing.Color.Black)
        Dim cellValueStyle As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False)

        doc.Styles.Add(cellTitleStyle)
        doc.Styles.Add(cellValueStyle)

        ' These two styles are passed straight to cells without being added to doc.Styles: the
        ' 7-point one is used for the vertical block labels and the 9-point one for the header
        ' grid.
        Dim SmallArial As New Style("SmallArial", Style.StyleType.Custom, "Arial", 7, Style.HorizontalAlignments.Left, False, False, False)
        Dim cellTitleStyleNoSpace As New Style("ArialNoSpace", Style.StyleType.Custom, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False)

        ' A one-column table that carries only the logo and has its borders cleared, so the image
        ' sits at the top left of the page with no frame.
        Dim t As New Documents.Table(doc.Sections(0).PageNetWidth, {100.0F})

        ' LocateImageFile resolves the relative path, and the result is handed to the image, which
        ' is placed at a width of 4.0 in the document's units.
        Dim fileName As String = Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
        t.AddCell(New Documents.Table.Cell(New Documents.Image(fileName, 4.0, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
        t.ClearBorders()
        doc.Add(t)

        ' The column weights 35, 30 and 35 add up to 100, so the centre column, which holds the
        ' form title, gets 30 of the 100 parts of the page width. Its twelve cells fill four rows
        ' of three.
        Dim table As New Documents.Table(doc.Sections(0).PageNetWidth, {35, 30, 35})

        ' The empty cells here and in the last row only keep the labelled cells in their columns;
        ' removing one would shift every cell after it one column to the left.
        table.AddCell("", cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        ' The <b> tags are inline markup in the cell text, handled by the Documents library, and
        ' make the title and subtitle bold.
        table.AddCell("<b>ΑΙΤΗΣΗ ΗΛΕΚΤΡΟΔΟΤΗΣΗΣ</b>", cellTitleStyleNoSpace, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        ' Each header cell is a fixed label followed by the field value, so an empty field still
        ' prints the label, for example "ΑΡΙΘ, Α. Η. ".
        table.AddCell("ΑΡΙΘ, Α. Η. " & FormData.GetFieldValue("Αριθμ. Α.Η.", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("ΠΕΡΙΟΧΗ: " & FormData.GetFieldValue("Περιοχή", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("<b>Τύπου Α'</b>", cellTitleStyleNoSpace, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("Δ/ΜΗ-ΒΙΒΛΙΟ " & FormData.GetFieldValue("Δ/ΜΗ-Βιβλίο", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("ΠΡΑΚΤΟΡΕΙΟ: " & FormData.GetFieldValue("Πρακτορείο", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("<b>(για νέες παροχές)</b>", cellTitleStyleNoSpace, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("ΑΡ. ΚΑΤΑΝΑΛ. " & FormData.GetFieldValue("Αρ. Καταναλ.", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("", cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("", cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        table.AddCell("ΧΡΗΣΗ ΡΕΥΜΑΤΟΣ " & FormData.GetFieldValue("Χρήση ρεύματος", True), cellTitleStyleNoSpace, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
        ' The header grid is laid out without visible borders, like a letterhead.
        table.ClearBorders()
        doc.Add(table)

        ' Empty paragraphs are used throughout as vertical spacers between tables.
        doc.AddParagraph("")

        ' Six columns whose weights add up to 100. The first, narrow column holds a vertical label
        ' spanning all three rows, and the other five form three rows of label, value, label,
        ' value.
        Dim tab1 As New Documents.Table(doc.Sections(0).PageNetWidth, {5, 15, 15, 30, 15, 20})
        ' The two integers after the alignments are column span and row span: here 1 column by 3
        ' rows, which must equal the number of rows added below, or the label will not line up
        ' with the block.
        tab1.AddCell("(1) ΣΤΟΙΧΕΙΑ" & vbNewLine & "ΑΙΤΟΥΝΤΟΣ", SmallArial, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 3, 0.01, 0.01, 0.01, 0.02, 0.05, 0.05, 0.05, 0.05, Documents.Table.Cell.TextOrientations.VerticalBottomTop)
        ' The first of the four border widths is set only on the cells of the first row, and the
        ' last is set only on the value cells at the right edge. Together these draw the block's
        ' top and right frame.
        tab1.AddCell("Ονοματεπώνυμο", Nothing, Nothing, , , 1, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("ΚΑΤΑΝΑΛΩΤΗ", Nothing, Nothing, , , 1, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο καταναλωτή", True), Nothing, Nothing, , , 1, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("Ημερομηνία", Nothing, Nothing, , , 1, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell(FormData.GetFieldValue("Ημερομηνία", True), Nothing, Nothing, , , 1, 1, 0.01, Nothing, Nothing, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' The empty first cell of the second row sits under the word "Ονοματεπώνυμο" in the first
        ' row. It gets the third border width, as does the first cell of the third row, to close
        ' the block's left frame next to the spanning label.
        tab1.AddCell("", Nothing, Nothing, , , 1, 1, Nothing, Nothing, 0.01, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("ΙΔΙΟΚΤΗΤΗ", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο ιδιοκτήτη", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("Τηλέφωνο (*)", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell(FormData.GetFieldValue("Τηλέφωνο1", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' "ΔΙΕΥΘΥΝΣΗ" is right-aligned so that it reads on together with "ΑΙΤΟΥΝΤΟΣ" in the next
        ' cell.
        tab1.AddCell("ΔΙΕΥΘΥΝΣΗ", Nothing, Nothing, Style.HorizontalAlignments.Right, , 1, 1, Nothing, Nothing, 0.01, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("ΑΙΤΟΥΝΤΟΣ", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell(FormData.GetFieldValue("Διεύθυνση αιτούντος", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab1.AddCell("Υπογραφή", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        ' The signature value is taken from form data, which starts empty, so by default this cell
        ' stays blank for a handwritten signature.
        tab1.AddCell(FormData.GetFieldValue("Υπογραφή", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, 0.01, 0.05, 0.05, 0.05, 0.05)
        doc.Add(tab1)

        ' A 6-point style used for the power grid cells. Its name repeats the name of the 7-point
        ' style defined above, but cells use the object, not the name.
        Dim SmallArial6 As New Style("SmallArial", Style.StyleType.Custom, "Arial", 6, Style.HorizontalAlignments.Left, False, False, False)
        doc.Styles.Add(SmallArial6)

        ' Nine columns whose weights add up to 100. Column 1 holds the vertical section label,
        ' columns 2 to 5 hold the property details on the left, and columns 6 to 9 hold the power
        ' grid on the right: category, HP, KW and phases.
        Dim tab2 As New Documents.Table(doc.Sections(0).PageNetWidth, {5, 17, 22, 15, 15, 14, 3, 4, 5})
        ' The row span of 13 covers every row of this table: two address rows, four for the
        ' street, occupancy, distance and meter lines, two for the meter counts, three for the
        ' single-register entries and two for the double-register entries. Adding or removing a
        ' row means changing this number.
        tab2.AddCell("(2) ΣΤΟΙΧΕΙΑ ΤΟΥ ΠΡΟΣ ΗΛΕΚΤΡΟΛΟΓΗΣΗ ΑΚΙΝΗΤΟΥ", SmallArial, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 13, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05, Documents.Table.Cell.TextOrientations.VerticalBottomTop)

        ' Each two-column-wide cell takes half of the four left-hand columns, so the district and
        ' neighbourhood share the first row.
        tab2.AddCell("Δήμος-Κοινότητα:  " & FormData.GetFieldValue("Δήμος-κοινότητα", True), Nothing, Nothing, , , 2, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Συνοικία: " & FormData.GetFieldValue("Συνοικία", True), Nothing, Nothing, , , 2, 1, 0.01, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("ΑΙΤΟΥΜΕΝΗ ΙΣΧYΣ", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("HP", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("KW", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Φάσεις", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Διεύθυνση: " & FormData.GetFieldValue("Διεύθυνση", True), Nothing, Nothing, , , 2, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Τηλέφωνο: " & FormData.GetFieldValue("Τηλέφωνο2", True), Nothing, Nothing, , , 2, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        ' From here on, each row pairs a left-hand cell spanning four columns, or an equivalent
        ' set of cells, with a four-cell power row on the right. Values in the power rows are
        ' right-aligned, like numbers.
        tab2.AddCell("Φωτισμός", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Φωτισμός HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Φωτισμός KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Φωτισμός Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' The label "Μεταξύ των οδών" and its value take two consecutive rows, each spanning the
        ' full left side.
        tab2.AddCell("Μεταξύ των οδών", Nothing, Nothing, , , 4, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Οικιακές συσκευές", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell(FormData.GetFieldValue("Μεταξύ των οδών", True), Nothing, Nothing, , , 4, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Θέρμανση", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Θέρμανση HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Θέρμανση KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Θέρμανση Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' Two fields are combined into one sentence. With the defaults it reads "Το ακίνητο
        ' κατοικείται ΝΑΙ/ΟΧΙ Διαμονή ΜΟΝΙΜΗ/ΕΠΟΧΙΑΚΗ".
        tab2.AddCell("Το ακίνητο κατοικείται " & FormData.GetFieldValue("Το ακοίνητο κατοικείται", True) & " Διαμονή " & FormData.GetFieldValue("Διαμονή", True), Nothing, Nothing, , , 4, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Κινητήρες", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Κινητήρες HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Κινητήρες KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Κινητήρες Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' The metre suffix is always appended, so a value of "40" prints as "... Χ.Τ.  40 μ.", and
        ' an empty value still prints the " μ." suffix.
        tab2.AddCell("Απόσταση ακινήτου από δίκτυο   Χ.Τ.  " & FormData.GetFieldValue("Απόσταση ακινήτου από δίκτυο Χ.Τ.", True) & " μ.", Nothing, Nothing, , , 4, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Ανελκυστήρες", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ανελκυστήρες HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ανελκυστήρες KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ανελκυστήρες Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' Existing meters take one row: a two-column label followed by one single-phase cell and
        ' one three-phase cell.
        tab2.AddCell("Υπάρχουν ήδη μετρητές", Nothing, Nothing, , , 2, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Μονοφ. " & FormData.GetFieldValue("Μονοφασικοί μετρητές", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Τριφ. " & FormData.GetFieldValue("Τριφασικοί μετρητές", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Επαγγελμ. ψυγεία", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Απαιτούνται μετρητές " & FormData.GetFieldValue("Απαιτούνται μετρητές", True), Nothing, Nothing, , , 4, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Ηλεκτροσυγκολλήσεις", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις Φάσεις", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' This label spans 3 rows in column 2, so the next two rows each start one column later
        ' and supply only three left-hand cells: type, single-phase and three-phase.
        tab2.AddCell("Απλής εγγραφής", Nothing, Nothing, , , 1, 3, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Οικιών:", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών μονοφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών τριφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("ΣΥΝΟΛΟ", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ HP", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ KW", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        ' Only the phase total cell gets a light grey background; the third argument is the cell's
        ' fill colour.
        tab2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ Φάσεις", True), SmallArial6, Color.LightGray, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Καταστ/των:", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων μονοφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων τριφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Συμφωνημένη ισχύς με συνφ.=ΣΣΙ", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        ' The unit is attached with no space, so "25" prints as "25KW", and an empty value prints
        ' just "KW". The value spans the three numeric columns.
        tab2.AddCell(FormData.GetFieldValue("Συμφωνημένη ισχύς", True) & "KW", SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 3, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("Κινήσεως:", Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως μονοφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως τριφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)

        ' The label and its value each span 3 rows, which fills the right-hand side for this row
        ' and for the two double-register rows that follow. Those rows therefore add only their
        ' four left-hand cells.
        tab2.AddCell("Ισχύς μεγαλύτερου κινητήρα", SmallArial6, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 3, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell(FormData.GetFieldValue("Ισχύς μεγαλύτερου κινητήρα", True), SmallArial6, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 3, 3, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        tab2.AddCell("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση", Nothing, Nothing, , , 2, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση μονοφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση τριφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, Nothing, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        ' These last three cells set the second border width, the bottom edge of the final row,
        ' which closes the table's frame.
        tab2.AddCell("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση", Nothing, Nothing, , , 2, 1, Nothing, 0.01, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση μονοφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, 0.01, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        tab2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση τριφασικοί", True), Nothing, Nothing, , , 1, 1, Nothing, 0.01, Nothing, Nothing, 0.05, 0.05, 0.05, 0.05)
        doc.Add(tab2)

        doc.AddParagraph("")

        ' A borderless two-column table: a narrow marker column and a wide text column, for the
        ' footnote referenced by "Τηλέφωνο (*)" in the applicant block.
        Dim tab3 As New Documents.Table(doc.Sections(0).PageNetWidth, {4, 96})
        tab3.AddCell("(*)", Nothing, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        tab3.AddCell("Εφόσον για τη μελέτη της παροχής σας είναι απαραίτητο να επισκεφθεί τεχνικός μας το προς ηλεκτροδότηση ακίνητο θα σας ειδοποιήσουμε στο τηλέφωνο που δηλώσατε ώστε να προσδιορισθεί, απο κοινού, ημέρ και ώρα της επίσκεψης («ραντεβού»)", Nothing, Nothing, , , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        tab3.ClearBorders()
        doc.Add(tab3)

        doc.AddParagraph("")

        ' A single-column table used as a framed text box. Its only border is the first width,
        ' 0.01. The bold tags inside the text highlight the two deadlines.
        Dim tabInfo As New Documents.Table(doc.Sections(0).PageNetWidth, 1)
        Dim InfoText As String = "Σας ενημερώνουμε ότι η εταιρεία μας θα καταρτίσει και θα σας αποστείλει τη σχετική Προσφορά Σύνδεσης των εγκαταστάσεών σας με το Δίκτυο Διανομής Χαμηλής Τάσης (ΧΤ) εντός <b>15</b> εργάσιμων ημερών ή, εάν απαιτείται η κατασκευή νέου υποσταθμού υποβιβασμού Μέσης προς Χαμηλή Τάση, εντός <b>20</b> εργάσιμων ημερών , από την ημερομηνία της παρούσης αίτησης, σύμφωνα με την απόφαση ΥΠΑΝ υπ’ αριθμ . Δ5/ΗΛ/Β/Φ1.10/6636/26.03.2007 (ΦΕΚ Β’440/30.03.2007). Σημειώνουμε ότι το υπόψη χρονικό διάστημα αφορά χρόνους ευθύνης της εταιρείας μας (ανεξαρτήτως εάν οι εργασίες εκτελεσθούν από συνεργεία προσωπικού της εταιρείας μας ή συνεργαζόμενων εργολάβων), και δεν περιλαμβάνει τυχόν καθυστερήσεις υπαιτιότητάς σας ή τρίτων."
        tabInfo.AddCell(InfoText, Nothing, Nothing, , , 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        doc.Add(tabInfo)

        doc.AddParagraph("")

        ' Two single-column tables in a row hold the survey notice and the consent question. The
        ' first sets only its first border width, at 0.02, and the second sets none.
        Dim tabRAE As New Documents.Table(doc.Sections(0).PageNetWidth, 1)
        Dim RAEText As String = "Η Ρυθμιστική Αρχή Ενέργειας (ΡΑΕ, www.rae.gr), ανεξάρτητη αρχή επιφορτισμένη με την εποπτεία των αγορών ενέργειας, διεξάγει έρευνα σχετικά με τα θέματα που αφορούν στη σύνδεση πελατών στο Δίκτυο Διανομής. Η έρευνα διεν εργείται τηλεφωνικά ή μέσω e-mail και σκοπό έχει να καταγραφούν οι απόψεις των πελατών σχετικά με τη διαδικασία σύνδεσης, από την ποβολή αίτησης ηλεκτροδότησης έως την τοποθέτηση του μετρητή. Η έρευνα γίνεται δειγματοληπτικά και η διάρκεια     δεν υπερβαίνει τα 15 λεπτά. "
        tabRAE.AddCell(RAEText, Nothing, Nothing, , , 1, 1, 0.02, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        doc.Add(tabRAE)

        Dim tabRAE2 As New Documents.Table(doc.Sections(0).PageNetWidth, 1)
        Dim RAEText2 As String = "Συμφωνείτε να δοθούν στη ΡΑΕ στοιχεία σχετικά με την παρούσα αίτησή σας (ονοματεπώνυμο , στοιχεία επικοινωνίας , χρόνοι διεκπεραίωσης της αίτησης), με σκοπό να χρησιμοποιηθούν εσωτερικά από τη ΡΑΕ και αποκλειστικά για την παραπάνω έρευνα; "
        tabRAE2.AddCell(RAEText2, Nothing, Nothing, , , 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        doc.Add(tabRAE2)

        ' The consent answer, defaulting to the two-option placeholder from GetInitialFormData, is
        ' printed ahead of a dotted line left for a handwritten signature.
        doc.AddParagraph(FormData.GetFieldValue("Κοινοποίηση στοιχείων στην έρευνα", True) & " ...................................... (υπογραφή)")

        Return doc
    End Function

    ''' <summary>
    ''' Returning Nothing means this report supplies no extra control of its own for the user
    ''' interface.
    ''' </summary>
    Public ReadOnly Property ExtraUI As Windows.Forms.Control Implements VelmeMex.Electrical.Reports.IReportWithFormData.ExtraUI
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
