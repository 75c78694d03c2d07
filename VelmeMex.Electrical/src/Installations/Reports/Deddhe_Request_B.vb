' Builds a two-page printable request for a new electricity connection (Type B') from a set of
' named text fields. The constructor either adopts field data it is given, or builds a default set
' through GetInitialFormData from the project's YDE and ContactInfo values and registers that set
' with the project. GetDocument then reads the values back by the same string keys. It lays them
' out as a logo and header grid, then three bordered sections of applicant, property/power and
' machine data, then a second page of fixed notices ending with the consent answer. The key
' strings are the only link between the two methods, so a key added or renamed in one must change
' identically in the other.
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Reports

Namespace Installations.Reports

    ''' <summary>
    ''' One instance ties a single ElectricalProject to a single FormData set. GetDocument can be
    ''' called any number of times, because it builds a new Document from the current field values
    ''' on each call.
    ''' </summary>
    Public Class Deddhe_Request_B
        Implements IReportWithFormData

        Public Event DataChanged As IReportWithFormData.DataChangedEventHandler Implements IReportWithFormData.DataChanged

        ''' <summary>
        ''' The constructor always leaves this set. GetDocument reads it without a Nothing check, so
        ''' it requires a non-Nothing value whenever a document is generated.
        ''' </summary>
        Public Property FormData As FormData Implements IReportWithFormData.FormData

        ''' <summary>
        ''' Passed to the Document constructor in GetDocument, so changing it renames the generated
        ''' document but does not touch the stored field data.
        ''' </summary>
        Public Property Title As String = "Αίτηση ηλεκτροδότησης (Τύπου B')" Implements IReportWithFormData.Title

        Public ReadOnly Property ReportKey As String Implements IReportWithFormData.ReportKey
            Get
                ' Returns an empty string instead of failing when no data is attached. This can
                ' only happen if the public FormData property is set to Nothing after
                ' construction.
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property

        ''' <summary>
        ''' Supplies the default field values in GetInitialFormData and receives newly created data
        ''' through AddReportData. It is set once in the constructor, and GetDocument does not use
        ''' it.
        ''' </summary>
        Dim _Project As ElectricalProject


        ''' <summary>
        ''' The parameter named FormData shadows the property of the same name. Plain FormData
        ''' inside this constructor therefore means the argument, and the property has to be reached
        ''' as Me.FormData.
        ''' </summary>
        Sub New(Project As ElectricalProject, Optional FormData As FormData = Nothing)

            ' Must be assigned before GetInitialFormData runs, because that method reads
            ' _Project.YDE and _Project.ContactInfo.
            _Project = Project

            Me.FormData = FormData
            ' Tests the argument, not the property. Data passed in by the caller is used as given
            ' and never sent to AddReportData, so only a freshly built default set gets registered
            ' with the project.
            If FormData Is Nothing Then
                Me.FormData = GetInitialFormData()
                ' Registration happens only after GetInitialFormData has returned the complete
                ' dictionary, so the project never receives a partly filled set.
                _Project.AddReportData(Me.FormData)
            End If

        End Sub

        ''' <summary>
        ''' Builds the default field set: project values for the identification and contact fields,
        ''' literal choice text for two yes/no style fields, and empty strings for everything else.
        ''' Dictionary.Add throws ArgumentException on a repeated key, so every label here must be
        ''' unique. The set has 63 fixed entries plus 144 generated machine entries, 207 in all.
        ''' </summary>
        Public Function GetInitialFormData() As FormData Implements IReportWithFormData.GetInitialFormData

            Dim FormFields As New Dictionary(Of String, String)

            ' These labels are the lookup keys that GetDocument passes to GetFieldValue, so
            ' spelling, accents and spacing (including the double space in the approval keys) must
            ' match exactly.
            FormFields.Add("Περιοχή", _Project.YDE.ParoxosPerioxh)
            FormFields.Add("Πρακτορείο", _Project.YDE.ParoxosPraktorio)
            FormFields.Add("Αριθμ. Α.Η.", "")
            FormFields.Add("Δ/ΜΗ-Βιβλίο", "")
            FormFields.Add("Αρ. Καταναλ.", _Project.YDE.PPCNo)
            FormFields.Add("Χρήση ρεύματος", "")
            FormFields.Add("Ονοματεπώνυμο καταναλωτή", _Project.YDE.UserName)
            FormFields.Add("Ονοματεπώνυμο ιδιοκτήτη", _Project.YDE.OwnerName)
            ' Street and apartment number are joined with one space: Street "Main" and
            ' ApartmentNumber "12" give "Main 12". With both empty, the stored value is a single
            ' space.
            FormFields.Add("Διεύθυνση αιτούντος", _Project.YDE.Street & " " & _Project.YDE.ApartmentNumber)
            FormFields.Add("Πληροφορίες από", "")
            FormFields.Add("Ημερομηνία", _Project.YDE.YpobolisDate)
            FormFields.Add("Τηλέφωνο1", _Project.ContactInfo.Phone1)
            FormFields.Add("Υπογραφή", "")


            ' These four feed the property block of section (2). District, address and second
            ' phone come from ContactInfo; the municipality comes from YDE.
            FormFields.Add("Δήμος-Κοινότητα", _Project.YDE.Municipality)
            FormFields.Add("Συνοικία", _Project.ContactInfo.City)
            FormFields.Add("Διεύθυνση", _Project.ContactInfo.Address)
            FormFields.Add("Τηλέφωνο2", _Project.ContactInfo.Phone2)


            FormFields.Add("Μεταξύ των οδών", "")
            ' Both options are stored as the default text, so the printed form shows the whole
            ' choice until the user replaces it with one answer.
            FormFields.Add("Το ακοίνητο κατοικείται", "ΝΑΙ/ΟΧΙ")
            FormFields.Add("Διαμονή", "ΜΟΝΙΜΗ/ΕΠΟΧΙΑΚΗ")
            FormFields.Add("Απόσταση ακινήτου από δίκτυο Χ.Τ.", "")
            FormFields.Add("Μονοφασικοί μετρητές", "")
            FormFields.Add("Τριφασικοί μετρητές", "")
            FormFields.Add("Απαιτούνται μετρητές", "")
            FormFields.Add("Απλής εγγραφής οικιών μονοφασικοί", "")
            FormFields.Add("Απλής εγγραφής οικιών τριφασικοί", "")
            FormFields.Add("Απλής εγγραφής καταστημάτων μονοφασικοί", "")
            FormFields.Add("Απλής εγγραφής καταστημάτων τριφασικοί", "")
            FormFields.Add("Απλής εγγραφής κινήσεως μονοφασικοί", "")
            FormFields.Add("Απλής εγγραφής κινήσεως τριφασικοί", "")
            FormFields.Add("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση μονοφασικοί", "")
            FormFields.Add("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση τριφασικοί", "")
            FormFields.Add("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση μονοφασικοί", "")
            FormFields.Add("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση τριφασικοί", "")


            ' Requested-power grid. Each load category has three keys, formed as the category
            ' name, a space, then HP, KW or Φάσεις. No code here sums the rows into the ΣΥΝΟΛΟ
            ' keys; they start empty like the rest.
            FormFields.Add("Φωτισμός HP", "")
            FormFields.Add("Φωτισμός KW", "")
            FormFields.Add("Φωτισμός Φάσεις", "")
            FormFields.Add("Οικιακές συσκευές HP", "")
            FormFields.Add("Οικιακές συσκευές KW", "")
            FormFields.Add("Οικιακές συσκευές Φάσεις", "")
            FormFields.Add("Θέρμανση HP", "")
            FormFields.Add("Θέρμανση KW", "")
            FormFields.Add("Θέρμανση Φάσεις", "")
            FormFields.Add("Κινητήρες HP", "")
            FormFields.Add("Κινητήρες KW", "")
            FormFields.Add("Κινητήρες Φάσεις", "")
            FormFields.Add("Ανελκυστήρες HP", "")
            FormFields.Add("Ανελκυστήρες KW", "")
            FormFields.Add("Ανελκυστήρες Φάσεις", "")
            FormFields.Add("Επαγγελματικά ψυγεία HP", "")
            FormFields.Add("Επαγγελματικά ψυγεία KW", "")
            FormFields.Add("Επαγγελματικά ψυγεία Φάσεις", "")
            FormFields.Add("Ηλεκτροσυγκολλήσεις HP", "")
            FormFields.Add("Ηλεκτροσυγκολλήσεις KW", "")
            FormFields.Add("Ηλεκτροσυγκολλήσεις Φάσεις", "")
            FormFields.Add("ΣΥΝΟΛΟ HP", "")
            FormFields.Add("ΣΥΝΟΛΟ KW", "")
            FormFields.Add("ΣΥΝΟΛΟ Φάσεις", "")

            ' Motor data rows start at 2 because row 1 of the printed motor block is the
            ' column-title row. 2 To 10 gives 9 rows × 8 keys = 72 entries, for example
            ' "Πλήθος_2_Κινητήρες".
            For i = 2 To 10
                FormFields.Add("Είδος Μηχανήματος_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Πλήθος_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Ισχύς (KW)_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Αριθ. Φάσεων_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Τάση (V)_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Συνφ. εκκίνησης_" & i.ToString & "_Κινητήρες", "")
                FormFields.Add("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Κινητήρες", "")
            Next

            ' Welding rows run 1 to 5 (40 entries). The group suffix keeps "Πλήθος_2_Ηλεκτροσυγκ"
            ' distinct from "Πλήθος_2_Κινητήρες" even though the row number is the same.
            For i = 1 To 5
                FormFields.Add("Είδος Μηχανήματος_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Πλήθος_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Ισχύς (KW)_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Αριθ. Φάσεων_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Τάση (V)_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Συνφ. εκκίνησης_" & i.ToString & "_Ηλεκτροσυγκ", "")
                FormFields.Add("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Ηλεκτροσυγκ", "")

            Next

            ' Other-machine rows run 1 to 4, giving 32 entries. The slash in the suffix is simply
            ' part of the key string.
            For i = 1 To 4
                FormFields.Add("Είδος Μηχανήματος_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Πλήθος_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Ισχύς (KW)_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Αριθ. Φάσεων_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Τάση (V)_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Συνφ. εκκίνησης_" & i.ToString & "_Λοιπά Μηχ/τα", "")
                FormFields.Add("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Λοιπά Μηχ/τα", "")

            Next

            ' Values for the footer rows (4) and (5), the agreed-power and largest-motor cells of
            ' section (2), and the consent answer printed on the second page.
            FormFields.Add("μέγιστο Ρεύμα ζεύξης", "")
            FormFields.Add("Ρεύμα ζεύξης που μετρήθηκε", "")
            FormFields.Add("Συμφωνημένη ισχύς", "")
            FormFields.Add("Ισχύς μεγαλύτερου κινητήρα", "")
            FormFields.Add("Κοινοποίηση στοιχείων στην έρευνα", "ΝΑΙ/ΟΧΙ")

            ' Me.GetType().Name evaluates to "Deddhe_Request_B" for this class. That string is the
            ' first argument of the new FormData; the keys and their default values are the
            ' second.
            Dim res As FormData = New FormData(Me.GetType().Name, FormFields)

            Return res

        End Function

        ''' <summary>
        ''' Renders the form from the current FormData into a new Document on each call, with
        ''' nothing cached. Restrictions must be non-Nothing because its flags are read directly.
        ''' </summary>
        Function GetDocument(Restrictions As Restrictions) As Document Implements IReportWithFormData.GetDocument

            Dim Doc As New Document(Title)
            ' Printing is blocked exactly when CanPrint is False, and the watermark flag is copied
            ' as given.
            Doc.IsPrintRestricted = Not Restrictions.CanPrint
            Doc.IsWatermarked = Restrictions.WatermarkedReports

            Dim ProjectDescription As String = Doc.Title

            ' Clears all six header and footer slots of the first section, the section every table
            ' and paragraph below is added to, so no running header or footer is printed around
            ' the form.
            Doc.Sections(0).EvenPageFooter = Nothing
            Doc.Sections(0).EvenPageHeader = Nothing
            Doc.Sections(0).OddPageFooter = Nothing
            Doc.Sections(0).OddPageHeader = Nothing
            Doc.Sections(0).FirstPageFooter = Nothing
            Doc.Sections(0).FirstPageHeader = Nothing


            ' Margins and the even-page setting are fixed before the first table asks for
            ' Sections(0).PageNetWidth.
            Doc.Sections(0).MarginLeft = 1.5
            Doc.Sections(0).MarginRight = 1
            Doc.Sections(0).MarginTop = 1.5
            Doc.Sections(0).ForceEvenPageCount = False


            ' Two Segoe UI 10 styles are registered with the document. The Arial styles defined
            ' next are handed directly to the cells that use them.
            Dim NormalStyle_White As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Color.White, Color.Black)
            Dim NormalStyle_Black As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)


            Doc.Styles.Add(NormalStyle_White)
            Doc.Styles.Add(NormalStyle_Black)

            ' SmallArial (size 7) is used for section labels and footer text; ArialNoSpace (size
            ' 9) is used for the header grid and the information row.
            Dim SmallArialStyle As New Style("SmallArial", Style.StyleType.Custom, "Arial", 7, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
            Dim ArialStyle As New Style("ArialNoSpace", Style.StyleType.Custom, "Arial", 9, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)

            ' A one-column table that holds only the logo. In every table here, the numbers after
            ' PageNetWidth are column shares adding up to 100, for example 35+30+35 for the header
            ' grid.
            Dim AddrTable = New Table(Doc.Sections(0).PageNetWidth, 100.0F)


            ' LocateImageFile turns the relative path into the image file to load. The cell is
            ' right-aligned, and ClearBorders removes the grid so only the logo prints.
            Dim DeddheLogoPath As String = VelmeMex.Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
            AddrTable.AddCell(New Table.Cell(New VelmeMex.Documents.Image(DeddheLogoPath, 4, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Right))
            AddrTable.ClearBorders()
            Doc.Add(AddrTable)


            ' Three columns filled left to right, three cells per row, so the 12 cells below make
            ' 4 rows. Row 1 is blank, title, application number; row 2 is area, "Τύπου B'", book;
            ' row 3 is agency, "(για νέες παροχές)", consumer number; row 4 is blank, blank,
            ' current use. The blank-line grouping in the code does not follow these rows, and
            ' inserting or removing one cell shifts every later cell into another column.
            Dim table2 As New Table(Doc.Sections(0).PageNetWidth, 35, 30, 35)
            table2.AddCell("", ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("<b>ΑΙΤΗΣΗ ΗΛΕΚΤΡΟΔΟΤΗΣΗΣ</b>", ArialStyle, , Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            ' Each right- or left-column cell is a fixed caption followed by the stored value, so
            ' an empty value prints only the caption.
            table2.AddCell("ΑΡΙΘ, Α. Η. " & FormData.GetFieldValue("Αριθμ. Α.Η.", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("ΠΕΡΙΟΧΗ: " & FormData.GetFieldValue("Περιοχή", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)

            table2.AddCell("<b>Τύπου B'</b>", ArialStyle, , Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("Δ/ΜΗ-ΒΙΒΛΙΟ " & FormData.GetFieldValue("Δ/ΜΗ-Βιβλίο", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("ΠΡΑΚΤΟΡΕΙΟ: " & FormData.GetFieldValue("Πρακτορείο", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)

            table2.AddCell("<b>(για νέες παροχές)</b>", ArialStyle, , Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("ΑΡ. ΚΑΤΑΝΑΛ. " & FormData.GetFieldValue("Αρ. Καταναλ.", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("", ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)

            table2.AddCell("", ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.AddCell("ΧΡΗΣΗ ΡΕΥΜΑΤΟΣ " & FormData.GetFieldValue("Χρήση ρεύματος", True), ArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0, 0, 0, 0)
            table2.ClearBorders()
            Doc.Add(table2)

            ' An empty Normal paragraph is the only vertical spacing between blocks; the same
            ' pattern separates the later tables.
            Doc.AddParagraph("", Style.StyleType.Normal)

            ' Section (1), applicant data, with six columns (5+15+15+30+15+20). AddCell's sixth
            ' and seventh arguments are column span and row span: the rotated section label is 1,
            ' 4, so it covers column 1 for four rows, and the next three rows each supply only
            ' five cells.
            Dim table3 As New Table(Doc.Sections(0).PageNetWidth, 5, 15, 15, 30, 15, 20)
            table3.AddCell("(1) ΣΤΟΙΧΕΙΑ" & vbCrLf & "ΑΙΤΟΥΝΤΟΣ", SmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 4, 0.01F, 0.01F, 0.01F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)

            table3.AddCell("Ονοματεπώνυμο", , , , , 1, 1, 0.01F)
            table3.AddCell("ΚΑΤΑΝΑΛΩΤΗ", , , , , 1, 1, 0.01F)
            table3.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο καταναλωτή", True), , , , , 1, 1, 0.01F)
            table3.AddCell("Ημερομηνία", , , , , 1, 1, 0.01F)
            table3.AddCell(FormData.GetFieldValue("Ημερομηνία", True), , , , , 1, 1, 0.01F, 0, 0, 0.01F)

            ' This blank cell sits in column 2 under "Ονοματεπώνυμο", so "ΙΔΙΟΚΤΗΤΗ" lines up
            ' under "ΚΑΤΑΝΑΛΩΤΗ" as a second name line.
            table3.AddCell("", , , , , 1, 1, 0, 0, 0.01F)
            table3.AddCell("ΙΔΙΟΚΤΗΤΗ")
            table3.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο ιδιοκτήτη", True))
            ' The (*) refers to the note on the second page, which says this phone number is used
            ' to arrange a site visit.
            table3.AddCell("Τηλέφωνο (*)")
            table3.AddCell(FormData.GetFieldValue("Τηλέφωνο1", True), , , , , 1, 1, 0, 0, 0, 0.01F)

            table3.AddCell("ΔΙΕΥΘΥΝΣΗ", , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0.01F, 0)
            table3.AddCell("ΑΙΤΟΥΝΤΟΣ")
            table3.AddCell(FormData.GetFieldValue("Διεύθυνση αιτούντος", True))
            table3.AddCell("Υπογραφή")
            table3.AddCell(FormData.GetFieldValue("Υπογραφή", True), , , , , 1, 1, 0, 0, 0, 0.01F)

            ' Closes the six-column grid. Column 1 is still covered by the section label, this
            ' label takes column 2, and the value spans columns 3 to 6 (4 columns).
            table3.AddCell("Πληροφορίες από:", ArialStyle)
            table3.AddCell(FormData.GetFieldValue("Πληροφορίες από", True), ArialStyle, , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)


            Doc.Add(table3)

            ' Size-6 style for the power grid cells and for table5, registered with the document
            ' before either uses it.
            Dim ExtraSmallArialStyle As New Style("ExtraSmallArial", Style.StyleType.Custom, "Arial", 6, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)

            Doc.Styles.Add(ExtraSmallArialStyle)

            ' Section (2), property data and requested power, with 9 columns
            ' (5+17+22+15+15+14+3+4+5 = 100). Columns 2–5 hold property details and columns 6–9
            ' the power grid (label, HP, KW, phases). Each code group below emits its left-side
            ' cells and then one power-grid row. The rotated label's 13-row span matches the 13
            ' rows this layout produces.
            Dim table4 As New Table(Doc.Sections(0).PageNetWidth, 5, 17, 22, 15, 15, 14, 3, 4, 5)

            table4.AddCell("(2) ΣΤΟΙΧΕΙΑ ΤΟΥ ΠΡΟΣ ΗΛΕΚΤΡΟΛΟΓΗΣΗ ΑΚΙΝΗΤΟΥ", SmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 13,
                           0.01, 0.01, 0.01, 0.01,
                           0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)

            ' Row 1: two 2-column cells fill columns 2–5, then the grid's header cells fill
            ' columns 6–9.
            table4.AddCell("Δήμος-Κοινότητα: " & FormData.GetFieldValue("Δήμος-Κοινότητα", True), , , , , 2, 1, 0.01, 0, 0, 0)
            table4.AddCell("Συνοικία: " & FormData.GetFieldValue("Συνοικία", True), , , , , 2, 1, 0.01, 0, 0, 0)

            table4.AddCell("ΑΙΤΟΥΜΕΝΗ ΙΣΧYΣ", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("HP", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("KW", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Φάσεις", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' Row 2 repeats the 2+2 layout with the address and second phone number, followed by
            ' the lighting row of the grid.
            table4.AddCell("Διεύθυνση: " & FormData.GetFieldValue("Διεύθυνση", True), , , , , 2, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Τηλέφωνο: " & FormData.GetFieldValue("Τηλέφωνο2", True), , , , , 2, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Φωτισμός", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            ' Numeric cells are right-aligned while category labels are centred. Every cell in the
            ' grid gets the same 0.01 border widths and 0.05 padding.
            table4.AddCell(FormData.GetFieldValue("Φωτισμός HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Φωτισμός KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Φωτισμός Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' From here the left side mostly uses 4-column cells covering columns 2–5, alternating
            ' captions and values, each followed by one power-grid row.
            table4.AddCell("Μεταξύ των οδών", , , , , 4)

            table4.AddCell("Οικιακές συσκευές", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Οικιακές συσκευές HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Οικιακές συσκευές KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Οικιακές συσκευές Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell(FormData.GetFieldValue("Μεταξύ των οδών", True), , , , , 4)

            table4.AddCell("Θέρμανση", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Θέρμανση HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Θέρμανση KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Θέρμανση Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' The printed prefix and the lookup key are separate strings. Only the key has to stay
            ' identical to the one added in GetInitialFormData.
            table4.AddCell("Το ακίνητο κατοικείται " & FormData.GetFieldValue("Το ακοίνητο κατοικείται", True) & " Διαμονή " & FormData.GetFieldValue("Διαμονή", True), , , , , 4, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Κινητήρες", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Κινητήρες HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Κινητήρες KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Κινητήρες Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' The value sits between the caption and a " μ." unit suffix, so a stored "25" prints
            ' as "... Χ.Τ.  25 μ.".
            table4.AddCell("Απόσταση ακινήτου από δίκτυο   Χ.Τ.  " & FormData.GetFieldValue("Απόσταση ακινήτου από δίκτυο Χ.Τ.", True) & " μ.", , , , , 4, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Ανελκυστήρες", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ανελκυστήρες HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ανελκυστήρες KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ανελκυστήρες Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' Existing meters use 2+1+1 columns, giving the single-phase and three-phase counts
            ' one column each within columns 2–5.
            table4.AddCell("Υπάρχουν ήδη μετρητές", , , , , 2, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Μονοφ. " & FormData.GetFieldValue("Μονοφασικοί μετρητές", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Τριφ. " & FormData.GetFieldValue("Τριφασικοί μετρητές", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Επαγγελμ. ψυγεία", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Απαιτούνται μετρητές " & FormData.GetFieldValue("Απαιτούνται μετρητές", True), , , , , 4, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Ηλεκτροσυγκολλήσεις", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις Φάσεις", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' "Απλής εγγραφής" spans 3 rows in column 2, so this row and the next two start at
            ' column 3 with the household, shop and motor-use captions. Each caption is followed
            ' by single-phase and three-phase values prefixed with "»  ".
            table4.AddCell("Απλής εγγραφής", , , , , 1, 3, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Οικιών:", , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών μονοφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών τριφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("ΣΥΝΟΛΟ", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ HP", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ KW", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            ' Only the phase total receives Color.LightGray as its third argument, which shades it
            ' differently from the other total cells.
            table4.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ Φάσεις", True), ExtraSmallArialStyle, Color.LightGray, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Καταστ/των:", , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων μονοφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων τριφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            ' Agreed power takes column 6 and its value spans columns 7–9. The unit is appended
            ' with no space, so "40" prints as "40KW" and an empty value prints just "KW".
            table4.AddCell("Συμφωνημένη ισχύς με συνφ.=ΣΣΙ", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Συμφωνημένη ισχύς", True) & "KW", ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 3, 1, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            table4.AddCell("Κινήσεως:", , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως μονοφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως τριφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)


            ' The label spans 3 rows and the value spans 3 columns by 3 rows, covering columns 6–9
            ' of the last three rows. The two double-register rows below therefore supply only
            ' left-side cells.
            table4.AddCell("Ισχύς μεγαλύτερου κινητήρα", ExtraSmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 3, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell(FormData.GetFieldValue("Ισχύς μεγαλύτερου κινητήρα", True), ExtraSmallArialStyle, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, 3, 3, 0.01F, 0.01F, 0.01F, 0.01F, 0.05F, 0.05F, 0.05F, 0.05F)

            ' Each double-register row fills columns 2–5 with a 2-column caption and two
            ' single-column values, which keeps the grid at 13 rows.
            table4.AddCell("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση", , , , , 2, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση μονοφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση τριφασικοί", True), , , , , 1, 1, , , , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση", , , , , 2, 1, , 0.01, , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση μονοφασικοί", True), , , , , 1, 1, , 0.01, , , 0.05F, 0.05F, 0.05F, 0.05F)
            table4.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση τριφασικοί", True), , , , , 1, 1, , 0.01, , , 0.05F, 0.05F, 0.05F, 0.05F)

            Doc.Add(table4)

            Doc.AddParagraph("", Style.StyleType.Normal)


            ' Section (3), machine data, with 11 columns (3+2+2+37 plus seven 8s = 100): section
            ' label, group label, row number, machine kind and seven value columns. The section
            ' label's 19-row span equals 10 motor rows plus 5 welding rows plus 4 other-machine
            ' rows. Changing a loop bound without changing this span and the matching group span
            ' misaligns every following row.
            Dim table5 As New Table(Doc.Sections(0).PageNetWidth, 3, 2, 2, 37, 8, 8, 8, 8, 8, 8, 8)
            table5.SetCellBorders(0.01F)
            table5.Cell_ActiveStyle = ExtraSmallArialStyle
            table5.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            table5.AddCell("(3) ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ", , , , Style.VerticalAlignments.Middle, 1, 19, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            ' The motor label spans 10 rows: the title row numbered 1 plus the 9 data rows from
            ' the loop. This is why motor data keys start at 2.
            table5.AddCell("Κινητήρες", , , , , 1, 10, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            ' Row 1 of the motor block holds the column titles instead of data. The welding and
            ' other-machine blocks have no title row of their own and sit under these titles.
            table5.AddCell("1", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Είδος Μηχανήματος", SmallArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Πλήθος", SmallArialStyle, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Ισχύς (KW)", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Αριθ. Φάσεων", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Τάση (V)", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Ρεύμα Ζεύξ. (Α)", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Συνφ. εκκίνησης", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            table5.AddCell("Εγκρίθηκε  ΡΖ(Α)", , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)

            ' Each iteration emits 9 cells (number plus 8 values). Columns 1 and 2 are covered by
            ' spanning labels, so 9 cells complete an 11-column row.
            For i = 2 To 10
                table5.AddCell(i.ToString, , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Είδος Μηχανήματος_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Πλήθος_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ισχύς (KW)_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Αριθ. Φάσεων_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Τάση (V)_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Συνφ. εκκίνησης_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Κινητήρες", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)

            Next

            ' The welding label is added just before the first welding row's number cell and spans
            ' the 5 rows the loop produces.
            table5.AddCell("Ηλεκτροσυγκ.", , , , , 1, 5, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            For i = 1 To 5
                table5.AddCell(i.ToString, , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Είδος Μηχανήματος_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Πλήθος_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ισχύς (KW)_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Αριθ. Φάσεων_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Τάση (V)_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Συνφ. εκκίνησης_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Ηλεκτροσυγκ", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
            Next

            ' Same pattern for other machines: the label spans the 4 rows of this loop, and 10 + 5
            ' + 4 rows close the 19-row section span.
            table5.AddCell("Λοιπά Μηχ/τα", , , , , 1, 4, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            For i = 1 To 4
                table5.AddCell(i.ToString, , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Είδος Μηχανήματος_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Πλήθος_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ισχύς (KW)_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Αριθ. Φάσεων_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Τάση (V)_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Ρεύμα Ζεύξ. (Α)_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Συνφ. εκκίνησης_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)
                table5.AddCell(FormData.GetFieldValue("Εγκρίθηκε  ΡΖ(Α)_" & i.ToString & "_Λοιπά Μηχ/τα", True), , , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F)

            Next

            ' Footer rows (4) and (5) each fill all 11 columns as 1 + 2 + 3 + 5: marker, blank
            ' spacer, the sentence with the stored current, and a dotted signature and date line.
            table5.AddCell("(4)", SmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            table5.AddCell(" ", , , , , 2, 1, 0.02F, 0.02F, 0.02F, 0, 0.05F, 0.05F, 0.05F, 0.05F)
            ' A stored "63" prints as "... μέγιστο Ρεύμα ζεύξης 63 Α εγκρίνονται"; an empty value
            ' leaves just the spaces around the gap.
            table5.AddCell("Οι πιο πάνω Ισχείς και μέγιστο Ρεύμα ζεύξης " & FormData.GetFieldValue("μέγιστο Ρεύμα ζεύξης", True) & " Α εγκρίνονται", SmallArialStyle, , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 3, 1, 0.02F, 0.02F, 0, 0)
            table5.AddCell("Υπογραφή: ...................... Ημερ. ................", SmallArialStyle, , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 5, 1, 0.02F, 0.02F, 0, 0.02F)
            table5.AddCell("(5)", SmallArialStyle, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            table5.AddCell(" ", , , , , 2, 1, 0.02F, 0.02F, 0.02F, 0, 0.05F, 0.05F, 0.05F, 0.05F)
            ' Built the same way, from the measured-current field.
            table5.AddCell("Το μέγιστο Ρεύμα ζεύξης μετρήθηκε " & FormData.GetFieldValue("Ρεύμα ζεύξης που μετρήθηκε", True) & " Α ", SmallArialStyle, , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 3, 1, 0.02F, 0.02F, 0, 0)
            table5.AddCell("Υπογραφή: ...................... Ημερ. ................", SmallArialStyle, , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle, 5, 1, 0.02F, 0.02F, 0, 0.02F)

            Doc.Add(table5)

            ' Everything after the page break is the notices page: the telephone note, the
            ' response-time notice, the survey notice, the consent question and the answer line.
            Doc.Add(New PageBreak)

            Doc.AddParagraph("", Style.StyleType.Normal)

            ' Two columns (4+96): the "(*)" marker and the note it refers to, matching the
            ' telephone caption in section (1).
            Dim table6 As New Table(Doc.Sections(0).PageNetWidth, 4, 96)
            table6.AddCell("(*)", , , , , 1, 1, 0.01, 0, , , 0.05F, 0.05F, 0.05F, 0.05F)
            table6.AddCell("Εφόσον για τη μελέτη της παροχής σας είναι απαραίτητο να επισκεφθεί τεχνικός μας το προς ηλεκτροδότηση ακίνητο θα σας ειδοποιήσουμε στο τηλέφωνο που δηλώσατε ώστε να προσδιορισθεί, απο κοινού, ημέρ και ώρα της επίσκεψης («ραντεβού»)", , , , , 1, 1, 0.01, 0, , , 0.05F, 0.05F, 0.05F, 0.05F)
            Doc.Add(table6)

            Doc.AddParagraph("", Style.StyleType.Normal)

            Dim table7 As New Table(Doc.Sections(0).PageNetWidth, 1)

            ' Uses the same inline <b> markup as the header title cells, so the two working-day
            ' counts are printed bold.
            Dim str7 As String = "Σας ενημερώνουμε ότι η εταιρεία μας θα καταρτίσει και θα σας αποστείλει τη σχετική Προσφορά Σύνδεσης των εγκαταστάσεών σας με το Δίκτυο Διανομής Χαμηλής Τάσης (ΧΤ) εντός <b>15</b> εργάσιμων ημερών ή, εάν απαιτείται η κατασκευή νέου υποσταθμού υποβιβασμού Μέσης προς Χαμηλή Τάση, εντός <b>20</b> εργάσιμων ημερών , από την ημερομηνία της παρούσης αίτησης, σύμφωνα με την απόφαση ΥΠΑΝ υπ’ αριθμ . Δ5/ΗΛ/Β/Φ1.10/6636/26.03.2007 (ΦΕΚ Β’440/30.03.2007). Σημειώνουμε ότι το υπόψη χρονικό διάστημα αφορά χρόνους ευθύνης της εταιρείας μας (ανεξαρτήτως εάν οι εργασίες εκτελεσθούν από συνεργεία προσωπικού της εταιρείας μας ή συνεργαζόμενων εργολάβων), και δεν περιλαμβάνει τυχόν καθυστερήσεις υπαιτιότητάς σας ή τρίτων."
            table7.AddCell(str7, , , , , 1, 1, 0.01, 0, , , 0.05F, 0.05F, 0.05F, 0.05F)
            Doc.Add(table7)

            Doc.AddParagraph("", Style.StyleType.Normal)

            Dim table8 As New Table(Doc.Sections(0).PageNetWidth, 1)
            ' Fixed notice text. No FormData value is inserted into this table or the consent
            ' question that follows.
            Dim str8 As String = "Η Ρυθμιστική Αρχή Ενέργειας (ΡΑΕ, www.rae.gr), ανεξάρτητη αρχή επιφορτισμένη με την εποπτεία των αγορών ενέργειας, διεξάγει έρευνα σχετικά με τα θέματα που αφορούν στη σύνδεση πελατών στο Δίκτυο Διανομής. Η έρευνα διεν εργείται τηλεφωνικά ή μέσω e-mail και σκοπό έχει να καταγραφούν οι απόψεις των πελατών σχετικά με τη διαδικασία σύνδεσης, από την ποβολή αίτησης ηλεκτροδότησης έως την τοποθέτηση του μετρητή. Η έρευνα γίνεται δειγματοληπτικά και η διάρκεια     δεν υπερβαίνει τα 15 λεπτά. "
            table8.AddCell(str8, , , , , 1, 1, 0.02F, 0, , , 0.05F, 0.05F, 0.05F, 0.05F)
            Doc.Add(table8)

            Dim table9 As New Table(Doc.Sections(0).PageNetWidth, 1)
            Dim str9 As String = "Συμφωνείτε να δοθούν στη ΡΑΕ στοιχεία σχετικά με την παρούσα αίτησή σας (ονοματεπώνυμο , στοιχεία επικοινωνίας , χρόνοι διεκπεραίωσης της αίτησης), με σκοπό να χρησιμοποιηθούν εσωτερικά από τη ΡΑΕ και αποκλειστικά για την παραπάνω έρευνα; "
            table9.AddCell(str9, , , , , 1, 1)
            Doc.Add(table9)

            ' The consent field defaults to both options, so an unedited form prints "ΝΑΙ/ΟΧΙ" in
            ' front of the dotted signature line.
            Doc.AddParagraph(FormData.GetFieldValue("Κοινοποίηση στοιχείων στην έρευνα", True) & " ...................................... (υπογραφή)", Style.StyleType.Normal)

            Return Doc

        End Function

        ''' <summary>
        ''' Supplies no extra control, so this report adds nothing beyond its field data to any
        ''' editing UI.
        ''' </summary>
        Public ReadOnly Property ExtraUI As Control Implements IReportWithFormData.ExtraUI
            Get
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
