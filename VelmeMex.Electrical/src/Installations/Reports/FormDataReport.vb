' Turns an operator form into a printable document from field/value pairs kept in a FormData
' object. The base constructor either builds new data from the subclass's InitialFields and
' registers it on the project, or keeps saved data and appends fields it lacks. GetDocument prints
' the title, then the visible fields as a two-column table, then whatever ExtraTables returns.
' Subclasses give the title and the fields. DeddheRequestMeshTash also supplies an editing
' control, and its edits reach listeners through the base DataChanged event.
Imports VelmeMex.Documents
Imports VelmeMex.Reports

Namespace Installations.Reports
    ''' <summary>
    ''' A form of the network operator filled from the project and kept in FormData: its fields
    ''' print as a two-column table (field, value) under the title, followed by the tables the
    ''' subclass adds. Without stored data a fresh set is built from the project and registered
    ''' on it; with stored data the saved values are kept.
    ''' </summary>
    Public MustInherit Class FormDataReport
        Implements Electrical.Reports.IReportWithFormData

        ''' <summary>
        ''' InitialFields reads this, and the base constructor calls InitialFields, so the project
        ''' must be set before FormData is touched.
        ''' </summary>
        Protected ReadOnly _Project As ElectricalProject

        Public Event DataChanged As Electrical.Reports.IReportWithFormData.DataChangedEventHandler Implements Electrical.Reports.IReportWithFormData.DataChanged

        Public Property FormData As FormData Implements Electrical.Reports.IReportWithFormData.FormData

        Public MustOverride Property Title As String Implements Electrical.Reports.IReportWithFormData.Title

        ''' <summary>
        ''' InitialFields runs here, before the derived constructor body and the derived field
        ''' initialisers (Title, _Tables). Overrides may therefore rely only on _Project.
        ''' </summary>
        Protected Sub New(project As ElectricalProject, formData As FormData)
            _Project = project
            Me.FormData = formData
            If formData Is Nothing Then
                Me.FormData = GetInitialFormData()
                ' Registering the new data on the project lets it be saved with the project and
                ' passed back as formData the next time the report is built.
                _Project.AddReportData(Me.FormData)
            Else
                ' Fields added to the form since the data was saved join it empty.
                For Each f In InitialFields()
                    ' Fields are matched by Name alone. Saved values are never overwritten, and a
                    ' missing field is appended at the end with the starting value InitialFields
                    ' gives it.
                    If Not Me.FormData.Fields.Any(Function(x) x.Name = f.Key) Then Me.FormData.Fields.Add(New FormData.Field(f.Key, f.Value))
                Next
            End If
        End Sub

        ''' <summary>The fields of the form with their starting values, in print order.</summary>
        Protected MustOverride Function InitialFields() As List(Of KeyValuePair(Of String, String))

        ''' <summary>Tables printed after the fields; none by default.</summary>
        Protected Overridable Function ExtraTables(doc As Document) As IEnumerable(Of Table)
            ' An empty list, so GetDocument adds nothing after the field table.
            Return New List(Of Table)
        End Function

        ''' <summary>Passes on an edit made in the form's own controls.</summary>
        Protected Sub OnDataChanged(command As Undo.Command)
            ' Hands the undoable command to whoever listens on the report, so an edit in ExtraUI
            ' can be recorded and undone.
            RaiseEvent DataChanged(command)
        End Sub

        Public ReadOnly Property ReportKey As String Implements Electrical.Reports.IReportWithFormData.ReportKey
            Get
                ' The constructor always assigns FormData, so an empty key appears only if
                ' FormData is set to Nothing later.
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property

        Public Overridable ReadOnly Property ExtraUI As System.Windows.Forms.Control Implements Electrical.Reports.IReportWithFormData.ExtraUI
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The name is the runtime type, for example "Eidiko_Entypo_Pliroforiwn", so every report
        ''' of one class shares a key. Each call builds new Field objects from a new InitialFields
        ''' list.
        ''' </summary>
        Public Function GetInitialFormData() As FormData Implements Electrical.Reports.IReportWithFormData.GetInitialFormData
            ' The form is named after the class, which ReportKey returns.
            Return New FormData(Me.GetType.Name, InitialFields().Select(Function(f) New FormData.Field(f.Key, f.Value)).ToList())
        End Function

        Public Function GetDocument(restrictions As Licensing.Restrictions) As Document Implements Electrical.Reports.IReportWithFormData.GetDocument
            Dim doc As New Document(Title)
            ' Printing is blocked when the licence forbids it, and reports are watermarked when
            ' the restrictions ask for that.
            doc.IsPrintRestricted = Not restrictions.CanPrint
            doc.IsWatermarked = restrictions.WatermarkedReports
            With doc.Sections(0)
                .MarginLeft = 1.5
                .MarginRight = 1
                .MarginTop = 1
                .ForceEvenPageCount = False
            End With
            doc.Add(New Paragraph(Title, doc.PlainStyle))
            ' The relative widths 45 and 55 split the net page width between the name and value
            ' columns.
            Dim fields As New Table(doc.Sections(0).PageNetWidth, New Single() {45, 55})
            For Each f In FormData.Fields
                ' Fields marked HIDDEN hold tables and are printed by the subclass.
                If f.Name.StartsWith("HIDDEN") Then Continue For
                fields.AddCell(f.Name, doc.PlainStyle)
                ' A field with no value prints an empty cell rather than failing.
                fields.AddCell(If(f.Value, ""), doc.PlainStyle)
            Next
            doc.Add(fields)
            ' The returned tables are added only after ExtraTables returns. Anything an override
            ' adds to doc directly, such as DeddheRequestMeshTash's grid headings, comes before
            ' all of these tables.
            For Each t In ExtraTables(doc)
                doc.Add(t)
            Next
            Return doc
        End Function
    End Class

    ''' <summary>
    ''' Request for a connection to the medium voltage network: applicant, property and the power
    ''' asked for, with the tables of existing and new transformers and of the heavy equipment
    ''' (edited in DeddheRequestMeshTashTables).
    ''' </summary>
    Public Class DeddheRequestMeshTash
        Inherits FormDataReport

        ''' <summary>
        ''' The control that edits the grid fields; it is built on the same FormData that the base
        ''' constructor settled.
        ''' </summary>
        Private ReadOnly _Tables As DeddheRequestMeshTashTables

        Public Sub New(project As ElectricalProject, Optional formData As FormData = Nothing)
            MyBase.New(project, formData)
            ' Me.FormData, not the formData parameter, because on a new report only the base
            ' constructor has created the data.
            _Tables = New DeddheRequestMeshTashTables(Me.FormData)
            ' Edits made in the grids go out through the report's own DataChanged event.
            AddHandler _Tables.DataChanged, Sub(c) OnDataChanged(c)
        End Sub

        ''' <summary>
        ''' This initialiser runs after MyBase.New returns, so Title is still Nothing while the base
        ''' constructor runs.
        ''' </summary>
        Public Overrides Property Title As String = "Αίτηση σύνδεσης στο δίκτυο μέσης τάσης"

        Public Overrides ReadOnly Property ExtraUI As System.Windows.Forms.Control
            Get
                Return _Tables
            End Get
        End Property

        ''' <summary>
        ''' The requested power and the start date start blank and are filled in by the user. The
        ''' other values are copied from the project when the data is first built.
        ''' </summary>
        Protected Overrides Function InitialFields() As List(Of KeyValuePair(Of String, String))
            Return New List(Of KeyValuePair(Of String, String)) From {
                New KeyValuePair(Of String, String)("Ονοματεπώνυμο/Επωνυμία αιτούντος", _Project.YDE.OwnerName),
                New KeyValuePair(Of String, String)("ΑΦΜ αιτούντος", _Project.YDE.OwnerAFM),
                New KeyValuePair(Of String, String)("Τηλέφωνο", _Project.YDE.Usertel),
                New KeyValuePair(Of String, String)("E-mail", _Project.YDE.Useremail),
                New KeyValuePair(Of String, String)("Διεύθυνση ακινήτου", $"{_Project.YDE.Street} {_Project.YDE.ApartmentNumber}"),
                New KeyValuePair(Of String, String)("Δήμος ακινήτου", _Project.YDE.Municipality),
                New KeyValuePair(Of String, String)("Τ.Κ. ακινήτου", _Project.YDE.Zip),
                New KeyValuePair(Of String, String)("Γεωγραφικές Συντεταγμένες (ΕΓΣΑ87) ακινήτου", _Project.YDE.GeographicCoordinates),
                New KeyValuePair(Of String, String)("Αριθμός υφιστάμενης παροχής", _Project.YDE.PPCNo),
                New KeyValuePair(Of String, String)("Αιτούμενη ισχύς (kVA)", ""),
                New KeyValuePair(Of String, String)("Ημερομηνία έναρξης λειτουργίας", ""),
                New KeyValuePair(Of String, String)("Μελετητής / Εγκαταστάτης", _Project.Electrician.Name)
            }
        End Function

        ''' <summary>
        ''' Each grid is stored in one field named by the grid's Key: rows are split on CRLF and
        ''' cells on Tab. For example, "a&lt;Tab&gt;b&lt;CRLF&gt;c" with three columns prints the
        ''' rows a|b|"" and c|""|"".
        ''' </summary>
        Protected Overrides Function ExtraTables(doc As Document) As IEnumerable(Of Table)
            Dim result As New List(Of Table)
            For Each grid In _Tables.ReportGrids
                ' A grid with no stored field is skipped. Two fields with the same name make
                ' SingleOrDefault throw.
                Dim field = FormData.Fields.SingleOrDefault(Function(f) f.Name = grid.Key)
                If field Is Nothing Then Continue For
                doc.Add(New Paragraph(grid.Key, doc.PlainStyle))
                ' An empty value still gives one row, printed as blank cells, because Split of an
                ' empty string returns one element.
                Dim rows = field.Value.Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim t As New Table(doc.Sections(0).PageNetWidth, grid.ColumnCount)
                If grid.ColumnHeaders IsNot Nothing Then
                    ' At most ColumnCount headers are printed, so surplus headers never spill into
                    ' a data row.
                    For Each h In grid.ColumnHeaders.Take(grid.ColumnCount)
                        t.AddCell(h, doc.PlainStyle)
                    Next
                End If
                For Each r In rows
                    Dim cells = r.Split(ControlChars.Tab)
                    ' Short rows are padded with blanks and cells beyond ColumnCount are dropped,
                    ' so each row fills exactly one table row.
                    For i = 0 To grid.ColumnCount - 1
                        t.AddCell(If(i < cells.Length, cells(i), ""), doc.PlainStyle)
                    Next
                Next
                result.Add(t)
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' The operator's special information form: who asks, for which property and supply, and the
    ''' installer who certifies the installation.
    ''' </summary>
    Public Class Eidiko_Entypo_Pliroforiwn
        Inherits FormDataReport

        Public Sub New(project As ElectricalProject, Optional formData As FormData = Nothing)
            MyBase.New(project, formData)
        End Sub

        Public Overrides Property Title As String = "Ειδικό έντυπο πληροφοριών"

        ''' <summary>
        ''' The place and date field takes today's date, formatted in the current culture, when the
        ''' data is first built. Saved data keeps its stored date.
        ''' </summary>
        Protected Overrides Function InitialFields() As List(Of KeyValuePair(Of String, String))
            Return New List(Of KeyValuePair(Of String, String)) From {
                New KeyValuePair(Of String, String)("Περιοχή", _Project.YDE.ParoxosPerioxh),
                New KeyValuePair(Of String, String)("Πρακτορείο", _Project.YDE.ParoxosPraktorio),
                New KeyValuePair(Of String, String)("Αριθμός παροχής", _Project.YDE.PPCNo),
                New KeyValuePair(Of String, String)("Ιδιοκτήτης", _Project.YDE.OwnerName),
                New KeyValuePair(Of String, String)("ΑΦΜ ιδιοκτήτη", _Project.YDE.OwnerAFM),
                New KeyValuePair(Of String, String)("Χρήστης", _Project.YDE.UserName),
                New KeyValuePair(Of String, String)("Τηλέφωνο χρήστη", _Project.YDE.Usertel),
                New KeyValuePair(Of String, String)("E-mail χρήστη", _Project.YDE.Useremail),
                New KeyValuePair(Of String, String)("Διεύθυνση", $"{_Project.YDE.Street} {_Project.YDE.ApartmentNumber}"),
                New KeyValuePair(Of String, String)("Δήμος", _Project.YDE.Municipality),
                New KeyValuePair(Of String, String)("Τ.Κ.", _Project.YDE.Zip),
                New KeyValuePair(Of String, String)("Εγκαταστάτης", _Project.Electrician.Name),
                New KeyValuePair(Of String, String)("Ειδικότητα", _Project.Electrician.Eidikotita),
                New KeyValuePair(Of String, String)("Αριθμός άδειας", _Project.Electrician.License),
                New KeyValuePair(Of String, String)("Τόπος - ημερομηνία", Date.Now.ToShortDateString)
            }
        End Function
    End Class
End Namespace
