''' <summary>
''' Maps a type name, whether an SQL-style name or "system.int32" and in any letter case, to a CLR
''' Type, and converts a string to a value of that type. Both methods use the same name groups, so
''' GetTypedValue returns the Type that GetDataType gives for the same name. Unknown names become
''' String in both.
''' </summary>
Public Class DataTypes
    Public Shared Function GetDataType(sType As String) As Type
        ' sType must not be Nothing. Lower-casing lets "NVarChar" match "nvarchar".
        Select Case sType.ToLowerInvariant()
            Case "string", "varchar", "nvarchar", "text", "ntext", "longtext"
                Return GetType(String)
            Case "int", "smallint", "tinyint", "system.int32"
                Return GetType(Integer)
            Case "bigint"
                Return GetType(Long)
            Case "date", "datetime"
                Return GetType(DateTime)
            Case "double"
                Return GetType(Double)
            Case "decimal"
                Return GetType(Decimal)
            ' Unlisted names such as "bit" or "float" fall here and map to String.
            Case Else
                Return GetType(String)
        End Select
    End Function

    Public Shared Function GetTypedValue(sValue As String, sType As String) As Object
        Select Case sType.ToLowerInvariant()
            Case "string", "varchar", "nvarchar", "text", "ntext", "longtext"
                Return sValue
            Case "int", "smallint", "tinyint", "system.int32"
                ' CInt rounds fractions to even and throws outside the Int32 range.
                Return CInt(sValue)
            Case "bigint"
                ' CLng also rounds fractions to even, so "2.5" gives 2.
                Return CLng(sValue)
            Case "date"
                ' CDate parses using the current culture, so "03/04/2020" can mean March or April.
                Return CDate(sValue)
            Case "datetime"
                Return CDate(sValue)
            Case "double"
                Return CDbl(sValue)
            Case "decimal"
                Return CDec(sValue)
            Case Else
                Return sValue
        End Select
    End Function
End Class
