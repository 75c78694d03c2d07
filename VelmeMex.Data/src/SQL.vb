' Builds SQL text (INSERT, UPDATE, DELETE, CREATE TABLE and filters) by writing DataRow, DataTable
' and plain values straight into the statement as literals instead of parameters. Every value
' passes through SQLStringValue, which picks the literal form from a .NET type, and Concat joins
' the pieces. GetTablesChanges pairs each table of a new DataSet with its old table and key
' fields, and GetTableChanges compares rows by key to produce one multi-row INSERT, one OR-joined
' DELETE and one UPDATE per changed row. Strings are escaped with backslashes, dates are written
' as quoted 'yyyy-MM-dd HH:mm:ss', and some statements use MySQL forms such as LIMIT and backtick
' quoting.
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Text

Public Class SQL
    ''' <summary>
    ''' Walks the row's columns in table order and skips any whose name is in FieldsToExclude, using
    ''' the exact, case-sensitive List.Contains match. Each remaining value becomes a literal
    ''' through the column's declared type, so a row (1, "O'Neil") gives 1,'O\'Neil'.
    ''' </summary>
    Public Shared Function CommaSeparatedValues(dr As DataRow, Optional ByVal FieldsToExclude As List(Of String) = Nothing) As String
        Dim lValues As New List(Of String)
        For Each col As DataColumn In dr.Table.Columns
            ' An excluded column adds nothing, so the output then has fewer values than the table
            ' has columns.
            If FieldsToExclude IsNot Nothing AndAlso FieldsToExclude.Contains(col.ColumnName) Then

            Else
                Dim lvaluestring As String = SQLStringValue(dr(col.ColumnName), col.DataType)
                lValues.Add(lvaluestring)

            End If
        Next
        Dim rValue As String = Concat(lValues, ",")
        Return rValue

    End Function
    ''' <summary>
    ''' Pairs a table name with its key column names. GetTablesChanges matches TableName ignoring
    ''' case to choose the key fields for each table.
    ''' </summary>
    Public Structure PrimaryKey
        Public TableName As String
        Public PrimartKeyFields() As String
        Public Sub New(sTableName As String, ParamArray pPrimaryKeyFields As String())
            Me.TableName = sTableName
            Me.PrimartKeyFields = pPrimaryKeyFields
        End Sub
    End Structure
    ''' <summary>
    ''' Works like CommaSeparatedValues but follows the order of SpecificFields instead of table
    ''' order. A name that isn't in the table makes Columns(sField) return Nothing, and reading
    ''' col.ColumnName then throws.
    ''' </summary>
    Public Shared Function CommaSeparatedValuesS(dr As DataRow, SpecificFields As List(Of String)) As String
        Dim lValues As New List(Of String)
        For Each sField As String In SpecificFields
            Dim col As DataColumn = dr.Table.Columns(sField)
            Dim lvaluestring As String = SQLStringValue(dr(col.ColumnName), col.DataType)
            lValues.Add(lvaluestring)
        Next
        Dim rValue As String = Concat(lValues, ",")
        Return rValue
    End Function
    ''' <summary>
    ''' Types each value by its runtime type, since there is no column, and joins the results with a
    ''' comma and a space. Nothing becomes '' (an empty string literal), while DBNull becomes NULL.
    ''' </summary>
    Public Shared Function GetValues(ParamArray FieldValues() As Object) As String
        Dim lValues As New List(Of String)
        For Each o As Object In FieldValues
            Dim lValueString As String = SQLStringValue(o)
            lValues.Add(lValueString)
        Next
        Return Concat(lValues, ", ")
    End Function
    ''' <summary>
    ''' Nothing has no type to inspect, so it is written as the empty string literal '' rather than
    ''' NULL.
    ''' </summary>
    Public Shared Function SQLStringValue(v As Object) As String
        If v Is Nothing Then Return "''"
        Return SQLStringValue(v, v.GetType)
    End Function
    ''' <summary>
    ''' The declared type, not the value's runtime type, chooses the literal form. Strings are
    ''' quoted and escaped, Guid is quoted without escaping, and dates become quoted MySQLDate text.
    ''' Double, Single and Decimal use the invariant culture, so 1.5 stays 1.5 under a comma-decimal
    ''' locale.
    ''' </summary>
    Public Shared Function SQLStringValue(value As Object, datatype As Type) As String
        Dim rValue As String = ""
        ' DBNull is checked before any type case, so a null value gives NULL whatever the column
        ' type.
        If TypeOf (value) Is DBNull Then Return "NULL"
        Select Case True
            Case datatype Is GetType(String)
                rValue = "'" & ReplaceBadCharacters(value.ToString) & "'"
            Case datatype Is GetType(Integer)
                rValue = value.ToString
            Case datatype Is GetType(Date) Or datatype Is GetType(DateTime)
                If TypeOf (value) Is DBNull Then Return "NULL"
                rValue = MySQLDate(CDate(value))
            Case datatype Is GetType(Double)
                rValue = CDbl(value).ToString(CultureInfo.InvariantCulture)
            Case datatype Is GetType(Single)
                rValue = CSng(value).ToString(CultureInfo.InvariantCulture)
            Case datatype Is GetType(Decimal)
                rValue = CDec(value).ToString(CultureInfo.InvariantCulture)
            Case datatype Is GetType(Guid)
                rValue = "'" & value.ToString & "'"
        End Select
        ' Reached for every type not matched above, such as Long, Short, Byte or Boolean. The text
        ' is then unquoted, so a Long 42 gives 42 and a Boolean gives True or False.
        If rValue = "" Then
            rValue = value.ToString
        End If
        Return rValue
    End Function

    ''' <summary>
    ''' Builds a custom format string from the delimiters and always formats with the invariant
    ''' culture, so neither the calendar nor the digits follow the user's locale. With the defaults
    ''' the result is 'yyyy-MM-dd HH:mm:ss' in 24-hour time and single quotes. WithTime False keeps
    ''' only the date part.
    ''' </summary>
    Public Shared Function MySQLDate(d As Date, Optional ByVal WithQuotes As Boolean = True, Optional ByVal TimeDelimeter As String = ":", Optional ByVal DateDelimeter As String = "-", Optional ByVal WithTime As Boolean = True) As String
        Dim sFormat As String = "yyyy" & DateDelimeter & "MM" & DateDelimeter & "dd"
        If WithTime Then
            sFormat += " HH" & TimeDelimeter & "mm" & TimeDelimeter & "ss"
        End If
        Dim sRet As String = d.ToString(sFormat, CultureInfo.InvariantCulture)
        If WithQuotes Then
            sRet = "'" + sRet + "'"
        End If

        Return sRet
    End Function
    Public Shared Function GetInsertStatement(dr As DataRow, Optional ByVal FieldsToExclude As List(Of String) = Nothing) As String
        ' Has no column list: it writes the table name and the row's values in column order. The
        ' target table must therefore have the same columns in the same order, less any excluded
        ' fields.
        Dim sSQL = "INSERT INTO " & dr.Table.TableName & " VALUES " & SQL.GetValues(dr, FieldsToExclude)
        Return sSQL
    End Function
    ''' <summary>
    ''' Treats every value as text. An empty string becomes '', and a single leading and trailing
    ''' quote is stripped before escaping so already-quoted input isn't quoted twice: 'it's' becomes
    ''' it's and then 'it\'s'. Numbers end up quoted too, so 5 becomes '5'. A call whose arguments
    ''' are all strings binds to this overload rather than the Object one below.
    ''' </summary>
    Public Shared Function GetInsertStatement(TableName As String, ParamArray Values() As String) As String
        Dim lvalues As List(Of String) = New List(Of String)
        For Each sv As String In Values
            If sv = "" Then
                lvalues.Add("''")
            Else
                If sv.StartsWith("'") Then sv = sv.Substring(1)
                If sv.EndsWith("'") Then sv = sv.Substring(0, sv.Length - 1)
                lvalues.Add("'" & ReplaceBadCharacters(sv) & "'")
            End If
        Next
        Dim rValue As String = "INSERT INTO " & TableName & " VALUES (" & Concat(lvalues, ",") & ")"
        Return rValue
    End Function
    ''' <summary>
    ''' Types each value by its runtime type through SQLStringValue(Object), so Nothing gives '' and
    ''' DBNull gives NULL.
    ''' </summary>
    Public Shared Function GetInsertStatement(TableName As String, ParamArray Values() As Object) As String
        Dim lvalues As List(Of String) = New List(Of String)
        For Each sv As Object In Values
            lvalues.Add(SQLStringValue(sv))
        Next
        Dim rValue As String = "INSERT INTO " & TableName & " VALUES (" & Concat(lvalues, ",") & ")"
        Return rValue
    End Function
    ''' <summary>
    ''' Wraps the row's values in parentheses. GetTableChanges and the table-insert helpers join
    ''' these tuples into multi-row VALUES lists.
    ''' </summary>
    Public Shared Function GetValues(dr As DataRow, Optional ByVal FieldsToExclude As List(Of String) = Nothing) As String
        Dim sSQL = " ( " & SQL.CommaSeparatedValues(dr, FieldsToExclude) & " )"
        Return sSQL
    End Function

    ''' <summary>
    ''' Compares every non-key column of the two rows by ToString text, so values with the same text
    ''' count as unchanged, and so do DBNull and an empty string. Returns an empty string when
    ''' nothing differs, which lets GetTableChanges drop the row. Key columns stay out of SET and
    ''' form the WHERE clause from the new row through GetRowIDFilterString.
    ''' </summary>
    Public Shared Function GetRowUpdateStatement(drOld As DataRow, drNew As DataRow, IDFields() As String) As String
        Dim lPK As List(Of String) = ArrayToList(IDFields)
        Dim lChangedColumns As New List(Of DataColumn)
        For Each cln As DataColumn In drNew.Table.Columns
            If lPK.Contains(cln.ColumnName) Then Continue For
            Dim OldValue As String = drOld(cln.ColumnName).ToString
            Dim NewValue As String = drNew(cln.ColumnName).ToString
            If OldValue = NewValue Then Continue For
            lChangedColumns.Add(cln)
        Next
        If lChangedColumns.Count = 0 Then Return ""
        Dim lSetValueStrings As New List(Of String)
        For Each cln As DataColumn In lChangedColumns
            ' Each value starts as ToString text and is re-formatted only for String, Date and
            ' floating types. A DBNull new value therefore arrives as empty text, so a String
            ' column gets '' here rather than NULL.
            Dim NewValue As String = drNew(cln).ToString
            If cln.DataType Is GetType(String) Then
                NewValue = "'" & ReplaceBadCharacters(NewValue) & "'"
            End If
            If cln.DataType Is GetType(Date) Then
                NewValue = MySQLDate(CDate(NewValue))
            End If
            ' Floating and decimal columns go back to the original value instead of its text, so
            ' the decimal separator is always a point and DBNull becomes NULL.
            If cln.DataType Is GetType(Double) Or cln.DataType Is GetType(Single) Or cln.DataType Is GetType(Decimal) Then
                NewValue = SQLStringValue(drNew(cln), cln.DataType)
            End If
            lSetValueStrings.Add(cln.ColumnName & "=" & NewValue)
        Next
        Dim sSetValueStrings As String = Concat(lSetValueStrings, ",")
        Dim sIDString As String = GetRowIDFilterString(drNew, IDFields)
        Dim sSQL As String = "UPDATE " & drNew.Table.TableName & " SET " & sSetValueStrings & " WHERE " & sIDString
        Return sSQL
    End Function
    ''' <summary>
    ''' Puts every column except one named id (in any case) into SET, changed or not. The ID value
    ''' is written bare after WHERE ID=, which suits a numeric key: ID 7 gives WHERE ID=7.
    ''' </summary>
    Public Shared Function GetRowUpdateStatement(dr As DataRow) As String
        Dim lColumnsAndValues As New List(Of String)
        For Each col As DataColumn In dr.Table.Columns
            If col.ColumnName.ToLowerInvariant = "id" Then Continue For
            lColumnsAndValues.Add(col.ColumnName & "=" & SQLStringValue(dr(col.ColumnName), col.DataType))
        Next
        Dim sSQL As String = "UPDATE " & dr.Table.TableName & " SET " & Concat(lColumnsAndValues, ", ") & " WHERE ID=" & dr("ID").ToString
        Return sSQL
    End Function
    ''' <summary>
    ''' NewValue is a String, so it is always quoted and escaped, and Nothing gives ''. Filter is
    ''' appended as given. WHERE is added unless the filter already starts with it, ignoring case
    ''' and leading spaces, so an empty filter leaves a bare trailing WHERE.
    ''' </summary>
    Public Shared Function GetUpdateStatement(TableName As String, FieldName As String, NewValue As String, Filter As String) As String
        Dim sSQL As String = "UPDATE " & TableName & " SET " & FieldName & " =" & SQLStringValue(NewValue) & " "
        If Not Filter.TrimStart.ToLowerInvariant.StartsWith("where") Then
            sSQL &= " WHERE "
        End If
        sSQL &= Filter
        Return sSQL
    End Function
    ''' <summary>
    ''' Each value is typed by its runtime type. The SET pairs follow the dictionary's enumeration
    ''' order, and the filter follows the same WHERE rule as the single-field overload.
    ''' </summary>
    Public Shared Function GetUpdateStatement(TableName As String, Fields As Dictionary(Of String, Object), Filter As String) As String
        Dim rValue As String = "UPDATE " & TableName & " SET "
        Dim lFields As New List(Of String)
        For Each kvp As KeyValuePair(Of String, Object) In Fields
            lFields.Add(kvp.Key & "=" & SQL.SQLStringValue(kvp.Value))
        Next
        rValue &= String.Join(",", lFields)
        If Not Filter.TrimStart.ToLowerInvariant.StartsWith("where") Then
            rValue &= " WHERE "
        End If
        rValue &= Filter
        Return rValue
    End Function
    ''' <summary>
    ''' Has no column list, so the list order must match the table's column order.
    ''' </summary>
    Public Shared Function GetInsertStatement(TableName As String, OrderedFieldValues As List(Of Object)) As String
        Dim rValue As String = "INSERT INTO " & TableName
        Dim lValueStrings As New List(Of String)
        For Each o As Object In OrderedFieldValues
            lValueStrings.Add(SQLStringValue(o))
        Next
        rValue &= " VALUES ( " & String.Join(",", lValueStrings) & ")"
        Return rValue
    End Function
    ''' <summary>
    ''' Names and values are taken from the same enumeration of the dictionary, which keeps the
    ''' column list and the VALUES list aligned.
    ''' </summary>
    Public Shared Function GetInsertStatement(TableName As String, Fields As Dictionary(Of String, Object)) As String
        Dim rValue As String = "INSERT INTO " & TableName & " ("
        Dim lFieldNames As New List(Of String)
        Dim lValueStrings As New List(Of String)
        For Each kvp As KeyValuePair(Of String, Object) In Fields
            lFieldNames.Add(kvp.Key)
            lValueStrings.Add(SQLStringValue(kvp.Value))
        Next
        rValue &= String.Join(",", lFieldNames) & ") VALUES ( " & String.Join(",", lValueStrings) & ")"
        Return rValue
    End Function

    ''' <summary>
    ''' Matches field names ignoring case by lowering both sides. SET follows table column order,
    ''' not the order of aFieldsToUpdate, and names missing from the table are skipped. Key values
    ''' are formatted with the Type given in IDFields rather than the column type, and are joined
    ''' with AND.
    ''' </summary>
    Public Shared Function GetRowUpdateStatement(dr As DataRow, aFieldsToUpdate As List(Of String), IDFields As Dictionary(Of String, Type)) As String
        Dim lColumnsAndValues As New List(Of String)
        Dim lFieldsToUpdate As New List(Of String)
        For Each f As String In aFieldsToUpdate
            lFieldsToUpdate.Add(f.ToLowerInvariant)
        Next
        For Each col As DataColumn In dr.Table.Columns
            If lFieldsToUpdate.Contains(col.ColumnName.ToLowerInvariant) Then
                lColumnsAndValues.Add(col.ColumnName & "=" & SQLStringValue(dr(col.ColumnName), col.DataType))
            End If
        Next
        Dim sSQL As String = "UPDATE " & dr.Table.TableName & " SET " & Concat(lColumnsAndValues, ", ")
        Dim lIDStringElements As New List(Of String)
        For Each kvp As KeyValuePair(Of String, Type) In IDFields
            lIDStringElements.Add(kvp.Key & "=" & SQLStringValue(dr(kvp.Key), kvp.Value))
        Next
        Dim sIDString As String = " WHERE " & Concat(lIDStringElements, " AND ")
        sSQL &= sIDString
        Return sSQL
    End Function
    ''' <summary>
    ''' Looks up an old row with the same key values for each new row. No match gives an insert
    ''' tuple; a match gives a column-diff UPDATE. When Deletes is set, each old row with no match
    ''' in the new table gives a delete filter. For old keys 1 and 2 and new keys 2 and 3, the
    ''' result is an INSERT for 3, DELETE ... WHERE (ID=1), and an UPDATE for 2 if it changed. With
    ''' no IDFields the filter is empty, and Select("") returns every row, so each new row matches
    ''' the first old row.
    ''' </summary>
    Public Shared Function GetTableChanges(dtOldState As DataTable, dtNewState As DataTable, Deletes As Boolean, ParamArray IDFields() As String) As List(Of String)
        Dim lInserts As New List(Of String)
        Dim lDeleteFilters As New List(Of String)
        Dim lUpdates As New List(Of String)
        'INSERTS, UPDATES
        For Each drNew As DataRow In dtNewState.Rows
            Dim sFilter As String = GetRowSelectFilterString(drNew, IDFields)
            Dim drOld As DataRow = GetDataRow(dtOldState, sFilter)
            ' When dtOldState is Nothing, GetDataRow returns Nothing, so every new row becomes an
            ' insert.
            Dim bInsert As Boolean = drOld Is Nothing
            If bInsert Then
                ' Uses all columns in table order with nothing excluded. The tuples are gathered
                ' here and joined into one statement below.
                Dim sValues As String = GetValues(drNew)
                lInserts.Add(sValues)
            Else
                Dim sUpdate As String = GetRowUpdateStatement(drOld, drNew, IDFields)
                If sUpdate <> "" Then
                    lUpdates.Add(sUpdate)
                End If
            End If
        Next
        'DELETES
        If Deletes AndAlso dtOldState IsNot Nothing Then
            For Each drOld As DataRow In dtOldState.Rows
                ' The DELETE needs a SQL literal filter with backslash escaping, while the lookup
                ' needs DataTable.Select syntax with doubled quotes, so the two filters are built
                ' separately.
                Dim sFilter As String = GetRowIDFilterString(drOld, IDFields)
                Dim drNew As DataRow = GetDataRow(dtNewState, GetRowSelectFilterString(drOld, IDFields))
                If drNew Is Nothing Then
                    lDeleteFilters.Add("(" & sFilter & ")")
                End If
            Next
        End If
        'Return Results
        Dim lStatements As New List(Of String)
        If lInserts.Count > 0 Then
            ' All inserts form one statement, such as INSERT INTO t VALUES (3,'c'),(4,'d').
            Dim sInsert As String = "INSERT INTO " & dtNewState.TableName & " VALUES " & Concat(lInserts, ",")
            lStatements.Add(sInsert)
        End If
        If lDeleteFilters.Count > 0 Then
            ' All deletes are joined with OR into one statement, using the new table's name.
            Dim sDelete As String = "DELETE FROM " & dtNewState.TableName & " WHERE " & Concat(lDeleteFilters, " OR ")
            lStatements.Add(sDelete)
        End If
        lStatements.AddRange(lUpdates)
        Return lStatements
    End Function
    ''' <summary>
    ''' Builds a DataTable.Select expression, not SQL. String keys double their single quotes, as
    ''' the DataColumn expression syntax expects, instead of using ReplaceBadCharacters. Other types
    ''' and DBNull keys go through SQLStringValue.
    ''' </summary>
    Private Shared Function GetRowSelectFilterString(dr As DataRow, IDFields As String()) As String
        Dim lStringElements As New List(Of String)
        For Each f As String In IDFields
            Dim col As DataColumn = dr.Table.Columns(f)
            If col.DataType Is GetType(String) AndAlso Not TypeOf dr(f) Is DBNull Then
                lStringElements.Add(f & "='" & dr(f).ToString.Replace("'", "''") & "'")
            Else
                lStringElements.Add(f & "=" & SQLStringValue(dr(f), col.DataType))
            End If
        Next
        Return Concat(lStringElements, " AND ")
    End Function
    ''' <summary>
    ''' Returns the first matching row, or Nothing when the table is Nothing or no row matches.
    ''' Without IcludeDeleted, Select sees only current rows. With it, the state filter also admits
    ''' deleted rows.
    ''' </summary>
    Private Shared Function GetDataRow(table As DataTable, Filter As String, Optional IcludeDeleted As Boolean = False) As DataRow
        If table Is Nothing Then Return Nothing
        Dim drs() As DataRow = Nothing
        If IcludeDeleted Then
            drs = table.Select(Filter, "", DataViewRowState.Unchanged Or DataViewRowState.Added Or DataViewRowState.Deleted Or DataViewRowState.ModifiedCurrent)
        Else
            drs = table.Select(Filter)
        End If
        If drs.Length > 0 Then
            Return drs(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Walks the new DataSet's tables in order. The key fields come from the first PrimaryKey whose
    ''' TableName matches ignoring case, or an empty array when none matches. The old table is found
    ''' by name; DataTableCollection returns Nothing when it is absent, and every row of that table
    ''' then becomes an insert.
    ''' </summary>
    Public Shared Function GetTablesChanges(dsOldState As DataSet, dsNewState As DataSet, Deletes As Boolean, IDFields As List(Of PrimaryKey)) As List(Of String)
        Dim lstatements As New List(Of String)
        For Each dtNewState As DataTable In dsNewState.Tables
            Dim lIDFields As String() = {}
            For Each idf As PrimaryKey In IDFields
                If idf.TableName.ToLowerInvariant = dtNewState.TableName.ToLowerInvariant Then
                    lIDFields = idf.PrimartKeyFields
                    Exit For
                End If
            Next
            Dim dtOldState As DataTable = Nothing
            If dsOldState IsNot Nothing Then
                dtOldState = dsOldState.Tables(dtNewState.TableName)
            End If
            Dim lTableStatements As List(Of String) = GetTableChanges(dtOldState, dtNewState, Deletes, lIDFields)
            lstatements.AddRange(lTableStatements)
        Next
        Return lstatements
    End Function
    ''' <summary>
    ''' Emits one INSERT, with an explicit column list, for each group of up to
    ''' NumberOfItemsInEachGroup rows, separating tuples by a comma and two line breaks. With the
    ''' default of 100, 250 rows give three statements of 100, 100 and 50 rows. An empty table still
    ''' gives one statement with no tuples, because SplitList always returns at least one list.
    ''' </summary>
    Public Shared Function TableAsGroupedInserts(dt As DataTable, Optional ByVal NumberOfItemsInEachGroup As Integer = 100, Optional ByVal TableName As String = "") As List(Of String)
        Dim stn As String = TableName
        If stn = "" Then stn = dt.TableName
        Dim sStartString As String = "INSERT INTO " & stn & " (" & CommaSeparatedTableColumns(dt) & ") VALUES "
        Dim lallrowsvalues As New List(Of String)
        For Each dr As DataRow In dt.Rows
            lallrowsvalues.Add(GetValues(dr))
        Next
        Dim pl As List(Of List(Of String)) = SplitList(lallrowsvalues, NumberOfItemsInEachGroup)
        Dim rValue As New List(Of String)
        For Each l As List(Of String) In pl
            Dim sLine As String = sStartString & " " & Concat(l, "," & Environment.NewLine & Environment.NewLine)
            rValue.Add(sLine)
        Next
        Return rValue

    End Function
    Public Shared Function CommaSeparatedTableColumns(dt As DataTable) As String
        Dim rValue As String = Concat(TableColumns(dt), ",")
        Return rValue
    End Function
    ''' <summary>
    ''' Returns the column names in table order, as used for the explicit column list of grouped
    ''' inserts.
    ''' </summary>
    Public Shared Function TableColumns(dt As DataTable) As List(Of String)
        Dim lColumns As New List(Of String)
        For Each col As DataColumn In dt.Columns
            lColumns.Add(col.ColumnName)
        Next
        Return lColumns
    End Function
    ''' <summary>
    ''' Emits one statement per row, with no column list. A non-empty TableName replaces
    ''' dt.TableName as the target.
    ''' </summary>
    Public Shared Function TableAsInserts(dt As DataTable, Optional ByVal TableName As String = "") As List(Of String)
        Dim stn As String = TableName
        If stn = "" Then stn = dt.TableName
        Dim sStartString As String = "INSERT INTO " & stn & " VALUES "
        Dim lInserts As New List(Of String)
        For Each dr As DataRow In dt.Rows
            lInserts.Add(sStartString & " " & GetValues(dr))
        Next
        Return lInserts
    End Function
    ''' <summary>
    ''' Produces the same text as GetInsertStatement(dr) with no exclusions.
    ''' </summary>
    Public Shared Function RowAsInsert(dr As DataRow) As String
        Dim sSQL As String = "INSERT INTO " & dr.Table.TableName & " VALUES " & GetValues(dr)
        Return sSQL
    End Function
    ''' <summary>
    ''' Unlike TableAsGroupedInserts, an empty table returns an empty string. Otherwise all rows go
    ''' into a single INSERT with no column list and no size limit.
    ''' </summary>
    Public Shared Function TableAsSingleInsert(dt As DataTable) As String
        If dt.Rows.Count = 0 Then Return ""
        Dim stn As String = dt.TableName
        Dim sStartString As String = "INSERT INTO " & stn & " VALUES "
        Dim lValues As New List(Of String)
        For Each dr As DataRow In dt.Rows
            lValues.Add(GetValues(dr))
        Next
        Dim sInsert As String = sStartString & Concat(lValues, ",")
        Return sInsert
    End Function
    ''' <summary>
    ''' Builds a SQL WHERE body of column=literal pairs joined with AND, typed by the row's columns.
    ''' Keys A (Integer 5) and B (String x) give A=5 AND B='x'.
    ''' </summary>
    Public Shared Function GetRowIDFilterString(dr As DataRow, IDFields As List(Of String)) As String
        Dim lStringElements As New List(Of String)
        For Each f As String In IDFields
            lStringElements.Add(f & "=" & SQLStringValue(dr(f), dr.Table.Columns(f).DataType))
        Next
        Dim sIDString As String = Concat(lStringElements, " AND ")
        Return sIDString
    End Function
    ''' <summary>
    ''' The key comes from the DataTable's PrimaryKey, which must be set, because an empty key
    ''' leaves nothing after WHERE. Values are read from the current version, so the row must not
    ''' already be marked Deleted. LIMIT 1 and the trailing semicolon follow MySQL syntax.
    ''' </summary>
    Public Shared Function GetRowDeleteString(dr As DataRow) As String
        Dim l As New List(Of String)
        For Each col As DataColumn In dr.Table.PrimaryKey
            l.Add(col.ColumnName & "=" & SQLStringValue(dr(col.ColumnName), dr.Table.Columns(col.ColumnName).DataType))
        Next
        Dim sret As String = "DELETE FROM " & dr.Table.TableName & " WHERE " & Concat(l, " AND ") & " LIMIT 1;"
        Return sret
    End Function
    ''' <summary>
    ''' Emits one DELETE per row, in list order.
    ''' </summary>
    Public Shared Function GetRowsDeleteStrings(RowsToDelete As List(Of DataRow)) As List(Of String)
        Dim lDeletes As New List(Of String)
        For Each dr As DataRow In RowsToDelete
            lDeletes.Add(GetRowDeleteString(dr))
        Next
        Return lDeletes
    End Function
    ''' <summary>
    ''' Converts the array to a list and delegates to the list overload.
    ''' </summary>
    Public Shared Function GetRowIDFilterString(dr As DataRow, IDFields As String()) As String
        Dim lStringElements As List(Of String) = ArrayToList(IDFields)
        Return GetRowIDFilterString(dr, lStringElements)
    End Function
    ''' <summary>
    ''' Nothing compares equal to "" in VB, so it returns an empty string. Backslashes must be
    ''' doubled before quotes are escaped; in the other order the backslash just added before a
    ''' quote would be doubled too. For example, a\b'c becomes a\\b\'c.
    ''' </summary>
    Public Shared Function ReplaceBadCharacters(v As String) As String
        If v = "" Then Return ""
        Dim rValue As String = v
        Dim BadCharactersMap As New Dictionary(Of String, String)
        BadCharactersMap.Add("\", "\\")
        BadCharactersMap.Add("'", "\'")
        For Each kvp As KeyValuePair(Of String, String) In BadCharactersMap
            rValue = Replace(rValue, kvp.Key, kvp.Value)
        Next
        Return rValue
    End Function
    ''' <summary>
    ''' Integers are written bare, so (1,2) gives FieldName IN ( 1 , 2 ). An empty list gives IN ( )
    ''' with nothing inside.
    ''' </summary>
    Public Shared Function GetInFilterString(FieldName As String, Values As List(Of Integer)) As String
        Return " " & FieldName & " IN ( " & Concat(Values, " , ") & " ) "
    End Function
    ''' <summary>
    ''' Each string is quoted and escaped through ReplaceBadCharacters before joining.
    ''' </summary>
    Public Shared Function GetInFilterString(FieldName As String, Values As List(Of String)) As String
        Dim lValues As New List(Of String)
        For Each v As String In Values
            lValues.Add("'" & ReplaceBadCharacters(v) & "'")
        Next
        Return " " & FieldName & " IN ( " & Concat(lValues, " , ") & " ) "
    End Function

    ''' <summary>
    ''' The appended space lets a query that ends with the table name still find a closing space.
    ''' The result is the text between the first " from " (matched ignoring case) and the next
    ''' space: SELECT * FROM items WHERE x=1 gives items.
    ''' </summary>
    Public Shared Function GetTableNameFromSQL(SQL As String) As String
        SQL &= " "
        If Not SQL.ToLowerInvariant.Contains(" from ") Then Return ""
        Dim sTable As String = GetBetween(SQL, " from ", " ")
        Return sTable
    End Function
    ''' <summary>
    ''' CInt rounds the ratio with banker's rounding, and the loop runs from 0 to that count
    ''' inclusive, producing MySQL LIMIT offset, count pages. For 250 records with limit 100, 2.5
    ''' rounds to 2 and gives offsets 0, 100 and 200. For 350 records, 3.5 rounds to 4 and gives
    ''' offsets 0 to 400. A Limit of 0 makes the ratio infinite or NaN, and CInt then throws.
    ''' </summary>
    Public Shared Function FragmentSelectWithLimit(SQL As String, NumberOfRecords As Integer, Limit As Integer) As List(Of String)
        Dim iFragments As Integer = CInt(NumberOfRecords / Limit)
        Dim lFragments As New List(Of String)
        For i As Integer = 0 To iFragments
            lFragments.Add(SQL & " LIMIT " & CStr(i * Limit) & ", " & CStr(Limit))
        Next
        Return lFragments
    End Function
    ''' <summary>
    ''' Takes the text between the first select and the next from, ignoring case, and splits it on
    ''' commas without trimming. SELECT a, b FROM t gives " a" and " b ".
    ''' </summary>
    Public Shared Function GetColumnNamesFromSQL(SQL As String) As String()
        If Not SQL.ToLowerInvariant.Contains(" from ") Then Return {}
        Dim sColumns As String = GetBetween(SQL, "select", "from")
        Dim sret() As String = Split(sColumns, ",")
        Return sret
    End Function

    ''' <summary>
    ''' Column definitions come from .NET types through GetColumnDataTypeName, with names wrapped in
    ''' backticks. String columns are nullable and all other columns are NOT NULL.
    ''' </summary>
    Public Shared Function GetTableCreationScript(dt As DataTable, Optional ByVal LeftBracketChar As String = "(", Optional ByVal RightBracketChar As String = ")") As String
        Dim sRet As String = "CREATE TABLE " & dt.TableName & System.Environment.NewLine & "(" & System.Environment.NewLine
        Dim lColumnDefinitions As New List(Of String)
        Dim sTableInfo As String
        For Each c As DataColumn In dt.Columns
            Dim s As String = SQL.GetColumnScript(c, "`", "`", True)
            lColumnDefinitions.Add(s)
        Next
        sTableInfo = Concat(lColumnDefinitions, ", " & Environment.NewLine)
        sRet &= sTableInfo & ");"
        Return sRet
    End Function
    ''' <summary>
    ''' Reads information_schema-style column rows, keeping those whose Table_Name matches. Names
    ''' are wrapped in the caller's bracket characters, and nullability and defaults come from each
    ''' row.
    ''' </summary>
    Public Shared Function GetTableCreationScript(TableName As String, InformationSchema_Columns As DataTable, LeftBracketChar As String, RightBracketChar As String) As String
        Dim sRet As String = "CREATE TABLE " & TableName & System.Environment.NewLine & "(" & System.Environment.NewLine
        Dim dv As New DataView(InformationSchema_Columns, "Table_Name='" & TableName & "'", "", DataViewRowState.CurrentRows)
        Dim lColumnDefinitions As New List(Of String)
        Dim sTableInfo As String
        For Each drv As DataRowView In dv
            Dim s As String = SQL.GetColumnScript(drv, LeftBracketChar, RightBracketChar)
            lColumnDefinitions.Add(s)
        Next
        sTableInfo = Concat(lColumnDefinitions, ", " & Environment.NewLine)
        sRet &= sTableInfo & ");"
        Return sRet
    End Function
    Private Shared Function GetColumnScript(c As DataColumn, Optional ByVal LeftBracketChar As String = "`", Optional ByVal RightBracketChar As String = "`", Optional ByVal lAddDefaultValue As Boolean = True) As String
        Dim sRet As String = LeftBracketChar & c.ColumnName & RightBracketChar & " " & GetColumnDataTypeName(c.DataType)
        If c.DataType Is GetType(String) Then
            sRet &= " NULL "
        Else
            sRet &= " NOT NULL "
        End If
        Return sRet
    End Function
    ''' <summary>
    ''' Any case of YES in Is_Nullable means NULL. A default is added unless COLUMN_DEFAULT is
    ''' empty, DBNull (its ToString is empty) or the text NULL, and it is written as stored, without
    ''' quoting.
    ''' </summary>
    Private Shared Function GetColumnScript(drColumn As DataRowView, LeftBracketChar As String, RightBracketChar As String, Optional ByVal lAddDefaultValue As Boolean = True) As String
        Dim sRet As String = LeftBracketChar & drColumn("Column_Name").ToString & RightBracketChar & " " & GetColumnDataType(drColumn)
        If drColumn("Is_Nullable").ToString.ToUpper = "YES" Then
            sRet &= " NULL "
        Else
            sRet &= " NOT NULL "
        End If
        'Set default value for nulls
        If lAddDefaultValue Then
            If drColumn("COLUMN_DEFAULT").ToString <> "" And drColumn("COLUMN_DEFAULT").ToString <> "NULL" Then
                sRet &= " DEFAULT " & GetColumnDefaultValue(drColumn)
            End If
        End If
        Return sRet
    End Function
    ''' <summary>
    ''' Type names ending in VARCHAR (NVARCHAR as well) get their length appended, so varchar with
    ''' length 50 gives varchar(50). Other types, such as DECIMAL, carry no precision.
    ''' </summary>
    Private Shared Function GetColumnDataType(drvColumn As DataRowView) As String
        Dim sRet As String = ""
        sRet = drvColumn("Data_Type").ToString
        If drvColumn("Data_Type").ToString.ToUpper.EndsWith("VARCHAR") Then sRet &= "(" & drvColumn("Character_maximum_length").ToString & ")"
        Return sRet
    End Function
    ''' <summary>
    ''' Types not listed, such as Short, Boolean or Byte, give an empty string, leaving the column
    ''' definition without a type.
    ''' </summary>
    Private Shared Function GetColumnDataTypeName(t As Type) As String
        If t Is GetType(String) Then Return "TEXT"
        If t Is GetType(Integer) Then Return "INT"
        If t Is GetType(Long) Then Return "BIGINT"
        If t Is GetType(Single) Then Return "REAL"
        If t Is GetType(Double) Then Return "FLOAT"
        If t Is GetType(Decimal) Then Return "DECIMAL"
        If t Is GetType(Date) Then Return "DATETIME"
        If t Is GetType(DateTime) Then Return "DATETIME"
        If t Is GetType(Guid) Then Return "VARCHAR(40)"
        Return ""
    End Function
    Private Shared Function GetColumnDefaultValue(drvColumn As DataRowView) As String
        Dim sRet As String = ""
        sRet = drvColumn("Column_Default").ToString
        Return sRet
    End Function
    ''' <summary>
    ''' InStr is 1-based and compares as text (ignoring case), so iStart + sFrom.Length - 1 as a
    ''' 0-based index is the first character after sFrom. For x[ab]y with [ and ]: iStart is 2, the
    ''' rest is ab]y, iEnd is 3, and the result is ab. When sTo is missing or comes right after
    ''' sFrom, the result is empty. IncludeFromAndTo wraps even an empty result.
    ''' </summary>
    Public Shared Function GetBetween(ByVal sString As String, ByVal sFrom As String, ByVal sTo As String, Optional ByVal IncludeFromAndTo As Boolean = False, Optional ByVal XMLSyntax As Boolean = False) As String
        Dim ssearchstring As String = sString
        'Start position
        Dim iStart As Integer = InStr(sString, sFrom, CompareMethod.Text)
        If iStart = 0 Then Return ""
        ssearchstring = sString.Substring(iStart + sFrom.Length - 1)
        Dim iEnd As Integer = InStr(ssearchstring, sTo, CompareMethod.Text)
        Dim sRet As String = ""
        If iEnd > 1 Then
            sRet = ssearchstring.Substring(0, iEnd - 1)
        End If
        If IncludeFromAndTo Then
            sRet = sFrom & sRet & sTo
        End If
        Return sRet
    End Function
    ''' <summary>
    ''' Joins the items' ToString texts with ConcatChar, giving an empty string for an empty list. A
    ''' Nothing item throws when its ToString is called.
    ''' </summary>
    Private Shared Function Concat(Of t)(ByVal Values As List(Of t), ByVal ConcatChar As String) As String
        If Values.Count = 0 Then Return ""
        Dim sret As New StringBuilder
        For i = 0 To Values.Count - 2
            sret.Append(Values(i).ToString & ConcatChar)
        Next
        sret.Append(Values(Values.Count - 1).ToString)
        Return sret.ToString
    End Function
    Private Shared Function ArrayToList(Of t)(ByVal Ar() As t) As List(Of t)
        Dim lRet As New List(Of t)
        For Each v As t In Ar
            lRet.Add(v)
        Next
        Return lRet
    End Function
    ''' <summary>
    ''' Always starts with one empty list, so empty input returns one empty list rather than none.
    ''' Each list is filled to ItemsPerSplittedList before the next begins: 5 items with 2 per list
    ''' give 2, 2 and 1. A size of 0 leaves the first list empty and puts each item in its own list.
    ''' </summary>
    Public Shared Function SplitList(Of t)(big As List(Of t), ItemsPerSplittedList As Integer) As List(Of List(Of t))
        Dim lRet As New List(Of List(Of t))
        lRet.Add(New List(Of t))
        Dim ListNo As Integer
        For Each obj As t In big
            If lRet(ListNo).Count < ItemsPerSplittedList Then
                lRet(ListNo).Add(obj)
            Else
                lRet.Add(New List(Of t))
                ListNo += 1
                lRet(ListNo).Add(obj)
            End If
        Next
        Return lRet
    End Function
End Class
