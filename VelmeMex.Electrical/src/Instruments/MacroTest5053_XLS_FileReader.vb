' Reads the Safety sheet of a MacroTest 5053 Excel workbook into a MeasurementFile. GetDatatable
' loads the sheet through OLE DB, and GetStartRowAndColumn finds the header row holding "measures"
' or "μέτρα". Each later row with an empty first cell becomes a MeasurementGroup built from
' triples of cells to the right of the group-name column. ReadFile stores the result for
' Measurements and reports any exception, such as an unreadable value, as ReadFileResult.Failed.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb
Imports VelmeMex

Namespace Instruments
    Public Class MacroTest5053_XLS_FileReader
        Implements IFileReader
        Private _Measurement As MeasurementFile
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property
        Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
            Try
                _Measurement = GetMeasurements(filename)
                SanitizeSymbols(_Measurement)
            Catch ex As Exception
                Return ReadFileResult.Failed
            End Try
            Return ReadFileResult.OK
        End Function

        Public Shared Function GetMeasurements(filename As String) As MeasurementFile
            Dim dt As DataTable = GetDatatable(filename)
            ' If no header row exists, both indexes stay -1. The loop then reads dt.Rows(-1), and
            ' the resulting exception makes ReadFile return Failed.
            Dim RowIndex As Integer = -1
            Dim ColumnIndex As Integer = -1
            GetStartRowAndColumn(dt, RowIndex, ColumnIndex)

            Dim MFile As New MeasurementFile("Macrotest", filename)
            Dim mGrp As MeasurementGroup

            For iRow As Integer = RowIndex To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(iRow)
                ' Rows with text in the first column, and repeated header rows, are skipped. Every
                ' other row, including a blank one, is handed to GetMeasurementGroup.
                If dr.Item(0).ToString.Trim <> "" OrElse IsMeasuresHeaderRow(dr) Then Continue For
                mGrp = GetMeasurementGroup(dr, ColumnIndex)
                ' Every group goes into the Voltage-keyed collection, whatever its GroupType.
                MFile(Electrical.Elements.Measurement.Types.Voltage).Add(mGrp)
            Next
            Return MFile
        End Function
        ''' <summary>
        ''' The group-name cell sets the type, and the non-empty cells after it are read as symbol,
        ''' value and unit triples. For cells "R:", "&gt;299" and "Mê", the colon and &gt; are
        ''' removed and the unit becomes MΩ, giving Measurement("R", 299, "MΩ"). CDbl uses the
        ''' current culture and throws on a non-number.
        ''' </summary>
        Private Shared Function GetMeasurementGroup(dr As DataRow, ColumnIndex As Integer) As MeasurementGroup
            Dim grp As New MeasurementGroup(GetGroupType(dr(ColumnIndex).ToString), "")
            Dim listMeasures As New List(Of String)
            Dim rawData As String = ""
            For iCol As Integer = ColumnIndex To dr.Table.Columns.Count - 1
                If dr(iCol).ToString.Trim <> "" Then
                    rawData &= dr(iCol).ToString & vbTab
                End If
            Next
            grp.RawData = rawData
            Dim ls = New List(Of String)
            For iCol As Integer = ColumnIndex + 1 To dr.Table.Columns.Count - 1
                If dr(iCol).ToString.Trim <> "" Then
                    ls.Add(dr(iCol).ToString)
                End If
            Next

            ' The padding entries are blank and skipped below, so a trailing incomplete triple
            ' never reaches three items and is dropped.
            Do While ls.Count Mod 3 > 0 : ls.Add("") : Loop
            For Each s In ls
                If s.Trim <> "" Then
                    If listMeasures.Count = 0 Then s = Replace(s, ":", "")
                    If listMeasures.Count = 1 Then s = Replace(s, ">", "")
                    If listMeasures.Count = 2 AndAlso s.Trim = "ê" Then
                        s = "Ω"
                    End If

                    If listMeasures.Count = 2 AndAlso s.Trim = "Mê" Then
                        s = "MΩ"
                    End If
                    listMeasures.Add(s)
                End If
                If listMeasures.Count = 3 Then
                    grp.Measurements.Add(New Instruments.Measurement(listMeasures(0), CDbl(listMeasures(1)), listMeasures(2)))
                    listMeasures.Clear()
                End If
            Next
            Return grp
        End Function
        ''' <summary>
        ''' Only the first four characters count, lower-cased, so "ZLoop L-PE" maps to ZLoop and
        ''' unknown prefixes map to Other. Text shorter than four characters throws in Substring,
        ''' which ReadFile reports as Failed.
        ''' </summary>
        Private Shared Function GetGroupType(s As String) As Elements.Measurement.Types
            Select Case s.Substring(0, 4).ToLowerInvariant
                Case "riso" : Return Elements.Measurement.Types.Riso
                Case "low " : Return Elements.Measurement.Types.Continuity
                Case "rcd-" : Return Elements.Measurement.Types.RCD_all
                Case "zloo" : Return Elements.Measurement.Types.ZLoop
                Case "zlin" : Return Elements.Measurement.Types.ZLINE
            End Select
            Return Elements.Measurement.Types.Other
        End Function
        ''' <summary>
        ''' Opens the workbook with the ACE OLE DB 12.0 provider, fills the Safety sheet into a new
        ''' DataSet and returns its first table.
        ''' </summary>
        Private Shared Function GetDatatable(filename As String) As DataTable
            Dim oConn As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & filename & ";Extended Properties=Excel 12.0;")
            Dim da As New OleDbDataAdapter("Select * From [Safety$]", oConn)
            Dim ds As New DataSet
            da.Fill(ds)
            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' RowIndex points to the row after the first header row found, and ColumnIndex to the
        ''' header cell's column, which GetMeasurementGroup treats as the group-name column.
        ''' </summary>
        Private Shared Sub GetStartRowAndColumn(dt As DataTable, ByRef RowIndex As Integer, ByRef ColumnIndex As Integer)
            RowIndex = -1
            ColumnIndex = -1
            Dim headerColumn As Integer
            For Each dr As DataRow In dt.Rows
                If IsMeasuresHeaderRow(dr, headerColumn) Then
                    RowIndex = dt.Rows.IndexOf(dr) + 1
                    ColumnIndex = headerColumn
                    Return
                End If
            Next
        End Sub
        ''' <summary>
        ''' Lower-cases each cell and reports the first column containing "measures" or "μέτρα".
        ''' ColumnIndex is written only on a match.
        ''' </summary>
        Private Shared Function IsMeasuresHeaderRow(dr As DataRow, Optional ByRef ColumnIndex As Integer = -1) As Boolean
            For Each dc As DataColumn In dr.Table.Columns
                If dr(dc.ColumnName).ToString.ToLowerInvariant.Contains("measures") _
            Or dr(dc.ColumnName).ToString.ToLowerInvariant.Contains("μέτρα") Then
                    ColumnIndex = dr.Table.Columns.IndexOf(dc)
                    Return True
                End If
            Next
            Return False
        End Function
        Private Sub SanitizeSymbols(mfile As MeasurementFile)
        End Sub
    End Class

End Namespace
