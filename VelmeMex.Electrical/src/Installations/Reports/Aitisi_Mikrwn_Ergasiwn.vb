' Builds a one-page printable application form from a project's stored form fields. The
' constructor attaches an existing FormData, or creates one named after the class and registers it
' with the project. GetDocument then rebuilds a fresh document on every call: it applies licensing
' flags, section settings and two named styles, and appends the header, main, signature and footer
' tables in that order. Text fields are read through GetValue, and an unfilled field prints as a
' dotted line. Checkbox fields are read through f and ValueIsYes, which test the raw text for
' yes-words and pick the checkbox glyph code.
Option Strict Off

Imports VelmeMex.Reports
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Documents
Imports VelmeMex.Licensing

Namespace Installations.Reports
Public Class Aitisi_Mikrwn_Ergasiwn
  Implements IReportWithFormData

#Region "Constructor"

  ''' <summary>
  ''' When no FormData is passed, both statements after Then run, because a single-line If with
  ''' colons puts them all in the Then branch. A fresh set of defaults is therefore created and
  ''' added to the project only in that case; a passed-in FormData is used as is and is not added
  ''' again.
  ''' </summary>
  Public Sub New(Project As ElectricalProject, Optional ByVal FormData As FormData = Nothing)
    Me._Project = Project
    Me.FormData = FormData
    If FormData Is Nothing Then Me.FormData = GetInitialFormData() : _Project.AddReportData(Me.FormData)
  End Sub

  ''' <summary>
  ''' Every key here is one that GetValue or f reads later, so a key renamed here must also be
  ''' renamed at its read site. Checkbox keys default to a no-word in either Greek or Latin letters;
  ''' both spellings are in NoValues, so each starts unchecked. The FormData name is the class name,
  ''' which ReportKey returns.
  ''' </summary>
  Public Function GetInitialFormData() As FormData Implements IReportWithFormData.GetInitialFormData
    Dim initialValues As New Dictionary(Of String, String) From {
      {"ΔΙΕΘΥΝΣΗ ΠΕΡΙΦΕΡΕΙΑΣ", ""},
      {"ΠΕΡΙΟΧΗ / ΠΡΑΚΤΟΡΕΙΟ", ""},
      {"Α/Α", ""},
      {"ΕΠΩΝΥΜΟ", ""},
      {"ΟΝΟΜΑ", ""},
      {"Α.Δ.Τ.", ""},
      {"Α.Φ.Μ", ""},
      {"ΑΡ. ΚΑΤΑΝΑΛΩΤΗ", ""},
      {"ΤΗΛΕΦΩΝΑ", ""},
      {"ΠΟΛΗ / ΗΜΕΡΟΜΗΝΙΑ", ""},
      {"ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ ΚΑΙ ΜΕΤΡΙΤΗ", "OXI"},
      {"ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ", "OXI"},
      {"ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ", "ΟΧΙ"},
      {"ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΑΠΟ", ""},
      {"ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΣΕ", ""},
      {"ΜΕ ΔΕΙΚΤΗ ΑΚΟΥΣΤΙΚΗΣ ΣΥΧΝΟΤΗΤΑΣ", ""},
      {"ΠΡΟΣΩΡΙΝΗ ΔΙΑΚΟΠΗ ΡΕΥΜΑΤΟΣ", "ΟΧΙ"},
      {"ΕΠΑΝΑΣΥΝΔΕΣΗ ΛΟΓΩ", "ΟΧΙ"},
      {"ΛΟΓΟΣ ΕΠΑΝΑΣΥΝΔΕΣΗΣ", ""},
      {"ΑΛΛΑΓΗ", "ΟΧΙ"},
      {"ΑΛΛΑΓΗ ΑΠΟ", ""},
      {"ΑΛΛΑΓΗ ΣΕ", ""},
      {"ΑΛΛΟ", "ΟΧΙ"},
      {"ΠΕΡΙΓΡΑΦΗ", ""},
      {"Ποσό δαπάνης μέχρι", ""},
      {"Ο/Η", ""},
      {"ΑΙΤ - ΩΝ/ΟΥΣΑ", ""}
  }
    Dim res As New FormData(Me.GetType.Name, initialValues)
    Return res
  End Function

#End Region

#Region "Methods"

  ''' <summary>
  ''' Order matters: ClearContent must run first because every later step writes to _document. The
  ''' styles must be added before any table is built, since the tables fetch them by name through
  ''' GetStyle. The four tables are appended top to bottom in page order.
  ''' </summary>
  Public Function GetDocument(restrictions As Restrictions) As Documents.Document Implements IReportWithFormData.GetDocument
    ClearContent()
    AddRestrictions(restrictions)
    AddSectionStyle()
    AddDocumentStyles()
    _document.Add(GetHeaderTable)
    _document.Add(GetMainTable)
    _document.Add(GetSignatureTable)
    _document.Add(GetFooterTable)
    Return _document

  End Function

  ''' <summary>
  ''' Works only on the first section, so the new document is expected to have at least one. Every
  ''' header and footer slot is cleared, so nothing repeats on printed pages apart from the table
  ''' content.
  ''' </summary>
  Private Sub AddSectionStyle()
    _document.Sections(0).EvenPageFooter = Nothing
    _document.Sections(0).EvenPageHeader = Nothing
    _document.Sections(0).OddPageFooter = Nothing
    _document.Sections(0).OddPageHeader = Nothing
    _document.Sections(0).FirstPageFooter = Nothing
    _document.Sections(0).FirstPageHeader = Nothing
    _document.Sections(0).ForceEvenPageCount = False
    _document.Sections(0).MarginTop = 1
  End Sub

  ''' <summary>
  ''' The names "CalibriBlue" (8 pt) and "CalibriBlueHeader" (14 pt) are the keys the table builders
  ''' pass to GetStyle, so renaming one here breaks the lookup. Both styles share the same dark blue
  ''' colour.
  ''' </summary>
  Private Sub AddDocumentStyles()
    Dim style1 As New Style("CalibriBlue", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Left, True, False, False, 0, 0, Color.FromArgb(23, 39, 81))
    Dim style2 As New Style("CalibriBlueHeader", Style.StyleType.Custom, "Calibri", 14, Style.HorizontalAlignments.Left, True, False, True, 0, 0, Color.FromArgb(23, 39, 81))
    _document.Styles.AddRange({style1, style2})
  End Sub

  ''' <summary>
  ''' Replacing the instance, rather than emptying it, means a document returned by an earlier
  ''' GetDocument call keeps its content.
  ''' </summary>
  Private Sub ClearContent()
    _document = New Documents.Document
  End Sub

  ''' <summary>
  ''' Printing is blocked exactly when the licence does not allow it, and the watermark flag is
  ''' copied straight across.
  ''' </summary>
  Private Sub AddRestrictions(restrictions As Licensing.Restrictions)
    _document.IsPrintRestricted = Not restrictions.CanPrint
    _document.IsWatermarked = restrictions.WatermarkedReports
  End Sub

  ''' <summary>
  ''' The first row holds the title and the embedded logo in the 80/20 column split. The next rows
  ''' pair region and serial-number fields, and a trailing empty cell fills the last slot.
  ''' ClearBorders at the end removes all cell borders.
  ''' </summary>
  Private Function GetHeaderTable() As Documents.Table

    Dim Logo_Image As System.Drawing.Image = Imaging.Utils.GetEmbeddedImage(System.Reflection.Assembly.GetExecutingAssembly, "deddhe_logo.png")

    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {80, 20})
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlueHeader")
    Tabb.AddCell("ΑΙΤΗΣΗ ΜΙΚΡΩΝ ΕΡΓΑΣΙΩΝ",,, -1, 2, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(New Documents.Image(Logo_Image, 4.3, True))
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlue")
    Tabb.AddCell("ΔΙΕΘΥΝΣΗ ΠΕΡΙΦΕΡΕΙΑΣ " & If(GetValue("ΔΙΕΘΥΝΣΗ ΠΕΡΙΦΕΡΕΙΑΣ") = Blank, GetDots(70), GetValue("ΔΙΕΘΥΝΣΗ ΠΕΡΙΦΕΡΕΙΑΣ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.4, 0.05, 0.05, 0.05)
    Tabb.AddCell("Α/Α " & If(GetValue("Α/Α") = Blank, GetDots(35), GetValue("Α/Α")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.7, 0.05, 0.05, 0.05)
    Tabb.AddCell("ΠΕΡΙΟΧΗ / ΠΡΑΚΤΟΡΕΙΟ " & If(GetValue("ΠΕΡΙΟΧΗ / ΠΡΑΚΤΟΡΕΙΟ") = Blank, GetDots(70), GetValue("ΠΕΡΙΟΧΗ / ΠΡΑΚΤΟΡΕΙΟ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.2, 0.2, 0.05, 0.05)
    Tabb.AddCell("",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

    Tabb.ClearBorders()

    Return Tabb

  End Function

  ''' <summary>
  ''' Lays the applicant details and the request checkboxes side by side as two nested tables, each
  ''' half the page's net width. The padding arguments differ between the two cells on their facing
  ''' sides.
  ''' </summary>
  Private Function GetMainTable() As Documents.Table

    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {50, 50})

    Tabb.AddCell(GetLeftTable(), Nothing, Nothing, -1, 1, 1, 1, 0.05, 0.05, 0.05, 0, 0.4, 0.4, 0.4, 0.05)

    Tabb.AddCell(GetRightTable(), Nothing, Nothing, -1, 1, 1, 1, 0.05, 0.05, 0, 0.05, 0.4, 0.4, 0.05, 0.4)

    Return Tabb

  End Function

  ''' <summary>
  ''' Each label is followed by its value, or by dots when the field is empty. The dot counts differ
  ''' per row; for example "ΟΝΟΜΑ" gets GetDots(84), which is 85 dots.
  ''' </summary>
  Private Function GetLeftTable() As Documents.Table

    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {100})
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlue")
    Tabb.AddCell("ΕΠΩΝΥΜΟ: " & If(GetValue("ΕΠΩΝΥΜΟ") = Blank, GetDots(79), GetValue("ΕΠΩΝΥΜΟ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("ΟΝΟΜΑ: " & If(GetValue("ΟΝΟΜΑ") = Blank, GetDots(84), GetValue("ΟΝΟΜΑ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("Α.Δ.Τ.: " & If(GetValue("Α.Δ.Τ.") = Blank, GetDots(87), GetValue("Α.Δ.Τ.")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("Α.Φ.Μ: " & If(GetValue("Α.Φ.Μ") = Blank, GetDots(87), GetValue("Α.Φ.Μ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("ΑΡ. ΚΑΤΑΝΑΛΩΤΗ: " & If(GetValue("ΑΡ. ΚΑΤΑΝΑΛΩΤΗ") = Blank, GetDots(65), GetValue("ΑΡ. ΚΑΤΑΝΑΛΩΤΗ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("ΤΗΛΕΦΩΝΑ: " & If(GetValue("ΤΗΛΕΦΩΝΑ") = Blank, GetDots(77), GetValue("ΤΗΛΕΦΩΝΑ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.2, 0.05, 0.05)
    Tabb.AddCell("ΠΟΛΗ / ΗΜΕΡΟΜΗΝΙΑ: " & If(GetValue("ΠΟΛΗ / ΗΜΕΡΟΜΗΝΙΑ") = Blank, GetDots(59), GetValue("ΠΟΛΗ / ΗΜΕΡΟΜΗΝΙΑ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

    Tabb.ClearBorders()

    Return Tabb

  End Function

  ''' <summary>
  ''' Each request line starts with a checkbox driven by ValueIsYes on the raw field value, followed
  ''' by its label and any accompanying text values.
  ''' </summary>
  Private Function GetRightTable() As Documents.Table

    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {100})
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlue")

    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ ΚΑΙ ΜΕΤΡΙΤΗ"))) & "  ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ ΚΑΙ ΜΕΤΡΙΤΗ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ"))) & "  ΜΕΤΑΤΟΠΙΣΗ ΠΑΡΟΧΗΣ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ"))) & "  ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΑΠΟ " & If(GetValue("ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΑΠΟ") = Blank, GetDots(7), GetValue("ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΑΠΟ")) & " KVA " & "ΣΕ " & If(GetValue("ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΣΕ") = Blank, GetDots(7), GetValue("ΕΠΑΥΞΗΣΗ ΙΣΧΥΟΣ ΣΕ")) & " ΜΕ ΔΕΙΚΤΗ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    ' Continues the power-increase line from the previous cell; the leading spaces indent the text
    ' under the label rather than under the checkbox.
    Tabb.AddCell("      ΑΚΟΥΣΤΙΚΗΣ ΣΥΧΝΟΤΗΤΑΣ " & If(GetValue("ΜΕ ΔΕΙΚΤΗ ΑΚΟΥΣΤΙΚΗΣ ΣΥΧΝΟΤΗΤΑΣ") = Blank, GetDots(7), GetValue("ΜΕ ΔΕΙΚΤΗ ΑΚΟΥΣΤΙΚΗΣ ΣΥΧΝΟΤΗΤΑΣ")) & " (ΝΑΙ-ΟΧΙ)",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΠΡΟΣΩΡΙΝΗ ΔΙΑΚΟΠΗ ΡΕΥΜΑΤΟΣ"))) & "  ΠΡΟΣΩΡΙΝΗ ΔΙΑΚΟΠΗ ΡΕΥΜΑΤΟΣ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΕΠΑΝΑΣΥΝΔΕΣΗ ΛΟΓΩ"))) & "  ΕΠΑΝΑΣΥΝΔΕΣΗ ΛΟΓΩ " & If(GetValue("ΛΟΓΟΣ ΕΠΑΝΑΣΥΝΔΕΣΗΣ") = Blank, GetDots(25), GetValue("ΛΟΓΟΣ ΕΠΑΝΑΣΥΝΔΕΣΗΣ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΑΛΛΑΓΗ"))) & "  ΑΛΛΑΓΗ ΑΠΟ " & If(GetValue("ΑΛΛΑΓΗ ΑΠΟ") = Blank, GetDots(15), GetValue("ΑΛΛΑΓΗ ΑΠΟ")) & " Α ΣΕ " & If(GetValue("ΑΛΛΑΓΗ ΣΕ") = Blank, GetDots(15), GetValue("ΑΛΛΑΓΗ ΣΕ")) & " Α",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

    Tabb.AddCell(GetCheckBox(ValueIsYes(f("ΑΛΛΟ"))) & "  " & If(GetValue("ΠΕΡΙΓΡΑΦΗ") = Blank, GetDots(98),
                 GetValue("ΠΕΡΙΓΡΑΦΗ")),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    ' With no description, three more dotted lines are added so the blank form leaves room to
    ' write by hand. A filled description gets no extra lines.
    If GetValue("ΠΕΡΙΓΡΑΦΗ") = Blank Then
      Tabb.AddCell("      " & GetDots(98),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
      Tabb.AddCell("      " & GetDots(98),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
      Tabb.AddCell("      " & GetDots(98),,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    End If

    Tabb.AddCell("Ποσό δαπάνης μέχρι " & If(GetValue("Ποσό δαπάνης μέχρι") = Blank, GetDots(55), GetValue("Ποσό δαπάνης μέχρι")) & " ΕΥΡΩ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    Tabb.AddCell("Θα ενσωματώθει στον πρώτο λογαριασμο ρεύματος",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
    ' Combines the two salutation fields into one line. This is the only cell in the table that
    ' passes 2 in the fourth argument where the others pass -1.
    Tabb.AddCell("" & If(GetValue("Ο/Η") = Blank, GetDots(10), GetValue("Ο/Η")) & " ΑΙΤ" & If(GetValue("ΑΙΤ - ΩΝ/ΟΥΣΑ") = Blank, GetDots(10), GetValue("ΑΙΤ - ΩΝ/ΟΥΣΑ")),,, 2, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

    Tabb.ClearBorders()

    Return Tabb

  End Function

  Private Function GetSignatureTable() As Documents.Table

    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {100})
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlue")
    Tabb.AddCell("ΓΙΑ ΤΗΝ ΠΑΡΑΛΑΒΗ",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

    Tabb.ClearBorders()

    Return Tabb

  End Function

  Private Function GetFooterTable() As Documents.Table

    ' The footer uses a 39/61 column split, and both cells carry the same 1.2 padding value in the
    ' fifth padding position.
    Dim Tabb As New Table(_document.Sections(0).PageNetWidth, {39, 61})
    Tabb.Cell_ActiveStyle = _document.GetStyle("CalibriBlue")
    Tabb.AddCell("ΕΝΤΥΠΟ 59.7/21",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 1.2, 0.05, 0.05, 0.05)
    Tabb.AddCell("ΔΙΑΧΕΙΡΙΣΤΗΣ ΕΛΛΗΝΙΚΟΥ ΔΙΚΤΥΟΥ ΔΙΑΝΟΜΗΣ ΗΛΕΚΤΡΙΚΗΣ ΕΝΕΡΓΕΙΑ Α.Ε.",,, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 1.2, 0.05, 0.05, 0.05)

    Tabb.ClearBorders()

    Return Tabb

  End Function


  ''' <summary>
  ''' GetValue's formatted result is compared with this markup. A field counts as unfilled, and gets
  ''' dots instead, only when GetFieldValue returns exactly this string.
  ''' </summary>
  Private Property Blank As String = "<b><i></i></b>"

  ''' <summary>
  ''' Passes True to GetFieldValue, which yields the formatted value compared against Blank; f
  ''' passes False for the raw value.
  ''' </summary>
  Private Function GetValue(value As String) As String

    Return FormData.GetFieldValue(value, True)

  End Function

  ''' <summary>
  ''' Returns number + 1 dots, because res starts with one dot before the loop. For example,
  ''' GetDots(7) gives 8 dots, and zero or a negative count gives a single dot because the loop body
  ''' never runs.
  ''' </summary>
  Private Function GetDots(number As Integer) As String

    Dim res As String = "."
    For i As Integer = 1 To number
      res += "."
    Next
    Return res

  End Function

  ''' <summary>
  ''' Wraps the raw value in italic tags. None of the yes-words appear inside "&lt;i&gt;" or
  ''' "&lt;/i&gt;", so the wrapping does not change ValueIsYes's answer.
  ''' </summary>
  Private Function f(keyName As String) As String
    Return "<i>" & FormData.GetFieldValue(keyName, False) & "</i>"
  End Function

  ''' <summary>
  ''' Matching is by case-insensitive substring, and the yes-words are checked first, so a value
  ''' such as "ναι/οχι" counts as yes. For example, "ΝΑΙ" lowercases to "ναι" and returns True.
  ''' Anything that holds no yes-word, including empty text, returns False through either later
  ''' branch.
  ''' </summary>
  Private Function ValueIsYes(value As String) As Boolean
    If YesValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then
      Return True
    ElseIf NoValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then
      Return False
    Else
      Return False
    End If
  End Function

#End Region

#Region "Checkboxes"

  ''' <summary>
  ''' A checked box emits "&lt;specialchar&gt;3&lt;/specialchar&gt;" and an unchecked one emits
  ''' "&lt;specialchar&gt;0&lt;/specialchar&gt;". The document's text renderer turns this code into
  ''' the glyph.
  ''' </summary>
  Private Function GetCheckBox(Checked As Boolean) As String

    Dim Enab As Integer = If(Checked, 3, 0)
    Return "<specialchar>" & Enab & "</specialchar>"

  End Function

#End Region

#Region "IReportWithFormData"

#Region "Events"

  Public Event DataChanged As IReportWithFormData.DataChangedEventHandler Implements IReportWithFormData.DataChanged

#End Region

#Region "Properties"

  Public Property FormData As FormData Implements IReportWithFormData.FormData
  Public Property Title As String = "Αίτηση μικρών εργασιών" Implements IReportWithFormData.Title

  ''' <summary>
  ''' Returns an empty string while FormData is Nothing; otherwise it returns the FormData name,
  ''' which GetInitialFormData sets to the class name.
  ''' </summary>
  Public ReadOnly Property ReportKey As String Implements IReportWithFormData.ReportKey
    Get
      Return If(FormData Is Nothing, "", FormData.Name)
    End Get
  End Property

  ''' <summary>
  ''' Returns Nothing, so this report supplies no extra controls alongside its form fields.
  ''' </summary>
  Public ReadOnly Property ExtraUI As Control Implements IReportWithFormData.ExtraUI
    Get
      Return Nothing
    End Get
  End Property

#End Region

#End Region

#Region "Fields"

  ''' <summary>
  ''' GetDocument replaces this instance on every call, so the initial instance matters only until
  ''' the first build.
  ''' </summary>
  Private _document As New Documents.Document
  Private _Project As ElectricalProject
  ''' <summary>
  ''' Compared after lowercasing both sides, so the upper-case entries match the same text as their
  ''' lower-case counterparts.
  ''' </summary>
  Private YesValues As String() = {"ναι", "ναί", "ΝΑΙ", "ΝΑΊ", "nai", "NAI"}
  Private NoValues As String() = {"όχι", "οχι", "ΌΧΙ", "ΟΧΙ", "oxi", "OXI"}


#End Region

End Class
End Namespace
