Namespace Data

    ''' <summary>
    ''' A DataTable whose columns carry units. A column's unit in the database (the file) is the
    ''' "Unit" entry of its ExtendedProperties, as Datatables.AddColumn writes it. The values can be
    ''' shown in other units of the same category: the wrapper remembers, for each unit column, the
    ''' unit the values are in now and the unit the user chose, and converts between them and the
    ''' database unit.
    ''' </summary>
    Public Class DataTableU

        Private ReadOnly _Table As DataTable
        ''' <summary>
        ''' Column name to the unit its values are in at present.
        ''' </summary>
        Private ReadOnly _PresentUnits As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' Column name to the unit the user chose for it (the one AllColumnsToCurrentUnit restores).
        ''' </summary>
        Private ReadOnly _CurrentUnits As New Dictionary(Of String, Integer)

        ''' <summary>
        ''' Wraps the table, whose values are taken to be in the database units.
        ''' </summary>
        Public Sub New(table As DataTable)
            _Table = table
            For Each col As DataColumn In table.Columns
                Dim u As Integer = DBUnit(col)
                If u > 0 Then
                    _PresentUnits(col.ColumnName) = u
                    _CurrentUnits(col.ColumnName) = u
                End If
            Next
        End Sub

        Public ReadOnly Property DataTable As DataTable
            Get
                Return _Table
            End Get
        End Property

        ''' <summary>
        ''' The unit a column's values are in now, or -1 for a column without a unit.
        ''' </summary>
        Public Function ColumnUnit(columnName As String) As Integer
            If _PresentUnits.ContainsKey(columnName) Then Return _PresentUnits(columnName)
            Return -1
        End Function

        ''' <summary>
        ''' Converts every unit column to the unit that rowUnits (a row as Units.ToDataRow builds it)
        ''' holds for the column's category; that unit becomes the column's current unit. Columns of
        ''' a category the row has no unit for stay as they are.
        ''' </summary>
        Public Sub ConvertAllUnits(rowUnits As DataRow)
            Dim byCategory As New Dictionary(Of Integer, Integer)
            For Each col As DataColumn In rowUnits.Table.Columns
                If rowUnits.IsNull(col) Then Continue For
                Dim u As Integer
                If Not Integer.TryParse(rowUnits(col).ToString, u) Then Continue For
                Dim cat As Integer = Units.UnitConverter.GetUnitCategory(u)
                If cat > 0 AndAlso u <> cat AndAlso Not byCategory.ContainsKey(cat) Then byCategory.Add(cat, u)
            Next
            For Each name As String In _PresentUnits.Keys.ToList
                Dim cat As Integer = Units.UnitConverter.GetUnitCategory(_PresentUnits(name))
                If byCategory.ContainsKey(cat) Then
                    _CurrentUnits(name) = byCategory(cat)
                    ConvertColumn(name, byCategory(cat))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Converts the columns of ToUnit's category to ToUnit, which becomes their current unit.
        ''' </summary>
        Public Sub ConvertColumns(ToUnit As Int32)
            Dim cat As Integer = Units.UnitConverter.GetUnitCategory(ToUnit)
            If cat = -1 Then Return
            For Each name As String In _PresentUnits.Keys.ToList
                If Units.UnitConverter.GetUnitCategory(_PresentUnits(name)) = cat Then
                    _CurrentUnits(name) = ToUnit
                    ConvertColumn(name, ToUnit)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Brings every unit column back to its database unit (before writing the file); the chosen
        ''' units are kept for AllColumnsToCurrentUnit.
        ''' </summary>
        Public Sub AllColumnsToDBUnit()
            For Each name As String In _PresentUnits.Keys.ToList
                ConvertColumn(name, DBUnit(_Table.Columns(name)))
            Next
        End Sub

        ''' <summary>
        ''' Brings every unit column to the unit last chosen for it.
        ''' </summary>
        Public Sub AllColumnsToCurrentUnit()
            For Each name As String In _PresentUnits.Keys.ToList
                ConvertColumn(name, _CurrentUnits(name))
            Next
        End Sub

        ''' <summary>
        ''' Column name to the description of the unit its values are in now (e.g. "m²", or "[m²]"
        ''' with inBrackets), for the columns that have a unit.
        ''' </summary>
        Public Function GetColumnUnitDescriptions(inBrackets As Boolean) As Dictionary(Of String, String)
            Dim res As New Dictionary(Of String, String)
            For Each kv As KeyValuePair(Of String, Integer) In _PresentUnits
                res.Add(kv.Key, Units.GetUnitDescription(kv.Value, inBrackets))
            Next
            Return res
        End Function

        Private Shared Function DBUnit(col As DataColumn) As Integer
            If col Is Nothing OrElse Not col.ExtendedProperties.ContainsKey("Unit") Then Return -1
            Dim u As Integer
            If Integer.TryParse(col.ExtendedProperties("Unit").ToString, u) Then Return u
            Return -1
        End Function

        ''' <summary>
        ''' Converts the numeric values of one column from its present unit to toUnit. Rows that had
        ''' no changes keep that state, so a conversion alone does not mark the table changed.
        ''' </summary>
        Private Sub ConvertColumn(name As String, toUnit As Integer)
            Dim fromUnit As Integer = _PresentUnits(name)
            If fromUnit = toUnit OrElse toUnit <= 0 Then Return
            Dim col As DataColumn = _Table.Columns(name)
            If col Is Nothing Then Return
            If IsNumeric(col.DataType) AndAlso col.Expression = "" Then
                Dim wasReadOnly As Boolean = col.ReadOnly
                col.ReadOnly = False
                For Each row As DataRow In _Table.Rows
                    If row.RowState = DataRowState.Deleted OrElse row.IsNull(col) Then Continue For
                    Dim unchanged As Boolean = row.RowState = DataRowState.Unchanged
                    Dim v As Double = Convert.ToDouble(row(col))
                    row(col) = Convert.ChangeType(Units.Convert(v, fromUnit, toUnit), col.DataType)
                    If unchanged Then row.AcceptChanges()
                Next
                col.ReadOnly = wasReadOnly
            End If
            _PresentUnits(name) = toUnit
        End Sub

        Private Shared Function IsNumeric(t As Type) As Boolean
            Return t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal) OrElse
                   t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Short)
        End Function

    End Class

End Namespace
