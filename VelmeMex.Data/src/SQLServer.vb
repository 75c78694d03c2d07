' Wraps a SQL Server connection for running ad-hoc queries and commands, and separately turns
' delimited text into a DataTable. SQLServer puts a catalog name into its connection string at
' construction and may open the connection; Select_ then requires that connection to be open.
' DataTableBuilder walks its input line by line. A line whose trimmed text matches a section
' keyword switches the current section, and every other line goes to that section's handler, which
' adds columns, rows, a title or metadata to one shared table. BuildTable resets that state, so
' each call starts a new table.
Imports VelmeMex.TSystem.StringExtensions
Imports VelmeMex.TSystem.DataTableExtensions
Imports System.Data.SqlClient

Public Class SQLServer
       ''' <summary>
       ''' The "&lt;catalog&gt;" token is replaced by the constructor's Catalog argument, and the
       ''' match ignores case.
       ''' </summary>
       Public ConnectionString As String = "Data Source=server\SQLEXPRESS,57345;Network library=dbmssocn;Initial Catalog=<catalog>;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD"
       Public Connection As SqlConnection
       ''' <summary>
       ''' With OpenConnection False the caller must open Connection before calling Select_, which
       ''' throws on a closed connection.
       ''' </summary>
       Public Sub New(Optional Catalog As String = "VelmeMex", Optional OpenConnection As Boolean = True)
           Dim S As String = Replace(ConnectionString, "<catalog>", Catalog, , , CompareMethod.Text)
           Connection = New SqlConnection(S)
           If OpenConnection Then Connection.Open()
       End Sub

       ''' <summary>
       ''' Carries the outcome of Execute: Success, plus the exception message on failure or an
       ''' empty message otherwise.
       ''' </summary>
       Public Class ExecuteSqlResult
           Sub New(s As Boolean, Optional m As String = "")
               Success = s
               Message = m
           End Sub
           Public Success As Boolean
           Public Message As String
       End Class
       ''' <summary>
       ''' FillSchema runs before Fill so the table takes its column types and keys from the source.
       ''' Any failure in either step returns Nothing instead of throwing, so callers must check for
       ''' Nothing.
       ''' </summary>
       Public Function Select_(SQL As String) As DataTable
           If Connection.State <> ConnectionState.Open Then Throw New Exception("Connection is closed")
           Dim DA As New SqlDataAdapter(SQL, Connection)
           Dim RetVal As New DataTable
           Try
               DA.FillSchema(RetVal, SchemaType.Source)
               DA.Fill(RetVal)
           Catch ex As Exception
               RetVal = Nothing
           End Try
           Return RetVal
       End Function
       ''' <summary>
       ''' Errors from the command come back as a failed result holding the exception message rather
       ''' than being thrown.
       ''' </summary>
       Public Function Execute(SQL As String) As ExecuteSqlResult
           Dim Cmd As New SqlCommand(SQL, Connection)
           Try
               Cmd.ExecuteNonQuery()
               Return New ExecuteSqlResult(True)
           Catch ex As Exception
               Return New ExecuteSqlResult(False, ex.Message)
           End Try
       End Function

End Class

   Public Class DataTableBuilder

       Sub New(input As String, Optional lineDelimeter As String = vbNewLine, Optional cellDelimeter As String = vbTab, Optional overrideDataCellDelimeter As String = vbTab)
           Me.input = input
           Me.lineDelimeter = lineDelimeter
           Me.cellDelimeter = cellDelimeter
           Me.overrideDataCellDelimeter = overrideDataCellDelimeter
       End Sub

       ''' <summary>
       ''' The table, current section and data group are reset here, so one builder can build again,
       ''' and a Nothing input gives an empty table. When a rowFilter is given, it sees each fully
       ''' filled row and only accepted rows are added.
       ''' </summary>
       Public Function BuildTable(Optional rowFilter As Predicate(Of DataRow) = Nothing) As DataTable
           Me.rowFilter = rowFilter
           _table = New DataTable
           dataGroup = Nothing
           If input Is Nothing Then Return _table
           Dim lines As String() = input.Split(lineDelimeter)
           For Each line In lines
               Parse(line)
           Next
           Return _table
       End Function

       Private Sub Parse(line As String)
           Dim command = GetCommand(line)
           ' Keyword lines are consumed and never reach a handler. The command stays in force for
           ' every following line until the next keyword.
           If Not String.IsNullOrWhiteSpace(command) Then Me.command = command : Return
           ParseAsInput(line)
       End Sub

       Private Function GetCommand(line As String) As String
           ' Returns Nothing when the trimmed line equals no parser key, so the line is treated as
           ' content.
           Return parsers.Keys.FirstOrDefault(Function(x) x = line.Trim)
       End Function

       Private Sub ParseAsInput(line As String)
           parsers(command).Invoke(line)
       End Sub

       Private Sub ParseAsColumnHeaders(line As String)
           Dim cells As String() = line.Split(cellDelimeter)
           ' Only the first header line creates columns. A header that is already present gets one
           ' trailing space, so Columns.Add does not reject the duplicate.
           If _table.Columns.Count = 0 Then
               ColumnHeaders = cells : For Each cell In Me.ColumnHeaders
                   If _table.Columns.Contains(cell) Then cell &= " "
                   _table.Columns.Add(New DataColumn(cell))
               Next
               Return
           End If
           'τα multiline sto mesi ton headers εỉναι σπασμένα σε πολλαπλές γραμμές και πρέπει να ενωθούν
           For i As Integer = 0 To ColumnHeaders.Count - 1
               ' Later header lines only lengthen the ColumnHeaders text, and the DataTable column
               ' names keep the first line's cells. In testData the "[kW]" line is joined to the
               ' first header through the line delimiter.
               ColumnHeaders(i) &= lineDelimeter & cells(i)
           Next
       End Sub
       Private Sub ParseAsData(line As String)
           Dim row As DataRow = _table.NewRow
           ' Cells are placed by position, so cell 0 of the "> 400" row fills the first column.
           Dim cells As String() = line.Split(overrideDataCellDelimeter)
           For i As Integer = 0 To cells.Count - 1
               row(i) = cells(i)
           Next
           ' The Group column exists only after a DataGroup section, which is why the value is
           ' written only when a group is set.
           If Not String.IsNullOrWhiteSpace(dataGroup) Then row("Group") = dataGroup
           If rowFilter Is Nothing OrElse rowFilter.Invoke(row) Then _table.Rows.Add(row)
       End Sub
       Private Sub ParseAsTitle(line As String)
           _table.TableName = line.Trim
       End Sub
       Private Sub ParseAsColumnGroup(line As String)
           ColumnGroups = line.Split(cellDelimeter)
       End Sub
       Private Sub ParseAsColumnWidths(line As String)
           ' Each cell must parse as an integer, or Int32.Parse throws and the build stops.
           ColumnWidths = line.Split(cellDelimeter).Select(Function(i) Int32.Parse(i)).ToArray()
       End Sub

       Private Sub ParseAsGroup(line As String)
           ' The Group column is added on the first DataGroup section only, while dataGroup is
           ' still empty. Later groups just change the value stamped on the rows that follow.
           If String.IsNullOrWhiteSpace(dataGroup) Then _table.Columns.Add("Group")
           dataGroup = line.Trim
       End Sub


       Private command As String
       Private _table As DataTable
       Private input As String
       Private rowFilter As Predicate(Of DataRow)
       ''' <summary>
       ''' Maps each section keyword to its handler. These keys are also what GetCommand matches
       ''' against.
       ''' </summary>
       Private ReadOnly parsers As New Dictionary(Of String, Action(Of String)) From {
               {"Title", AddressOf ParseAsTitle},
               {"ColumnGroups", AddressOf ParseAsColumnGroup},
               {"ColumnHeaders", AddressOf ParseAsColumnHeaders},
               {"ColumnWidths", AddressOf ParseAsColumnWidths},
               {"DataGroup", AddressOf ParseAsGroup},
               {"Data", AddressOf ParseAsData}
           }

       Private dataGroup As String
       Public ColumnGroups As String()
       Public ColumnHeaders As String()
       Public ColumnWidths As Integer()
       Private lineDelimeter As String = vbNewLine
       Private cellDelimeter As String = vbTab
       Private overrideDataCellDelimeter As String = vbTab

       ''' <summary>
       ''' Sample input with a title, column groups, two header lines and three data groups of five
       ''' rows each.
       ''' </summary>
       Public Shared testData As String = "Title
Πίνακας 4.11. Ποσοστό θερµικών/ψυκτικών απωλειών (%) δικτύου διανοµής κεντρικής εγκατάστασης θέρµανσης ή/και ψύξης ως προς τη συνολική θερµική / ψυκτική ισχύ που µεταφέρει το δίκτυο.
ColumnGroups
	∆ιέλευση σε εσωτερικούς χώρους ή/και 20%  σε εξωτερικούς χώρους 	∆ιέλευση > 20% σε εξωτερικούς χώρους
ColumnHeaders
Θερµική ή ψυκτική ισχύς δικτύου διανοµής	Μόνωση1 κτηρίου αναφοράς 	Μόνωση2 ίση µε την ακτίνα σωλήνων 	Ανεπαρκή ς µόνωση3 	Χωρίς µόνωση 	Μόνωση κτηρίου αναφοράς 	Μόνωση ίση µε την ακτίνα σωλήνων 	Χωρίς ή µε ανεπαρκή µόνωση 
[kW] 	[ % ] 	[ % ] 	[ % ] 	[ % ] 	[ % ] 	[ % ] 	[ % ] 
DataGroup
∆ίκτυα διανοµής θέρµανσης µε υψηλές θερµοκρασίες προσαγωγής θερµικού µέσου (≥60oC) 
Data
20 - 100 	5,5 	4,5 	11,0 	14,0 	8,0 	6,5 	17,0 
100 - 200 	4,0 	3,0 	8,5 	12,0 	7,2 	5,7 	15,5 
200 - 300 	3,0 	2,5 	6,5 	10,5 	6,0 	4,2 	14,2 
300 - 400 	2,5 	2,0 	5,0 	9,2 	3,8 	2,7 	13,1 
> 400 	2,0 	1,5 	4,0 	7,0 	3,0 	2,0 	12,0 
DataGroup
∆ίκτυα διανοµής θέρµανσης µε χαµηλές θερµοκρασίες προσαγωγής θερµικού µέσου (<60oC) 
Data
20 - 100 	3,5 	3,0 	8,0 	9,0 	4,5 	3,7 	11,0 
100 -2 00 	2,7 	2,2 	7,2 	8,3 	4,0 	3,1 	10,4 
200 - 300 	2,0 	1,8 	6,0 	6,2 	3,3 	2,5 	10,0 
300 - 400 	1,5 	1,2 	4,5 	5,0 	2,2 	1,8 	9,7 
> 400 	1,2 	0,8 	3,3 	4,0 	1,7 	1,0 	9,5 
DataGroup
∆ίκτυα διανοµής ψύξης  
Data
20 - 100 	2,0 	1,5 	3,0 	4,5 	2,5 	2,0 	6,7 
100 - 200 	1,8 	1,4 	2,8 	3,6 	2,3 	1,9 	5,9 
200 - 300 	1,5 	1,1 	2,2 	3,0 	2,0 	1,6 	5,1 
300 - 400 	1,2 	0,7 	1,8 	2,4 	1,5 	1,2 	4,5 
> 400 	0,7 	0,4 	1,1 	2,0 	1,0 	0,8 	4,0"

       ''' <summary>
       ''' Holds the table from the latest BuildTable call, or Nothing before the first one.
       ''' </summary>
       Public ReadOnly Property Table As DataTable
           Get
               Return _table
           End Get
       End Property

       Public Function TableToString() As String
           Return _table.Stringify
       End Function
   End Class
