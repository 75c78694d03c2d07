' Static helpers that build, copy, filter, serialize and re-key ADO.NET DataTable and DataSet
' objects. Tables are read from CSV text, delimited strings, 2D double arrays or XML files, and
' written as delimited text, fixed-width text files or XML. Filter strings built by the
' GetFilterString overloads feed the Select and DataView calls. Column metadata such as
' formatting, limits, zero suppression and former field names is stored in ExtendedProperties by
' AddColumn and read back by GetFieldMaps, GetColumnFormattings and GetNumericValueFormated, and
' the AlwaysContainsOneRow flag set by AddRow(ds, ...) is honored by AddMandatoryRows. CopyDataRow
' matches columns by name and is reused by the copy, merge and dataset conversion functions, while
' the Field structure links key columns to referencing columns so GetIDValues, GetIDReplacements
' and ReplaceIDs can renumber keys across related tables.
Imports System.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Linq
Imports System.IO
Public Class Datatables
    Public Enum IDReplacementType
        NegativeToPositive = 1
        PositiveToNegative = 2
    End Enum


    ''' <summary>
    ''' Creates a datatables from a CSV file. Column names are set to C1, c2, c3 and so on. 
    ''' </summary>
    ''' <param name="csvFile">The path to the CSV file.</param>
    ''' <param name="separator">CSV delimeter (default value ';' is set).</param>
    ''' <returns>Returns datatable with C1, C2 ..., values loaded from the file.</returns>
    Public Shared Function FromCsv(csvFile As String, Optional separator As String = ";") As DataTable
        ' The Select is lazy, so each line is split once when Max counts fields and again in the
        ' row loop below.
        Dim lines As IEnumerable(Of List(Of String)) = File.ReadAllLines(csvFile).
            ToList.
            Select(Function(l) l.Split(New String() {separator}, StringSplitOptions.None).ToList)
        ' The widest line sets the column count, so shorter lines leave their trailing columns
        ' DBNull; for example "a;b" and "c;d;e" give C1 to C3, and the first row has no C3 value.
        Dim max As Integer = lines.Max(Function(e) e.Count)
        ' The table is named after the file path it was read from.
        Dim dt As New DataTable(csvFile)
        For x As Integer = 1 To max
            dt.Columns.Add(New DataColumn(String.Format("C{0}", x), GetType(String)))
        Next
        For Each row As List(Of String) In lines
            Dim dr As DataRow = dt.NewRow
            For x As Integer = 0 To row.Count - 1
                dr(x) = row(x)
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Creates a datatable from a 2D array
    ''' </summary>
    ''' <param name="a">The 2D array (i.e. double(m,n) a)</param>
    ''' <returns>Returns a data table object</returns>
    Public Shared Function FromDoubleArray(a As Double(,)) As DataTable
        Dim nRows As Integer = a.GetLength(0)
        Dim nCols As Integer = a.GetLength(1)
        Dim dt As New DataTable
        ' Columns added without arguments get default names and the String type, so each double is
        ' stored through conversion to text.
        For i As Integer = 1 To nCols
            dt.Columns.Add
        Next
        For r As Integer = 0 To nRows - 1
            Dim dr As DataRow = dt.NewRow
            For c As Integer = 0 To nCols - 1
                dr(c) = a(r, c)
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function
    Public Shared Function GetNewGUID() As Guid
        Return Guid.NewGuid
    End Function

    ''' <summary>
    ''' Returns the next value for the last primary key column among rows whose leading key columns
    ''' match the given values; for example, with matching last-key values 1, 2 and 5 the result is
    ''' 6. It returns 1 when nothing matches and 0 for a missing table.
    ''' </summary>
    Public Shared Function GetNewID(DataTable As DataTable, ParamArray PrimaryKeyFieldValues() As Object) As Integer
        If DataTable Is Nothing Then Return 0
        Dim dv As New DataView(DataTable)
        ' The values array binds to the Object overload, so each value is quoted; with no values
        ' the filter is empty and every row is considered.
        dv.RowFilter = GetFilterString(DataTable, PrimaryKeyFieldValues)
        ' Ascending sort on the last key column puts the largest existing value in the final view
        ' row.
        dv.Sort = DataTable.PrimaryKey(DataTable.PrimaryKey.Length - 1).ColumnName & " ASC"
        If dv.Count = 0 Then Return 1
        Dim KeyCol As String = DataTable.PrimaryKey(DataTable.PrimaryKey.Length - 1).ColumnName
        Dim Key As Integer = CInt(dv(dv.Count - 1)(KeyCol))
        Return Key + 1
    End Function

    ''' <summary>
    ''' The parameters map by position onto the table's primary key columns, and numbers are written
    ''' without quotes, so three values give "K1 = 1 AND K2 = 2 AND K3 = 3".
    ''' </summary>
    Public Shared Function GetFilterString(DataTable As DataTable, ParamArray Parameters() As Integer) As String
        Dim filter As String = ""
        Dim i As Integer
        For i = 0 To Parameters.Length - 1
            filter &= DataTable.PrimaryKey(i).ColumnName & " = " & Parameters(i)
            If i <> Parameters.Length - 1 Then
                filter &= " AND "
            End If
        Next
        Return filter
    End Function

    ''' <summary>
    ''' Each value is written as a quoted literal with embedded single quotes doubled, so O'Brien
    ''' becomes 'O''Brien' and the filter expression stays well formed.
    ''' </summary>
    Public Shared Function GetFilterString(DataTable As DataTable, ParamArray Parameters() As Object) As String
        Dim filter As String = ""
        For i As Integer = 0 To Parameters.Length - 1
            filter &= DataTable.PrimaryKey(i).ColumnName & " = '" & Parameters(i).ToString.Replace("'", "''") & "'"
            If i <> Parameters.Length - 1 Then
                filter &= " AND "
            End If
        Next
        Return filter
    End Function

    ''' <summary>
    ''' Builds a filter that finds the given row again by its primary key; only String columns are
    ''' quoted, and all other types use their ToString text.
    ''' </summary>
    Public Shared Function GetFilterString(dr As DataRow) As String
        Dim whereexpressions As New List(Of String)
        For Each c As DataColumn In dr.Table.PrimaryKey
            If c.DataType Is GetType(String) Then
                whereexpressions.Add(c.ColumnName.ToString & "='" & dr(c.ColumnName).ToString.Replace("'", "''") & "'")
            Else
                whereexpressions.Add(c.ColumnName.ToString & "=" & dr(c.ColumnName).ToString)
            End If
        Next
        Return String.Join(" AND ", whereexpressions)

    End Function

    ''' <summary>
    ''' Writes the table with its schema so LoadFromDisk can restore column types, and returns True
    ''' only if the file exists afterwards; any exception yields False.
    ''' </summary>
    Public Shared Function SaveToDisk(dt As DataTable, XMLFile As String) As Boolean
        Try
            Dim ds As New DataSet
            ' A DataTable can belong to only one DataSet, so a copy is added instead of the
            ' caller's table.
            ds.Tables.Add(dt.Copy)
            ds.WriteXml(XMLFile, XmlWriteMode.WriteSchema)
            If System.IO.File.Exists(XMLFile) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the first table in the file, or Nothing when the file is missing or reading throws.
    ''' </summary>
    Public Shared Function LoadFromDisk(XMLFile As String) As DataTable
        Try
            If System.IO.File.Exists(XMLFile) = False Then Return Nothing
            Dim ds = New DataSet
            ds.ReadXml(XMLFile)
            Return ds.Tables(0)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Sorting ascending and taking the last current row gives the column maximum; an empty table
    ''' yields 1, and the stored value is converted to Double on return.
    ''' </summary>
    Public Shared Function GetMaxValue(Table As DataTable, ColumnName As String) As Double
        Dim dv As New DataView(Table, "", ColumnName & " ASC", DataViewRowState.CurrentRows)
        If dv.Count > 0 Then
            Return dv(dv.Count - 1)(ColumnName)
        End If
        Return 1
    End Function

    Public Shared Function GetColumnNames(Table As DataTable) As List(Of String)
        Dim result As New List(Of String)
        For Each dc As DataColumn In Table.Columns
            result.Add(dc.ColumnName)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The header lists column names each followed by the field delimiter, then a dashed rule; rows
    ''' are joined with the field delimiter, optionally led by a running number.
    ''' </summary>
    Public Shared Function DataTableToString(dt As DataTable, Optional RowDelimeter As String = vbCrLf, Optional FieldDelimeter As String = ";", Optional AddRowNumbers As Boolean = True, Optional AddHeader As Boolean = True) As String
        Dim sb As New System.Text.StringBuilder
        Dim RowIndex As Integer = 1
        If AddHeader Then
            For Each c As DataColumn In dt.Columns
                sb.Append(c.ColumnName & FieldDelimeter)
            Next
            sb.Append(RowDelimeter)
            sb.Append("------------------------------------------------------------------------------------------------------------------------")
            sb.Append(RowDelimeter)
        End If
        For Each dR As DataRow In dt.Rows
            Dim dw As New List(Of String)
            If AddRowNumbers Then
                dw.Add(RowIndex.ToString)
            End If
            ' The counter advances for every row even when numbers are not written.
            RowIndex = RowIndex + 1
            For Each c As DataColumn In dt.Columns
                dw.Add(dR(c.ColumnName).ToString)
            Next
            Dim line As String = String.Join(FieldDelimeter, dw)
            sb.AppendLine(line)
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Columns maps names to type names that are resolved by GetEmptyDatatable; fields fill columns
    ''' by position, blank lines are skipped, and assigning each string lets the DataRow convert it
    ''' to the column type.
    ''' </summary>
    Public Shared Function DataTableFromString(s As String, TableName As String, Columns As Dictionary(Of String, String), Optional RowDelimeter As String = vbCrLf, Optional FieldDelimeter As String = ";") As DataTable
        Dim dt As DataTable = GetEmptyDatatable(TableName, Columns)
        If s <> "" Then
            Dim sRows() As String = Split(s, RowDelimeter)
            For Each sRow As String In sRows
                If sRow <> "" Then
                    Dim dR As DataRow = dt.NewRow
                    Dim sFields() As String = Split(sRow, FieldDelimeter)
                    For n As Integer = 0 To sFields.Length - 1
                        dR(n) = sFields(n)
                    Next
                    dt.Rows.Add(dR)
                End If
            Next
        End If
        Return dt
    End Function


    ''' <summary>
    ''' Creates fixed length string
    ''' </summary>
    ''' <param name="s">string to pad</param>
    ''' <param name="FixedLength">target length</param>
    ''' <returns>string of FixedLength characters, cut and ended with "..." if s is longer than FixedLength - 3</returns>
    Private Shared Function Pad(s As String, FixedLength As Integer) As String
        Dim result As String = s
        While result.Length < FixedLength
            result = result & " "
        End While
        If s.Length > FixedLength - 3 Then
            Return result.Substring(0, FixedLength - 3) & "..."
        End If
        Return result
    End Function


    ''' <summary>
    ''' Each column name and cell is padded to a 30-character field, so columns line up in the
    ''' output file.
    ''' </summary>
    Public Shared Function DataTableToTextFile(dt As DataTable, Filename As String) As Boolean

        Dim writer As StreamWriter = New StreamWriter(Filename, False, System.Text.Encoding.Default)
        For Each c As DataColumn In dt.Columns
            writer.Write(Pad(c.ColumnName, 30))
        Next
        writer.Write(Environment.NewLine)
        For Each dRow As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                Dim s As String = Pad(dRow(c.ColumnName).ToString, 30)
                ' Line breaks inside a value become spaces after padding, which keeps each table
                ' row on one line of the file.
                s = Replace(s, Environment.NewLine, " ")
                writer.Write(s)
            Next
            writer.Write(Environment.NewLine)
        Next
        writer.Close()
        Return True


    End Function


    Public Shared Function GetEmptyTableWithColumns(Columns As List(Of String)) As DataTable
        Dim dt As New DataTable
        For Each c As String In Columns
            dt.Columns.Add(c, GetType(String))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Relates the named column lists pairwise by position and returns silently when their lengths
    ''' differ.
    ''' </summary>
    Public Shared Sub BuildDatasetRelationship(Dataset As DataSet, sPrimaryTable As String, aPrimaryColumns() As String, sRelatedTable As String, aRelatedColumns() As String, Optional lConstraints As Boolean = False)
        If aPrimaryColumns.Length <> aRelatedColumns.Length Then Exit Sub
        ' The relation is named PrimaryTable_RelatedTable, and an existing relation with that name
        ' is left untouched, so repeated calls add it only once.
        Dim sRelation As String = sPrimaryTable & "_" & sRelatedTable
        Dim dcPrimaryColumns(aPrimaryColumns.Length - 1) As DataColumn
        Dim dcRelatedColumns(aRelatedColumns.Length - 1) As DataColumn
        For n As Integer = 0 To aPrimaryColumns.Length - 1
            dcPrimaryColumns(n) = Dataset.Tables(sPrimaryTable).Columns(aPrimaryColumns(n))
            dcRelatedColumns(n) = Dataset.Tables(sRelatedTable).Columns(aRelatedColumns(n))
        Next
        If Dataset.Relations.Contains(sRelation) = False Then
            ' lConstraints is passed as the createConstraints flag, so by default no unique or
            ' foreign key constraints are created.
            Dataset.Relations.Add(sRelation, dcPrimaryColumns, dcRelatedColumns, lConstraints)
        End If
    End Sub
    ''' <summary>
    ''' Delete only marks existing rows as deleted until changes are accepted, while rows added
    ''' since the last accept are removed at once.
    ''' </summary>
    Public Shared Sub DeleteDataRows(Table As DataTable, Filter As String)
        Dim rows() As DataRow = Table.Select(Filter)
        If rows IsNot Nothing AndAlso rows.Length > 0 Then
            For n As Integer = 0 To rows.Length - 1
                rows(n).Delete()
            Next
        End If
    End Sub
    Public Shared Function GetDataRows(table As DataTable, Filter As String, Optional Sort As String = "") As DataRow()
        Dim rows() As DataRow = table.Select(Filter, Sort)
        Return rows
    End Function
    ''' <summary>
    ''' Returns the first row that matches the filter, or Nothing for a missing table or no match.
    ''' </summary>
    Public Shared Function GetDataRow(table As DataTable, Filter As String, Optional IcludeDeleted As Boolean = False) As DataRow
        If table Is Nothing Then Return Nothing
        Dim rows() As DataRow
        If IcludeDeleted Then
            ' These row state flags are separate bits, so adding them combines them; deleted rows
            ' are included alongside added, unchanged and modified ones.
            rows = table.Select(Filter, "", DataViewRowState.Added + DataViewRowState.Deleted + DataViewRowState.Unchanged + DataViewRowState.ModifiedCurrent)
        Else
            rows = table.Select(Filter)
        End If

        If rows.Length > 0 Then
            Return rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies field values from rowSource to rowTarget for common field names and compatible types (or Guid). BeginEdit and EndEdit are used. 
    ''' </summary>
    Public Shared Sub CopyDataRow(rowSource As DataRow, rowTarget As DataRow)
        rowTarget.BeginEdit()
        Dim colsSource As DataColumnCollection = rowSource.Table.Columns
        For i As Integer = 0 To colsSource.Count - 1
            Dim colnameSource = colsSource.Item(i).ColumnName
            Dim coltypeSource As String = rowSource.Table.Columns(colnameSource).DataType.Name
            If rowTarget.Table.Columns.Contains(colnameSource) Then
                Dim coltypeTarget As String = rowTarget.Table.Columns(colnameSource).DataType.Name
                If IsDBNull(rowSource(colnameSource)) = False Then
                    'Skip guids
                    If (coltypeSource = "Guid" Or coltypeTarget = "Guid") And coltypeTarget <> coltypeSource Then
                        Continue For
                    End If
                    rowTarget(colnameSource) = rowSource(colnameSource)
                Else
                    ' A DBNull source value resets the target column to its DefaultValue instead
                    ' of copying the null.
                    rowTarget(colnameSource) = rowTarget.Table.Columns(colnameSource).DefaultValue
                End If


            End If

        Next
        colsSource = Nothing
        rowTarget.EndEdit()

    End Sub

    ''' <summary>
    ''' Pairs a source column name with a target column name for CopyMappedFields.
    ''' </summary>
    Public Structure FieldMap
        Public SourceColumn As String
        Public TargetColumn As String
        Public Sub New(sourceColumn As String, targetColumn As String)
            Me.SourceColumn = sourceColumn
            Me.TargetColumn = targetColumn
        End Sub
    End Structure
    ''' <summary>
    ''' Builds one map for each column that has an OldFieldName extended property, as written by
    ''' AddColumn, mapping the old name to the current column name.
    ''' </summary>
    Public Shared Function GetFieldMaps(Table As DataTable) As List(Of FieldMap)
        Dim liResult As New List(Of FieldMap)
        For Each dc As DataColumn In Table.Columns
            If dc.ExtendedProperties.ContainsKey("OldFieldName") Then
                liResult.Add(New FieldMap(dc.ExtendedProperties("OldFieldName").ToString, dc.ColumnName))
            End If
        Next
        Return liResult
    End Function
    ''' <summary>
    ''' Maps whose source or target column is missing are skipped, and a value that fails to assign
    ''' is ignored, so that target field keeps its previous value.
    ''' </summary>
    Public Shared Sub CopyMappedFields(RowSource As DataRow, RowTarget As DataRow, Mappings As List(Of FieldMap))
        For Each fieldmap As FieldMap In Mappings
            If RowSource.Table.Columns.Contains(fieldmap.SourceColumn) AndAlso RowTarget.Table.Columns.Contains(fieldmap.TargetColumn) Then
                Try
                    If IsDBNull(RowSource(fieldmap.SourceColumn)) = False Then
                        RowTarget(fieldmap.TargetColumn) = RowSource(fieldmap.SourceColumn)
                    Else
                        RowTarget(fieldmap.TargetColumn) = RowTarget.Table.Columns(fieldmap.TargetColumn).DefaultValue
                    End If
                Catch ex As Exception

                End Try


            End If
        Next


    End Sub
    ''' <summary>
    ''' Works like CopyDataRow but also records the target's previous value under each column it
    ''' writes, which lets a caller see or restore what changed; columns skipped for Guid mismatch
    ''' are not recorded.
    ''' </summary>
    Public Shared Function CopyDataRowWithChanges(rowSource As DataRow, rowTarget As DataRow) As Dictionary(Of String, Object)
        Dim result As New Dictionary(Of String, Object)
        rowTarget.BeginEdit()
        Dim colsSource As DataColumnCollection = rowSource.Table.Columns
        For i As Integer = 0 To colsSource.Count - 1
            Dim colnameSource = colsSource.Item(i).ColumnName
            Dim coltypeSource As String = rowSource.Table.Columns(colnameSource).DataType.Name
            If rowTarget.Table.Columns.Contains(colnameSource) Then
                Dim coltypeTarget As String = rowTarget.Table.Columns(colnameSource).DataType.Name
                If IsDBNull(rowSource(colnameSource)) = False Then
                    'Skip guids
                    If (coltypeSource = "Guid" Or coltypeTarget = "Guid") And coltypeTarget <> coltypeSource Then
                        Continue For
                    End If
                    result.Add(colnameSource, rowTarget(colnameSource))
                    rowTarget(colnameSource) = rowSource(colnameSource)
                Else
                    result.Add(colnameSource, rowTarget(colnameSource))
                    rowTarget(colnameSource) = rowTarget.Table.Columns(colnameSource).DefaultValue
                End If


            End If

        Next
        colsSource = Nothing
        rowTarget.EndEdit()
        Return result

    End Function
    Public Shared Function GetFieldValueFromTable(table As DataTable, FieldName As String, Filter As String) As Object
        Dim rows() As System.Data.DataRow = table.Select(Filter)
        If rows.Length > 0 Then
            Return rows(0).Item(FieldName)
        End If
        Return DBNull.Value
    End Function
    ''' <summary>
    ''' The first matching value is converted to Single on return; no match gives 0.
    ''' </summary>
    Public Shared Function GetNumericFieldValueFromTable(table As DataTable, FieldName As String, Filter As String) As Single
        Dim rows() As System.Data.DataRow = table.Select(Filter)
        If rows.Length > 0 Then
            Return rows(0).Item(FieldName)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' The first matching value is returned as text, and no match gives an empty string.
    ''' </summary>
    Public Shared Function GetTextFieldValueFromTable(Table As DataTable, FieldName As String, Filter As String) As String
        Dim rows() As System.Data.DataRow = Table.Select(Filter)
        If rows.Length > 0 Then
            Return rows(0).Item(FieldName).ToString
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Table names are compared case-insensitively.
    ''' </summary>
    Public Shared Function GetTableFields(Fields As List(Of Field), TableName As String) As List(Of String)
        Dim ls As New List(Of String)
        For Each fld As Field In Fields
            If fld.TableName.ToLowerInvariant = TableName.ToLowerInvariant Then
                ls.Add(fld.FieldName)
            End If
        Next
        Return ls
    End Function
    ''' <summary>
    ''' Every row of each table gets Value in all fields that Fields lists for that table.
    ''' </summary>
    Public Shared Sub SetValue(ds As DataSet, Fields As List(Of Field), Value As Integer)
        For Each dt As DataTable In ds.Tables
            Dim ls = GetTableFields(Fields, dt.TableName)
            If ls.Count > 0 Then
                For Each s In ls
                    For Each dR As DataRow In dt.Rows
                        dR(s) = Value
                    Next
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Rows in Field's table that hold OldValue get NewValue, and each match recurses into the
    ''' referencing fields so child rows follow their parent key. Later matches repeat that
    ''' recursion, but it finds no OldValue left there.
    ''' </summary>
    Public Shared Sub ReplaceID(ds As DataSet, Field As Field, OldValue As Integer, NewValue As Integer)
        For Each dr As DataRow In ds.Tables(Field.TableName).Rows
            If CInt(dr(Field.FieldName)) = OldValue Then
                dr(Field.FieldName) = NewValue
                For Each fld As Field In Field.ReferenceFields
                    ReplaceID(ds, fld, OldValue, NewValue)
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Replacements are applied one at a time in dictionary order, so a new value equal to a later
    ''' key would be replaced again.
    ''' </summary>
    Public Shared Sub ReplaceIDs(ds As DataSet, Field As Field, IDReplacements As Dictionary(Of Integer, Integer))
        For Each kvp As KeyValuePair(Of Integer, Integer) In IDReplacements
            ReplaceID(ds, Field, kvp.Key, kvp.Value)
        Next
    End Sub

    ''' <summary>
    ''' Assigns consecutive values starting at the given base in list order; for example, IDs -3, -1
    ''' and -7 with base 100 map to 100, 101 and 102. A duplicate ID makes Dictionary.Add throw,
    ''' which is why the distinct lists from GetIDValues fit here.
    ''' </summary>
    Public Shared Function GetIDReplacements(IDValues As List(Of Integer), NewResourceIDFromDatabase As Integer) As Dictionary(Of Integer, Integer)
        Dim dcResult As New Dictionary(Of Integer, Integer)
        Dim n As Integer = 0
        For Each ID As Integer In IDValues
            dcResult.Add(ID, NewResourceIDFromDatabase + n)
            n = n + 1
        Next
        Return dcResult
    End Function

    ''' <summary>
    ''' Returns distinct values in row order; with NegativeOnly, only values above zero are skipped,
    ''' so zero is kept. For example, 5, -2, -2 and 0 give -2 and 0.
    ''' </summary>
    Public Shared Function GetIDValues(dt As DataTable, FieldName As String, Optional NegativeOnly As Boolean = False) As List(Of Integer)
        Dim result As New List(Of Integer)
        For Each dr As DataRow In dt.Rows
            If result.Contains(CInt(dr(FieldName))) = False Then

                If NegativeOnly AndAlso CInt(dr(FieldName)) > 0 Then Continue For
                result.Add(CInt(dr(FieldName)))
            End If
        Next
        Return result
    End Function
    Public Shared Function GetIDValues(ds As DataSet, Field As Field, Optional NegativeOnly As Boolean = False) As List(Of Integer)
        Return GetIDValues(ds.Tables(Field.TableName), Field.FieldName, NegativeOnly)
    End Function

    ''' <summary>
    ''' Optional settings go into the column's ExtendedProperties only when they differ from their
    ''' sentinel values (-1 for unit and nIncrement, empty strings for text settings), while
    ''' MinValue, MaxValue and SuppressIfZero are always stored.
    ''' </summary>
    Public Shared Function AddColumn(dt As DataTable, ColumnName As String, Type As Type, DefaultValue As Object, Optional unit As Integer = -1, Optional Comments As String = "", Optional OldFieldName As String = "", Optional MinValue As Object = -79228162514264337593543950335D, Optional MaxValue As Object = 79228162514264337593543950335D, Optional Formatting As String = "", Optional nIncrement As Double = -1, Optional DiscreteValues() As Object = Nothing, Optional SuppressIfZero As Boolean = False, Optional Symbol As String = "") As DataColumn
        Dim dco As DataColumn = dt.Columns.Add(ColumnName, Type)
        dco.DefaultValue = DefaultValue
        If unit <> -1 Then
            dco.ExtendedProperties.Add("Unit", unit)
        End If
        If Comments <> "" Then
            dco.ExtendedProperties.Add("Comments", Comments)
        End If
        If OldFieldName <> "" Then
            dco.ExtendedProperties.Add("OldFieldName", OldFieldName)
        End If
        dco.ExtendedProperties.Add("MinValue", MinValue)
        dco.ExtendedProperties.Add("MaxValue", MaxValue)
        If Formatting <> "" Then
            dco.ExtendedProperties.Add("Formatting", Formatting)
        End If
        If nIncrement <> -1 Then
            dco.ExtendedProperties.Add("Increment", nIncrement)
        End If
        dco.ExtendedProperties.Add("SuppressIfZero", SuppressIfZero)
        If Symbol <> "" Then
            dco.ExtendedProperties.Add("Symbol", Symbol)
        End If
        If DiscreteValues IsNot Nothing Then
            ' Discrete values are stored under DiscreteValue1, DiscreteValue2 and so on, in array
            ' order.
            Dim k As Integer = 1
            For Each dv In DiscreteValues
                dco.ExtendedProperties.Add("DiscreteValue" & k, dv)
                k = k + 1
            Next
        End If


        Return dco
    End Function

    ''' <summary>
    ''' Creates a new empty table with the given name and adds it to the dataset; the
    ''' AlwaysContainsOneRow flag is what AddMandatoryRows later checks.
    ''' </summary>
    Public Shared Function AddRow(ds As DataSet, TableName As String, AlwaysContainsOneRow As Boolean) As DataTable
        Dim dt As New DataTable(TableName)
        If AlwaysContainsOneRow Then
            dt.ExtendedProperties.Add("AlwaysContainsOneRow", True)
        End If
        ds.Tables.Add(dt)
        Return dt

    End Function

    Public Shared Sub Merge(SourceTable As DataTable, TargetTable As DataTable)
        For Each dr As DataRow In SourceTable.Rows
            AddRow(dr, TargetTable)
        Next
    End Sub
    ''' <summary>
    ''' Values are read by target column name, so the source row must contain every target column.
    ''' </summary>
    Public Shared Sub AddRow(dr As DataRow, TargetTable As DataTable)
        Dim dRowTarget As DataRow = TargetTable.NewRow
        For Each c As DataColumn In TargetTable.Columns
            dRowTarget(c.ColumnName) = dr(c.ColumnName)
        Next
        TargetTable.Rows.Add(dRowTarget)
    End Sub
    ''' <summary>
    ''' Returns a detached copy of the current rows that match the filter, or Nothing when the
    ''' dataset has no table with that name.
    ''' </summary>
    Public Shared Function GetDataTableC(Dataset As DataSet, Table As String, Filter As String) As DataTable
        If Dataset.Tables.Contains(Table) Then
            Dim dv As New DataView(Dataset.Tables(Table), Filter, "", DataViewRowState.CurrentRows)
            Return dv.ToTable
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' converts arbitrary DataSet data to the structure given in Schema (adds columns missing in data and removes columns not contained in Schema)
    ''' </summary>
    ''' <param name="Schema">Schema table dData to which table shall be converted. Used as template to construct new table</param>
    ''' <param name="data">source data</param>
    ''' <returns>dataset in schema of "Schema" with data from "Data"</returns>
    Public Shared Function ConvertDataset(Schema As DataSet, data As DataSet) As DataSet
        ' The copy keeps the schema tables, their extended properties and any rows they already
        ' hold; source tables absent from the schema are dropped.
        Dim dfSchemaClone As DataSet = Schema.Copy()
        For Each t As DataTable In dfSchemaClone.Tables
            If data.Tables.Contains(t.TableName) Then
                Dim dtSource As DataTable = data.Tables(t.TableName)
                For Each dr As DataRow In dtSource.Rows
                    Dim drNew As DataRow = t.NewRow()
                    ' CopyDataRow matches by column name, so schema columns missing from the
                    ' source keep their defaults and extra source columns are discarded.
                    CopyDataRow(dr, drNew)
                    t.Rows.Add(drNew)
                Next
            End If
        Next
        AddMandatoryRows(dfSchemaClone)
        Return dfSchemaClone

    End Function
    ''' <summary>
    ''' New rows start with each column's DefaultValue, so a flagged table is never returned empty.
    ''' </summary>
    Public Shared Sub AddMandatoryRows(ds As DataSet)
        'Add one row to all tables which must not be empty, when opened
        For Each dt As DataTable In ds.Tables
            If dt.ExtendedProperties.ContainsKey("AlwaysContainsOneRow") Then
                If dt.Rows.Count = 0 Then
                    Dim dr As DataRow = dt.NewRow()
                    dt.Rows.Add(dr)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only column names and types are rebuilt, so keys, constraints, default values and extended
    ''' properties are left behind while every row's values are copied.
    ''' </summary>
    Public Shared Function Simplify(dt As DataTable) As DataTable
        Dim dtTarget As New DataTable(dt.TableName)
        For Each dc As DataColumn In dt.Columns
            dtTarget.Columns.Add(dc.ColumnName, dc.DataType)
        Next

        For Each drSource As DataRow In dt.Rows
            Dim drTarget As DataRow = dtTarget.NewRow()
            For Each dc As DataColumn In dt.Columns
                drTarget(dc.ColumnName) = drSource(dc.ColumnName)
            Next
            dtTarget.Rows.Add(drTarget)
        Next
        Return dtTarget
    End Function

    Public Shared Function Copy(dt As DataTable, Filter As String) As DataTable
        ' Clone copies the schema without rows, so the result keeps keys and extended properties
        ' and holds only the rows that match the filter.
        Dim dtTarget As DataTable = dt.Clone()
        For Each drSource As DataRow In dt.Select(Filter)
            Dim drTarget As DataRow = dtTarget.NewRow()
            CopyDataRow(drSource, drTarget)
            dtTarget.Rows.Add(drTarget)
        Next
        Return dtTarget
    End Function
    ''' <summary>
    ''' The first table supplies the schema; because Clone keeps the primary key, rows with the same
    ''' key in two tables make Rows.Add throw.
    ''' </summary>
    Public Shared Function Merge(ParamArray Tables() As DataTable) As DataTable
        Dim dtTarget As DataTable = Tables(0).Clone()
        For Each dtSource As DataTable In Tables

            For Each drSource As DataRow In dtSource.Rows
                Dim drTarget As DataRow = dtTarget.NewRow()
                CopyDataRow(drSource, drTarget)
                dtTarget.Rows.Add(drTarget)
            Next
        Next
        Return dtTarget
    End Function

    ''' <summary>
    ''' The same filter expression is applied to every input table before its rows are copied.
    ''' </summary>
    Public Shared Function MergeWithFilter(Filter As String, ParamArray Tables() As DataTable) As DataTable
        Dim dtTarget As DataTable = Tables(0).Clone()
        For Each dtSource As DataTable In Tables
            For Each drSource As DataRow In dtSource.Select(Filter)
                Dim drTarget As DataRow = dtTarget.NewRow()
                CopyDataRow(drSource, drTarget)
                dtTarget.Rows.Add(drTarget)
            Next
        Next
        Return dtTarget
    End Function
    Public Shared Function GetEmptyDatatable(TableName As String, Columns As Dictionary(Of String, String)) As DataTable
        Dim dt As New DataTable(TableName)
        For Each kvp As KeyValuePair(Of String, String) In Columns
            dt.Columns.Add(kvp.Key, DataTypes.GetDataType(kvp.Value))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Every column gets an entry, with an empty string when it has no Formatting property.
    ''' </summary>
    Public Shared Function GetColumnFormattings(dt As DataTable) As Dictionary(Of String, String)
        Dim dcResult As New Dictionary(Of String, String)
        For Each dcColumn As DataColumn In dt.Columns
            Dim sformatting As String = ""
            If dcColumn.ExtendedProperties.ContainsKey("Formatting") Then
                sformatting = dcColumn.ExtendedProperties("Formatting").ToString()
            End If
            dcResult.Add(dcColumn.ColumnName, sformatting)
        Next
        Return dcResult
    End Function
    ''' <summary>
    ''' A value that parses as a number is formatted with the column's Formatting (general format
    ''' when none), so 1234.5 with "0.00" gives 1234.50 using the current culture's decimal
    ''' separator. A zero with SuppressIfZero gives an empty string, and text that does not parse is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function GetNumericValueFormated(dr As DataRow, col As String) As String
        Dim sFormatting As String = ""
        If dr.Table.Columns(col).ExtendedProperties.ContainsKey("Formatting") Then
            sFormatting = dr.Table.Columns(col).ExtendedProperties.Item("Formatting").ToString
        End If
        Dim nValue As Double
        Dim lSuppressIfZero As Boolean = False
        If dr.Table.Columns(col).ExtendedProperties.ContainsKey("SuppressIfZero") Then
            lSuppressIfZero = CBool(dr.Table.Columns(col).ExtendedProperties.Item("SuppressIfZero"))
        End If

        If Double.TryParse(dr(col).ToString, nValue) Then
            If lSuppressIfZero AndAlso nValue = 0 Then
                Return ""
            Else
                Return nValue.ToString(sFormatting)
            End If
        Else
            Return dr(col).ToString
        End If
    End Function

    ''' <summary>
    ''' The first row's field count sets the number of untyped columns, so every later row needs at
    ''' least that many fields.
    ''' </summary>
    Public Shared Function ToDatatable(serializedTableContents As String, Optional columnDelimeter As String = vbTab, Optional rowDelimeter As String = vbNewLine) As DataTable
        Dim rows As String() = serializedTableContents.Split(New String() {rowDelimeter}, StringSplitOptions.None)
        Dim columnCount As Integer = rows.First.Split(New String() {columnDelimeter}, StringSplitOptions.None).Length
        Dim dt As New DataTable
        Enumerable.Range(1, columnCount).ToList.ForEach(Sub(i) dt.Columns.Add())
        For Each sRow As String In rows
            Dim values() As String = sRow.Split(New String() {columnDelimeter}, StringSplitOptions.None)
            Dim dr As DataRow = dt.NewRow()
            For i As Integer = 0 To dt.Columns.Count - 1
                dr(i) = values(i)
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Writes values only, with no header; the text can be read back by ToDatatable only if no
    ''' value contains either delimiter.
    ''' </summary>
    Public Shared Function Serialize(datatable As DataTable,
                                            Optional columnDelimeter As String = vbTab,
                                            Optional rowDelimeter As String = vbNewLine) As String
        Dim sr As New List(Of String)
        For Each r As DataRow In datatable.Rows
            sr.Add(String.Join(columnDelimeter, GetAllValues(r)))
        Next
        Return String.Join(rowDelimeter, sr)
    End Function

    Public Shared Function GetAllValues(row As DataRow) As IEnumerable(Of String)
        Dim result As New List(Of String)
        For i As Integer = 0 To row.Table.Columns.Count - 1
            result.Add(row(i).ToString)
        Next
        Return result
    End Function


    ''' <summary>
    ''' Flattens all cells row by row into one array, so 2 rows of 3 columns give 6 strings.
    ''' </summary>
    Public Shared Function Spread(dt As DataTable) As String()
        Dim result As New List(Of String)
        For Each dr As DataRow In dt.Rows
            result.AddRange(Spread(dr))
        Next
        Return result.ToArray
    End Function
    Public Shared Function Spread(row As DataRow) As String()
        Dim result As New List(Of String)
        For Each c As DataColumn In row.Table.Columns
            result.Add(row(c.ColumnName).ToString)
        Next
        Return result.ToArray
    End Function


    ''' <summary>
    ''' Holds a table name and its key field names, which are passed as a ParamArray.
    ''' </summary>
    Public Structure PrimaryKey
        Public TableName As String
        Public PrimartKeyFields() As String
        Public Sub New(sTableName As String, ParamArray pPrimaryKeyFields() As String)
            TableName = sTableName
            PrimartKeyFields = pPrimaryKeyFields
        End Sub
    End Structure


    ''' <summary>
    ''' ReferenceFields lists columns in other tables that hold this field's values, and ReplaceID
    ''' follows them recursively.
    ''' </summary>
    Public Structure Field
        Public TableName As String
        Public FieldName As String
        Public ReferenceFields As List(Of Field)
        Public Sub New(sTable As String, sField As String, Optional rReferenceFields As List(Of Field) = Nothing)
            TableName = sTable
            FieldName = sField
            Me.ReferenceFields = rReferenceFields
            ' Only this constructor guarantees a list; a default Field value has ReferenceFields
            ' set to Nothing.
            If Me.ReferenceFields Is Nothing Then
                Me.ReferenceFields = New List(Of Field)
            End If
        End Sub
    End Structure
End Class
