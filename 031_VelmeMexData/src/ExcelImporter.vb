Imports System.Data.OleDb

Public Class ExcelImporter
    Public Shared Function GetData(ExcelFile As String) As DataSet
        Dim connOleDB = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ExcelFile & ";Extended Properties=Excel 12.0;")
        Dim adaOleDB = New OleDbDataAdapter("Select * From [Sheet1$]", connOleDB)

        Dim dsData = New DataSet()

        ' Only a sheet named Sheet1 is read; the result table is literally named "[Sheet1$]".
        adaOleDB.Fill(dsData, "[Sheet1$]")
        connOleDB.Close()

        Return dsData
    End Function
End Class
