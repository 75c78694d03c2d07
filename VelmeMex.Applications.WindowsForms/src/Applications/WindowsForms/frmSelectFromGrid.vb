' A modal picker that shows either a DataTable or an IList in a read-only grid and lets the user
' choose one cell value. Both constructors store their arguments and call InitateGrid, which hands
' the grid to an XGrid wrapper in view mode, localizes it with the translation dictionary, and
' sets single-cell selection and column widths. Only columns named in SelectableColumns, compared
' without case, count as a choice. Activating such a cell enables OK, and double-clicking one
' closes the form with OK. SelectedValue then returns that cell's value, and SelectedRowObject
' returns the bound object of the active row.
Imports System.ComponentModel
Imports VelmeMex.WindowsForms.Infragistics
Imports System.Data
Imports VelmeMex.Localization
Imports VelmeMex.Languages
Imports VelmeMex.WindowsForms

Namespace Applications.WindowsForms
Public Class frmSelectFromGrid
    Private SelectableColumns() As String
    Private VisibleColumns() As String
    Private Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private Table As DataTable
    Private Data As IList
    Private WithEvents xGrid As VelmeMex.WindowsForms.XGrid

    Private columnWidths() As Integer


    ''' <summary>
    ''' Returns Nothing unless the active element is a data cell in a selectable column, so a header
    ''' or a non-selectable cell never yields a value.
    ''' </summary>
    Public ReadOnly Property SelectedValue() As Object
        Get
            If (Not DBGridSelect.ActiveCell Is Nothing) AndAlso DBGridSelect.ActiveCell.IsDataCell AndAlso IsColumnSelectable(DBGridSelect.ActiveCell.Column.Key) Then
                Return DBGridSelect.ActiveCell.Value
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedRowObject() As Object
        Get
            ' Returns the source object bound to the active row, for whichever data source the
            ' grid received.
            Return DBGridSelect.ActiveRow.ListObject
        End Get
    End Property

    Public Sub New(ByVal Title As String, ByVal Table As DataTable, ByVal VisibleColumns() As String,
                             ByVal SelectableColumns() As String, ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)),
                             Optional ByVal sIcon As String = "",
                             Optional ByVal columnWidths() As Integer = Nothing)
        InitializeComponent()

        Text = Title
        Me.columnWidths = columnWidths
        Me.VisibleColumns = VisibleColumns
        Me.SelectableColumns = SelectableColumns
        Me.Translations = Translations
        Me.Table = Table
        Icon = VelmeMex.Imaging.Utils.GetIcon(sIcon, -1)


        InitateGrid()

        ' OK stays disabled until AfterCellActivate lands on a selectable column.
        btnOK.Enabled = False
    End Sub

    ''' <summary>
    ''' IList overload: Table stays Nothing here, so InitateGrid binds Data instead.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal data As IList, ByVal VisibleColumns() As String,
                             ByVal SelectableColumns() As String, ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)),
                             Optional ByVal sIcon As String = "",
                             Optional ByVal columnWidths() As Integer = Nothing)
        InitializeComponent()

        Text = Title
        Me.columnWidths = columnWidths
        Me.VisibleColumns = VisibleColumns
        Me.SelectableColumns = SelectableColumns
        Me.Translations = Translations
        Me.Data = data
        Icon = VelmeMex.Imaging.Utils.GetIcon(sIcon, -1)


        InitateGrid()

        btnOK.Enabled = False
    End Sub

    Private Sub InitateGrid()

        xGrid = New VelmeMex.WindowsForms.XGrid(DBGridSelect, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.View,
                                                           Application.Current.Language,
                                                           Translations,
                                                           Me.Name, VisibleColumns, 1)

        ' Each constructor sets only one of Table and Data, so this binds whichever one was given.
        xGrid.Datasource = IIf(Table IsNot Nothing, Table, Data)
        xGrid.Localize(Application.Current.Language, True)
        ' These layout settings run after binding, so band 0 already has the columns that the loop
        ' and the width assignment address.
        With DBGridSelect.DisplayLayout
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
            .Override.ActiveCellAppearance.BorderColor = Color.Black
            .Override.ActiveCellAppearance.ForeColor = Color.Black
            .Override.ActiveCellAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[True]

            .Bands(0).ColHeaderLines = 2
            .Bands(0).Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Bands(0).Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            ' Single-cell selection matches the single value the dialog returns.
            .Bands(0).Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single
            .Bands(0).Override.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            Dim enum1 As Infragistics.Win.UltraWinGrid.ColumnEnumerator = .Bands(0).Columns.GetEnumerator
            Do While enum1.MoveNext
                Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn = CType(enum1.Current, Infragistics.Win.UltraWinGrid.UltraGridColumn)
                col.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            Loop
            ' Without widths, columns auto-size to their content. Otherwise widths pair with
            ' VisibleColumns by index, so columnWidths must not be longer than VisibleColumns. For
            ' example, {"Code","Name"} with {60,200} makes Code 60 wide and Name 200 wide.
            If columnWidths Is Nothing Then
                .PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
            Else
                For i As Integer = 0 To columnWidths.Length - 1
                    .Bands(0).Columns(VisibleColumns(i)).Width = columnWidths(i)
                Next
            End If


        End With

    End Sub
    ''' <summary>
    ''' Invariant-culture, case-insensitive linear search, so "CustomerID" matches "customerid". An
    ''' empty array makes every column non-selectable.
    ''' </summary>
    Private Function IsColumnSelectable(ByVal column As String) As Boolean
        For Each it As String In SelectableColumns
            If it.ToLowerInvariant = column.ToLowerInvariant Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub DBGridSelect_AfterCellActivate(sender As Object, e As EventArgs) Handles DBGridSelect.AfterCellActivate
        ' This is re-evaluated on every activation, so moving to a non-selectable column disables
        ' OK again.
        btnOK.Enabled = IsColumnSelectable(DBGridSelect.ActiveCell.Column.Key)
    End Sub

    Private Sub DBGridSelect_DoubleClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles DBGridSelect.DoubleClickCell
        If IsColumnSelectable(e.Cell.Column.Key) Then
            ' On a modally shown form, setting DialogResult closes it. Double-clicks on
            ' non-selectable columns are ignored.
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
End Namespace
