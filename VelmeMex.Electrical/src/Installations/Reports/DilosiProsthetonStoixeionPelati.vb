' Builds a printable customer additional-details declaration from a project's stored form values.
' The constructor either adopts existing FormData or creates a new field set with
' GetInitialFormData and registers it on the project. GetDocument later reads each value back by
' key and lays the values out as paragraphs and tables in a Document. The dictionary keys created
' in GetInitialFormData are the contract between the two methods, so a key renamed in one place
' must be renamed in the other. The licensing restrictions passed to GetDocument set the print and
' watermark flags on the result.
Imports VelmeMex.Projects, VelmeMex.Reports, VelmeMex.Documents

Namespace Installations.Reports

    ''' <summary>
    ''' One instance is tied to one ElectricalProject and one FormData; the project is fixed at
    ''' construction and used both for pre-filling values and for registering new form data.
    ''' </summary>
    Public Class DilosiProsthetonStoixeionPelati
        Implements Electrical.Reports.IReportWithFormData

        Public Event DataChanged As Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements Electrical.Reports.IReportWithFormData.DataChanged

        ''' <summary>
        ''' Read by GetInitialFormData for the supply number, and receives newly created form data
        ''' in the constructor, so it must be assigned before GetInitialFormData runs.
        ''' </summary>
        Private _Project As ElectricalProject

        Public Property FormData As FormData Implements Electrical.Reports.IReportWithFormData.FormData
        ''' <summary>
        ''' The default caption is a settable property, unlike the heading text hard-coded into the
        ''' document in GetDocument.
        ''' </summary>
        Public Property Title As String = "Δήλωση πρόσθετων στοιχείων πελάτη" Implements Electrical.Reports.IReportWithFormData.Title

        ''' <summary>
        ''' For form data created by this class, Name is the class's type name, so the key is
        ''' "DilosiProsthetonStoixeionPelati"; with no form data the key is an empty string, not
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property ReportKey As String Implements Electrical.Reports.IReportWithFormData.ReportKey
            Get
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property

        Public Sub New(Project As ElectricalProject, Optional FormData As FormData = Nothing)
            ' This must come first because GetInitialFormData dereferences _Project.YDE; reversing
            ' the order would throw a NullReferenceException.
            _Project = Project
            Me.FormData = FormData
            ' The parameter shadows the property, so this tests the argument. Caller-supplied data
            ' is used as is, and AddReportData is called only for data created here.
            If FormData Is Nothing Then
                'Δημιουργία αρχικών τιμών
                Me.FormData = GetInitialFormData()
                _Project.AddReportData(Me.FormData)
            End If
        End Sub

        Function GetInitialFormData() As FormData Implements Electrical.Reports.IReportWithFormData.GetInitialFormData
            ' Dictionary.Add throws ArgumentException on a repeated key, so every key below must
            ' be unique. Each key must also match, character for character, the string GetDocument
            ' passes to GetFieldValue.
            Dim Fields As New Dictionary(Of String, String)
            ' This is the only pre-filled value. It is copied from the project once, at creation,
            ' so a later change to the project's PPCNo does not reach existing form data.
            Fields.Add("Αριθμός Παροχής", _Project.YDE.PPCNo)
            Fields.Add("Oνοματεπώνυμο πελάτη", "")
            Fields.Add("Ακίνητο - Οδός", "")
            Fields.Add("Ακίνητο - Αριθμός", "")
            Fields.Add("Ακίνητο - Πόλη", "")
            Fields.Add("Ακίνητο - Τ.Κ.", "")
            Fields.Add("Αλληλογρφία - Οδός", "")
            Fields.Add("Αλληλογρφία - Αριθμός", "")
            Fields.Add("Αλληλογρφία - Πόλη", "")
            Fields.Add("Αλληλογρφία - Τ.Κ.", "")
            ' The five customer-type fields hold free text that is printed in the mark cells of
            ' the type table. Nothing here enforces that only one of them is filled.
            Fields.Add("Πελάτης - IΔΙΩΤΗΣ", "")
            Fields.Add("Πελάτης - ΕΠΙΤΗΔΕΥΜΑΤΙΑΣ", "")
            Fields.Add("Πελάτης - ΠΑΡΑΓΩΓΟΣ", "")
            Fields.Add("Πελάτης - Ο.Τ.Α.", "")
            Fields.Add("Πελάτης - ΔΗΜΟΣΙΟ", "")
            Fields.Add("Τηλέφωνο 1", "")
            Fields.Add("Τηλέφωνο 2", "")
            Fields.Add("Email", "")
            Fields.Add("ΑΦΜ", "")
            Fields.Add("ΔΟΥ", "")
            Fields.Add("Ημερομηνία", "")
            ' The type name becomes the form data's Name, which ReportKey returns.
            Dim FD As New FormData(Me.GetType.Name, Fields)
            Return FD
        End Function


        Function GetDocument(Restrictions As Licensing.Restrictions) As Document Implements Electrical.Reports.IReportWithFormData.GetDocument
            Dim MyDoc As New Document("ΔΗΛΩΣΗ ΠΡΟΣΘΕΤΩΝ ΣΤΟΙΧΕΙΩΝ ΠΕΛΑΤΗ")
            ' The printing flag is the inverse of CanPrint. For example, CanPrint = False gives
            ' IsPrintRestricted = True.
            MyDoc.IsPrintRestricted = Not Restrictions.CanPrint
            MyDoc.IsWatermarked = Restrictions.WatermarkedReports
            Dim Title As String = MyDoc.Title


            'Προετοιμασία Δημιουργία Styles
            MyDoc.Sections(0).EvenPageFooter = Nothing
            ' All six header and footer slots of section 0 are cleared. Section 0 is also the
            ' section whose PageNetWidth sizes every table below.
            MyDoc.Sections(0).EvenPageHeader = Nothing
            MyDoc.Sections(0).OddPageFooter = Nothing
            MyDoc.Sections(0).OddPageHeader = Nothing
            MyDoc.Sections(0).FirstPageFooter = Nothing
            MyDoc.Sections(0).FirstPageHeader = Nothing
            MyDoc.Sections(0).MarginLeft = 1.5
            MyDoc.Sections(0).MarginRight = 1
            MyDoc.Sections(0).MarginTop = 1.2
            MyDoc.Sections(0).MarginBottom = 1.3
            MyDoc.Sections(0).ForceEvenPageCount = False

            ' Only these two styles are added to MyDoc.Styles. The Arial styles below are passed
            ' directly to paragraphs and cells instead.
            Dim BaseStyle As New Documents.Style("White", Documents.Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Drawing.Color.White, Drawing.Color.Black)
            Dim WhiteBorderStyle As New Documents.Style("White", Documents.Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Color.Empty, Color.Empty)
            MyDoc.Styles.Add(BaseStyle)
            MyDoc.Styles.Add(WhiteBorderStyle)

            Dim aSmallArial As New Documents.Style("aSmallArial", Documents.Style.StyleType.Custom, "Arial", 8, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Color.Empty, Color.Empty)
            Dim aLargeArial As New Documents.Style("aLargeArial", Documents.Style.StyleType.Custom, "Arial", 13, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Color.Empty, Color.Empty)
            Dim aMediumArial As New Documents.Style("aMediumArial", Documents.Style.StyleType.Custom, "Arial", 11, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Color.Empty, Color.Empty)
            Dim aMediumArialBold As New Documents.Style("aMediumArialBold", Documents.Style.StyleType.Custom, "Arial", 11, Style.HorizontalAlignments.Center, True, False, False, 0, 0, Color.Empty, Color.Empty)

            Dim ArialNoSpace As New Documents.Style("ArialNoSpace", Documents.Style.StyleType.Custom, "Arial", 10, Style.HorizontalAlignments.Center, False, False, False, 0, 0, Color.Empty, Color.Empty)

            'Επικεφαλίδα
            Dim T As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 100)
            ' The relative picture path is resolved by LocateImageFile, and the result is handed
            ' to the Image as a file path.
            Dim Logo As String = Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
            ' A single column of width 100 spans the full net page width, so the logo is centred
            ' across the page.
            T.AddCell(New Documents.Table.Cell(New Documents.Image(Logo, 4, True, Style.HorizontalAlignments.Center), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
            T.ClearBorders()
            MyDoc.Add(T)

            Dim Par As New Paragraph("ΔΗΛΩΣΗ ΠΡΟΣΘΕΤΩΝ ΣΤΟΙΧΕΙΩΝ ΠΕΛΑΤΗ", aMediumArialBold, Style.HorizontalAlignments.Left)
            MyDoc.Add(Par)

            ' The superscript numbers 1 to 10 in the labels are the item numbers referred to by
            ' the notes in Tspec at the end. Renumbering a label requires editing that note text
            ' too.
            Dim par0 As New Paragraph("ΑΡΙΘΜΟΣ ΠΑΡΟΧΗΣ <sup>1</sup> : " & FormData.GetFieldValue("Αριθμός Παροχής", True), aMediumArialBold, Style.HorizontalAlignments.Center)
            MyDoc.Add(par0)

            Dim par1 As New Paragraph("(Ο αριθμός συμπληρώνεται από τον ΔΕΔΔΗΕ όταν η Δήλωση αφορά σε νέο – υποψήφιο πελάτη)", ArialNoSpace, Style.HorizontalAlignments.Center)
            MyDoc.Add(par1)

            ' The vbCrLf pairs put blank lines before the name line and before the address
            ' heading.
            Dim par2 As New Paragraph(vbCrLf & "ΟΝΟΜΑΤΕΠΩΝΥΜΟ ΠΕΛΑΤΗ <sup>2</sup> : " & FormData.GetFieldValue("Oνοματεπώνυμο πελάτη", True) & vbCrLf & vbCrLf & " ΔΙΕΥΘΥΝΣΗ ΑΚΙΝΗΤΟΥ / ΕΓΚΑΤΑΣΤΑΣΗΣ <sup>3</sup> : " & vbCrLf, aMediumArialBold, Style.HorizontalAlignments.Center)
            MyDoc.Add(par2)

            ' The columns are 10/90. Label cells are right-aligned, while value cells omit the
            ' alignment argument and take the call's default.
            Dim T1 As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 10, 90)
            T1.Cell_ActiveStyle = aMediumArial
            ' Calls alternate label, then value, so each pair fills one row of the two columns.
            ' Four pairs give four rows: street, number, city, postcode.
            T1.AddCell("Oδός :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell(FormData.GetFieldValue("Ακίνητο - Οδός", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell("Αριθμός :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell(FormData.GetFieldValue("Ακίνητο - Αριθμός", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell("Πόλη :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell(FormData.GetFieldValue("Ακίνητο - Πόλη", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell("Τ.Κ. :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.AddCell(FormData.GetFieldValue("Ακίνητο - Τ.Κ.", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T1.FixDoubleBorders()
            MyDoc.Add(T1)

            Dim par3 As New Paragraph(vbCrLf & "ΔΙΕΥΘΥΝΣΗ ΑΠΟΣΤΟΛΗΣ ΑΛΛΗΛΟΓΡΑΦΙΑΣ ή σε περίπτωση εταιρείας ΔΙΕΥΘΥΝΣΗ ΕΔΡΑΣ ΕΤΑΙΡΕΙΑΣ <sup>4</sup> : " & vbCrLf, aMediumArialBold, Style.HorizontalAlignments.Center)
            MyDoc.Add(par3)

            ' The layout is identical to T1, but the values come from the mailing-address keys,
            ' not the property-address keys.
            Dim T2 As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 10, 90)
            T2.Cell_ActiveStyle = aMediumArial
            T2.AddCell("Oδός :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell(FormData.GetFieldValue("Αλληλογρφία - Οδός", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell("Αριθμός :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell(FormData.GetFieldValue("Αλληλογρφία - Αριθμός", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell("Πόλη :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell(FormData.GetFieldValue("Αλληλογρφία - Πόλη", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell("Τ.Κ. :   ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.AddCell(FormData.GetFieldValue("Αλληλογρφία - Τ.Κ.", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T2.FixDoubleBorders()
            MyDoc.Add(T2)

            Dim par4 As New Paragraph(vbCrLf & "<b>ΕΙΔΟΣ ΠΕΛΑΤΗ <sup>5</sup> </b> (επιλέγεται με <b>Χ</b> μια από τις ακόλουθες κατηγορίες) :" & vbCrLf, aMediumArial, Style.HorizontalAlignments.Center)
            MyDoc.Add(par4)

            ' The widths 6+36+16+6+36 add up to 100. Each row holds five cells: mark, type name,
            ' spacer, mark, type name.
            Dim T4 As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 6, 36, 16, 6, 36)

            T4.Cell_ActiveStyle = aMediumArial
            ' Row one pairs the first type with the Ο.Τ.Α. type on the right. The mark cell prints
            ' whatever text is stored in the field, for example "X".
            T4.AddCell(FormData.GetFieldValue("Πελάτης - IΔΙΩΤΗΣ", True), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("IΔΙΩΤΗΣ", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Spacer cells pass 0.00 in the four arguments where filled cells pass 0.02, which
            ' sets them apart from the bordered cells.
            T4.AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.00, 0.00, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell(FormData.GetFieldValue("Πελάτης - Ο.Τ.Α.", True), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("Ο.Τ.Α.", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            T4.AddCell(FormData.GetFieldValue("Πελάτης - ΕΠΙΤΗΔΕΥΜΑΤΙΑΣ", True), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("ΕΠΙΤΗΔΕΥΜΑΤΙΑΣ", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.00, 0.00, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell(FormData.GetFieldValue("Πελάτης - ΔΗΜΟΣΙΟ", True), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("ΔΗΜΟΣΙΟ", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' The third row has only one type pair. The three empty cells that follow pad it to
            ' five cells, giving 15 cells, or three full rows. Dropping one would leave the last
            ' row short.
            T4.AddCell(FormData.GetFieldValue("Πελάτης - ΠΑΡΑΓΩΓΟΣ", True), Nothing, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("ΠΑΡΑΓΩΓΟΣ", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.00, 0.00, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.00, 0.00, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05)
            T4.AddCell("", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.00, 0.00, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05)

            T4.FixDoubleBorders()
            MyDoc.Add(T4)

            ' A paragraph holding a single space acts as a vertical gap before the contact table.
            MyDoc.Add(New Paragraph(" ", aMediumArial))
            Dim T5 As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 20, 80)
            T5.Cell_ActiveStyle = aMediumArial
            ' The columns are 20/80 in label, value order. ClearBorders below removes the grid, so
            ' these rows print as plain "label : value" lines.
            T5.AddCell("ΤΗΛΕΦΩΝΟ 1 <sup>6</sup> : ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.AddCell(FormData.GetFieldValue("Τηλέφωνο 1", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.AddCell("ΤΗΛΕΦΩΝΟ 2 <sup>7</sup> : ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.AddCell(FormData.GetFieldValue("Τηλέφωνο 2", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.AddCell("E - mail <sup>8</sup> : ", Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.AddCell(FormData.GetFieldValue("Email", True), Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T5.ClearBorders()
            MyDoc.Add(T5)

            Dim par5 As New Paragraph(vbCrLf & "ΑΡΙΘΜΟΣ ΦΟΡΟΛΟΓΙΚΟΥ ΜΗΤΡΩΟΥ <sup>9</sup> : " & FormData.GetFieldValue("ΑΦΜ", True), aMediumArialBold)
            MyDoc.Add(par5)
            MyDoc.Add(New Paragraph(" ", aSmallArial))

            ' The tax-office value is appended directly after the colon, and the trailing vbCrLf
            ' adds a line before the signature table.
            Dim par6 As New Paragraph("ΔΟΥ <sup>10</sup> :" & FormData.GetFieldValue("ΔΟΥ", True) & vbCrLf, aMediumArialBold)
            MyDoc.Add(par6)

            ' The 75/25 split gives the signature block its own narrow column beside a wide blank
            ' area.
            Dim T62 As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 75, 25)
            T62.Cell_ActiveStyle = aMediumArialBold
            ' Four blank strings are added in one AddCells call before the date cell, and the same
            ' call is repeated after it. This puts blank filler above and below the date and
            ' signature row.
            T62.AddCells(New String() {"  ", " ", "", ""}, Nothing, Nothing, , Style.VerticalAlignments.Top, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            T62.AddCell(" ", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' The date value is followed on a new line by the fixed signer caption. This is the
            ' only cell given an explicit style argument and left alignment.
            T62.AddCell(FormData.GetFieldValue("Ημερομηνία", True) & vbCrLf & "Ο/Η Δηλών /ούσα", aMediumArialBold, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T62.AddCells(New String() {"  ", " ", "", ""}, Nothing, Nothing, , Style.VerticalAlignments.Top, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            T62.ClearBorders()
            MyDoc.Add(T62)


            'β)«Η συμπλήρωση του υπ' αριθµ. 4 στοιχείου είναι υποχρεωτική όταν διαφέρει από την ∆ιεύθυνση 
            'Ακινήτου/Εγκατάστασης.»
            'γ)«Η συμπλήρωση των υπ' αριθµ. 7 & 8 στοιχείων είναι προαιρετική.»
            Dim Tspec As New VelmeMex.Documents.Table(MyDoc.Sections(0).PageNetWidth, 100)
            ' ArialNoSpace (Arial 10) is used for the notes, which is smaller than the 11-point
            ' body text.
            Tspec.Cell_ActiveStyle = ArialNoSpace
            ' The notes map the superscript numbers to obligations: items 2, 3, 5, 6, 9 and 10 are
            ' mandatory, item 4 is mandatory when it differs from the property address, and items
            ' 7 and 8 are optional. This is the only cell passing 0.1 in the first of the four
            ' arguments where other cells pass 0.02 or 0.00.
            Tspec.AddCell("<b>α)</b> Η συμπλήρωση των υπ’ αριθμ. 2, 3, 5, 6 & 9 & 10 στοιχείων είναι υποχρεωτική." & vbCrLf & "<b>β)</b> Η συμπλήρωση του υπ’ αριθμ. 4 στοιχείου είναι υποχρεωτική όταν διαφέρει από τη διεύθυνση ακινήτου/εγκατάστασης." & vbCrLf & "<b>γ)</b> Η συμπλήρωση των υπ’ αριθμ. 7 & 8 στοιχείων είναι προαιρετική.", Nothing, Nothing, , Style.VerticalAlignments.Top, 1, 1, 0.1, 0.0, 0.0, 0.0, 0.05, 0.05, 0.05, 0.05)
            MyDoc.Add(Tspec)


            ' The finished Document is returned without being printed or saved; that is left to
            ' the caller.
            Return MyDoc
        End Function

        ''' <summary>
        ''' This report supplies no extra control, so callers always receive Nothing here.
        ''' </summary>
        Public ReadOnly Property ExtraUI As Windows.Forms.Control Implements Electrical.Reports.IReportWithFormData.ExtraUI
            Get
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
