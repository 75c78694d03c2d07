' Reads a Macrotest 5035 Excel export into a MeasurementFile of typed measurement groups. ReadFile
' calls the shared GetMeasurements, which loads the sheet, drops its first nine rows and walks the
' rest in order. A row whose third column names a test closes the current group and retypes the
' next one. Every other row becomes a Measurement in the current group, and the open group is
' handed to the file when the loop reaches the last row.
Imports System.Data.OleDb
Imports VelmeMex.DataTypes

Namespace Instruments

    Public Class MacroTest5035_XLS_FileReader
        Implements IFileReader

#Region "IFileReader"

        Private _Measurement As MeasurementFile
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property

        ''' <summary>
        ''' Any exception, such as CDbl on a non-numeric value cell, returns Failed and leaves
        ''' Measurements as it was before the call.
        ''' </summary>
        Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
            Try
                _Measurement = GetMeasurements(filename)
            Catch ex As Exception
                Return ReadFileResult.Failed
            End Try

            Return ReadFileResult.OK
        End Function

#End Region

#Region "Measurements"

        Public Shared Function GetMeasurements(filename As String) As MeasurementFile

            Dim td As DataTable = GetDatatable(filename)
            Dim measurementFile As New MeasurementFile("Macrotest 5035", filename)

            ' The first nine rows hold no readings; a table shorter than that is simply emptied.
            RemoveEmptyRows(td)

            Dim measurementGroup As New MeasurementGroup   'A new Collection of "Measurement" Type
            For Each row As DataRow In td.Rows
                ' The open group is added before the last row is handled; the file holds the same
                ' object, so that row's reading still lands in it.
                If (IsLastRow(td, row)) Then measurementFile.MeasurementGroups(VelmeMex.Electrical.Elements.Measurement.Types.UnDefined).Add(measurementGroup)
                If IsMeasureHeaderRow(row) Then
                    ' An empty group, as before the first header, is not stored but only retyped.
                    If MeasurementsHaveItems(measurementGroup) Then AddAndClearCurrentGroup(measurementFile, measurementGroup)
                    measurementGroup.GroupType = GetGroupType(row.Item(2).ToString.ToLowerInvariant)
                Else
                    ' Columns 2 to 4 hold name, value and unit; a name such as "R:" becomes "R".
                    Dim m As New Measurement(row.Item(2).ToString.Replace(":", ""), CDbl(row.Item(3)), row.Item(4).ToString)
                    measurementGroup.Measurements.Add(m)
                End If
            Next

            Return measurementFile
        End Function

        Private Shared Sub RemoveEmptyRows(dt As DataTable)
            For i = 1 To 9
                If dt.Rows.Count > 0 Then dt.Rows.RemoveAt(0)
            Next
        End Sub

        Private Shared Function IsLastRow(dt As DataTable, row As DataRow) As Boolean
            If dt.Rows.IndexOf(row) = dt.Rows.Count - 1 Then Return True
            Return False
        End Function

        Private Shared Function MeasurementsHaveItems(ByVal group As MeasurementGroup) As Boolean
            If group.Measurements.Count > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' ByRef points the caller's variable at a fresh group, so later rows stop going into the
        ''' one just stored.
        ''' </summary>
        Private Shared Sub AddAndClearCurrentGroup(ByVal measurementFile As MeasurementFile, ByRef group As MeasurementGroup)
            measurementFile.MeasurementGroups().Add(group)
            group = New MeasurementGroup
        End Sub

        Private Shared Function IsMeasureHeaderRow(row As DataRow) As Boolean

            If row.Item(2).ToString.ToLowerInvariant.Contains("rcd-") = True Or
                    row.Item(2).ToString.ToLowerInvariant.Contains("zlin") = True Or
                    row.Item(2).ToString.ToLowerInvariant.Contains("low") = True Or
                    row.Item(2).ToString.ToLowerInvariant.Contains("riso") = True Or
                    row.Item(2).ToString.ToLowerInvariant.Contains("zloo") = True Or
                    row.Item(2).ToString.ToLowerInvariant.Contains("earth") = True Then
                Return True
            End If
            Return False
        End Function

        Private Shared Function GetDatatable(filename As String) As DataTable
            ' Fill opens and closes the connection itself; table 0 holds the named sheet's rows.
            Dim d As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & filename & ";Extended Properties=Excel 12.0;")
            Dim da As New System.Data.OleDb.OleDbDataAdapter("Select * From [Δεδομένα$]", d)
            Dim ds As New DataSet
            da.Fill(ds)
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The first match wins, so "riso zlin" gives Riso; "low" needs a trailing space here, so a
        ''' header that IsMeasureHeaderRow matched on "low" alone gives Other.
        ''' </summary>
        Private Shared Function GetGroupType(s As String) As Elements.Measurement.Types
            Select Case True
                Case s.Contains("riso") : Return Electrical.Elements.Measurement.Types.Riso
                Case s.Contains("low ") : Return Electrical.Elements.Measurement.Types.Continuity
                Case s.Contains("rcd-") : Return Electrical.Elements.Measurement.Types.RCD_all
                Case s.Contains("zloo") : Return Electrical.Elements.Measurement.Types.ZLoop
                Case s.Contains("zlin") : Return Electrical.Elements.Measurement.Types.ZLINE
                Case s.Contains("earth") : Return Electrical.Elements.Measurement.Types.EARTH
                Case Else : Return Electrical.Elements.Measurement.Types.Other
            End Select

        End Function

#End Region

    End Class

End Namespace
