Imports System.Globalization
Imports System.Text

''' <summary>
''' Reads Access databases (.mdb). There is no Jet engine here, so the tables are read through
''' the mdbtools programs: mdb-tables lists the tables, mdb-schema gives each column's type and
''' mdb-export gives the rows.
''' </summary>
Public Class MDBDataAccess

    ''' <summary>
    ''' Date format handed to mdb-export and parsed back.
    ''' </summary>
    Private Const DateFormat As String = "%Y-%m-%d %H:%M:%S"

    ''' <summary>
    ''' Loads every user table of the database into a DataSet, one DataTable per table named as
    ''' in the database, with typed columns. A missing file or a failing mdbtools call throws.
    ''' </summary>
    Public Shared Function GetDatasetFromMDB(ByVal mdbFile As String) As DataSet
        If Not File.Exists(mdbFile) Then
            Throw New FileNotFoundException("Database not found", mdbFile)
        End If
        Dim ds As New DataSet(Path.GetFileNameWithoutExtension(mdbFile))
        For Each tableName As String In GetTableNames(mdbFile)
            ds.Tables.Add(GetTable(mdbFile, tableName))
        Next
        Return ds
    End Function

    ''' <summary>
    ''' The user tables of the database (system tables are left out).
    ''' </summary>
    Public Shared Function GetTableNames(ByVal mdbFile As String) As List(Of String)
        Dim output As String = Run("mdb-tables", "-1", mdbFile)
        Return output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).
            Select(Function(l) l.TrimEnd(ChrW(13))).
            Where(Function(l) l <> "").ToList
    End Function

    ''' <summary>
    ''' One table with the column types of its schema and all its rows.
    ''' </summary>
    Public Shared Function GetTable(ByVal mdbFile As String, ByVal tableName As String) As DataTable
        Dim dt As New DataTable(tableName)
        Dim types As Dictionary(Of String, Type) = GetColumnTypes(mdbFile, tableName)

        Dim csv As String = Run("mdb-export", "-e", "-b", "hex", "-D", DateFormat, "-T", DateFormat, mdbFile, tableName)
        Dim lines As String() = csv.Split({vbLf}, StringSplitOptions.None)
        If lines.Length = 0 OrElse lines(0).Trim = "" Then Return dt

        For Each header As CsvField In SplitCsvLine(lines(0))
            Dim t As Type = GetType(String)
            If types.ContainsKey(header.Text) Then t = types(header.Text)
            dt.Columns.Add(header.Text, t)
        Next
        For i As Integer = 1 To lines.Length - 1
            Dim line As String = lines(i).TrimEnd(ChrW(13))
            If line = "" Then Continue For
            Dim fields As List(Of CsvField) = SplitCsvLine(line)
            Dim row As DataRow = dt.NewRow
            For c As Integer = 0 To System.Math.Min(fields.Count, dt.Columns.Count) - 1
                row(c) = ToValue(fields(c), dt.Columns(c).DataType)
            Next
            dt.Rows.Add(row)
        Next
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' Column name to .NET type, from the Access DDL that mdb-schema writes, lines like
    ''' "[NAME]   Text (50),".
    ''' </summary>
    Private Shared Function GetColumnTypes(ByVal mdbFile As String, ByVal tableName As String) As Dictionary(Of String, Type)
        Dim res As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
        Dim ddl As String = Run("mdb-schema", "--no-relations", "--no-indexes", "-T", tableName, mdbFile, "access")
        For Each rawLine As String In ddl.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim line As String = rawLine.Trim
            If Not line.StartsWith("[") Then Continue For
            Dim close As Integer = line.IndexOf("]"c)
            If close < 0 Then Continue For
            Dim name As String = line.Substring(1, close - 1)
            Dim typeText As String = line.Substring(close + 1).Trim.TrimEnd(","c).Trim
            If Not res.ContainsKey(name) Then res.Add(name, AccessType(typeText))
        Next
        Return res
    End Function

    Private Shared Function AccessType(ByVal typeText As String) As Type
        Dim t As String = typeText.ToLowerInvariant
        If t.StartsWith("long integer") Then Return GetType(Integer)
        If t.StartsWith("integer") Then Return GetType(Short)
        If t.StartsWith("byte") Then Return GetType(Byte)
        If t.StartsWith("single") Then Return GetType(Single)
        If t.StartsWith("double") Then Return GetType(Double)
        If t.StartsWith("currency") OrElse t.StartsWith("numeric") Then Return GetType(Decimal)
        If t.StartsWith("datetime") Then Return GetType(Date)
        If t.StartsWith("boolean") Then Return GetType(Boolean)
        If t.StartsWith("replication id") Then Return GetType(Guid)
        If t.StartsWith("ole") Then Return GetType(Byte())
        Return GetType(String)
    End Function

    Private Structure CsvField
        Public Text As String
        Public Quoted As Boolean
    End Structure

    ''' <summary>
    ''' Splits one line of mdb-export's CSV: fields separated by commas, text in double quotes with
    ''' inner quotes doubled, and with -e the control characters written as \r, \n, \t, \\.
    ''' </summary>
    Private Shared Function SplitCsvLine(ByVal line As String) As List(Of CsvField)
        Dim res As New List(Of CsvField)
        Dim i As Integer = 0
        Do
            Dim sb As New StringBuilder
            Dim quoted As Boolean = False
            If i < line.Length AndAlso line(i) = """"c Then
                quoted = True
                i += 1
                While i < line.Length
                    If line(i) = """"c Then
                        If i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                            sb.Append(""""c)
                            i += 2
                        Else
                            i += 1
                            Exit While
                        End If
                    Else
                        sb.Append(line(i))
                        i += 1
                    End If
                End While
            End If
            While i < line.Length AndAlso line(i) <> ","c
                sb.Append(line(i))
                i += 1
            End While
            res.Add(New CsvField With {.Text = Unescape(sb.ToString), .Quoted = quoted})
            If i >= line.Length Then Exit Do
            i += 1 ' the comma
        Loop
        Return res
    End Function

    Private Shared Function Unescape(ByVal s As String) As String
        If s.IndexOf("\"c) < 0 Then Return s
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                Select Case s(i + 1)
                    Case "r"c : sb.Append(vbCr)
                    Case "n"c : sb.Append(vbLf)
                    Case "t"c : sb.Append(vbTab)
                    Case "\"c : sb.Append("\"c)
                    Case Else : sb.Append(s(i)).Append(s(i + 1))
                End Select
                i += 2
            Else
                sb.Append(s(i))
                i += 1
            End If
        End While
        Return sb.ToString
    End Function

    ''' <summary>
    ''' An empty unquoted field is NULL; numbers and dates come in the invariant culture.
    ''' </summary>
    Private Shared Function ToValue(ByVal field As CsvField, ByVal t As Type) As Object
        If field.Text = "" AndAlso Not field.Quoted Then Return DBNull.Value
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Select Case t
            Case GetType(String) : Return field.Text
            Case GetType(Integer) : Return Integer.Parse(field.Text, inv)
            Case GetType(Short) : Return Short.Parse(field.Text, inv)
            Case GetType(Byte) : Return Byte.Parse(field.Text, inv)
            Case GetType(Single) : Return Single.Parse(field.Text, NumberStyles.Float, inv)
            Case GetType(Double) : Return Double.Parse(field.Text, NumberStyles.Float, inv)
            Case GetType(Decimal) : Return Decimal.Parse(field.Text, NumberStyles.Float, inv)
            Case GetType(Date) : Return Date.ParseExact(field.Text, "yyyy-MM-dd HH:mm:ss", inv)
            Case GetType(Boolean) : Return field.Text = "1" OrElse field.Text.ToLowerInvariant = "true"
            Case GetType(Guid) : Return New Guid(field.Text.Trim("{"c, "}"c))
            Case GetType(Byte()) : Return HexToBytes(field.Text)
        End Select
        Return field.Text
    End Function

    Private Shared Function HexToBytes(ByVal hex As String) As Byte()
        Dim bytes((hex.Length \ 2) - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' Runs one mdbtools program and returns what it writes; a non-zero exit code throws with its
    ''' error text.
    ''' </summary>
    Private Shared Function Run(ByVal program As String, ParamArray args As String()) As String
        Dim psi As New ProcessStartInfo(program, String.Join(" ", args.Select(Function(a) QuoteArgument(a)))) With {
            .UseShellExecute = False,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .CreateNoWindow = True,
            .StandardOutputEncoding = Encoding.UTF8
        }
        psi.EnvironmentVariables("LC_ALL") = "C.UTF-8"
        Using p As Process = Process.Start(psi)
            Dim errTask = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then
                Throw New IOException($"{program} failed ({p.ExitCode}): {errTask.Result}")
            End If
            Return output
        End Using
    End Function

    Private Shared Function QuoteArgument(ByVal a As String) As String
        Return """" & a.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

End Class
