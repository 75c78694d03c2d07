' Builds a printable Greek application form for a new electricity supply as a Document, filled
' from values held in a FormData object. Print and watermark limits come from a Restrictions
' object. The shared Document function sets up a single section, then appends a logo table, a
' three-column heading table, the applicant table, the property and requested-power table, a
' footnote table and three notice tables, in that order, with empty paragraphs between some of
' them. The printed layout follows this call order exactly. Each field value is fetched by a fixed
' Greek key and either appended after a printed label or placed in a cell of its own, and nothing
' is kept between calls.
Imports VelmeMex.Reports
Imports VelmeMex.Documents
Imports VelmeMex.Licensing
Imports VelmeMex


Namespace Installations.Reports
Public Class POSEH_YDKE



    ''' <summary>
    ''' Creates a new Document on every call and fills it top to bottom. Tables are laid out purely
    ''' by the order of AddCell calls, so inserting, removing or reordering a cell shifts every
    ''' following cell into a different column or row.
    ''' </summary>
    Public Shared Function Document(FormData As FormData, Restrictions As Restrictions) As Document

        Dim Doc As New Document("Αίτηση ηλεκτροδότησης - Τύπου Α'")
        ' The document can only be printed when the restrictions allow it, and it gets a watermark
        ' when they ask for watermarked reports; both are set before any content is added.
        Doc.IsPrintRestricted = Not Restrictions.CanPrint
        Doc.IsWatermarked = Restrictions.WatermarkedReports

        Dim StandardTitle As String = Doc.Title


        ' All six header and footer slots of the first section are cleared, including the
        ' first-page ones, so no running header or footer appears on even, odd or first pages of
        ' the form.
        Doc.Sections(0).EvenPageFooter = Nothing
        Doc.Sections(0).EvenPageHeader = Nothing

        Doc.Sections(0).OddPageFooter = Nothing
        Doc.Sections(0).OddPageHeader = Nothing


        Doc.Sections(0).FirstPageFooter = Nothing
        Doc.Sections(0).FirstPageHeader = Nothing

        ' Only the left, right and top margins are changed; the bottom margin keeps whatever the
        ' section already had, and PageNetWidth, read by every table below, reflects these
        ' margins.
        Doc.Sections(0).MarginLeft = 1.5
        Doc.Sections(0).MarginRight = 1
        Doc.Sections(0).MarginTop = 1.5

        ' These two styles share the same name, font and size and differ only in the two trailing
        ' colour arguments, which are White/Black in one and Nothing in the other.
        Dim StyleNoBorderNoMargin As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Documents.Style.HorizontalAlignments.Left, False, False, False, 0, 0, Color.White, Color.Black)

        Dim UnformattedStyle As New Style("White", Style.StyleType.Custom, "Segoe UI", 10, Documents.Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)

        Doc.Styles.Add(StyleNoBorderNoMargin)
        Doc.Styles.Add(UnformattedStyle)

        ' These two styles are not added to Doc.Styles; they are used by passing the Style objects
        ' straight to AddCell.
        Dim StyleSmallArial As New Style("SmallArial", Style.StyleType.Custom, "Arial", 7, Documents.Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Dim StyleArialNoSpace As New Style("ArialNoSpace", Style.StyleType.Custom, "Arial", 9, Documents.Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)


        '--------------------------------------------------------------------------------------------
        '                                                     HEAD TABLE
        '--------------------------------------------------------------------------------------------

        Dim HeadTable As New Table(Doc.Sections(0).PageNetWidth, New Single() {100})

        ' The logo path is resolved through the imaging helper from a relative path, and the
        ' picture sits alone in a one-column table at the full net page width.
        Dim PalmettoFileName As String = Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
        HeadTable.AddCell(New Table.Cell(New Documents.Image(PalmettoFileName, 4, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Right))
        ' ClearBorders is called after the cell is added, so the logo prints with no frame.
        HeadTable.ClearBorders()

        Doc.Add(HeadTable)

        ' Three columns of 35/30/35 percent filled with twelve cells give four rows. Every row
        ' follows the pattern left text, centred bold title line, right text, so the centre column
        ' stacks the form title.
        Dim HeadTable1 As New Table(Doc.Sections(0).PageNetWidth, New Single() {35, 30, 35})

        ' Centralised_Style2 is another name for the same StyleArialNoSpace object, not a copy.
        Dim Centralised_Style2 As Style = StyleArialNoSpace

        ' The first cell is empty so that the centre title lines up with the top of the left
        ' column.
        HeadTable1.AddCell("", Centralised_Style2)
        HeadTable1.AddCell("<b>ΑΙΤΗΣΗ ΗΛΕΚΤΡΟΔΟΤΗΣΗΣ</b>", Centralised_Style2, , Style.HorizontalAlignments.Center)
        HeadTable1.AddCell("ΑΡΙΘ, Α. Η. ", Centralised_Style2)

        ' Labels are joined to field values with &, which in Visual Basic turns a Nothing operand
        ' into an empty string, so a lookup that yields Nothing leaves just the label.
        HeadTable1.AddCell("ΠΕΡΙΟΧΗ: " & FormData.GetFieldValue("Περιοχή"), Centralised_Style2)
        HeadTable1.AddCell("<b>Τύπου Α'</b>", Centralised_Style2, , Style.HorizontalAlignments.Center)
        HeadTable1.AddCell("Δ/ΜΗ-ΒΙΒΛΙΟ " & FormData.GetFieldValue("Δ/ΜΗ-Βιβλίο"), Centralised_Style2)

        HeadTable1.AddCell("ΠΡΑΚΤΟΡΕΙΟ: " & FormData.GetFieldValue("Πρακτορείο"), Centralised_Style2)
        HeadTable1.AddCell("<b>(για νέες παροχές)</b>", Centralised_Style2, , Style.HorizontalAlignments.Center)
        HeadTable1.AddCell("ΑΡ. ΚΑΤΑΝΑΛ. " & FormData.GetFieldValue("Αρ. Καταναλ."), Centralised_Style2)
        ' Two empty cells pad the fourth row so that the current-use value lands in the right-hand
        ' column.
        HeadTable1.AddCell("", Centralised_Style2)
        HeadTable1.AddCell("", Centralised_Style2)
        HeadTable1.AddCell("ΧΡΗΣΗ ΡΕΥΜΑΤΟΣ " & FormData.GetFieldValue("Χρήση ρεύματος"), Centralised_Style2)


        HeadTable1.ClearBorders()


        Doc.Add(HeadTable1)
        ' An empty paragraph adds a vertical gap before the next table, and the same pattern is
        ' used after later tables.
        Doc.AddParagraph("")

        '--------------------------------------------------------------------------------------------
        '                                                     TABLE 1
        '--------------------------------------------------------------------------------------------
        Dim Table1 As New Table(Doc.Sections(0).PageNetWidth, New Single() {5, 15, 15, 30, 15, 20})

        'header
        Table1.AddCell("(1) ΣΤΟΙΧΕΙΑ" & vbCrLf & "ΑΙΤΟΥΝΤΟΣ", StyleSmallArial, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 3, 0.01, 0.01, 0.01, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)

        '1st row
        Table1.AddCell("Ονοματεπώνυμο", , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        ' Every cell after the header spans one column and one row. Only the cells on the outer
        ' edge of the block get a nonzero value in the first four width arguments after the spans,
        ' so lines frame the block without inner rules.
        Table1.AddCell("ΚΑΤΑΝΑΛΩΤΗ", , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        ' With six columns and the first one taken by the three-row header, each row needs exactly
        ' five cells: label, label, value, label, value.
        Table1.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο καταναλωτή"), , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell("Ημερομηνία", , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        ' The last cell of each row sets the fourth width argument, which draws the right-hand
        ' edge of the frame; the same pattern appears at the end of the next two rows.
        Table1.AddCell(FormData.GetFieldValue("Ημερομηνία"), , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0.01, 0.05, 0.05, 0.05, 0.05)

        '2nd row
        Table1.AddCell("", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0.01, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell("ΙΔΙΟΚΤΗΤΗ", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell(FormData.GetFieldValue("Ονοματεπώνυμο ιδιοκτήτη"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Table1.AddCell("Τηλέφωνο (*)", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell(FormData.GetFieldValue("Τηλέφωνο1"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0.01, 0.05, 0.05, 0.05, 0.05)


        '3rd row
        Table1.AddCell("ΔΙΕΥΘΥΝΣΗ", , , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0.01, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell("ΑΙΤΟΥΝΤΟΣ", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell(FormData.GetFieldValue("Διεύθυνση αιτούντος"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table1.AddCell("Υπογραφή", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        ' The cell after the signature label is left empty as space for a handwritten signature.
        Table1.AddCell("", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0.01, 0.05, 0.05, 0.05, 0.05)


        Doc.Add(Table1)
        '------------------------------------------------------------------------------------------------------------------------------------
        Dim StyleSmallArial2 As New Style("SmallArial", Style.StyleType.Custom, "Arial", 6, Documents.Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
        Doc.Styles.Add(StyleSmallArial2)

        ' Nine columns: column 1 holds the rotated section header, columns 2–5 hold property
        ' details, and columns 6–9 form a grid of load type, HP, KW and phases. Cells fill left to
        ' right, so each row's property cells come before its grid cells.
        Dim Table2 As New Table(Doc.Sections(0).PageNetWidth, New Single() {5, 17, 22, 15, 15, 14, 3, 4, 5})


        ' This header spans 13 rows, which must equal the row count of the table. Counting the
        ' cells below, each row adds up to eight more columns once spanned cells are included.
        Table2.AddCell("(2) ΣΤΟΙΧΕΙΑ ΤΟΥ ΠΡΟΣ ΗΛΕΚΤΡΟΛΟΓΗΣΗ ΑΚΙΝΗΤΟΥ", StyleSmallArial, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 13, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.VerticalBottomTop)


        ' Two cells of two columns each fill columns 2–5 in the first row, before the four grid
        ' heading cells.
        Table2.AddCell("Δήμος-Κοινότητα:  " & FormData.GetFieldValue("Δήμος-Κοινότητα"), , , , Style.VerticalAlignments.Top, 2, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Συνοικία: " & FormData.GetFieldValue("Συνοικία"), , , , Style.VerticalAlignments.Top, 2, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        ' The grid header row sets all four width arguments so that every grid cell is boxed,
        ' unlike the property cells on the left.
        Table2.AddCell("ΑΙΤΟΥΜΕΝΗ ΙΣΧYΣ", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("HP", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("KW", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Φάσεις", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Διεύθυνση: " & FormData.GetFieldValue("Διεύθυνση"), , , , Style.VerticalAlignments.Top, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Τηλέφωνο: " & FormData.GetFieldValue("Τηλέφωνο2"), , , , Style.VerticalAlignments.Top, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)


        Table2.AddCell("Φωτισμός", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Φωτισμός HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Φωτισμός KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Φωτισμός Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' The label spans columns 2–5 of one row, and its value is added on the next row, after
        ' this row's grid cells.
        Table2.AddCell("Μεταξύ των οδών", , , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)


        Table2.AddCell("Οικιακές συσκευές", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Οικιακές συσκευές Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Μεταξύ των οδών"), , , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Θέρμανση", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Θέρμανση HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Θέρμανση KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Θέρμανση Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' Both field values are joined into a single four-column cell, so an empty value leaves
        ' its label followed by spaces.
        Table2.AddCell("Το ακίνητο κατοικείται " & FormData.GetFieldValue("Το ακοίνητο κατοικείται") & " Διαμονή " & FormData.GetFieldValue("Διαμονή"), , , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Κινητήρες", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Κινητήρες HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Κινητήρες KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Κινητήρες Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)


        ' The distance value is followed by a metre suffix. An empty value still prints the
        ' suffix.
        Table2.AddCell("Απόσταση ακινήτου από δίκτυο   Χ.Τ.  " & FormData.GetFieldValue("Απόσταση ακινήτου από δίκτυο Χ.Τ.") & " μ.", , , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)


        Table2.AddCell("Ανελκυστήρες", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ανελκυστήρες HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ανελκυστήρες KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ανελκυστήρες Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' In this row the label spans two columns and the single-phase and three-phase counts take
        ' one column each, which fills columns 2–5.
        Table2.AddCell("Υπάρχουν ήδη μετρητές", , , , Style.VerticalAlignments.Top, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Μονοφ. " & FormData.GetFieldValue("Μονοφασικοί μετρητές"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Τριφ. " & FormData.GetFieldValue("Τριφασικοί μετρητές"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Επαγγελμ. ψυγεία", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Επαγγελματικά ψυγεία Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)


        ' This label spans all four left columns, and the meter details below it start in the
        ' following row.
        Table2.AddCell("Απαιτούνται μετρητές", , , , Style.VerticalAlignments.Top, 4, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Ηλεκτροσυγκολλήσεις", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ηλεκτροσυγκολλήσεις Φάσεις"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        ' This label spans three rows in column 2. In each of the next three rows only three left
        ' cells are added, for columns 3–5.
        Table2.AddCell("Απλής εγγραφής", , , , Style.VerticalAlignments.Top, 1, 3, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("Οικιών:", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών μονοφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής οικιών τριφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        ' The total row of the grid comes in the same row as the first meter-type line.
        Table2.AddCell("ΣΥΝΟΛΟ", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ HP"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ KW"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        ' Only this cell passes a colour in the third argument. The matching HP and KW total cells
        ' leave it empty.
        Table2.AddCell(FormData.GetFieldValue("ΣΥΝΟΛΟ Φάσεις"), StyleSmallArial2, Color.LightGray, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Καταστ/των:", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων μονοφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής καταστημάτων τριφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        ' The agreed-power value takes the three remaining grid columns, is right-aligned and gets
        ' a KW suffix, so this row still adds up to nine columns.
        Table2.AddCell("Συμφωνημένη ισχύς με συνφ.=ΣΣΙ", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Συμφωνημένη ισχύς") & "KW", StyleSmallArial2, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, 3, 1, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Κινήσεως:", , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως μονοφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Απλής εγγραφής κινήσεως τριφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        ' Label and value both span three rows, covering columns 6–9 for the last three rows.
        ' Those rows therefore add only four left-hand cells each.
        Table2.AddCell("Ισχύς μεγαλύτερου κινητήρα", StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 3, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell(FormData.GetFieldValue("Ισχύς μεγαλύτερου κινητήρα"), StyleSmallArial2, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 3, 3, 0.01, 0.01, 0.01, 0.01, 0.05, 0.05, 0.05, 0.05)

        Table2.AddCell("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση", , , , Style.VerticalAlignments.Top, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση μονοφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής με πρόσθετη εξυπηρέτηση τριφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        ' In the final row only the second width argument is set, which closes the bottom edge of
        ' the frame under the left-hand part.
        Table2.AddCell("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση", , , , Style.VerticalAlignments.Top, 2, 1, 0, 0.01, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση μονοφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0.01, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Table2.AddCell("»  " & FormData.GetFieldValue("Διπλής εγγραφής χωρίς πρόσθετη εξυπηρέτηση τριφασικοί"), , , , Style.VerticalAlignments.Top, 1, 1, 0, 0.01, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Doc.Add(Table2)
        Doc.AddParagraph("")

        '-------------------------------

        Dim Table3 As New Table(Doc.Sections(0).PageNetWidth, New Single() {4, 96})

        Table3.AddCell("(*)", , , , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        Table3.AddCell("Εφόσον για τη μελέτη της παροχής σας είναι απαραίτητο να επισκεφθεί τεχνικός μας το προς ηλεκτροδότηση ακίνητο θα σας ειδοποιήσουμε στο τηλέφωνο που δηλώσατε ώστε να προσδιορισθεί, απο κοινού, ημέρ και ώρα της επίσκεψης («ραντεβού»)", , , , Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        ' ClearBorders runs after the cells, which already set their own widths.
        Table3.ClearBorders()
        Doc.Add(Table3)
        Doc.AddParagraph("")

        ' This Table constructor takes a column count, here one column, instead of an array of
        ' percentages.
        Dim Table4 As New Table(Doc.Sections(0).PageNetWidth, 1)
        ' The notice is fixed text. Its bold tags use the same inline markup as the heading cells,
        ' so the two day counts print in bold.
        Dim Sxolio As String = "Σας ενημερώνουμε ότι η εταιρεία μας θα καταρτίσει και θα σας αποστείλει τη σχετική Προσφορά Σύνδεσης των εγκαταστάσεών σας με το Δίκτυο Διανομής Χαμηλής Τάσης (ΧΤ) εντός <b>15</b> εργάσιμων ημερών ή, εάν απαιτείται η κατασκευή νέου υποσταθμού υποβιβασμού Μέσης προς Χαμηλή Τάση, εντός <b>20</b> εργάσιμων ημερών , από την ημερομηνία της παρούσης αίτησης, σύμφωνα με την απόφαση ΥΠΑΝ υπ’ αριθμ . Δ5/ΗΛ/Β/Φ1.10/6636/26.03.2007 (ΦΕΚ Β’440/30.03.2007). Σημειώνουμε ότι το υπόψη χρονικό διάστημα αφορά χρόνους ευθύνης της εταιρείας μας (ανεξαρτήτως εάν οι εργασίες εκτελεσθούν από συνεργεία προσωπικού της εταιρείας μας ή συνεργαζόμενων εργολάβων), και δεν περιλαμβάνει τυχόν καθυστερήσεις υπαιτιότητάς σας ή τρίτων."
        Table4.AddCell(Sxolio, , , , Style.VerticalAlignments.Top, 1, 1, 0.01, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Doc.Add(Table4)
        Doc.AddParagraph("")

        Dim Table5 As New Table(Doc.Sections(0).PageNetWidth, 1)
        ' Fixed informational paragraph. It has no field lookups, so it prints the same on every
        ' form.
        Dim Sxolio2 As String = "Η Ρυθμιστική Αρχή Ενέργειας (ΡΑΕ, www.rae.gr), ανεξάρτητη αρχή επιφορτισμένη με την εποπτεία των αγορών ενέργειας, διεξάγει έρευνα σχετικά με τα θέματα που αφορούν στη σύνδεση πελατών στο Δίκτυο Διανομής. Η έρευνα διεν εργείται τηλεφωνικά ή μέσω e-mail και σκοπό έχει να καταγραφούν οι απόψεις των πελατών σχετικά με τη διαδικασία σύνδεσης, από την ποβολή αίτησης ηλεκτροδότησης έως την τοποθέτηση του μετρητή. Η έρευνα γίνεται δειγματοληπτικά και η διάρκεια     δεν υπερβαίνει τα 15 λεπτά. "
        Table5.AddCell(Sxolio2, , , , Style.VerticalAlignments.Top, 1, 1, 0.02, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Doc.Add(Table5)

        Dim Table6 As New Table(Doc.Sections(0).PageNetWidth, 1)
        ' This question and the paragraph below form one block: the stored answer is printed in
        ' front of a dotted line left for the applicant's signature.
        Dim Sxolio3 As String = "Συμφωνείτε να δοθούν στη ΡΑΕ στοιχεία σχετικά με την παρούσα αίτησή σας (ονοματεπώνυμο , στοιχεία επικοινωνίας , χρόνοι διεκπεραίωσης της αίτησης), με σκοπό να χρησιμοποιηθούν εσωτερικά από τη ΡΑΕ και αποκλειστικά για την παραπάνω έρευνα; "
        Table6.AddCell(Sxolio3, , , , Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
        Doc.Add(Table6)
        ' If the consent field is empty, the paragraph starts with the dotted signature line.
        Doc.AddParagraph(FormData.GetFieldValue("Κοινοποίηση στοιχείων στην έρευνα") & " ...................................... (υπογραφή)")


        ' The caller receives the fully built Document; no other method needs to run on it first.
        Return Doc

    End Function

    ''' <summary>
    ''' Returns the inline specialchar markup used in cell text, with the number 3 when the flag is
    ''' True and 0 otherwise.
    ''' </summary>
    Private Function CheckBox(ByVal logic As Boolean) As String
        If logic = True Then
            Return "<specialchar>" & CInt(3).ToString & "</specialchar>"
        Else
            Return "<specialchar>" & CInt(0).ToString & "</specialchar>"
        End If
    End Function


End Class
End Namespace
