' Builds a one-section printable declaration form for an electrical installation from an
' ElectricalProject. The constructor first stores the passed document and project, then removes
' headers and footers, sets margins, registers named text styles on that document, and finally
' calls FillContent to stack ten top-level tables in print order. Each table builder reads fields
' from the project's Electrician, YDE and YDKE parts and nests narrower tables to get side-by-side
' columns, clearing borders on every table it returns. Blank fields become runs of dots through
' GetDotsOrValue so the printed form keeps a fill-in line, filled fields are wrapped in bold
' italic markup, and booleans become checkbox special characters.
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Drawings
Imports VelmeMex.Drawings

Namespace Installations.Reports
    ''' <summary>
    ''' A Section rather than a whole document. Its content and page settings live on the section,
    ''' but the text styles it uses are stored on the document handed to the constructor.
    ''' </summary>
    Public Class YDKE

        Inherits Documents.Section
        Sub New(ByVal document As Documents.Document, ByVal project As ElectricalProject)

            MyBase.New
            Me.Title = "Υπεύθυνη Δήλωση Καλής Εκτέλεσης Εργασιών Εγκαταστάτη Ηλεκτρολόγου"
            Me.ForceEvenPageCount = False

            ' These assignments must come before the three calls below. AddDocumentStyles writes
            ' into _document, and every table builder reads _project and looks up styles through
            ' _document.
            _document = document
            _project = project



            ' Styles are registered before FillContent because the builders fetch them by name. A
            ' builder run first would look up names that are not yet on the document.
            AddSectionStyle()
            AddDocumentStyles()

            ' Content is built once here from the project's current values. Later edits to the
            ' project are not reflected until FillContent runs again.
            FillContent()


        End Sub

        ''' <summary>
        ''' The initial New Document is replaced in the constructor, so styles end up on the
        ''' caller's document, which also holds the styles the report looks up.
        ''' </summary>
        Private _document As New Documents.Document


        Private Sub FillContent()
            ' Clearing first lets a repeated call rebuild the section instead of appending a
            ' second copy. The order of the Add calls below is the order the blocks print on the
            ' page.
            Me.Content.Clear()

            Me.Content.Add(GetHeaderTable())
            Me.Content.Add(GetDetailsTable())
            Me.Content.Add(GetCheckboxesTable())
            Me.Content.Add(GetUserDetailsTable())
            Me.Content.Add(GetEHEDetailsTable())
            Me.Content.Add(GetStandardsTable())
            Me.Content.Add(GetStandardCheckBoxes())
            Me.Content.Add(GetStandardDetails())
            Me.Content.Add(GetResponsibleStatementTable())
            Me.Content.Add(GetStampsTable())

        End Sub
        ''' <summary>
        ''' Every builder dereferences this project and its Electrician, YDE and YDKE members
        ''' without checks, so the constructor needs a fully populated project.
        ''' </summary>
        Private _project As ElectricalProject


        Private Sub AddSectionStyle()
            ' Setting every header and footer kind to Nothing leaves first, odd and even pages
            ' without running headers or footers, so the form fills the page alone.
            Me.EvenPageFooter = Nothing
            Me.EvenPageHeader = Nothing
            Me.OddPageFooter = Nothing
            Me.OddPageHeader = Nothing
            Me.FirstPageFooter = Nothing
            Me.FirstPageHeader = Nothing

            ' Narrow side and top margins, in the unit Section uses, give the dense form as much
            ' of PageNetWidth as possible. Every table below is sized from PageNetWidth.
            Me.MarginLeft = 1.3
            Me.MarginRight = 1.3
            Me.MarginTop = 0.5
            Me.MarginBottom = 0.5
            Me.ForceEvenPageCount = False
        End Sub
        Private Sub AddDocumentStyles()
            ' The first string of each Style is the key that later GetStyle calls use, so renaming
            ' a style here means renaming every lookup too. Judging from CalibriBold and
            ' ArialItalic, the first trailing boolean sets bold and the second sets italic.
            Dim styleCalibri As New Documents.Style("Calibri", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Justify)
            Dim styleCalibriSmall As New Documents.Style("CalibriSmall", Style.StyleType.Custom, "Calibri", 7, Style.HorizontalAlignments.Justify)
            Dim styleCalibriNumbers As New Documents.Style("CalibriNumbers", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Justify, False, False, False, 0, 0.08)
            Dim styleCalibriBold As New Documents.Style("CalibriBold", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Justify, True, False, False, 0.1, 0.4)
            Dim styleCalibriHeader As New Documents.Style("CalibriHeader", Style.StyleType.Custom, "Calibri", 9, Style.HorizontalAlignments.Justify, True, False, False, 0, 0)
            Dim styleCalibriGrey As New Documents.Style("CalibriGrey", Style.StyleType.Custom, "Calibri", 7, Style.HorizontalAlignments.Justify, False, False, False, 0, 0, Color.LightGray)
            Dim styleArial As New Documents.Style("Arial", Style.StyleType.Custom, "Arial", 8, Style.HorizontalAlignments.Justify, False, False, False, 0.1, 0.4)
            Dim styleArialBold As New Documents.Style("ArialBold", Style.StyleType.Custom, "Arial", 9, Style.HorizontalAlignments.Justify, True, False, False, 0.1, 0.4)
            Dim styleArialGrey As New Documents.Style("ArialGrey", Style.StyleType.Custom, "Arial", 7, Style.HorizontalAlignments.Justify, False, False, False, 0.3, 0, Color.LightGray)
            Dim styleArialItalic As New Documents.Style("ArialItalic", Style.StyleType.Custom, "Arial", 6, Style.HorizontalAlignments.Justify, False, True, False, 0, 0)
            ' A style defined above but left out of this array would not be found by the GetStyle
            ' lookups in the builders.
            Me._document.Styles.AddRange(New Style() {styleCalibri, styleCalibriSmall, styleCalibriNumbers, styleCalibriBold, styleArial,
                                         styleArialBold, styleArialGrey, styleArialItalic, styleCalibriHeader, styleCalibriGrey})

        End Sub

        Private Function GetHeaderTable() As Documents.Table

            ' Column widths are relative parts that add up to 100 here and in every other table in
            ' this class. Cells fill the columns left to right and wrap to a new row once the
            ' columns are used up.
            Dim result As New Documents.Table(Me.PageNetWidth, {20, 60, 20})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            ' Image files are located through LocateImageFile by relative path rather than an
            ' absolute one.
            Dim imageLeft As String = Imaging.Utils.LocateImageFile("pictures\electrical\Electrician.png")
            Dim imageMid As String = Imaging.Utils.LocateImageFile("pictures\electrical\posei.png")
            Dim imageRight As String = Imaging.Utils.LocateImageFile("pictures\electrical\family.png")


            result.AddCell(New Documents.Table.Cell(New Documents.Image(imageLeft, 3.5, True, Style.HorizontalAlignments.Justify), , Style.HorizontalAlignments.Justify))

            ' A one-column inner table stacks the centre image, a blank spacer line and an empty
            ' grey line, so the middle column holds three rows while the side columns hold one
            ' image each.
            Dim midTable As New Documents.Table(Me.PageNetWidth, {100})

            midTable.AddCell(New Documents.Table.Cell(New Documents.Image(imageMid, 4, True, Style.HorizontalAlignments.Justify), , Style.HorizontalAlignments.Center))
            midTable.AddCell(" ")
            midTable.AddCell("", Me._document.GetStyle("CalibriGrey"), , Style.HorizontalAlignments.Center)

            midTable.ClearBorders()

            result.AddCell(midTable)

            result.AddCell(New Documents.Table.Cell(New Documents.Image(imageRight, 3.5, True, Style.HorizontalAlignments.Justify), , Style.HorizontalAlignments.Right))
            ' A span of 3 makes the title fill all three columns, so it starts a second row below
            ' the images. The two lines share the same padding values.
            result.AddCell("ΥΠΕΥΘΥΝΗ ΔΗΛΩΣΗ ΚΑΛΗΣ ΕΚΤΕΛΕΣΗΣ ΕΡΓΑΣΙΩΝ ΕΓΚΑΤΑΣΤΑΤΗ ΗΛΕΚΤΡΟΛΟΓΟΥ", Me._document.GetStyle("CalibriHeader"), Nothing, Style.HorizontalAlignments.Center,
                           Style.VerticalAlignments.Top, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            result.AddCell("Παράγραφος 3, Άρθρο 12, Προεδρικό Διάταγμα 108/12-6-2013 (ΦΕΚ Α΄141/2013)", Me._document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center,
                           Style.VerticalAlignments.Top, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            result.ClearBorders()
            Return result
        End Function

        Private Function GetDetailsTable() As Documents.Table
            ' Two nested tables sit in the 48-part columns, and the empty 4-part cell added
            ' between them acts only as a gutter.
            Dim result As New Documents.Table(Me.PageNetWidth, {48, 4, 48})

            result.AddCell(GetElectricianTable())
            result.AddCell("")
            result.AddCell(GetDesignerTable())
            result.ClearBorders()
            Return result

        End Function
        Private Function GetElectricianTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {25, 25, 25, 25})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            ' The sixth AddCell argument is a column span. In this four-column table the spans in
            ' each row add up to 4: the heading takes 4, and ΑΦΜ with ΔΟΥ take 2 each.
            result.AddCell("<b>Στοιχεία Εγκαταστάτη Ηλεκτρολόγου</b>", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top, 4)
            ' Dot counts shrink with the space a field gets. Full-width rows use about 78 dots and
            ' half-width fields use 41 to 43, so a blank line roughly fills its cell.
            result.AddCell("Ονοματεπώνυμο: " & GetDotsOrValue(Me._project.Electrician.Name, 78), , , , , 4)
            result.AddCell("Διέυθυνση έδρας: " & GetDotsOrValue(Me._project.Electrician.Address, 78), , , , , 4)
            result.AddCell("ΑΦΜ: " & GetDotsOrValue(Me._project.Electrician.AFM, 41), , , , , 2)
            result.AddCell("ΔΟΥ: " & GetDotsOrValue(Me._project.Electrician.DOY, 43), , , , , 2)
            result.AddCell("Τηλέφωνο/Fax: " & GetDotsOrValue(Me._project.Electrician.Phone, 26), , , , , 2)
            result.AddCell("Email: " & GetDotsOrValue(Me._project.Electrician.email, 42), , , , , 2)

            result.AddCell("<b>Στοιχεία Επαγγ/κής Άδειας ή Βεβαίωσης Αναγγελίας</b>", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top, 4)
            ' This row splits as 1 + 2 + 1 columns (number, specialty, group), which again adds up
            ' to the four columns.
            result.AddCell("Αριθμός: " & GetDotsOrValue(Me._project.Electrician.License, 16))
            result.AddCell("Ειδικότητα: " & GetDotsOrValue(Me._project.Electrician.Eidikotita, 16), , , , , 2)
            result.AddCell("Ομάδα: " & GetDotsOrValue(Me._project.Electrician.Category, 20))
            result.AddCell("Εκδούσα Αρχή: " & GetDotsOrValue(Me._project.Electrician.EkdoysaArxi, 81), , , , , 4)
            result.AddCell("Επαγγελματικό Σωματείο: " & GetDotsOrValue(Me._project.Electrician.Foreas, 65), , , , , 4)
            result.AddCell("Αρ. Ενιαίου μητρώου: " & GetDotsOrValue(Me._project.Electrician.NoForea, 72), , , , , 4)
            result.ClearBorders()

            Return result
        End Function

        Private Function GetDesignerTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {25, 25, 25, 25})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("<b>Στοιχεία Μελετητή</b>", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top, 4)
            ' The designer block reads its values from the YDKE part of the project, not from
            ' Electrician.
            result.AddCell("Ονοματεπώνυμο: " & GetDotsOrValue(Me._project.YDKE.DesignerName, 78), , , , , 4)
            result.AddCell("Διέυθυνση έδρας: " & GetDotsOrValue(Me._project.YDKE.DesignerAddress, 78), , , , , 4)
            result.AddCell("ΑΦΜ: " & GetDotsOrValue(Me._project.YDKE.DesignerAFM, 41), , , , , 2)
            result.AddCell("ΔΟΥ: " & GetDotsOrValue(Me._project.YDKE.DesignerDOY, 43), , , , , 2)
            result.AddCell("Τηλέφωνο/Fax: " & GetDotsOrValue(Me._project.YDKE.DesignerTel, 26), , , , , 2)
            result.AddCell("Email: " & GetDotsOrValue(Me._project.YDKE.DesignerEmail, 42), , , , , 2)

            result.AddCell("<b>Στοιχεία Επαγγελματικής Άδειας</b>", , , Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top, 4)
            result.AddCell("Αρ.Μητρώου: " & GetDotsOrValue(Me._project.YDKE.DesignerNoForea, 28), , , , , 2)
            result.AddCell("Ειδικότητα: " & GetDotsOrValue(Me._project.YDKE.DesignerEidikotita, 34), , , , , 2)
            result.AddCell("Επιμελητήριο: " & GetDotsOrValue(Me._project.YDKE.DesignerForeas, 84), , , , , 4)
            result.ClearBorders()
            Return result
        End Function
        Private Function GetCheckboxesTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {16, 20, 64})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            ' OwnerCheck and UserCheck are rendered on their own, so both boxes, one or neither
            ' can appear ticked. Nothing here makes them exclusive.
            result.AddCell("<b>Στοιχεία ιδιοκτήτη </b>" & CheckBox(Me._project.YDE.OwnerCheck))
            result.AddCell("<b>ή Διαχειριστή (Χρήστη) </b>" & CheckBox(Me._project.YDE.UserCheck))
            result.AddCell("<b>Εσωτερικής Ηλεκτρικής Εγκατάστασης</b>")
            result.ClearBorders()

            Return result
        End Function
        Private Function GetUserDetailsTable() As Documents.Table

            Dim result As New Documents.Table(Me.PageNetWidth, {25, 25, 25, 25})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            ' Rows split as 2 + 2 (name, address), 1 + 1 + 2 (ΑΦΜ, ΔΟΥ, phone), then a full-width
            ' email.
            result.AddCell("Ονοματεπώνυμο: " & GetDotsOrValue(Me._project.YDE.OwnerName, 84), , , , , 2)
            result.AddCell("Διεύθυνση κατοικίας/έδρας: " & GetDotsOrValue(Me._project.YDE.OwnerAddress, 68), , , , , 2)
            result.AddCell("Α.Φ.Μ.: " & GetDotsOrValue(Me._project.YDE.OwnerAFM, 42))
            result.AddCell("Δ .Ο.Υ.: " & GetDotsOrValue(Me._project.YDE.OwnerDOY, 40))
            result.AddCell("Τηλέφωνο/Fax: " & GetDotsOrValue(Me._project.YDE.OwnerTel, 87), , , , , 2)
            result.AddCell("Email: " & GetDotsOrValue(Me._project.YDE.Owneremail, 54), , , , , 4)
            result.ClearBorders()
            Return result

        End Function


        Private Function GetEHEDetailsTable() As Documents.Table
            ' EHESubCategoryName must be non-null because Split is called on it directly. For
            ' example, "2.Shop.Floor" splits into ["2", "Shop", "Floor"].
            Dim splitArray = Me._project.YDE.EHESubCategoryName.Split(".".ToCharArray).ToList

            ' Keeps only the pieces whose first occurrence is after index 0 and joins them with no
            ' separator. "2.Shop.Floor" becomes "ShopFloor". "1.1.Home" becomes "Home", because
            ' both "1" pieces match index 0. A name with no dot becomes "", so dots print instead.
            Dim EheSubCategoryName = String.Join("", splitArray.Where(Function(e) splitArray.IndexOf(e) > 0))

            Dim result As New Documents.Table(Me.PageNetWidth, {25, 25, 25, 25})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("Στοιχεία Εσωτερικής Ηλεκτρικής Εγκατάστασης (Ε.Η.Ε.)", Me._document.GetStyle("CalibriHeader"), ,
                            Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 4)
            result.AddCell("Αρ.παροχής: " & GetDotsOrValue(Me._project.YDE.PPCNo, 92), , , , , 2)
            result.AddCell("Περιγραφή χώρου: " & GetDotsOrValue(EheSubCategoryName, 84), , , , , 2)
            result.AddCell("Πόλη: " & GetDotsOrValue(Me._project.YDE.Municipality, 45))
            result.AddCell("Οδός: " & GetDotsOrValue(Me._project.YDE.Street, 43))
            result.AddCell("Αριθμός: " & GetDotsOrValue(Me._project.YDE.ApartmentNumber, 40))
            result.AddCell("Τ.Κ.: " & GetDotsOrValue(Me._project.YDE.Zip, 47))
            ' GetEheMaterials never returns an empty string, so this row always shows either a
            ' material list or a fixed note, never the 186 dots.
            result.AddCell("Υλικά & Εξαρτήματα Ε.Η.Ε. :" & GetDotsOrValue(GetEheMaterials, 186), , , , , 4)
            result.AddCell("Προδιαγραφές :" & GetDotsOrValue(Me._project.YDKE.Specifications, 206), , , , , 4)

            result.ClearBorders()
            Return result
        End Function

        Private Function GetEheMaterials() As String
            Dim result As String = ""

            ' Only one to three materials are listed inline. Zero materials, or four and more,
            ' print the fixed note pointing to an attached table.
            If Me._project.YDKE.Materials.Count <= 3 And Me._project.YDKE.Materials.Count > 0 Then
                Dim matCount = 0
                For Each mat As YDKE_Material In Me._project.YDKE.Materials

                    matCount += 1
                    ' Each entry is SortNo, a dot, two spaces and the name. Materials numbered 1
                    ' "Cable" and 2 "Switch" give "1.  Cable, 2.  Switch".
                    result += $"{mat.SortNo}.  {mat.Name}"
                    ' The running counter is compared with Count so that no comma follows the last
                    ' entry.
                    If matCount <> Me._project.YDKE.Materials.Count Then result += ", "

                Next
            Else
                result = "Βλέπε συνημμένο Πίνακα ΙΙ"
            End If

            Return result
        End Function

        Private Function GetStandardsTable() As Documents.Table
            ' The heading spans all three columns. The next row holds the left regulation list, an
            ' empty 4-part gutter and the right list.
            Dim result As New Documents.Table(Me.PageNetWidth, {56, 4, 40})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("Κανονισμοί & Πρότυπα εκτέλεσης Εσωτερικής Ηλεκτρικής Εγκατάστασης", Me._document.GetStyle("CalibriHeader"), ,
                           Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 3)
            result.AddCell(GetStandardsLeftTable)
            result.AddCell("")
            result.AddCell(GetStandardsRightTable)
            result.ClearBorders()
            Return result

        End Function

        Private Function GetStandardsLeftTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {100})
            result.Cell_ActiveStyle = Me._document.GetStyle("CalibriSmall")
            ' The four RegulationsCheck flags are split two per side, and each one ticks the box
            ' in front of its fixed regulation text.
            result.AddCell(CheckBox(Me._project.YDKE.RegulationsCheck1) & " ΥΑ-Φ7. 5/1 81 6/88/2004 (ΦΕΚ Β΄ 470/2004) «Αντικατάσταση του ισχύοντος Κανονισμού Εσωτερικών Ηλεκτρικών Εγκαταστάσεων (Κ.Ε.Η.Ε.) με το Πρότυπο ΕΛΟΤ HD 384 και άλλες σχετικές διατάξεις» όπως ισχύει.")
            result.AddCell(CheckBox(Me._project.YDKE.RegulationsCheck2) & " ΚΥΑ-41020/819 (ΦΕΚ Β΄ 2776/2012) «Καθορισμός των τεχνικών προδιαγραφών για τα εσωτερικά δίκτυα ηλεκτρονικών επικοινωνιών και τροποποίηση του άρθρου 30 (εσωτερικές ηλεκτρικές εγκαταστάσεις) του Κτιριοδομικού Κανονισμού».")
            result.ClearBorders()

            Return result
        End Function

        Private Function GetStandardsRightTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {100})
            result.Cell_ActiveStyle = Me._document.GetStyle("CalibriSmall")
            result.AddCell(CheckBox(Me._project.YDKE.RegulationsCheck3) & " ΚΥΑ-ΦΑ 50/1 2081 /642/2006 (ΦΕΚ Β΄ 1222/2006) «Θέματα Ασφάλειας των Εσωτερικών Ηλεκτρικών Εγκαταστάσεων (Ε.Η.Ε.) «Καθιέρωση υποχρέωσης εγκατάστασης διατάξεων διαφορικού ρεύματος και κατασκευής θεμελιακής γείωσης» όπως ισχύει.")
            result.AddCell(CheckBox(Me._project.YDKE.RegulationsCheck4) & " ΥΑ-101195 (ΦΕΚ Β'4654/2021) «Γενικές και ειδικές απαιτήσεις για τις ηλεκτρικές εγκαταστάσεις».")
            result.ClearBorders()
            Return result

        End Function


        Private Function GetStandardCheckBoxes() As Documents.Table
            ' The first three checkboxes fill the first row. "Other" spans all three columns on a
            ' second row, and its description falls back to 214 dots when blank.
            Dim result As New Documents.Table(Me.PageNetWidth, {30, 28, 42})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell(CheckBox(Me._project.YDKE.KEHECheck) & " Κ. Ε. Η. Ε.")
            result.AddCell(CheckBox(Me._project.YDKE.ElotHD384Check) & " Πρότυπο ΕΛΟΤ HD 384:2004")
            result.AddCell(CheckBox(Me._project.YDKE.Elot60364Check) & " EΛOT 60364:2020")
            result.AddCell(CheckBox(Me._project.YDKE.OtherStandardCheck) & " Άλλο/α: " & GetDotsOrValue(Me._project.YDKE.OtherStandardDescription, 214), , , , , 3)
            result.ClearBorders()
            Return result

        End Function

        Private Function GetStandardDetails() As Documents.Table
            ' One row of three cells holding the tax document, registration number and ΥΔΕ number,
            ' each with a short dot fallback.
            Dim result As New Documents.Table(Me.PageNetWidth, {40, 35, 25})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("Τύπος & Αρ. Φορολ. Στοιχείου (ΤΙΠΥΠ ή ΑΠΥ) " & GetDotsOrValue(Me._project.YDKE.TaxIdentificationNumber, 15))
            result.AddCell("Αριθμ. Πρωτ. Καταχώρησης ΥΔΚΕ: " & GetDotsOrValue(Me._project.YDKE.YDKEProtocolNumber, 21))
            result.AddCell("ΥΔΕ: " & GetDotsOrValue(Me._project.YDKE.YDENumber, 46))
            result.ClearBorders()
            Return result

        End Function

        Private Function GetResponsibleStatementTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {48, 4, 48})

            result.AddCell(GetResponsibleStatementLeftTable)
            result.AddCell("")
            result.AddCell(GetResponsibleStatementRightTable)
            result.ClearBorders()

            Return result

        End Function
        Private Function GetResponsibleStatementLeftTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {100})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            ' This heading, in the CalibriHeader style, covers only the single left column because
            ' the table has one column.
            result.AddCell("Υπεύθυνη Δήλωση τήρησης των υποχρεώσεων του Άρθρου 12 του Π. . 108/2013", Me._document.GetStyle("CalibriHeader"), ,
                           Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
            result.AddCell("Ο κάτωθι υπογεγραμμένος αδειούχος Εγκαταστάτης Ηλεκτρολόγος, δηλώνω υπεύθυνα ότι τηρήθηκαν οι υποχρεώσεις που προβλέπονται στις παραγράφους 1 (1.1 & 1.2) 2, 3,5 & 6 του Άρθρου 12 του Π.Δ.108/2013", , , Style.HorizontalAlignments.Center)
            result.AddCell("■ Παρέχεται εγγύηση καλής λειτουργίας βάση του άρθρου 3 του Ν.4483/1965, όπως ισχύει")
            ' The insurance company name is spliced into the middle of the sentence. When it is
            ' blank, a run of 37 dots stands in its place.
            result.AddCell("■ Οι εργασίες καλύπτονται από την ασφαλιστική εταιρεία" & GetDotsOrValue(Me._project.YDKE.InsuranceCompany, 36) & ".με ασφάλιση επαγγελματικής ευθύνης βάση του Π.Δ. 108/2013, Άρθρο 12, παρ. 6")
            result.AddCell("■ Στη σελ. 2 ακολουθούν στοιχεία προσωπικού που απασχολήθηκε και υλικών που χρησιμοποιήθηκαν")
            result.ClearBorders()

            Return result

        End Function

        Private Function GetResponsibleStatementRightTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {100})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("<b>Ο παραλαβών την ΥΔΚΕ Ιδιοκτήτης ή Χρήστης</b>", , , Style.HorizontalAlignments.Center)
            result.AddCell("<i>(Άρθρο 12 του Π.Δ.108/2013 (ΦΕΚ/Α/141/12-06-2013)</i>", Me._document.GetStyle("CalibriSmall"), , Style.HorizontalAlignments.Center)
            ' These signature cells pass larger trailing spacing values (0.8 and 0.4) than the
            ' 0.05 used for ordinary cells, leaving blank room under the grey caption.
            result.AddCell("<i>(Ονοματεπώνυμο ή σφραγίδα για επιχειρήσεις – υπογραφή)</i>", Me._document.GetStyle("CalibriGrey"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.8, 0.4, 0.05, 0.05)
            result.AddCell("<b>Ο παραλαβών την ΥΔΚΕ Μελετητής (όπου απαιτείται μελέτη)</b>", , , Style.HorizontalAlignments.Center)
            result.AddCell("<i>(Άρθρο 12 του Π.Δ.108/2013 (ΦΕΚ/Α/141/12-06-2013)</i>", Me._document.GetStyle("CalibriSmall"), , Style.HorizontalAlignments.Center)
            result.AddCell("<i>(Σφραγίδα, υπογραφή)</i>", Me._document.GetStyle("CalibriGrey"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.8, 0.05, 0.05, 0.05)

            result.ClearBorders()
            Return result

        End Function
        Private Function GetStampsTable() As Documents.Table
            ' The same 48/4/48 layout as the other paired blocks: left stamp table, gutter, right
            ' stamp table.
            Dim result As New Documents.Table(Me.PageNetWidth, {48, 4, 48})
            result.AddCell(GetLeftStampTable)
            result.AddCell("")
            result.AddCell(GetRightStampTable)
            result.ClearBorders()
            Return result

        End Function
        Private Function GetLeftStampTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {55, 45})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("Θεωρήθηκε για το γνήσιο της υπογραφής", Me._document.GetStyle("CalibriHeader"), ,
                Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 2)
            result.AddCell("<i>(Άρθρο 2 του Ν. 4483/1965 όπως ισχύει)</i>", Me._document.GetStyle("CalibriSmall"))
            ' This field has no project value, so it always prints dots. GetDots(8) gives nine
            ' dots.
            result.AddCell("Αρ.Πρωτ. Θεώρησης" & GetDots(8))
            ' Spans both columns of the inner table with the tall blank spacing used for stamps
            ' and signatures.
            result.AddCell("<i>(Σφραγίδα, υπογραφή)</i>", Me._document.GetStyle("CalibriGrey"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.8, 0.8, 0.05, 0.05)
            result.AddCell("Τόπος " & GetDotsOrValue(Me._project.YDKE.OriginalSignatureLocation, 46))
            ' The date is formatted before GetDotsOrValue sees it, so it is never empty and the
            ' dots never appear. An unset Date prints 01/01/0001. In a custom format, "/" is
            ' replaced by the current culture's date separator.
            result.AddCell("Ημερ/νία " & GetDotsOrValue(Me._project.YDKE.OriginalSignatureDate.ToString("dd/MM/yyyy"), 25))
            result.ClearBorders()

            Return result

        End Function

        Private Function GetRightStampTable() As Documents.Table
            Dim result As New Documents.Table(Me.PageNetWidth, {55, 45})
            result.Cell_ActiveStyle = Me._document.GetStyle("Calibri")

            result.AddCell("Ο δηλών αδειούχος Ηλεκτρολόγος εγκαταστάτης", Me._document.GetStyle("CalibriHeader"), ,
                Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 2)

            result.AddCell("<i>(Άρθρο 12 του Π.Δ.108/2013 (ΦΕΚ/Α/141/12-06-2013)</i>", Me._document.GetStyle("CalibriSmall"), , Style.HorizontalAlignments.Center, , 2)
            ' The stamp text comes from Electrician.GetStamp using the StampCheck flag. The
            ' "Stamp" style is not added in AddDocumentStyles, so it has to exist already on the
            ' passed document for GetStyle to find it.
            result.AddCell(Me._project.Electrician.GetStamp(Me._project.YDE.StampCheck), Me._document.GetStyle("Stamp"), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            result.AddCell("Τόπος " & GetDotsOrValue(Me._project.YDKE.ElectricianLocation, 46))
            result.AddCell("Ημερ/νία " & GetDotsOrValue(Me._project.YDKE.ElectricianDate.ToString("dd/MM/yyyy"), 25))
            result.ClearBorders()

            Return result
        End Function

        ' Function που δέχεται πληροφορία και αριθμό και δημιουργεί πλήθος κουκκίδων ή επιστρέφει την πληροφορία με έντονα πλάγια γράμματα
        Private Function GetDotsOrValue(ByVal value As String, noOfDots As Integer) As String
            ' In Visual Basic, comparing Nothing with "" is True, so a null field also gets dots.
            ' A value made only of spaces is not empty and prints as bold italic blanks.
            If value = "" Then
                Return GetDots(noOfDots)
            Else
                ' The value is placed inside italic and bold tags as it is, with the tags closed
                ' in reverse order.
                Return "<i><b>" & value & "</b></i>"
            End If
        End Function
        ' Function που δημιουργεί πλήθος κουκκίδων ανάλογα με τον αριθμό που έστειλε
        Private Function GetDots(ByVal number As Integer) As String
            ' Starts with one dot and adds number more, so the result has number + 1 dots.
            ' GetDots(8) gives 9, and GetDots(0) or a negative count gives a single dot.
            Dim result As String = "."
            For i As Integer = 1 To number
                result += "."
            Next
            Return result
        End Function
        ' Function που δέχεται boolen και επιστρέφει τετράγωνο checkbox με εσωτερικό χ εάν είναι checked ή κενό checkbox εάν δεν είναι checked
        Private Function CheckBox(ByVal logic As Boolean) As String
            If logic Then        ' Εάν είναι αληθές, εμφανίζει γεμάτο το πλαίσιο checkbox
                ' Only codes 3 and 0 are emitted here. The renderer turns the number inside the
                ' specialchar tag into the box glyph, so changing a code changes the printed
                ' symbol.
                Return "<specialchar>" & (3).ToString & "</specialchar>"
            Else                        ' Εάν είναι ψευδές, εμφανίζει κενό το πλαίσιο checkbox
                Return "<specialchar>" & (0).ToString & "</specialchar>"
            End If
        End Function

    End Class
End Namespace
