Imports System.Data
Imports VelmeMex.Architectural.Elements

Namespace Global.VelmeMex.TOTEE.UI
''' <summary>
''' Dialog showing the U-values of openings of TOTEE table 3.12 (library table
''' LibUValueOpenings_TOTEE_Table_3_12): one row per frame, with its frame factor F_f, and one
''' column per glazing. Choosing a cell (double click, or OK on the selected cell) closes with OK
''' and sets SelectedValue: the cell's U, the row's F_f and a description of frame and glazing.
''' </summary>
Public Class frmSelectUValueFromTOTEE_Table3_12
    Inherits Form

    ''' <summary>
    ''' The value picked from the table.
    ''' </summary>
    Public Structure TOTEESelectedValue
        Public nUValue As Single
        Public nFf As Single
        Public sDescription As String
    End Structure

    Private Shared ReadOnly GlazingColumns As String() = {"col1", "col2", "col3", "col4", "col5"}
    Private ReadOnly _Language As String
    Private ReadOnly _Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .SelectionMode = DataGridViewSelectionMode.CellSelect, .MultiSelect = False, .RowHeadersVisible = False, .Name = "TableGrid",
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    Private ReadOnly _OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Name = "OKButton"}
    Private ReadOnly _Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CancelButton"}
    Private _SelectedValue As TOTEESelectedValue

    ''' <summary>
    ''' Shows the rows of the opening's kind (the table's CategoryID is the opening type's SubType
    ''' number); all rows when the table has none of that kind.
    ''' </summary>
    Public Sub New(openingType As OpeningType.SubType, language As String)
        _Language = If(language, "")
        Text = If(IsGreek, "ΤΟΤΕΕ Πίνακας 3.12 - Συντελεστές U κουφωμάτων", "TOTEE table 3.12 - U-values of openings")
        Size = New Size(980, 480)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_OK)
        buttons.Controls.Add(_Cancel)
        Controls.Add(_Grid)
        Controls.Add(buttons)
        AcceptButton = _OK
        CancelButton = _Cancel

        Dim table As DataTable = Libraries.UValues.UValues.Table("LibUValueOpenings_TOTEE_Table_3_12").DataTable
        Dim rows = table.Select($"CategoryID = {CInt(openingType)}", "ID ASC")
        If rows.Length = 0 Then rows = table.Select("", "ID ASC")

        _Grid.Columns.Add("Frame", If(IsGreek, "Πλαίσιο", "Frame"))
        _Grid.Columns.Add("F_f", "F_f")
        For Each c In GlazingColumns
            _Grid.Columns.Add(c, If(table.Columns.Contains(c), table.Columns(c).Caption, c))
        Next
        For Each row In rows
            Dim cells As New List(Of Object) From {FrameName(row), Number(row, "F_f")}
            cells.AddRange(GlazingColumns.Select(Function(c) CObj(Number(row, c))))
            Dim i = _Grid.Rows.Add(cells.ToArray())
            _Grid.Rows(i).Tag = row
        Next
        AddHandler _Grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
        AddHandler _OK.Click, AddressOf OK_Click
    End Sub

    Private ReadOnly Property IsGreek As Boolean
        Get
            Return _Language.StartsWith("el", StringComparison.OrdinalIgnoreCase) OrElse _Language.StartsWith("gr", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>
    ''' The value chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedValue As TOTEESelectedValue
        Get
            Return _SelectedValue
        End Get
    End Property

    Private Function FrameName(row As DataRow) As String
        Dim english = If(IsDBNull(row("Frame_Name_English")), "", CStr(row("Frame_Name_English")))
        Dim greek = If(IsDBNull(row("Frame_Name")), "", CStr(row("Frame_Name")))
        Return If(IsGreek OrElse english = "", greek, english)
    End Function

    Private Shared Function Number(row As DataRow, column As String) As Single
        If Not row.Table.Columns.Contains(column) OrElse IsDBNull(row(column)) Then Return 0
        Return CSng(row(column))
    End Function

    ''' <summary>
    ''' Takes the cell when it is a glazing cell of a frame row.
    ''' </summary>
    Private Function TryTake(rowIndex As Integer, columnIndex As Integer) As Boolean
        If rowIndex < 0 OrElse columnIndex < 2 Then Return False
        Dim row = TryCast(_Grid.Rows(rowIndex).Tag, DataRow)
        If row Is Nothing Then Return False
        Dim column = GlazingColumns(columnIndex - 2)
        _SelectedValue = New TOTEESelectedValue With {
            .nUValue = Number(row, column),
            .nFf = Number(row, "F_f"),
            .sDescription = $"{FrameName(row)}, {_Grid.Columns(columnIndex).HeaderText}"}
        Return True
    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs)
        Dim cell = _Grid.CurrentCell
        If cell Is Nothing OrElse Not TryTake(cell.RowIndex, cell.ColumnIndex) Then DialogResult = DialogResult.None
    End Sub

    Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If Not TryTake(e.RowIndex, e.ColumnIndex) Then Return
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
