' Builds three editable report tables for a form, each stored as a tab- and line-separated string
' in a named field of FormData. The outer constructor creates one ReportGrid per designer grid.
' Each ReportGrid makes sure its field exists, seeding default contents if needed, then loads the
' field into a DataTable bound to the grid and wires layout handlers chosen by its key. After
' every cell edit a grid re-serializes its table and raises DataChanged with an undoable Command,
' which the outer class re-raises. The key is at once the field name and the lookup key for layout
' and seed contents, so these places must agree.
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.Data
Imports System.Environment
Imports Infragistics.Win

Namespace Installations.Reports
Public Class DeddheRequestMeshTashTables

    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used.
    ''' </summary>
    Friend ReportGrids As IEnumerable(Of ReportGrid)

    ' Needs to have a (public/friend even) default constructor to be
    ' included in the Visual Studio toolbox
    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub New(formData As FormData)
        InitializeComponent()
        ' Runs after InitializeComponent because it hands the designer-created grid controls to
        ' each ReportGrid.
        ReportGrids = GetReportGrids(formData)
        For Each grid In ReportGrids
            ' Forwards each grid's command unchanged through this control's own DataChanged event.
            AddHandler grid.DataChanged, Sub(c) RaiseEvent DataChanged(c)
        Next
    End Sub

    Private Function GetReportGrids(formData As FormData) As IEnumerable(Of ReportGrid)
        Dim result = New List(Of ReportGrid)

        ' The row and column counts only shape the seed contents of a missing field. The two keys
        ' special-cased in InitializeTableContents take their rows from the row-name arrays
        ' instead, so here only the first table's 3 by 2 size is used.
        result.Add(New ReportGrid(formData, "ΣΤΟΙΧΕΙΑ ΥΦΙΣΤΑΜΕΝΩΝ ΜΕΤΑΣΧΗΜΑΤΙΣΤΩΝ", GridExistingTransformerData, 3, 2, ExistingTransformerTableHeaders))
        result.Add(New ReportGrid(formData, "ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΝΕΩΝ ΜΕΤΑΣΧΗΜΑΤΙΣΤΩΝ", GridNewTransformerData, 6, 5, {"", "1", "2", "3", "4"}))
        result.Add(New ReportGrid(formData, "ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝΣ", GridEquipmentSummary, 3, 5, EquipmentSummaryTableHeaders))

        Return result
    End Function

    ''' <summary>
    ''' Six names, one per seeded row of the new-transformers table. Each name fills column 0,
    ''' leaving four empty cells to match that grid's five headers.
    ''' </summary>
    Friend Shared ReadOnly Property NewTransformersTableRowNames As String()
        Get
            Return {"Α/Α", "Ονομαστική Ισχυς (kVA)", "Συνδεσμολογία Τυλιγμάτων", "Ονομαστική τάση πρωτεύοντος/δευτερεύοντος", "Τάση βραχυκύκλωσης (%)", "Διάταξη γείωσης ουδετέρου κόμβου"}
        End Get
    End Property

    Friend Shared ReadOnly Property EquipmentSummaryTableRowNames As String()
        Get
            Return {"α. Με ρεύμα ζεύξης άνω των 300Α στη Χ.Τ.", "β. Με φορτίο ισχύος άνω των 200 kVA που μεταβάλλεται περιοδικά"}
        End Get
    End Property

    Friend Shared ReadOnly Property EquipmentSummaryTableHeaders As String()
        Get
            Return {"Συσκευές", "Είδος & Περιγραφή", "Ισχύς (kVA)", "Ρεύμα Ζεύξης (Α)", "Συχνότητα Ζεύξης"}
        End Get
    End Property

    Friend Shared ReadOnly Property ExistingTransformerTableHeaders As String()
        Get
            Return {"Πλήθος", "Ονομαστική Ισχύς (kVA)"}
        End Get
    End Property

    ''' <summary>
    ''' Wraps one grid together with its FormData field, keeping the two in sync through
    ''' serialization.
    ''' </summary>
    Public Class ReportGrid

        Public Key As String
        Public Grid As UltraWinGrid.UltraGrid
        Public RowCount As Integer
        Public ColumnCount As Integer
        Public ColumnHeaders As String()
        Private formData As FormData

        Public Sub New(formData As FormData, key As String, grid As UltraWinGrid.UltraGrid,
                       rowCount As Integer, columnCount As Integer, Optional columnHeaders As String() = Nothing)
            Me.formData = formData
            Me.Key = key
            Me.Grid = grid
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
            Me.ColumnHeaders = columnHeaders
            ' Handlers are attached before DataSource is assigned, so they are in place when
            ' binding fires InitializeLayout.
            InitializeGrid()

            InitializeFormFields(formData, key)
            ' Single throws if the field is absent or duplicated. InitializeFormFields has just
            ' ensured it exists.
            Dim serializedTable = formData.Fields.Single(Function(f) f.Name = key).Value
            grid.DataSource = Datatables.ToDatatable(serializedTable, vbTab, vbCrLf)
        End Sub

        Private Sub InitializeGrid()
            ' The caption handler is registered before the key-specific one, and both run on the
            ' same event in that order.
            AddHandler Grid.InitializeLayout, AddressOf InitializeLayout
            Dim layoutInitializer = GetLayoutInitializer(Key)
            AddHandler Grid.InitializeLayout, layoutInitializer

            AddHandler Grid.AfterCellUpdate, AddressOf AfterCellUpdate
        End Sub

        Private Function GetLayoutInitializer(key As String) As UltraWinGrid.InitializeLayoutEventHandler
            Dim result = New Dictionary(Of String, UltraWinGrid.InitializeLayoutEventHandler)
            result.Add("ΣΤΟΙΧΕΙΑ ΥΦΙΣΤΑΜΕΝΩΝ ΜΕΤΑΣΧΗΜΑΤΙΣΤΩΝ", AddressOf InitializeExistingTransformersTable)
            result.Add("ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝΣ", AddressOf InitializeEquipmentSummaryTable)
            result.Add("ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΝΕΩΝ ΜΕΤΑΣΧΗΜΑΤΙΣΤΩΝ", AddressOf InitializeNewTransformersTable)

            ' The dictionary indexer throws KeyNotFoundException for any key other than these
            ' three.
            Return result(key)
        End Function

        Private Sub InitializeEquipmentSummaryTable(l As Object, d As UltraWinGrid.InitializeLayoutEventArgs)
            d.Layout.Bands(0).Columns.Cast(Of UltraWinGrid.UltraGridColumn)().ToList().
                            ForEach(Sub(c As UltraWinGrid.UltraGridColumn)
                                        c.CellAppearance.ForeColor = Drawing.Color.Red
                                    End Sub)
            ' Column 0 holds the fixed row names, so it is read-only and blue while the other
            ' columns stay red.
            d.Layout.Bands(0).Columns(0).CellActivation = UltraWinGrid.Activation.NoEdit
            d.Layout.Bands(0).Columns(0).CellAppearance.ForeColor = Drawing.Color.Blue
        End Sub

        Private Sub InitializeNewTransformersTable(l As Object, d As UltraWinGrid.InitializeLayoutEventArgs)

            d.Layout.Bands(0).Columns(0).CellActivation = UltraWinGrid.Activation.NoEdit
            d.Layout.Bands(0).Columns.Cast(Of UltraWinGrid.UltraGridColumn)().ToList().
                            ForEach(Sub(c As UltraWinGrid.UltraGridColumn)
                                        c.CellAppearance.ForeColor = Drawing.Color.Red
                                    End Sub)
            d.Layout.Bands(0).Columns(0).CellAppearance.ForeColor = Drawing.Color.Blue
        End Sub

        Private Sub InitializeExistingTransformersTable(l As Object, d As UltraWinGrid.InitializeLayoutEventArgs)
            d.Layout.Bands(0).Columns.Cast(Of UltraWinGrid.UltraGridColumn)().ToList().
                            ForEach(Sub(c As UltraWinGrid.UltraGridColumn)
                                        c.CellAppearance.ForeColor = Drawing.Color.Red
                                    End Sub)
        End Sub


        Private Sub InitializeLayout(sender As Object, e As UltraWinGrid.InitializeLayoutEventArgs)
            ' When headers are given, there must be at least as many as columns or indexing fails.
            ' For example, the new-transformers grid has 5 columns and 5 headers.
            If ColumnHeaders Is Nothing Then Return
            For i As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
                e.Layout.Bands(0).Columns(i).Header.Caption = ColumnHeaders(i)
            Next
            e.Layout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        End Sub

        Public Event DataChanged(command As Command)

        Private Sub AfterCellUpdate(sender As Object, e As UltraWinGrid.CellEventArgs)
            Dim field = formData.Fields.Single(Function(f) f.Name = Key)
            ' The whole table is re-serialized on every edit, not just the changed cell.
            Dim serializedTable As String = Datatables.Serialize(CType(Grid.DataSource, DataTable), vbTab, vbCrLf)
            Dim undoCommand As New Command
            ' The change targets the field's Value property and carries the new serialized text.
            undoCommand.Changes.Add(New UndoableChange(field, "Value", serializedTable, Nothing, ""))
            RaiseEvent DataChanged(undoCommand)
        End Sub

        Private Sub InitializeFormFields(formData As FormData, key As String)
            ' A field that already exists keeps its saved contents. SingleOrDefault still throws
            ' if the name appears more than once.
            Dim field = formData.Fields.SingleOrDefault(Function(f) f.Name = key)
            If field Is Nothing Then
                Dim initialValue = InitializeTableContents(key, RowCount, ColumnCount)
                field = New FormData.Field(key, initialValue)
                formData.Fields.Add(field)
            End If
        End Sub

        Private Function InitializeTableContents(key As String, rowCount As Integer, columnCount As Integer) As String
            If key = "ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΝΕΩΝ ΜΕΤΑΣΧΗΜΑΤΙΣΤΩΝ" Then
                ' For example, the row name "Α/Α" becomes that name followed by four tabs, giving
                ' five cells. On Windows, NewLine equals the vbCrLf used when parsing.
                Return String.Join(NewLine, NewTransformersTableRowNames.Select(Function(t) String.Join(vbTab, t, "", "", "", "")))
            ElseIf key = "ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝΣ" Then
                Return String.Join(NewLine, EquipmentSummaryTableRowNames.Select(Function(t) String.Join(vbTab, t, "", "", "", "")))
            Else
                Return InitializeTableContents(rowCount, columnCount)
            End If
        End Function

        Private Function InitializeTableContents(rowCount As Integer, columnCount As Integer) As String
            ' Each row has columnCount - 1 tabs, so it parses into columnCount empty cells. With
            ' rowCount 3 and columnCount 2, the result is three single-tab lines, and a rowCount
            ' of 0 gives an empty string.
            Dim result = Enumerable.Range(1, rowCount).Select(Function(r) New String(ControlChars.Tab, columnCount - 1))
            Return String.Join(NewLine, result)
        End Function

    End Class

    ''' <summary>
    ''' Raised with each command coming from any of the ReportGrids.
    ''' </summary>
    Public Event DataChanged(command As Command)

End Class
End Namespace
