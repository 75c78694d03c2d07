' Lets a user edit three tables of an initial-connection request that are stored in form data,
' each table in its own UltraGrid. Each ReportGrid links one grid to the FormData field named by
' its key. That field's value is plain text, with cells separated by tabs and rows by newlines. On
' construction a missing field is created with default rows, the text is parsed into a DataTable
' and bound to the grid, and layout handlers set captions, colours and which cells can be edited.
' Each cell edit serializes the whole table back to text and raises DataChanged with a Command,
' which the outer class forwards through its own DataChanged event.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Undo
Imports VelmeMex.Reports
Imports VelmeMex.Data

Namespace Installations.Reports
Public Class DeddheInitialConnectionTables
    ''' <summary>
    ''' One instance per table; Key is both the FormData field name and the selector for the
    ''' table-specific layout, row labels and default contents.
    ''' </summary>
    Public Class ReportGrid
        Public Key As String
        Public Grid As UltraGrid
        Public RowCount As Integer
        Public ColumnCount As Integer
        Public ColumnHeaders() As String
        Private _formData As FormData
        ''' <summary>
        ''' Raised after every cell edit with a Command holding one UndoableChange for this table's
        ''' field; this class does not write to the field itself.
        ''' </summary>
        Public Event DataChanged(ByVal command As Command)
        Public Sub New(ByVal formData As FormData, ByVal key As String,
                       ByVal grid As UltraGrid, ByVal rowCount As Integer,
                       ByVal columnCount As Integer, ByVal columnHeaders() As String)
            _formData = formData
            Me.Key = key
            Me.Grid = grid
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
            Me.ColumnHeaders = columnHeaders
            ' Order matters here: handlers must be attached before DataSource is assigned, because
            ' binding raises InitializeLayout and InitializeRow, and the field must exist before
            ' the Single lookup below, which throws when no field matches.
            InitializeGrid()
            InitializeFormFields(formData, key)
            Dim contents As String = (From f In formData.Fields Where f.Name = key).Single.Value
            ' ToDatatable turns the tab/newline text into rows and columns, so the text's column
            ' count decides how many grid columns InitializeLayout will caption.
            grid.DataSource = Datatables.ToDatatable(contents, vbTab, vbNewLine)
        End Sub
        Private Sub InitializeGrid()
            AddHandler Grid.InitializeLayout, AddressOf InitializeLayout
            Dim initializeDelegate = GetLayoutInitializer(Key)
            AddHandler Grid.InitializeLayout, initializeDelegate
            ' Only the detailed equipment table gets row labels; its nine rows form three groups
            ' of three.
            If Key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                AddHandler Grid.InitializeRow,
                    New InitializeRowEventHandler(
                        Sub(o, e)
                            Dim groups As String() = New String() {
                                "Κινητήρες", "Ηλεκτρο/λήσεις", "Λοιπά μηχ/τα"}
                            ' Integer-free division then Floor maps rows to groups; for example,
                            ' row index 4 gives groupIndex Floor(1.33) = 1 and number 4 Mod 3 + 1
                            ' = 2, so it reads as the second group with the number 2.
                            Dim groupIndex As Integer = Math.Floor(e.Row.Index / 3)
                            Dim number As Integer = e.Row.Index Mod 3 + 1
                            ' Shows a group label for the stored number in cell 0, leaving the value
                            ' as it is. Column 0 is NoEdit in this table.
                            Dim labels As New Infragistics.Win.ValueList()
                            ' A fresh one-item ValueList is built for each row, mapping that row's
                            ' own stored value to its label, so each row shows a different label.
                            labels.ValueListItems.Add(e.Row.Cells(0).Value, groups(groupIndex) + " " + number.ToString)
                            e.Row.Cells(0).ValueList = labels
                        End Sub)
            End If
            ' Edits reach the form data only through this handler; binding alone raises no
            ' DataChanged.
            AddHandler Grid.AfterCellUpdate, AddressOf AfterCellUpdate
        End Sub
        Private Function GetLayoutInitializer(ByVal key As String) As InitializeLayoutEventHandler
            Dim initializeDelegates As New Dictionary(Of String, InitializeLayoutEventHandler)
            initializeDelegates.Add(
                "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές",
                AddressOf InitializeRequestedSuppliesTable)
            initializeDelegates.Add(
                "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ",
                AddressOf InitializeEquipmentSummaryTable)
            initializeDelegates.Add(
                "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ",
                AddressOf InitializeEquipmentDetailsTable)
            ' The dictionary lookup throws KeyNotFoundException for any key other than these
            ' three, so a ReportGrid can only be built for them.
            Return initializeDelegates(key)
        End Function
        Private Sub InitializeRequestedSuppliesTable(ByVal l As Object,
                                                            ByVal d As InitializeLayoutEventArgs)
            Dim columns = d.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = System.Drawing.Color.Red)
            ' Turns the last column into a checkbox; the default rows for this table put "False"
            ' in that column so it parses as a boolean value.
            d.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).Last.Style =
                ColumnStyle.CheckBox
        End Sub
        Private Sub InitializeEquipmentSummaryTable(ByVal l As Object,
                                                           ByVal d As InitializeLayoutEventArgs)
            Dim columns = d.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = System.Drawing.Color.Red)
            ' Column 0 holds the fixed power-type labels, so it is made read-only and recoloured
            ' after the loop to override the red.
            d.Layout.Bands(0).Columns.Item(0).CellActivation = Activation.NoEdit
            d.Layout.Bands(0).Columns.Item(0).CellAppearance.ForeColor = System.Drawing.Color.Blue
        End Sub
        Private Sub InitializeEquipmentDetailsTable(ByVal l As Object,
                                                           ByVal d As InitializeLayoutEventArgs)
            ' Column 0 holds the group numbers that InitializeRow relabels, so it is read-only;
            ' the blue set afterwards overrides the red from the loop.
            d.Layout.Bands(0).Columns.Item(0).CellActivation = Activation.NoEdit
            Dim columns = d.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = System.Drawing.Color.Red)
            d.Layout.Bands(0).Columns.Item(0).CellAppearance.ForeColor = System.Drawing.Color.Blue
        End Sub
        Private Sub InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
            ' Runs before the table-specific initializer because it was subscribed first;
            ' ColumnHeaders needs at least as many entries as the bound columns, or this indexing
            ' throws.
            For i = 0 To e.Layout.Bands(0).Columns.Count - 1
                e.Layout.Bands(0).Columns(i).Header.Caption = ColumnHeaders(i)
            Next
            e.Layout.Override.HeaderClickAction = HeaderClickAction.Select
        End Sub
        Private Sub AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs)
            ' Single throws if the field has been removed or duplicated since construction.
            Dim field = (From f In _formData.Fields Where f.Name = Key).Single
            ' The whole DataTable is re-serialized on every edit, not only the changed cell, so
            ' the change always carries the complete new text.
            Dim contents As String = Datatables.Serialize(CType(Grid.DataSource, DataTable), vbTab, vbNewLine)
            Dim c As Command = New Command()
            c.Changes.Add(New UndoableChange(field, "Value", contents, Nothing, ""))
            RaiseEvent DataChanged(c)
        End Sub
        Private Sub InitializeFormFields(ByVal formData As FormData, ByVal key As String)
            ' SingleOrDefault returns Nothing when the field is absent and throws when the name
            ' occurs more than once; an existing field is left untouched.
            Dim field As FormData.Field = (From f In formData.Fields Where f.Name = key).SingleOrDefault
            If field Is Nothing Then
                Dim content = InitializeTableContents(key, RowCount, ColumnCount)
                field = New FormData.Field(key, content)
                formData.Fields.Add(field)
            End If
        End Sub
        Private Function InitializeTableContents(
                            ByVal key As String, ByVal rowCount As Integer, ByVal columnCount As Integer) As String
            If (key = "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές") Then
                ' Five rows of seven cells, the last one being "False" for the checkbox column.
                Dim emptyRow As String = String.Join(vbTab, {"", "", "", "", "", "", "False"})
                Return String.Join(Environment.NewLine, Enumerable.Range(1, 5).Select(Function(i) emptyRow))
            ElseIf key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                ' One row per power type, giving 10 rows of four cells with the label in column 0,
                ' whatever rowCount was passed.
                Dim content As String =
                    String.Join(
                        Environment.NewLine,
                        EquipmentSummaryTablePowerTypes.Select(
                            Function(t) String.Join(vbTab, {t, "", "", ""})))
                Return content
            ElseIf key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                Dim rows As New List(Of String)
                ' Nine rows of eight cells, whose first cell repeats 1 to 3 for each group;
                ' InitializeRow later shows the group label for these numbers.
                For Each group In New String() {"Κινητήρες", "Ηλεκτρο/λήσεις", "Λοιπά μηχ/τα"}
                    For number = 1 To 3
                        Dim row = String.Join(vbTab, {number.ToString, "", "", "", "", "", "", ""})
                        rows.Add(row)
                    Next
                Next
                Return String.Join(Environment.NewLine, rows)
            End If
            ' Fallback for other keys: a blank grid sized by rowCount and columnCount.
            Return InitializeTableContents(rowCount, columnCount)
        End Function
        Private Function InitializeTableContents(ByVal rowCount As Integer, ByVal columnCount As Integer) As String
            Dim emptyRows As IEnumerable(Of String) =
                Enumerable.Range(1, rowCount).Select(Function(r) New String(vbTab, columnCount - 1))
            Dim content As String = String.Join(Environment.NewLine, emptyRows)
            Return content
        End Function
    End Class
    Friend Shared ReadOnly Property RequestedSuppliesTableHeaders As String()
        Get
            ' Each getter builds a new array, so callers can change the result without affecting
            ' later calls.
            Dim a = {"ΠΛΗΘΟΣ", "ΚΩΔΙΚΟΣ ΠΑΡΟΧΗΣ", "ΧΡΗΣΗ ΠΑΡΟΧΗΣ", "ΠΡΟΣΩΡΙΝΗ / ΜΟΝΙΜΗ ΠΑΡΟΧΗ",
                     "ΚΥΡΙΑ / ΕΦΕΔΡΙΚΗ ΠΑΡΟΧΗ", "ΧΡΗΣΗ ΧΡΟΝΟΧΡΕΩΣΗΣ (ΝΥΧΤΕΡΙΝΟ) [ΝΑΙ ή ΟΧΙ]",
                     "ΜΟΝΟ ΓΙΑ ΚΑΤΑΣΚΕΥΗ (ΑΦΟΡΑ ΣΕ ΣΥΣΤΑΔΑ)"}
            Return a
        End Get
    End Property
    Friend Shared ReadOnly Property EquipmentSummaryTableHeaders As String()
        Get
            Dim a = {"ΑΙΤΟΥΜΕΝΗ ΙΣΧΥΣ", "HP", "KW", "Φάσεις"}
            Return a
        End Get
    End Property
    Friend Shared ReadOnly Property EquipmentSummaryTablePowerTypes As String()
        Get
            Dim a = {
                "Φωτισμός", "Οικιακές συσκευές", "Υποδομή φόρτισης Η/Ο", "Θέρμανση",
                "Κινητήρες", "Ανελκυστήρες", "Επαγγ. Ψυγεία", "Ηλεκτροσυγκ/σεις", "Άλλο", "ΣΥΝΟΛΟ"}
            Return a
        End Get
    End Property
    Friend Shared ReadOnly Property EquipmentDetailsTableHeaders As String()
        Get
            Dim a = {"", "Είδος Μηχανήματος", "Πλήθος",
                     "Ισχύς (KW)", "Αριθ. Φάσεων", "Τάση (V)",
                     "Ρεύμα Ζεύξης (Α)", "Συνφ. εκκίνησης"}
            Return a
        End Get
    End Property
    ''' <summary>
    ''' Set only by the form-data constructor; it stays Nothing when the parameterless constructor
    ''' is used.
    ''' </summary>
    Friend ReportGrids As IEnumerable(Of ReportGrid)
    Public Event DataChanged(ByVal command As Command)
    Public Sub New()
        InitializeComponent()
    End Sub
    Friend Sub New(ByVal formData As FormData)
        InitializeComponent()
        ReportGrids = GetReportGrids(formData)
        For Each _ReportGrid In ReportGrids
            ' Forwards every grid's DataChanged unchanged, so subscribers see one event stream for
            ' all three tables.
            AddHandler _ReportGrid.DataChanged, Sub(command) RaiseEvent DataChanged(command)
        Next
    End Sub
    Private Function GetReportGrids(ByVal formData As FormData) As IEnumerable(Of ReportGrid)
        ' Each ReportGrid constructor creates and binds its field in formData immediately, so
        ' building this list changes formData when any of the three fields was missing.
        Dim datasets = New List(Of ReportGrid) From {
            New ReportGrid(
                formData,
                "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές",
                Me.GridRequestedSupplies, 5, 7, RequestedSuppliesTableHeaders),
            New ReportGrid(
                formData,
                "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ",
                Me.GridEquipmentSummary, 9, 4, EquipmentSummaryTableHeaders),
            New ReportGrid(
                formData,
                "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ",
                Me.GrideQuipmentDetails, 9, 7, EquipmentDetailsTableHeaders)
        }
        Return datasets
    End Function
End Class
End Namespace
