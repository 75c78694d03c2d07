' Builds a two-part printable form from a keyed set of text fields: a consumer's declaration and
' authorization, followed by the installer's declaration. The constructor either adopts existing
' field data or seeds new data from the project's supply, customer and electrician details and
' registers it with the project. GetDocument reads the fields back by key and lays them out in one
' section of borderless tables and fixed-wording paragraphs. It also applies the print and
' watermark limits from the licensing restrictions. A seeded value only reaches the page if the
' key used in GetInitialFormData matches the key read in GetDocument.
Imports VelmeMex.Documents
Imports VelmeMex.Reports

Namespace Installations.Reports
    Public Class Dilosi_Exousiodotisi_Katanaloti
        Implements Electrical.Reports.IReportWithFormData

        Public Event DataChanged As Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements Electrical.Reports.IReportWithFormData.DataChanged

        ''' <summary>
        ''' Holds the field values edited by the user and rendered by GetDocument. It is assigned in
        ''' the constructor, and ReportKey returns an empty string while it is Nothing.
        ''' </summary>
        Public Property FormData As VelmeMex.Reports.FormData Implements Electrical.Reports.IReportWithFormData.FormData

        Public Property Title As String = "Δήλωση - εξουσιοδότηση καταναλωτή" Implements Electrical.Reports.IReportWithFormData.Title

        ''' <summary>
        ''' For data created by GetInitialFormData the name is the runtime type name, so the key is
        ''' "Dilosi_Exousiodotisi_Katanaloti".
        ''' </summary>
        Public ReadOnly Property ReportKey As String Implements Electrical.Reports.IReportWithFormData.ReportKey
            Get
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property

        ''' <summary>
        ''' Source of the seed values and owner of newly created field data. It must be assigned
        ''' before GetInitialFormData runs, because that method reads it.
        ''' </summary>
        Dim _Project As ElectricalProject

        ''' <summary>
        ''' Data passed in is used as is and is not added to the project again. Only data this
        ''' constructor creates itself is registered.
        ''' </summary>
        Sub New(Project As ElectricalProject, Optional FormData As VelmeMex.Reports.FormData = Nothing)
            ' Assigned first because GetInitialFormData, called just below when no data is given,
            ' dereferences _Project.
            _Project = Project
            Me.FormData = FormData
            If FormData Is Nothing Then
                Me.FormData = GetInitialFormData()
                ' Registers the new data with the project so that the seeded values are stored
                ' beside the project's other report data.
                _Project.AddReportData(Me.FormData)
            End If
        End Sub


        ''' <summary>
        ''' Creates a fresh field set without registering it; the constructor does the registering.
        ''' Fields set to "...." are visible blanks for the user to fill in, and the patronymic
        ''' starts empty.
        ''' </summary>
        Public Function GetInitialFormData() As VelmeMex.Reports.FormData Implements Electrical.Reports.IReportWithFormData.GetInitialFormData
            ' Both place-date fields store the current date and time as text when the data is
            ' seeded. A document printed later therefore shows the seeding moment, not the
            ' printing moment, unless the user edits the fields.
            Dim FormData As New VelmeMex.Reports.FormData(Me.GetType.Name, New Dictionary(Of String, String) From {
                    {"Περιοχή", _Project.YDE.ParoxosPerioxh},
                    {"Πόλη/χωριό", _Project.YDE.ParoxosPraktorio},
                    {"Αριθ.Επισκ.", "...."},
                    {"Γένος πελάτη", "Ο"},
                    {"Δηλών", _Project.Customer.FullName},
                    {"Πατρώνυμο", ""},
                    {"Εργολάβος", _Project.Electrician.Name},
                    {"Ακίνητο", "...."},
                    {"Πόλη καταναλωτή", _Project.Customer.ContactInfo.City},
                    {"Οδός", _Project.YDE.Street},
                    {"Αριθμός", _Project.YDE.ApartmentNumber},
                    {"Τόπος-ημερομηνία Ο Καταναλωτής", System.DateTime.Now.ToString},
                    {"Εγκαταστάτης άδειας", _Project.Electrician.Name},
                    {"Κατηγορία άδειας", _Project.Electrician.LicensekW},
                    {"Ειδικότητα", _Project.Electrician.Eidikotita},
                    {"Αριθμός άδειας", _Project.Electrician.License},
                    {"Ημερομηνία έκδοσης άδειας", _Project.Electrician.LicenseIssueDate},
                    {"Ημερομηνία λήξης ισχύος", _Project.Electrician.LicenseExpireDate},
                    {"Τόπος-ημερομηνία Ο Εγκαταστάτης", System.DateTime.Now.ToString}
                }
            )
            Return FormData
        End Function

        Public Function GetDocument(restrictions As Licensing.Restrictions) As Document Implements Electrical.Reports.IReportWithFormData.GetDocument
            Dim doc As New Document(Title)
            ' Printing is restricted exactly when the restrictions deny printing, and the
            ' watermark flag is copied as given.
            doc.IsPrintRestricted = Not restrictions.CanPrint
            doc.IsWatermarked = restrictions.WatermarkedReports

            Dim ReportTitle = doc.Title

            ' Clearing every header and footer variant leaves the form as body content only, on
            ' first, odd and even pages alike.
            doc.Sections(0).EvenPageFooter = Nothing
            doc.Sections(0).EvenPageHeader = Nothing
            doc.Sections(0).OddPageFooter = Nothing
            doc.Sections(0).OddPageHeader = Nothing
            doc.Sections(0).FirstPageFooter = Nothing
            doc.Sections(0).FirstPageHeader = Nothing
            doc.Sections(0).MarginLeft = 1.5
            doc.Sections(0).MarginRight = 1
            doc.Sections(0).MarginTop = 1
            doc.Sections(0).MarginBottom = 0.5
            doc.Sections(0).ForceEvenPageCount = False

            Dim WhiteStyleItalics As New Documents.Style("White", Documents.Style.StyleType.Custom, "Segoe UI", 10, Documents.Style.HorizontalAlignments.Centered, False, False, False, 0, 0, System.Drawing.Color.White, System.Drawing.Color.Black)

            Dim WhiteStyle As New Style("White", Documents.Style.StyleType.Custom, "Segoe UI", 10, Documents.Style.HorizontalAlignments.Centered, False)
            doc.Styles.Add(WhiteStyleItalics)
            doc.Styles.Add(WhiteStyle)

            ' Body text uses the 9-point style and headings use the 11-point style, all centered
            ' unless a cell or paragraph overrides the alignment.
            Dim SmallArialStyle As New Documents.Style("SmallArial", Documents.Style.StyleType.Custom, "Arial", 7, Documents.Style.HorizontalAlignments.Centered, False)
            Dim ArialNoSpaceStyle As New Documents.Style("ArialNoSpace", Documents.Style.StyleType.Custom, "Arial", 9, Documents.Style.HorizontalAlignments.Centered, False)
            Dim LargeArialStyle As New Documents.Style("LargeArial", Documents.Style.StyleType.Custom, "Arial", 11, Documents.Style.HorizontalAlignments.Centered, False)
            doc.Styles.Add(SmallArialStyle)
            doc.Styles.Add(ArialNoSpaceStyle)
            doc.Styles.Add(LargeArialStyle)

            ' A single column spanning the full net page width holds the centered logo.
            Dim LogoTable As New Documents.Table(doc.Sections(0).PageNetWidth, New Single() {100.0F})

            ' The image path is resolved through LocateImageFile from a relative path, so the file
            ' is looked up rather than read from a fixed location.
            Dim LogoFileName = Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
            LogoTable.AddCell(New Documents.Table.Cell(New Documents.Image(LogoFileName, 4.0, True, Documents.Style.HorizontalAlignments.Centered)))
            LogoTable.ClearBorders()

            doc.Add(LogoTable)

            ' Cells fill the 70/30 columns left to right. The title, the blank line and the
            ' salutation each span both columns and take one row each. The next four single cells
            ' then form two rows: the addressee beside the town, and the area beside the visit
            ' number.
            Dim FirstTable As New Documents.Table(doc.Sections(0).PageNetWidth, New Single() {70, 30})
            FirstTable.Cell_ActiveStyle = ArialNoSpaceStyle
            ' The title spans both columns and is right-aligned in the large style, overriding the
            ' table's active style.
            FirstTable.AddCell("<b>ΔΗΛΩΣΗ - ΕΞΟΥΣΙΟΔΟΤΗΣΗ ΚΑΤΑΝΑΛΩΤΗ</b>", LargeArialStyle, , Documents.Style.HorizontalAlignments.Right, , 2, , , , , , 0, 0, 0, 0)
            FirstTable.AddCell(" ", , colspan:=2, nPaddingBottom:=0.05F)
            FirstTable.AddCell("<b>Προς τον</b>", , colspan:=2, nPaddingBottom:=0.05F)
            FirstTable.AddCell("ΔΕΔΔΗΕ", nPaddingBottom:=0.05F)
            FirstTable.AddCell("Πόλη / Χωριό" & FormData.GetFieldValue("Πόλη/χωριό", True), nPaddingBottom:=0.05F)
            FirstTable.AddCell("Περιοχή " & FormData.GetFieldValue("Περιοχή", True), nPaddingBottom:=0.05F)
            FirstTable.AddCell("Αριθ. Επισκ." & FormData.GetFieldValue("Αριθ.Επισκ.", True), nPaddingBottom:=0.05F)

            FirstTable.ClearBorders()
            doc.Add(FirstTable)

            ' When the stored gender prefix is empty, a default prefix is used so the declaration
            ' sentence still opens with one.
            Dim Γένος_πελάτη = FormData.GetFieldValue("Γένος πελάτη", False)
            If Γένος_πελάτη = "" Then
                Γένος_πελάτη = "O"
            End If

            ' The line breaks are fixed in the text. The third line is a row of captions whose
            ' leading spaces place them under the property and town values above. The prefixes "τ"
            ' and "στ" are joined to the property and town fields with no space, so the stored
            ' text continues those words directly.
            Dim DimosParagraph As New Documents.Paragraph(Γένος_πελάτη &
                                                      " " & FormData.GetFieldValue("Δηλών") &
                                                      " του " &
                                                      FormData.GetFieldValue("Πατρώνυμο") &
                                                      " δηλώνω ότι ανάθεσα την εκτέλεση της ηλεκτρικής εγκαταστάσεως " & vbCrLf &
                                                      "τ" & FormData.GetFieldValue("Ακίνητο") & " στ" & FormData.GetFieldValue("Πόλη καταναλωτή") & vbCrLf &
                                                      "                  (οικία ή κατάστημα ή πηγάδι κλπ.)                                (πόλη ή χωριό)",
                                                      ArialNoSpaceStyle)

            doc.Add(DimosParagraph)

            Dim ParagraphOdosOnoma As New Documents.Paragraph(
                "οδός " & FormData.GetFieldValue("Οδός") & " αριθός " & FormData.GetFieldValue("Αριθμός") & " στον εργολάβο ηλεκτρολόγο-εγκαταστάτη :" & FormData.GetFieldValue("Εργολάβος") & vbCrLf &
                "τον οποίο εξουσιοδοτώ να παραλάβει για λογαριασμό μου τα αναγκαία υλικά στήριξης, για την ηλεκτροδότηση" & vbCrLf &
                "του παραπάνω ακινήτου.",
                ArialNoSpaceStyle)
            doc.Add(ParagraphOdosOnoma)

            Dim ParagraphEpishs As New Documents.Paragraph(
                "Eπίσης δηλώνω ότι είμαι υποχρεωμένος μέσα σε έξι μήνες από την παραλαβή των υλικών να σας καταθέσω" & vbCrLf &
                "τη δήλωση εγκαταστάτη που απαιτεί ο Nόμος και να υπογράψω το σχετικό συμβόλαιο παροχής ρεύματος. Eάν" & vbCrLf &
                "περάσει άπρακτη η παραπάνω προθεσμία είμαι υποχρεωμένος να επιστρέψω τα υλικά που παράλαβα, διαφορετικά" & vbCrLf &
                "ευθύνομαι αδιαίρετα με τον εργολάβο - εγκαταστάτη να καταβάλω την αποζημίωση που θα καθορίσει σχετικά ο" & vbCrLf &
                "ΔΕΔΔΗΕ.",
                ArialNoSpaceStyle)
            doc.Add(ParagraphEpishs)


            ' The empty first cell takes the left 75 share of the width, which pushes the
            ' consumer's place, date and signature block into the right-hand 25 share.
            Dim FinalTable1 As New Table(doc.Sections(0).PageNetWidth, New Single() {75, 25})
            FinalTable1.AddCell("")
            FinalTable1.AddCell(FormData.GetFieldValue("Τόπος-ημερομηνία Ο Καταναλωτής") & vbCrLf & "(τόπος - ημερομηνία)" & vbCrLf & "Ο Καταναλωτής", ArialNoSpaceStyle, , Documents.Style.HorizontalAlignments.Right)

            FinalTable1.ClearBorders()
            doc.Add(FinalTable1)

            Dim p0 As New Documents.Paragraph(" ", ArialNoSpaceStyle)
            doc.Add(p0)

            ' The trailing blank line adds space before the second part, whose heading is bold,
            ' underlined and right-aligned.
            Dim p1 As New Documents.Paragraph(
                "<b><u>ΔΗΛΩΣΗ - ΕΓΚΑΤΑΣΤΑΤΗ</u></b>" & vbCrLf &
                    " ", LargeArialStyle, Documents.Style.HorizontalAlignments.Right)
            doc.Add(p1)

            doc.Add(New Documents.Paragraph("Ο " & FormData.GetFieldValue("Εγκαταστάτης άδειας") & " ηλεκτρολόγος - εγκαταστάτης, κάτοχος αδείας με στοιχεία:", ArialNoSpaceStyle))

            ' Three nearly equal columns hold the license category, specialty and number with
            ' issue date. The row after them starts with a spacer spanning two columns, so the
            ' caption added next lands under the third cell, beneath the issue date.
            Dim FinalTable2 As New Table(doc.Sections(0).PageNetWidth, New Single() {34, 33, 33})
            FinalTable2.AddCell("Κατηγορία " & FormData.GetFieldValue("Κατηγορία άδειας"), ArialNoSpaceStyle)
            FinalTable2.AddCell("Ειδικότητα :  " & FormData.GetFieldValue("Ειδικότητα"), ArialNoSpaceStyle)
            FinalTable2.AddCell("Αριθμός :  " & FormData.GetFieldValue("Αριθμός άδειας") & " / " & FormData.GetFieldValue("Ημερομηνία έκδοσης άδειας"), ArialNoSpaceStyle)
            FinalTable2.AddCell(" ", ArialNoSpaceStyle, colspan:=2)
            FinalTable2.AddCell("(χρονολ. έκδοσης)", ArialNoSpaceStyle, , Documents.Style.HorizontalAlignments.Right)

            FinalTable2.ClearBorders()
            doc.Add(FinalTable2)

            ' The expiry date opens this paragraph. The wording is pre-broken with hard line
            ' breaks, including words split with a hyphen, so any edit to the text means placing
            ' the breaks again by hand.
            doc.Add(New Documents.Paragraph("Hμερομηνία λήξεως ισχύος " & FormData.GetFieldValue("Ημερομηνία λήξης ισχύος") & ", " &
                                             "δηλώνω υπεύθυνα ότι ανέλαβα την εκτέλεση της εσωτερικής" & vbCrLf &
                                             "ηλεκτρικής εγκατάστασης του παραπάνω Kαταναλωτή και ότι παρέλαβα από τον ΔΕΔΔΗΕ για τοποθέτηση" & vbCrLf &
                                             "τα υλικά στήριξης. Δηλώνω επίσης ότι είμαι υποχρεωμένος μέσα σε έξι μήνες από την παραλαβή των υλι-" & vbCrLf &
                                             "κών να σας υποβάλω τη δήλωση εγκαταστάτη που απαιτεί ο Nόμος. Σε περίπτωση που δεν υποβάλω την παραπάνω" & vbCrLf &
                                             "δήλωση ή δεν τοποθετήσω τα υλικά στήριξης είμαι υποχρεωμένος να τα επιστρέψω διαφορετικά θα ευθύνομαι αδιαί-" & vbCrLf &
                                             "ρετα με τον καταναλωτή να καταβάλω την αποζημίωση που θα καθορίσει σχετικά ο ΔΕΔΔΗΕ.",
                                             ArialNoSpaceStyle))

            ' Mirrors the consumer's signature table: the empty left cell pushes the installer's
            ' place, date and signature block into the right column.
            Dim FinalTable21 As New Table(doc.Sections(0).PageNetWidth, New Single() {75, 25})
            FinalTable21.AddCell("")
            FinalTable21.AddCell(FormData.GetFieldValue("Τόπος-ημερομηνία Ο Εγκαταστάτης") & vbCrLf & "(τόπος - ημερομηνία)" & vbCrLf & "O Εγκαταστάτης", ArialNoSpaceStyle, , Documents.Style.HorizontalAlignments.Right)

            FinalTable21.ClearBorders()
            doc.Add(FinalTable21)

            ' Two blank lines separate the signatures from the material-request note and the
            ' numbered notices below.
            Dim p3 As New Documents.Paragraph(" " & vbCrLf & " ", ArialNoSpaceStyle)
            doc.Add(p3)

            doc.Add(New Documents.Paragraph("Hμερομηνία έκδοσης" & vbCrLf & "Αίτησης Yλικού", ArialNoSpaceStyle))

            doc.Add(New Documents.Paragraph("1. Tονίζεται στους καταναλωτές ότι σε περίπτωση που πρόκειται κατά την αρχική εγκατάσταση ή και αργότερα να " & vbCrLf &
                                               "εγκατασταθούν, ηλεκτροκινητήρες ή οποιοδήποτε άλλο μηχάνημα, όπως ηλεκτροσυγκολλήσεις, ιατρικά μηχανήματα" & vbCrLf &
                                               "κ.λπ. πρέπει πριν από την προμήθειά τους να συνεννοούνται με τις Tεχνικές Yπηρεσίες του ΔΕΔΔΗΕ και να υποβάλλουν" & vbCrLf &
                                               "σχετική δήλωση." & vbCrLf &
                                               "2. Eπίσης τονίζεται στους καταναλωτές ότι εάν αργότερα κάνουν επέκταση ή τροποποίηση της εγκατάστασης ή" & vbCrLf &
                                               "εγκαταστήσουν μόνιμες συσκευές όπως, ηλεκτρικά μαγειρεία ή ηλεκτρικούς θερμοσίφωνες κ.λπ. πρέπει να καλούν" & vbCrLf &
                                               "αδειούχο ηλεκτρολόγο εγκαταστάτη, ο οποίος οφείλει να υποβάλει σχετική ειδική δήλωση στον ΔΕΔΔΗΕ." & vbCrLf &
                                               "ΕΝΤΥΠΟ 57.14/12",
                                               ArialNoSpaceStyle))

            ' The closing line uses Expanded alignment, which spreads the organization name across
            ' the line instead of centering it.
            doc.Add(New Documents.Paragraph("ΔΙΑΧΕΙΡΙΣΤΗΣ ΕΛΛΗΝΙΚΟΥ ΔΙΚΤΥΟΥ ΔΙΑΝΟΜΗΣ ΗΛΕΚΤΡΙΚΗ ΕΝΕΡΓΕΙΑΣ Α.Ε.", ArialNoSpaceStyle, Documents.Style.HorizontalAlignments.Expanded))
            Return doc
        End Function


        ''' <summary>
        ''' This form has no extra editing controls, so it returns Nothing and only the generic
        ''' field editing applies.
        ''' </summary>
        Public ReadOnly Property ExtraUI As Windows.Forms.Control Implements Electrical.Reports.IReportWithFormData.ExtraUI
            Get
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
