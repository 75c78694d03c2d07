' Edits three fixed tables of a connection-request form in Infragistics grids, keeping each table
' as tab- and CRLF-delimited text in a named form field. The outer control builds one ReportGrid
' per grid over a shared FormData and re-raises every grid's DataChanged, so one listener receives
' all undo commands. Each ReportGrid wires its layout and update handlers, creates the field with
' default content when it is missing, and then binds the grid to a DataTable parsed from that
' text. On each cell edit the whole table is serialized again and sent out as an undoable change
' rather than written to the field here.
Imports System.Data
Imports System.Windows.Forms
Imports System.Linq
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Reports
Imports VelmeMex.Reports.FormData
Imports VelmeMex.Undo
Imports VelmeMex.Data.Datatables
Imports System.Drawing

Namespace Installations.Reports
Public Class DeddheModificationRequestTables

    ''' <summary>
    ''' Ties one UltraGrid to one form field, found by Key. The field name also selects the layout,
    ''' the default content and the row labels.
    ''' </summary>
    Class ReportGrid
        Public Key As String
        Public Grid As UltraGrid
        Public RowCount As Integer
        Public ColumnCount As Integer
        Public ColumnHeaders As String()
        Dim formData As FormData
        ''' <summary>
        ''' Handlers are attached before DataSource is set, so the layout handlers are in place when
        ''' binding builds the layout. The field is created before it is read, so the Single call
        ''' below finds it.
        ''' </summary>
        Sub New(formData As FormData, key As String, grid As UltraGrid, rowCount As Integer, columnCount As Integer, columnHeaders As String())
            Me.formData = formData
            Me.Key = key
            Me.Grid = grid
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
            Me.ColumnHeaders = columnHeaders
            InitializeGrid()
            InitializeFormFields(formData, key)

            'Update grid from form data
            Dim table = formData.Fields.Single(Function(f) f.Name = key).Value
            grid.DataSource = VelmeMex.Data.Datatables.ToDatatable(table, vbTab, vbCrLf)
        End Sub

        Private Sub InitializeGrid()
            AddHandler Me.Grid.InitializeLayout, AddressOf InitializeLayout
            AddHandler Me.Grid.InitializeLayout, GetLayoutInitializer(Key)
            ' Only the details table gets row labels. Its first column is shown through a one-item
            ' ValueList instead of the raw 1 to 3.
            If Key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                AddHandler Me.Grid.InitializeRow,
                    Sub(l, r)
                        Dim RowKeys = {"Κινητήρες", "Ηλεκτρο/λήσεις", "Λοιπά μηχ/τα"}
                        ' Nine rows map three per key. For example, row index 4 gives Floor(4 / 3)
                        ' = 1, so "Ηλεκτρο/λήσεις", and item (4 Mod 3) + 1 = 2, shown as
                        ' "Ηλεκτρο/λήσεις 2".
                        Dim rowKeyIndex = Math.Floor(r.Row.Index / 3)
                        Dim rowKeyItem = (r.Row.Index Mod 3) + 1
                        Dim labels As New Infragistics.Win.ValueList()
                        labels.ValueListItems.Add(r.Row.Cells(0).Value, RowKeys(rowKeyIndex) + " " + rowKeyItem.ToString)
                        r.Row.Cells(0).ValueList = labels
                    End Sub
            End If
            AddHandler Me.Grid.AfterCellUpdate, AddressOf AfterCellUpdate

        End Sub

        ''' <summary>
        ''' The dictionary holds the three known keys. Any other key throws KeyNotFoundException
        ''' here, from inside the constructor.
        ''' </summary>
        Private Function GetLayoutInitializer(key As String) As InitializeLayoutEventHandler
            Dim Initializers = New Dictionary(Of String, InitializeLayoutEventHandler)
            Initializers.Add("HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές", AddressOf InitializeRequestedSuppliesTable)
            Initializers.Add("HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", AddressOf InitializeEquipmentSummaryTable)
            Initializers.Add("HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", AddressOf InitializeEquipmentDetailsTable)
            Return Initializers(key)
        End Function

        ''' <summary>
        ''' The last column becomes a checkbox, which matches the "False" that the default content
        ''' puts in the fourth field.
        ''' </summary>
        Private Sub InitializeRequestedSuppliesTable(l As Object, d As InitializeLayoutEventArgs)
            Dim columns As List(Of UltraGridColumn) = d.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = Color.Red)
            d.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Last.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
        End Sub

        ''' <summary>
        ''' Column 0 is made blue after every column is set red, so this order lets the power-type
        ''' column override the red. Disabling it keeps the fixed row names from being edited.
        ''' </summary>
        Private Sub InitializeEquipmentSummaryTable(l As Object, d As InitializeLayoutEventArgs)
            Dim columns As List(Of UltraGridColumn) = d.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = Color.Red)
            d.Layout.Bands(0).Columns(0).CellActivation = Activation.Disabled
            d.Layout.Bands(0).Columns(0).CellAppearance.ForeColor = Color.Blue
        End Sub

        ''' <summary>
        ''' Column 0 holds the row number behind the label, so it is disabled. Blue is set after the
        ''' red pass so that it wins.
        ''' </summary>
        Private Sub InitializeEquipmentDetailsTable(l As Object, d As InitializeLayoutEventArgs)
            d.Layout.Bands(0).Columns(0).CellActivation = Activation.Disabled
            Dim columns As List(Of UltraGridColumn) = d.Layout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).ToList
            columns.ForEach(Sub(c) c.CellAppearance.ForeColor = Color.Red)
            d.Layout.Bands(0).Columns(0).CellAppearance.ForeColor = Color.Blue
        End Sub

        ''' <summary>
        ''' Captions are assigned by position, so ColumnHeaders needs at least as many entries as
        ''' the band has columns, or the index fails.
        ''' </summary>
        Private Sub InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
            For i = 0 To e.Layout.Bands(0).Columns.Count - 1
                e.Layout.Bands(0).Columns(i).Header.Caption = ColumnHeaders(i)
            Next
            e.Layout.Override.HeaderClickAction = HeaderClickAction.Select
        End Sub

        Public Event DataChanged(command As Undo.Command)

        ''' <summary>
        ''' The new text is not assigned to the field here. It travels in the command, and whoever
        ''' handles DataChanged applies it through the undo system.
        ''' </summary>
        Private Sub AfterCellUpdate(sender As Object, e As CellEventArgs)
            Dim formField As VelmeMex.Reports.FormData.Field = formData.Fields.Single(Function(f) f.Name = Key)
            ' The whole bound table is serialized with the same tab and CRLF separators used to
            ' parse it, so one edited cell replaces the field's entire value.
            Dim value As String = VelmeMex.Data.Datatables.Serialize(Grid.DataSource, vbTab, vbCrLf)
            Dim command = New Undo.Command
            command.Changes.Add(New UndoableChange(formField, NameOf(formField.Value), value, Nothing, ""))
            RaiseEvent DataChanged(command)
        End Sub

        Private Sub InitializeFormFields(formData As FormData, key As String)
            Dim SameKeyAs = Function(f As VelmeMex.Reports.FormData.Field) f.Name = key
            ' Existing content is kept as it is. Defaults are built only when no field has this
            ' name, and two fields with the same name make SingleOrDefault throw.
            Dim formField As VelmeMex.Reports.FormData.Field = formData.Fields.SingleOrDefault(SameKeyAs)
            If formField Is Nothing Then
                Dim tableContent As String = InitializeTableContents(key, RowCount, ColumnCount)
                formField = New VelmeMex.Reports.FormData.Field(key, tableContent)
                formData.Fields.Add(formField)
            End If
        End Sub

        ''' <summary>
        ''' The known keys get their own fixed layouts and ignore rowCount and columnCount. Only an
        ''' unknown key falls back to the blank grid of the given size.
        ''' </summary>
        Private Function InitializeTableContents(key As String, rowCount As Integer, columnCount As Integer) As String
            If key = "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές" Then
                Dim row = String.Join(vbTab, "", "", "", "False")
                Return String.Join(Environment.NewLine, Enumerable.Range(1, 3).Select(Function(i) row))
            ElseIf key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                ' One row per power type gives ten rows, the total row included, each as the type
                ' name followed by three empty fields.
                Return String.Join(Environment.NewLine, DeddheModificationRequestTables.EquipmentSummaryTablePowerTypes.Select(Function(t) String.Join(vbTab, t, "", "", "")))
            ElseIf key = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ" Then
                Dim rowKeys = {"Κινητήρες", "Ηλεκτρο/λήσεις", "Λοιπά μηχ/τα"}
                Dim rows = New List(Of String)
                For Each rowKey In rowKeys
                    For rowKeyItem = 1 To 3
                        ' The first field holds 1 to 3. The grid shows it through InitializeRow
                        ' as the row key and number. The nine rows match the three-per-key
                        ' mapping there.
                        rows.Add(String.Join(vbTab, rowKeyItem.ToString, "", "", "", "", "", "", ""))
                    Next
                Next
                Return String.Join(Environment.NewLine, rows)
            Else
                'Additional tables, currently none.
                Return InitializeTableContents(rowCount, columnCount)
            End If
        End Function

        Private Function InitializeTableContents(rowCount As Integer, columnCount As Integer) As String
            ' A row has columnCount - 1 tabs and so columnCount empty fields. For example, 3 rows
            ' and 4 columns give three lines of three tabs each. A columnCount of 0 makes the
            ' String constructor throw.
            Dim RowFactory = Function(r As Integer) New String(vbTab, columnCount - 1)
            Dim Rows = Enumerable.Range(1, rowCount).Select(RowFactory)
            Dim TableContent = String.Join(Environment.NewLine, Rows)
            Return TableContent
        End Function

    End Class

    Public Event DataChanged(ByVal command As Undo.Command)

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Building the grids can add fields to formData, because each ReportGrid creates its missing
    ''' field.
    ''' </summary>
    Friend Sub New(ByVal formData As FormData)
        ' This call is required by the designer.
        InitializeComponent()

        ReportGrids = GetReportGrids(formData)
        For Each Grid In ReportGrids
            ' The grids' events are forwarded unchanged, so listeners subscribe once on this
            ' control instead of on each grid.
            AddHandler Grid.DataChanged, Sub(command As Undo.Command) RaiseEvent DataChanged(command)
        Next
    End Sub

    ''' <summary>
    ''' Set only by the FormData constructor. It stays Nothing when the parameterless designer
    ''' constructor is used.
    ''' </summary>
    Friend ReportGrids As IEnumerable(Of ReportGrid)

    ''' <summary>
    ''' The list is built eagerly, so all three grids are bound and their fields exist once this
    ''' returns.
    ''' </summary>
    Private Function GetReportGrids(formData As FormData) As IEnumerable(Of ReportGrid)
        Return New List(Of ReportGrid) From {
            New ReportGrid(formData, "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές", Me.GridRequestedSupplies, 3, 4, DeddheModificationRequestTables.RequestedSuppliesTableHeaders),
            New ReportGrid(formData, "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", Me.GridEquipmentSummary, 9, 4, DeddheModificationRequestTables.EquipmentSummaryTableHeaders),
            New ReportGrid(formData, "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", Me.GrideQuipmentDetails, 9, 7, DeddheModificationRequestTables.EquipmentDetailsTableHeaders)}
    End Function

    ''' <summary>
    ''' Each getter returns a new array, so callers cannot change the shared headers.
    ''' </summary>
    Friend Shared ReadOnly Property RequestedSuppliesTableHeaders As String()
        Get
            Return {"Πλήθος Αιτούμενων Νέων (από Διαχωρισμό) Παροχών", "Κωδικός Παροχής", "Χρήση Παροχής", "ΕΠΙΘΥΜΩ ΧΡΟΝΟΧΡΕΩΣΗ (ΔΙΖΩΝΙΚΟ) [ΝΑΙ ή ΟΧΙ]"}
        End Get
    End Property

    Friend Shared ReadOnly Property EquipmentSummaryTableHeaders As String()
        Get
            Return {"ΑΙΤΟΥΜΕΝΗ ΙΣΧΥΣ", "HP", "KW", "Φάσεις"}
        End Get
    End Property

    Friend Shared ReadOnly Property EquipmentSummaryTablePowerTypes As String()
        Get
            Return {"Φωτισμός", "Οικιακές συσκευές", "Υποδομή φόρτισης Η/Ο", "Θέρμανση", "Κινητήρες", "Ανελκυστήρες", "Επαγγ. Ψυγεία", "Ηλεκτροσυγκ/σεις", "Άλλο", "ΣΥΝΟΛΟ"}
        End Get
    End Property

    Friend Shared ReadOnly Property EquipmentDetailsTableHeaders As String()
        Get
            Return {"", "Είδος Μηχανήματος", "Πλήθος", "Ισχύς (KW)", "Αριθ. Φάσεων", "Τάση (V)", "Ρεύμα Ζεύξης (Α)", "Συνφ. εκκίνησης"}
        End Get
    End Property

End Class
End Namespace
