' Builds a one-page Greek declaration form for an electrical project, filling its blanks from
' named fields held in a FormData. The constructor uses the FormData it is given, or builds a
' blank one through GetInitialFormData and adds it to the project. GetDocument is the entry point:
' it calls Initialize to create a fresh Document and its styles, then Page1 stacks nested tables
' that read those styles and the section's net page width. Field values reach the page only
' through f, which looks them up by the key constants below and wraps each one in italic markup.
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Documents
Imports VelmeMex.Licensing
Imports VelmeMex.Reports

Namespace Installations.Reports

	Public Class DeddheInitialConnectionΑffirmation
		Implements Electrical.Reports.IReportWithFormData

#Region "FormData field keys Constants"

		''' <summary>
		''' Each value serves as both the key added in GetInitialFormData and the key that f looks
		''' up. Changing one value therefore means a FormData built with the old key no longer
		''' matches.
		''' </summary>
		Private Const AffirmateTo As String = "Προς"
		Private Const FirstName As String = "Όνομα καταναλωτή"
		Private Const LastName As String = "Επώνυμο καταναλωτή"
		Private Const FathersFirstName As String = "Όνομα πατέρα"
		Private Const MothersFirstName As String = "Όνομα μητέρας"
		Private Const Birthday As String = "Ημερομηνία γέννησης"
		Private Const BirthArea As String = "Τόπος Γέννησης"
		Private Const NumberID As String = "Αριθμός Δελτίου Ταυτότητας"
		Private Const TelephoneNum As String = "Τηλέφωνο"
		Private Const Residence As String = "Τόπος Κατοικίας"
		Private Const StreetName As String = "Οδός"
		Private Const StreetNumber As String = "Αριθμός"
		Private Const ZipCode As String = "Τ.Κ."
		Private Const Fax As String = "Φαξ"
		Private Const Email As String = "e-mail"
		Private Const InstallersName As String = "Όνομα εγκαταστάτη"
		Private Const ΕlectricityΜeterID As String = "Αριθμός παροχής"
		Private Const YDEDate As String = "Ημερομηνία σύνταξης ΥΔΕ"

#End Region

#Region "Class Fields"

		''' <summary>
		''' The document field is replaced on every GetDocument call. Page1 and GetSignatureTable
		''' read it, so they must only run after Initialize.
		''' </summary>
		Private project As ElectricalProject
		Private document As Document

		''' <summary>
		''' These styles stay Nothing until Initialize runs. Their sizes are relative to the
		''' document's plain font size; with a plain size of 9, the sizes come out as 6, 8, 9 and
		''' 10.
		''' </summary>
		Private boldText6Style, text6Style, text8Style, text9Style, boldtext10Style, text10Style As Style
		Private lightGray As Color = Color.FromArgb(220, 220, 220)

#End Region

#Region "Class Properties Implementation"
		Public Event DataChanged As Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements Electrical.Reports.IReportWithFormData.DataChanged
		Public Property FormData As FormData Implements Electrical.Reports.IReportWithFormData.FormData
		Public Property Title As String = "Υπεύθυνη δήλωση αρχικής σύνδεσης στο δίκτυο χαμηλής τάσης" Implements Electrical.Reports.IReportWithFormData.Title
#End Region

#Region "Constructor and Initializer"
		''' <summary>
		''' Only a FormData created here is added to the project; a FormData that is passed in is
		''' used as given. Either way, FormData is set when the constructor returns, and f depends
		''' on that.
		''' </summary>
		Public Sub New(project As ElectricalProject, Optional formData As FormData = Nothing)
			Me.project = project
			Me.FormData = formData

			If formData Is Nothing Then
				Me.FormData = GetInitialFormData()

				Me.project.AddReportData(Me.FormData)
			End If


			Dim panel As New Panel
			panel.BackColor = Color.Red

		End Sub

		''' <summary>
		''' Each call rebuilds the document from scratch, so repeated calls give separate documents
		''' that show the current field values. Printing is restricted when the restrictions
		''' disallow it, and the watermark flag is copied straight across.
		''' </summary>
		Public Function GetDocument(restrictions As Restrictions) As Documents.Document Implements Electrical.Reports.IReportWithFormData.GetDocument
			Initialize(restrictions)

			' The whole page goes into the first section as a single outer table.
			Dim tmpDocumentContent = document.Sections.First.Content

			tmpDocumentContent.Add(Page1())
			tmpDocumentContent = Nothing

			Return document
		End Function

		Private Sub Initialize(restrictions As Restrictions)
			document = New Document(Title) With {.IsPrintRestricted = Not restrictions.CanPrint, .IsWatermarked = restrictions.WatermarkedReports}
			Dim s = document.Sections.First

			' Header and footer are removed, margins are set, and even-page padding is turned off
			' before any content is added.
			s.Header = Nothing
			s.Footer = Nothing
			s.MarginLeft = 1.5
			s.MarginRight = 1.0
			s.MarginTop = 0.5
			s.ForceEvenPageCount = False
			s = Nothing

			boldText6Style = New Style("SmallBoldFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize - 3,
						Style.HorizontalAlignments.Center, True)

			text6Style = New Style("SmallFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize - 3,
						Style.HorizontalAlignments.Center, False)

			text8Style = New Style("MediumFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize - 1,
						Style.HorizontalAlignments.Center, False)

			text9Style = New Style("MediumFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize,
						Style.HorizontalAlignments.Center, False)

			text10Style = New Style("TableHeaderFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize + 1,
						Style.HorizontalAlignments.Center, False)

			boldtext10Style = New Style("TableHeaderFontStyle", Style.StyleType.Normal, document.PlainStyle.FontName, document.PlainStyle.FontSize + 1,
						Style.HorizontalAlignments.Center, True)

			' Registering the styles with the document comes after all six are created, because
			' the table cells refer to these same instances.
			document.Styles.AddRange({boldtext10Style, text10Style, boldText6Style, text6Style, text9Style, text8Style})
		End Sub
#End Region

		''' <summary>
		''' Each inner table becomes one cell of a single-column outer table, so the blocks stack
		''' top to bottom in the order added. Every multi-column width list sums to 100, and labels
		''' alternate with f values across the columns.
		''' </summary>
		Private Function Page1() As Documents.Table

			Dim outerTable As New Table(document.Sections(0).PageNetWidth, 1)
			Dim table1 As New Table(document.Sections(0).PageNetWidth, 1)

			table1.AddCell(" ",,,,,, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell("ΠΑΡΑΡΤΗΜΑ Ι",,,,,, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell("ΥΠΕΥΘΥΝΗ ΔΗΛΩΣΗ", boldtext10Style, , Style.HorizontalAlignments.Center, , , , 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell("(άρθρο 8 Ν.1599/1986)", boldText6Style, , Style.HorizontalAlignments.Center, , , , 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell(" ",,,,,, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell("(Η ακρίβεια των στοιχείων που υποβάλλονται με αυτή τη δήλωση μπορεί να ελεγχθεί με βάση το αρχείο άλλων υπηρεσιών (άρθρο 8
παρ. 4 Ν. 1599/1986))", text6Style, , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell(" ",,,,,, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)
			table1.AddCell(" ",,,,,, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

			' In the field rows, big (0.5) takes the place of the first value in the second group
			' of four numbers, where the heading rows use 0.05.
			Dim big = 0.5

			Dim table2 As New Table(document.Sections(0).PageNetWidth, {13.5F, 86.5F})
			' The first column holds the printed label and the second holds the italic value from
			' f.
			table2.AddCells({"ΠΡΟΣ(1):", f(AffirmateTo)}, text9Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			Dim table3 As New Table(document.Sections(0).PageNetWidth, {13.5F, 35.1F, 10.8F, 40.6F})
			table3.AddCells({"Ο – Η Όνομα:", f(FirstName), "Επώνυμο", f(LastName)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			Dim table4 As New Table(document.Sections(0).PageNetWidth, {25, 75})
			table4.AddCells({"Όνομα και Επώνυμο Πατέρα:", f(FathersFirstName)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)
			table4.AddCells({"Όνομα και Επώνυμο Μητέρας:", f(MothersFirstName)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)
			table4.AddCells({"Ημερομηνία γέννησης(2):", f(Birthday)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)
			table4.AddCells({"Τόπος Γέννησης:", f(BirthArea)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			Dim table5 As New Table(document.Sections(0).PageNetWidth, {25, 28, 8, 39})
			table5.AddCells({"Αριθμός Δελτίου Ταυτότητας:", f(NumberID), "Τηλ:", f(TelephoneNum)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			' Eight columns hold four label/value pairs: 16+24, 7+22, 7+7 and 7+10, for a total of
			' 100.
			Dim table6 As New Table(document.Sections(0).PageNetWidth, {16, 24, 7, 22, 7, 7, 7, 10})
			table6.AddCells({"Τόπος Κατοικίας:", f(Residence), "Οδός:", f(StreetName), "Αριθ:", f(StreetNumber), "ΤΚ:", f(ZipCode)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			Dim table7 As New Table(document.Sections(0).PageNetWidth, {22, 27, 15, 36})
			table7.AddCells({"Αρ. Τηλεομοιοτύπου (Fax):", f(Fax), "Δ/νση Ηλεκτρ. Ταχυδρομείου (Εmail):", f(Email)}, text6Style,,,,, 0.01, 0.01, 0.01, 0.01, big, 0.05, 0.05, 0.05)

			Dim table8 As New Table(document.Sections(0).PageNetWidth, 1)
			' Cells holding a single space act as spacers ahead of the statement.
			table8.AddCells({" ", " ", " ", " "}, text9Style,,,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			' One interpolated paragraph embeds three field values, each already wrapped in italic
			' markup by f, inside the fixed statement text.
			table8.AddCells({$"Δηλώνω  ότι ενημερώθηκα από τον ηλεκτρολόγο εγκαταστάτη {f(InstallersName)} για την υποχρέωση  επανελέγχου της ηλεκτρικής εγκατάστασης με αρ. παροχής {f(ΕlectricityΜeterID)}, έχω παραλάβει αντίγραφο της ΥΔΕ και των συνοδευτικών της εγγράφων που συντάχθηκαν την {f(YDEDate)}, και συμφωνώ να υποβληθούν για λογαριασμό μου στην αρμόδια υπηρεσία του ΔΕΔΔΗΕ."}, text10Style,,,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			' Borders are cleared after the cells exist, so the text block prints without a grid.
			table8.ClearBorders()

			Dim table9 As New Table(document.Sections(0).PageNetWidth, 1)
			table9.AddCells({" ", " "}, text9Style,,,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			table9.AddCells({"(1) Αναγράφεται από τον ενδιαφερόμενο πολίτη ή Αρχή ή η Υπηρεσία του δημόσιου τομέα, που απευθύνεται η αίτηση.
(2) Αναγράφεται ολογράφως. 
(3) «Όποιος εν γνώσει του δηλώνει ψευδή γεγονότα ή αρνείται ή αποκρύπτει τα αληθινά με έγγραφη υπεύθυνη δήλωση του άρθρου 8 τιμωρείται με φυλάκιση τουλάχιστον τριών μηνών. Εάν ο υπαίτιος αυτών των πράξεων σκόπευε να προσπορίσει στον εαυτόν του ή σε άλλον περιουσιακό όφελος βλάπτοντας τρίτον ή σκόπευε να βλάψει άλλον, τιμωρείται με κάθειρξη μέχρι 10 ετών.
(4) Σε περίπτωση ανεπάρκειας χώρου η δήλωση συνεχίζεται στην πίσω όψη της και υπογράφεται από τον δηλούντα ή την δηλούσα."}, text8Style,,,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			table9.ClearBorders()

			' Only the first cell and the closing blank row use different leading values; every
			' middle cell shares the same set of numbers.
			outerTable.AddCell(table1,,,,,, 0.02, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table2,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table3,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table4,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table5,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table6,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table7,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table8,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)

			outerTable.AddCell(GetSignatureTable(),,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			outerTable.AddCell(table9,,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)
			' This adds three lines of 200 dots each below the footnotes.
			outerTable.AddCell(GetDotLinesString(3, 200),,,,,, 0, 0, 0.02, 0.02, 0, 0, 0.3, 0.3)

			' A closing blank row finishes the outer table, using its own set of values.
			outerTable.AddCells({" "},,,,,, 0, 0.02, 0.02, 0.02, 0, 0.3, 0.3, 0.3)

			Return outerTable
		End Function

		''' <summary>
		''' tabular signature for end papers
		''' </summary>
		Private Function GetSignatureTable() As Table
			' The 60/40 split leaves the left column blank. The right column stacks the date line,
			' the declarant label, a spacer and the signature label beneath two empty rows.
			Dim signatureTable As New Table(document.Sections(0).PageNetWidth, {60, 40})
			signatureTable.AddRowsWithEmptyCells(2)
			signatureTable.AddCells({"", "Ημερομηνία:  ………./……./ 20……."}, , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			signatureTable.AddCells({"", "Ο – Η Δηλ."}, , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			signatureTable.AddCells({" ", " "}, , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			signatureTable.AddCells({"", "(Υπογραφή)"}, , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			signatureTable.AddCells({" ", " "}, , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
			signatureTable.ClearBorders()
			Return signatureTable
		End Function

		''' <summary>
		''' The method concatenates numOfLines copies of the dot line, each ending in CRLF. For
		''' example, (3, 200) gives 3 × 202 = 606 characters. A count of zero or less returns an
		''' empty string, and a negative dot count makes the String constructor throw.
		''' </summary>
		Private Function GetDotLinesString(numOfLines As Integer, numOfDotsInLine As Integer) As String
			Dim dotLine = New String("."c, numOfDotsInLine)

			Dim result = String.Empty
			For i = 1 To numOfLines
				result &= dotLine & vbCrLf
			Next

			Return result
		End Function

#Region "Interface Implementation"
		''' <summary>
		''' The key is the FormData name, which GetInitialFormData sets to this object's runtime
		''' type name. It falls back to an empty string when FormData is Nothing.
		''' </summary>
		Public ReadOnly Property ReportKey As String Implements Electrical.Reports.IReportWithFormData.ReportKey
			Get
				Return If(FormData Is Nothing, "", FormData.Name)
			End Get
		End Property

		''' <summary>
		''' Every field starts as a single space. Dictionary.Add throws on a repeated key, so the
		''' key constants must stay distinct.
		''' </summary>
		Public Function GetInitialFormData() As FormData Implements Electrical.Reports.IReportWithFormData.GetInitialFormData

			Dim dict As New Dictionary(Of String, String)

			dict.Add(AffirmateTo, " ")
			dict.Add(FirstName, " ")
			dict.Add(LastName, " ")
			dict.Add(FathersFirstName, " ")
			dict.Add(MothersFirstName, " ")
			dict.Add(Birthday, " ")
			dict.Add(BirthArea, " ")
			dict.Add(NumberID, " ")
			dict.Add(TelephoneNum, " ")
			dict.Add(Residence, " ")
			dict.Add(StreetName, " ")
			dict.Add(StreetNumber, " ")
			dict.Add(ZipCode, " ")
			dict.Add(Fax, " ")
			dict.Add(Email, " ")
			dict.Add(InstallersName, " ")
			dict.Add(ΕlectricityΜeterID, " ")
			dict.Add(YDEDate, " ")


			' Me.GetType.Name uses the runtime type, so a derived class would produce a different
			' name.
			Return New FormData(Me.GetType.Name, dict)
		End Function

		''' <summary>
		''' The returned value is wrapped in i tags, so the document receives italic markup instead
		''' of plain text. FormData must not be Nothing when this runs.
		''' </summary>
		Private Function f(keyName As String) As String
			Return $"<i>{FormData.GetFieldValue(keyName, False)}</i>"
		End Function
		''' <summary>
		''' This report supplies no extra controls.
		''' </summary>
		Public ReadOnly Property ExtraUI As Control Implements Electrical.Reports.IReportWithFormData.ExtraUI
			Get
				Return Nothing
			End Get
		End Property
#End Region

	End Class
End Namespace
