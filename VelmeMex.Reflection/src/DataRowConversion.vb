Imports System.Data
Imports System.Reflection
Imports VelmeMex.DataTypes

''' <summary>
''' Copies values between a DataRow and the public properties of an object, column by property,
''' the names matched without regard to case.
''' </summary>
Public Class DataRowConversion

    Private Const PublicInstance As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
    Private Const AllInstance As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy

    ''' <summary>
    ''' Fills each column of the row with the value of the object's readable property of the same
    ''' name; Nothing becomes DBNull. Columns without such a property keep their value.
    ''' </summary>
    Public Shared Sub CopyObjectToRow(ByVal obj As Object, ByVal row As DataRow)
        For Each col As DataColumn In row.Table.Columns
            Dim p As PropertyInfo = FindProperty(obj.GetType, col.ColumnName)
            If p Is Nothing OrElse Not p.CanRead OrElse p.GetIndexParameters.Length > 0 Then Continue For
            Dim value As Object = p.GetValue(obj, Nothing)
            row(col) = If(value Is Nothing, DBNull.Value, ChangeType(value, col.DataType))
        Next
    End Sub

    ''' <summary>
    ''' Sets each writable property of the object from the row's column of the same name; DBNull
    ''' columns are skipped. With useOldFieldNames, a column may also name a property through the
    ''' OldFieldName of the property's typed field (a field "_Name" for the property Name), as
    ''' tables of the earlier program versions were written. A value that does not convert is
    ''' skipped, unless throwOnError is set.
    ''' </summary>
    Public Shared Sub CopyRowToObject(ByVal row As DataRow, ByVal obj As Object, Optional ByVal useOldFieldNames As Boolean = False, Optional ByVal throwOnError As Boolean = False)
        For Each col As DataColumn In row.Table.Columns
            If row.IsNull(col) Then Continue For
            Dim p As PropertyInfo = FindProperty(obj.GetType, col.ColumnName)
            If (p Is Nothing OrElse Not p.CanWrite) AndAlso useOldFieldNames Then
                p = FindPropertyByOldFieldName(obj, col.ColumnName)
            End If
            If p Is Nothing OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 Then Continue For
            Try
                p.SetValue(obj, ChangeType(row(col), p.PropertyType), Nothing)
            Catch ex As Exception
                If throwOnError Then Throw
            End Try
        Next
    End Sub

    Private Shared Function FindProperty(ByVal t As Type, ByVal name As String) As PropertyInfo
        Return t.GetProperties(PublicInstance).FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function FindPropertyByOldFieldName(ByVal obj As Object, ByVal columnName As String) As PropertyInfo
        For Each f As FieldInfo In obj.GetType.GetFields(AllInstance)
            Dim typed As IHasSchemaInfo = TryCast(f.GetValue(obj), IHasSchemaInfo)
            If typed Is Nothing OrElse typed.SchemaInfo Is Nothing Then Continue For
            If String.Equals(typed.SchemaInfo.OldFieldName, columnName, StringComparison.OrdinalIgnoreCase) Then
                Return FindProperty(obj.GetType, f.Name.TrimStart("_"c))
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function ChangeType(ByVal value As Object, ByVal t As Type) As Object
        If value Is Nothing OrElse t.IsInstanceOfType(value) Then Return value
        If t Is GetType(Guid) Then Return New Guid(value.ToString)
        If t.IsEnum Then Return [Enum].ToObject(t, Convert.ChangeType(value, [Enum].GetUnderlyingType(t)))
        Dim u As Type = Nullable.GetUnderlyingType(t)
        If u IsNot Nothing Then Return Convert.ChangeType(value, u)
        If t Is GetType(String) Then Return value.ToString
        Return Convert.ChangeType(value, t)
    End Function

End Class
