' Builds a two-part declaration form in which a consumer authorizes an installer to collect
' support materials, and the installer in turn accepts the work. EmptyFormData pre-fills a
' FormData from an ElectricalProject under fixed Greek field keys. Document later reads those
' values back with FormData.GetFieldValue to lay out the printable page. The two methods are
' coupled only by these key strings, so renaming a key in one place and not the other breaks the
' lookup. The page content appears in the order of the Doc.Add calls.
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.NationalStandards
Imports VelmeMex.TSystem
Imports VelmeMex.Reports

Namespace Installations.Reports


    ''' <summary>
    ''' Holds shared methods only and no state, so both steps can be called without an instance.
    ''' </summary>
    Public Class Dilosi_Exousiodotisi_Katanaloti_old
        ''' <summary>
        ''' Returns an editable starting point for the form. Values come from the project's YDE,
        ''' Customer and Electrician objects, and fields with no project source start as empty
        ''' strings for the user to fill in.
        ''' </summary>
        Public Shared Function EmptyFormData(ByVal Project As ElectricalProject) As FormData

            ' Dictionary.Add throws on a repeated key, so every key added below must stay
            ' distinct.
            Dim Values As New Dictionary(Of String, String)

            Values.Add("Περιοχή", Project.YDE.ParoxosPerioxh)
            Values.Add("Πόλη/χωριό", Project.YDE.ParoxosPraktorio)
            ' Has no project source and starts empty, so the addressee block in Document ends with
            ' just its label until the user edits it.
            Values.Add("Αριθ.Επισκ.", "")
            Values.Add("Δηλών", Project.Customer.FullName)
            Values.Add("Ακίνητο", "")
            Values.Add("Πόλη καταναλωτή", Project.Customer.ContactInfo.City)
            Values.Add("Οδός", Project.YDE.Street)
            Values.Add("Αριθμός", Project.YDE.ApartmentNumber)
            ' DateTime.Now.ToString() uses the current culture and includes the time of day, so
            ' the signature line shows a full timestamp unless the user edits it.
            Values.Add("Τόπος-ημερομηνία Ο Καταναλωτής", DateTime.Now.ToString())
            Values.Add("Εγκαταστάτης", Project.Electrician.Name)
            Values.Add("Κατηγορία άδειας", Project.Electrician.LicensekW)
            Values.Add("Ειδικότητα", Project.Electrician.Eidikotita)
            Values.Add("Αριθμός άδειας", Project.Electrician.LicenseTaxNo)
            Values.Add("Ημερομηνία λήξης ισχύος", Project.Electrician.LicenseExpireDate)
            ' Takes its own timestamp, a moment after the one used for the consumer's signature
            ' line.
            Values.Add("Τόπος-ημερομηνία Ο Εγκαταστάτης", DateTime.Now.ToString())

            ' The form is titled "ΔΗΛΩΣΗ", and the keys in Values are the ones Document later
            ' looks up.
            Dim FD As FormData = New FormData("ΔΗΛΩΣΗ", Values)

            Return FD
        End Function

        ''' <summary>
        ''' Renders the form from FormData, which may hold user edits made after EmptyFormData. The
        ''' licensing Restrictions decide whether the document may be printed and whether it is
        ''' watermarked.
        ''' </summary>
        Public Shared Function Document(ByVal FormData As FormData, ByVal Restrictions As VelmeMex.Licensing.Restrictions) As Document

            Dim Doc As New Documents.Document("Αίτηση ηλεκτροδότησης - Τύπου Α'")

            ' CanPrint is inverted because the document stores a restriction flag rather than a
            ' permission.
            Doc.IsPrintRestricted = Not Restrictions.CanPrint
            Doc.IsWatermarked = Restrictions.WatermarkedReports

            Dim DocTitle As String = Doc.Title

            With Doc.Sections(0)

                ' Clearing all six header and footer slots leaves every page type (first, odd,
                ' even) without header or footer content.
                .EvenPageFooter = Nothing
                .EvenPageHeader = Nothing
                .OddPageFooter = Nothing
                .OddPageHeader = Nothing
                .FirstPageFooter = Nothing
                .FirstPageHeader = Nothing

                .MarginLeft = 1.5
                .MarginRight = 1
                .MarginTop = 1.5

                .ForceEvenPageCount = False

            End With

            'Styles *****************************************************************************
            Dim whiteBG As New Style("White", Documents.Style.StyleType.Paragraph, "Segoe UI", 10, Style.HorizontalAlignments.Center, False, False, False, 0, 0,
                                             System.Drawing.Color.White, System.Drawing.Color.Black)
            Dim whiteBGDouble As New Style("White", Documents.Style.StyleType.Paragraph, "Segoe UI", 10, Style.HorizontalAlignments.Center, False, False, False, 0, 0)

            ' SmallArial and ArialNoSpace below are not added to Doc.Styles. They are passed
            ' directly to the paragraphs and cells that use them.
            Doc.Styles.Add(whiteBG)
            Doc.Styles.Add(whiteBGDouble)

            'Styles *****************************************************************************
            Dim SmallArial As New Style("SmallArial", Documents.Style.StyleType.Paragraph, "Arial", 7, Style.HorizontalAlignments.Center, False, False, False, 0, 0) 'small arial style for notes
            Dim ArialNoSpace As New Style("ArialNoSpace", Documents.Style.StyleType.Paragraph, "Arial", 9, Style.HorizontalAlignments.Center, False, False, False, 0, 0)

            ' A single-column, borderless table spanning the page's net width holds the centred
            ' logo at the top.
            Dim tbl As New Documents.Table(Doc.Sections(0).PageNetWidth, New Single() {100})

            ' The relative image path is resolved through LocateImageFile, and the result is
            ' handed straight to the Image constructor.
            Dim ImgPath As String = VelmeMex.Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")

            tbl.AddCell(New Documents.Table.Cell(New Documents.Image(ImgPath, 4, True, Style.HorizontalAlignments.Center)))
            tbl.ClearBorders()
            Doc.Add(tbl)

            ' A two-column table in a 60/40 split carries the form title and the addressee block.
            Dim tbl0 As New Documents.Table(Doc.Sections(0).PageNetWidth, New Single() {60, 40})

            tbl0.AddCell("<b>ΔΗΛΩΣΗ ΕΞΟΥΣΙΟΔΟΤΗΣΗ ΚΑΤΑΝΑΛΩΤΗ</b>", ArialNoSpace, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
            tbl0.AddCell(" ", Nothing, Nothing)
            ' The addressee lines are joined with vbCrLf so they break at fixed points inside one
            ' cell, each line ending with its field value.
            tbl0.AddCell("<b>Προς τη</b>" & vbCrLf & "Δημόσια Επιχείρηση Ηλεκτρισμού" & vbCrLf &
                                        "Περιοχή " & FormData.GetFieldValue("Περιοχή") & vbCrLf &
                                        "Πόλη / Χωριό" & FormData.GetFieldValue("Πόλη/χωριό") & vbCrLf &
                                        "Αριθ. Επισκ." & FormData.GetFieldValue("Αριθ.Επισκ."), ArialNoSpace)
            ' Borders are cleared after the cells are added, so the table prints as plain layout
            ' rather than a grid.
            tbl0.ClearBorders()
            Doc.Add(tbl0)

            ' The second line is a caption row whose runs of spaces place the hints roughly under
            ' the property and city values. Changing the text above shifts that alignment.
            Dim P01 As New Documents.Paragraph("Ο " & FormData.GetFieldValue("Δηλών") & " δηλώνω ότι ανάθεσα την εκτέλεση της ηλεκτρικής εγκαταστάσεως " & vbCrLf & "τ" & FormData.GetFieldValue("Ακίνητο") & " στ" & FormData.GetFieldValue("Πόλη καταναλωτή") & vbCrLf &
                                               "    (οικία ή κατάστημα ή πηγάδι κλπ.)              (πόλη ή χωριό)", ArialNoSpace)
            Doc.Add(P01)

            ' The contractor's name stays a dotted blank to be filled by hand; it is not read from
            ' FormData.
            Dim P02 As New Documents.Paragraph("οδός " & FormData.GetFieldValue("Οδός") & " αριθ. " & FormData.GetFieldValue("Αριθμός") & " στον εργολάβο ηλεκτρολόγο-εγκαταστάτη κ. ..............." & vbCrLf &
                                               "τον οποίο εξουσιοδοτώ να παραλάβει για λογαριασμό μου τα αναγκαία υλικά στηρίξεως, για την " & vbCrLf &
                                               "ηλεκτροδότηση του παραπάνω ακινήτου. ", ArialNoSpace)
            Doc.Add(P02)

            Dim P03 As New Documents.Paragraph("Επίσης δηλώνω. ότι είμαι υποχρεωμένος μέσα σε έξι μήνες από την παραλαβή των υλικών να σας" & vbCrLf &
                                               "καταθέσω τη δήλωση εγκαταστάτη που απαιτεί ο Νόμος και να υπογράφω το σχετικό συμβόλαιο" & vbCrLf &
                                               "παροχής ρεύματος. Εάν περάσει άπρακτη η παραπάνω προθεσμία είμαι υποχρεωμένος να επιστρέψω " & vbCrLf &
                                               "τα υλικά που παρέλαβα, διαφορετικά ευθύνομαι αδιαίρετα με τον εργολάβο - εγκαταστάτη να" & vbCrLf &
                                               "καταβάλω την αποζημίωση που Θα καθορίσει σχετικά η ΔΕΗ.", ArialNoSpace)
            Doc.Add(P03)

            Dim tbl1 As New Documents.Table(Doc.Sections(0).PageNetWidth, New Single() {75, 25})

            ' The empty 75% cell pushes the consumer's signature block into the right-hand 25%
            ' column.
            tbl1.AddCell("", Nothing, Nothing, , Documents.Style.VerticalAlignments.Middle)
            tbl1.AddCell(FormData.GetFieldValue("Τόπος-ημερομηνία Ο Καταναλωτής") & vbCrLf &
                         "(τόπος - ημερομηνία)" & vbCrLf &
                         "Ο Καταναλωτής", ArialNoSpace, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Middle)
            tbl1.ClearBorders()
            Doc.Add(tbl1)

            ' The repeated title starts the installer's half of the form.
            Dim P04 As New Documents.Paragraph("<b>ΔΗΛΩΣΗ ΕΞΟΥΣΙΟΔΟΤΗΣΗ ΚΑΤΑΝΑΛΩΤΗ</b>", ArialNoSpace, Documents.Style.HorizontalAlignments.Center)
            Doc.Add(P04)

            Dim P05 As New Documents.Paragraph("Ο " & FormData.GetFieldValue("Εγκαταστάτης") & " ηλεκτρολόγος - εγκαταστάτης, κάτοχος αδείας με στοιχεία: " & vbCrLf &
                                               "Κατηγορία " & FormData.GetFieldValue("Κατηγορία άδειας") & " Ειδικότητα  " & FormData.GetFieldValue("Ειδικότητα") & "Αριθ " & FormData.GetFieldValue("Αριθμός άδειας"), ArialNoSpace)
            Doc.Add(P05)

            ' The expiry date value is placed at the very start of this paragraph so that it reads
            ' as a continuation of P05's licence details.
            Dim P06 As New Documents.Paragraph("Ημερομηνία λήξεως ισχύος " & FormData.GetFieldValue("Ημερομηνία λήξης ισχύος") & " δηλώνω υπεύθυνα ότι ανέλαβα την εκτέλεση της εσωτερικής" & vbCrLf &
                                               "ηλεκτρικής εγκαταστάσεως του παραπάνω Καταναλωτή και ότι παρέλαβα από τη ΔΕΗ για" & vbCrLf &
                                               "τοποθέτηση τα υλικά στηρίξεως. Δηλώνω επίσης ότι είμαι υποχρεωμένος μέσα σε έξι μήνες από την" & vbCrLf &
                                               "παραλαβή των υλικών να σας υποβάλω τη δήλωση εγκαταστάτη που απαιτεί ο Νόμος. Σε περίπτωση" & vbCrLf &
                                               "που δεν υποβάλω την παραπάνω δήλωση ή δεν τοποθετήσω τα υλικά στηρίξεως είμαι υποχρεωμένος" & vbCrLf &
                                               "να τα επιστρέψω διαφορετικά Θα ευθύνομαι αδιαίρετα με τον καταναλωτή να καταβάλω την " & vbCrLf &
                                               "αποζημίωση Που Θα καθορίσει σχετικά η ΔΕΗ. ", ArialNoSpace)
            Doc.Add(P06)

            Dim tbl2 As New Documents.Table(Doc.Sections(0).PageNetWidth, New Single() {75, 25})

            ' Uses the same 75/25 layout as tbl1, putting the installer's signature block under
            ' the consumer's.
            tbl2.AddCell("", Nothing, Nothing, , Documents.Style.VerticalAlignments.Middle)
            tbl2.AddCell(FormData.GetFieldValue("Τόπος-ημερομηνία Ο Εγκαταστάτης") & vbCrLf &
                         "(τόπος - ημερομηνία)" & vbCrLf &
                         "O Εγκαταστάτης", ArialNoSpace, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Middle)
            tbl2.ClearBorders()
            Doc.Add(tbl2)

            ' Uses the 7-point SmallArial style, which keeps this issue-date caption visually
            ' separate from the body text.
            Dim P07 As New Documents.Paragraph("Ημερομηνία εκδόσεως" & vbCrLf & "Αιτήσεως(Υλικού)", SmallArial)
            Doc.Add(P07)

            'Notes ******************************************************************************************************************************************************************************************************
            Dim P08 As New Documents.Paragraph("1. Τονίζεται στους καταναλωτές ότι σε περίπτωση που πρόκειται κατά την αρχική εγκατάσταση ή και αργότερα " & vbCrLf &
                                               "να εγκατασταθούν, ηλεκτροκινητήρες ή ρποιοδήποτε άλλο μηχάνημα, όπως ηλεκτροσυγκολλήσεις, ιατρικά " & vbCrLf &
                                               "μηχανήματα κλπ. πρέπει πριν από την προμήθειά τους να συνεννοούνται με τις Τεχνικές Υπηρεσίες της ΔΕΗ και" & vbCrLf &
                                               "να υποβάλλουν σχετική δήλωση. " & vbCrLf & "2. Επίσης τονίζεται στους καταναλωτές ότι εάν αργότερα κάνουν επέκταση ή τροποποίηση της εγκαταστάσεως ή " & vbCrLf &
                                               "εγκαταστήσουν μόνιμες συσκευές όπως, ηλεκτρικά μαγειρεία ή ηλεκτρικούς Θερμοσίφωνες κλπ. πρέπει να" & vbCrLf &
                                               "καλούν αδειούχο ηλεκτρολόγο εγκαταστάτη, ο οποίος οφείλει να υποβάλει σχετική ειδική δήλωση ιτη ΔΕΗ" & vbCrLf &
                                               "ΕΝΤΥΠΟ 57.14/77", ArialNoSpace)
            ' The notes paragraph is the last content added, so it always ends the document.
            Doc.Add(P08)

            ' The document is returned without being saved or printed; output is left to the
            ' caller.
            Return Doc
        End Function
    End Class
End Namespace
