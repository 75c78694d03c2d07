' Builds a printable declaration of additional customer details for an electrical project from a
' set of named form fields. The constructor either keeps the form data it is given or builds
' defaults from the project's supply number and customer contact info, and then registers those
' defaults on the project. GetDocument reads the fields back by key and lays them out as
' borderless tables under a logo. The keys written in GetInitialFormData must match the keys read
' in GetDocument.
Imports VelmeMex.Documents

Namespace Installations.Reports
    Public Class DilosiProsthetonStoixeion
        Implements Electrical.Reports.IReportWithFormData

#Region "Properties"
        Public Property FormData As VelmeMex.Reports.FormData Implements Electrical.Reports.IReportWithFormData.FormData
        ''' <summary>
        ''' GetDocument passes its own copy of this text to the document, so changing Title does not
        ''' change the printed heading.
        ''' </summary>
        Public Property Title As String = "Δήλωση πρόσθετων στοιχείων" Implements Electrical.Reports.IReportWithFormData.Title
        Dim _Project As ElectricalProject
        Public ReadOnly Property ReportKey As String Implements Electrical.Reports.IReportWithFormData.ReportKey
            Get
                ' With no form data there is no key, so an empty string is returned instead of
                ' throwing.
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The FormData parameter hides the property of the same name, which is why the property is
        ''' reached through Me.
        ''' </summary>
        Public Sub New(ByVal Project As ElectricalProject, Optional ByVal FormData As VelmeMex.Reports.FormData = Nothing)
            ' This must be assigned before GetInitialFormData runs, because that method reads the
            ' project's YDE and Customer data.
            _Project = Project
            Me.FormData = FormData

            ' Only freshly built defaults are added to the project; form data passed in by the
            ' caller is not added again.
            If FormData Is Nothing Then
                Me.FormData = GetInitialFormData()
                _Project.AddReportData(Me.FormData)
            End If
        End Sub
#End Region

#Region "FormId"
        Public Function GetInitialFormData() As VelmeMex.Reports.FormData Implements Electrical.Reports.IReportWithFormData.GetInitialFormData
            ' Dictionary.Add throws on a repeated key, so every field name here must be unique.
            ' Dotted values print as blank lines to be filled in by hand, and "Αριθμός" starts
            ' empty.
            Dim Data As New Dictionary(Of String, String)
            Data.Add("Αριθμός Παροχής", _Project.YDE.PPCNo)
            Data.Add("ΑΦΜ", "....................")
            Data.Add("ΔΟΥ", "....................")
            Data.Add("Επαγγελματικη δραστηριοτητα", "....................")

            Data.Add("Οδός", _Project.Customer.ContactInfo.Address)
            Data.Add("Αριθμός", "")
            Data.Add("Τ.Κ.", _Project.Customer.ContactInfo.Zip)
            Data.Add("Πόλη καταναλωτή", _Project.Customer.ContactInfo.City)
            Data.Add("Email", _Project.Customer.ContactInfo.Email)
            Data.Add("Οδός Εταιρίας", "....................")
            Data.Add("Αριθμός Εταιρίας", "....................")
            Data.Add("Τ.Κ. Εταιρίας", "....................")
            Data.Add("Πόλη Εταιρίας", "....................")
            Data.Add("Ημερομηνία", "....................")

            ' The form's name is the runtime type name, which ReportKey then returns.
            Dim Res As New VelmeMex.Reports.FormData(Me.GetType.Name, Data)
            Return Res
        End Function

#End Region

#Region "GetDocument"
        ''' <summary>
        ''' Restrictions must not be Nothing: its print permission sets IsPrintRestricted and its
        ''' watermark flag sets IsWatermarked.
        ''' </summary>
        Public Function GetDocument(ByVal Restrictions As Licensing.Restrictions) As Documents.Document Implements Electrical.Reports.IReportWithFormData.GetDocument
            Dim Doc As New Documents.Document("Δήλωση πρόσθετων στοιχείων")
            Doc.IsPrintRestricted = Not Restrictions.CanPrint
            Doc.IsWatermarked = Restrictions.WatermarkedReports

            Dim DocTitle As String = Doc.Title
            ' All headers and footers of the only section used are cleared, so the page carries
            ' nothing but the tables built below.
            Doc.Sections(0).EvenPageFooter = Nothing
            Doc.Sections(0).EvenPageHeader = Nothing
            Doc.Sections(0).OddPageFooter = Nothing
            Doc.Sections(0).OddPageHeader = Nothing
            Doc.Sections(0).FirstPageFooter = Nothing
            Doc.Sections(0).FirstPageHeader = Nothing
            Doc.Sections(0).MarginLeft = 1.5
            Doc.Sections(0).MarginRight = 1
            Doc.Sections(0).MarginTop = 1.5
            Doc.Sections(0).ForceEvenPageCount = False

            'Styles
            Dim StyleWhite As New Documents.Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, System.Drawing.Color.White, System.Drawing.Color.Black)
            Dim StyleWhiteClear As New Documents.Style("White", Style.StyleType.Custom, "Segoe UI", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
            Doc.Styles.Add(StyleWhite)
            Doc.Styles.Add(StyleWhiteClear)

            Dim aSmallArial As New Documents.Style("aSmallArial", Style.StyleType.Custom, "Arial", 8, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
            Dim aLargeArial As New Documents.Style("aLargeArial", Style.StyleType.Custom, "Arial", 13, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)

            Dim aMediumArial As New Documents.Style("aMediumArial", Style.StyleType.Custom, "Arial", 12, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)
            Dim aArialNoSpace As New Documents.Style("ArialNoSpace", Style.StyleType.Custom, "Arial", 10, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Nothing, Nothing)

            ' A one-column table holding only the logo image; ClearBorders keeps it from printing
            ' a frame.
            Dim StartTable As New Documents.Table(Doc.Sections(0).PageNetWidth, {100})
            Dim LogoPath As String = Imaging.Utils.LocateImageFile("pictures\electrical\DEDDHE_logo.jpg")
            StartTable.AddCell(New Documents.Table.Cell(New Documents.Image(LogoPath, 4, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
            StartTable.ClearBorders()
            Doc.Add(StartTable)

            Dim doctable As New Documents.Table(Doc.Sections(0).PageNetWidth, {100})
            ' The style is set before any cells are added, so the plain AddCell calls below are
            ' added under aMediumArial.
            doctable.Cell_ActiveStyle = aMediumArial

            doctable.AddCell(" ")
            doctable.AddCell("<b><u>ΔΗΛΩΣΗ ΠΡΟΣΘΕΤΩΝ ΣΤΟΙΧΕΙΩΝ</u></b>" & vbNewLine & " ", aLargeArial, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
            doctable.AddCell(" ")
            doctable.AddCell(" ")
            ' Each value is looked up by the same key that GetInitialFormData used, so renaming a
            ' key in one place means renaming it in the other.
            doctable.AddCell("ΑΡΙΘΜΟΣ ΠΑΡΟΧΗΣ " & FormData.GetFieldValue("Αριθμός Παροχής", True))
            doctable.AddCell("ΑΡΙΘΜΟΣ ΦΟΡΟΛΟΓΙΚΟΥ ΜΗΤΡΩΟΥ " & FormData.GetFieldValue("ΑΦΜ", True))
            doctable.AddCell("ΔΟΥ " & FormData.GetFieldValue("ΔΟΥ", True))
            doctable.AddCell("ΕΠΑΓΓΕΛΜΑΤΙΚΗ ΔΡΑΣΤΗΡΙΟΤΗΤΑ " & FormData.GetFieldValue("Επαγγελματικη δραστηριοτητα", True))
            doctable.AddCell("  ")
            doctable.ClearBorders()
            Doc.Add(doctable)

            ' The 10/90 widths give a narrow label column and a wide value column.
            Dim table2 As New Documents.Table(Doc.Sections(0).PageNetWidth, {10, 90})
            table2.Cell_ActiveStyle = aMediumArial
            ' The span argument of 2 makes the heading fill both columns, so the label/value rows
            ' below begin on a new row.
            table2.AddCell("<b>ΔΙΕΥΥΘΥΝΣΗ ΑΠΟΣΤΟΛΗΣ ΑΛΛΗΛΟΓΡΑΦΙΑΣ</b>", aMediumArial, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0, 0, 0, 0)
            table2.AddCell(" ", Nothing, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Each AddCells call fills one row: a fixed label on the left and the stored field
            ' value on the right.
            table2.AddCells({"Οδός ", FormData.GetFieldValue("Οδός", True)})
            table2.AddCells({"Αριθμός ", FormData.GetFieldValue("Αριθμός", True)})
            table2.AddCells({"Τ.Κ. ", FormData.GetFieldValue("Τ.Κ.", True)})
            table2.AddCells({"Πόλη ", FormData.GetFieldValue("Πόλη καταναλωτή", True)})
            table2.AddCells({"  ", " "})
            table2.AddCells({"Ε-mail ", FormData.GetFieldValue("Email", True)})
            table2.AddCells({"  ", " "})
            table2.ClearBorders()
            Doc.Add(table2)

            Dim table3 As New Documents.Table(Doc.Sections(0).PageNetWidth, {10, 90})
            table3.Cell_ActiveStyle = aMediumArial
            ' Company address block; it is always printed, filled either with the stored values or
            ' with the dotted placeholders.
            table3.AddCell(" ΔΙΕΥΥΘΥΝΣΗ ΕΔΡΑΣ ΕΤΑΙΡΕΙΑΣ (συμπληρώνεται υποχρεωτικά όταν η αίτηση υποβάλλεται από εταιρεία, ίδρυμα ή οργανισμό)", aMediumArial, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table3.AddCell(" ", Nothing, Nothing, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table3.AddCells({"Οδός ", FormData.GetFieldValue("Οδός Εταιρίας", True)})
            table3.AddCells({"Αριθμός ", FormData.GetFieldValue("Αριθμός Εταιρίας", True)})
            table3.AddCells({"Τ.Κ. ", FormData.GetFieldValue("Τ.Κ. Εταιρίας", True)})
            table3.AddCells({"Πόλη ", FormData.GetFieldValue("Πόλη Εταιρίας", True)})
            table3.AddCells({"  ", " "})
            table3.ClearBorders()
            Doc.Add(table3)

            Doc.AddParagraph("")
            Doc.AddParagraph("")
            Doc.AddParagraph("")

            ' The date and signer caption go in the wider left cell; the empty right cell
            ' completes the row.
            Dim table4 As New Documents.Table(Doc.Sections(0).PageNetWidth, {75, 25})
            table4.AddCell(FormData.GetFieldValue("Ημερομηνία", True) & vbNewLine & "Ο/Η Δηλών /ούσα", aArialNoSpace, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table4.AddCell("")
            table4.ClearBorders()
            Doc.Add(table4)

            Doc.AddParagraph("")
            Doc.AddParagraph("")
            Doc.AddParagraph("")

            ' Right-aligned addressee line that closes the form.
            Dim par As New Documents.Paragraph("ΔΙΑΧΕΙΡΙΣΤΗΣ ΕΛΛΗΝΙΚΟΥ ΔΙΚΤΥΟΥ ΔΙΑΝΟΜΗΣ ΗΛΕΚΤΡΙΚΗ ΕΝΕΡΓΕΙΑΣ Α.Ε.", aArialNoSpace, Style.HorizontalAlignments.Right)
            Doc.Add(par)

            Return Doc
        End Function

        ''' <summary>
        ''' No extra editing control is offered for this report, so the caller gets Nothing.
        ''' </summary>
        Public ReadOnly Property ExtraUI As Windows.Forms.Control Implements Electrical.Reports.IReportWithFormData.ExtraUI
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Declared to satisfy the interface; the shown code contains no RaiseEvent for it.
        ''' </summary>
        Public Event DataChanged As Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements Electrical.Reports.IReportWithFormData.DataChanged

#End Region

    End Class
End Namespace
