Imports ExcelDataReader

''' <summary>
''' Reads an Excel workbook. There is no OleDb ACE provider here, so the workbook is read by
''' ExcelDataReader, the way the ACE provider reads it: the sheet Sheet1, its first row giving the
''' column names (HDR=Yes).
''' </summary>
Public Class ExcelImporter
    Public Shared Function GetData(ExcelFile As String) As DataSet
        Dim dsData = New DataSet()

        ' Only a sheet named Sheet1 is read; the result table is literally named "[Sheet1$]".
        Using stream = File.Open(ExcelFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
              reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
            Do
                If reader.Name = "Sheet1" Then
                    dsData.Tables.Add(ReadSheet(reader, "[Sheet1$]"))
                    Exit Do
                End If
            Loop While reader.NextResult()
        End Using
        If dsData.Tables.Count = 0 Then
            Throw New InvalidOperationException($"The workbook {ExcelFile} has no sheet named Sheet1.")
        End If

        Return dsData
    End Function

    ''' <summary>
    ''' The first row names the columns (an empty name becomes F1, F2, ... by position); the other
    ''' rows are the data.
    ''' </summary>
    Private Shared Function ReadSheet(reader As IExcelDataReader, tableName As String) As DataTable
        Dim dt As New DataTable(tableName)
        If Not reader.Read() Then Return dt
        For i As Integer = 0 To reader.FieldCount - 1
            Dim name As String = If(reader.GetValue(i)?.ToString(), "")
            If name = "" OrElse dt.Columns.Contains(name) Then name = "F" & (i + 1)
            dt.Columns.Add(name, GetType(Object))
        Next
        While reader.Read()
            Dim row As DataRow = dt.NewRow()
            For i As Integer = 0 To System.Math.Min(reader.FieldCount, dt.Columns.Count) - 1
                row(i) = If(reader.GetValue(i), DBNull.Value)
            Next
            dt.Rows.Add(row)
        End While
        Return dt
    End Function
End Class
