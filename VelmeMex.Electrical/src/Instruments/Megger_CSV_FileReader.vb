' Imports a comma-separated test export into a MeasurementFile. GetDatatable loads every line into
' a DataTable named by the first line's fields, GetStartRowAndColumn finds the first cell
' containing "measures" (or its Greek counterpart), and GetMeasurements turns each row below it
' into one MeasurementGroup via GetMeasurementGroup, starting at that cell's column. ReadFile runs
' the whole pipeline and turns any exception into ReadFileResult.Failed.
Option Strict On
Imports System.IO
Imports VelmeMex.Electrical.Elements

Namespace Instruments
Public Class Megger_CSV_FileReader
    Implements IFileReader


    ReadOnly Property Measurements() As MeasurementFile Implements IFileReader.Measurements
        Get
            Return _Measurement
        End Get
    End Property

    Private _Measurement As MeasurementFile
    Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
        Try
            ' If GetMeasurements throws, this assignment never happens, so Measurements keeps what
            ' an earlier successful read left, or Nothing.
            _Measurement = GetMeasurements(filename)
            Me.SanitizeSymbols(_Measurement)
            Return ReadFileResult.OK
        Catch ex As Exception
            Return ReadFileResult.Failed
        End Try
    End Function


    Public Shared Function GetMeasurements(filename As String) As MeasurementFile

        'Open File
        Dim datatable As DataTable = GetDatatable(filename)

        'Find start row and column of data to import
        Dim rowIndex As Integer = -1
        Dim columnIndex As Integer = -1
        GetStartRowAndColumn(datatable, rowIndex, columnIndex)

        Dim mBook As New MeasurementFile("Megger", filename)

        'process data
        For i As Integer = rowIndex To datatable.Rows.Count - 1
            Dim dr As DataRow = datatable.Rows(i)
            Dim mBundle As MeasurementGroup = GetMeasurementGroup(dr, columnIndex)
            mBook(Elements.Measurement.Types.all).Add(mBundle)
        Next

        Return mBook
    End Function

    Private Shared Function GetMeasurementGroup(dr As DataRow, ColumnIndex As Integer) As MeasurementGroup

        ' The cell at the marker column names the test, and GetGroupType takes its first four
        ' characters, so a cell shorter than four characters throws and fails the whole read.
        Dim mb As New MeasurementGroup(GetGroupType(dr(ColumnIndex).ToString), "")

        Dim list As New List(Of String)
        Dim s As String = ""
        'A. Get RawData String
        'Get Raw DATA
        For i As Integer = ColumnIndex To dr.Table.Columns.Count - 1
            ' RawData keeps every non-blank cell from the test-name cell onward, each followed by
            ' a tab, so it ends with a tab; DBNull cells from short lines print as empty and are
            ' skipped.
            If Not dr(i).ToString.Trim = "" Then s = s & dr(i).ToString & vbTab
        Next
        'Set RAW DATA
        mb.RawData = s

        'Get Measurement Bundle
        Dim itemsList As New List(Of String)
        For x As Integer = ColumnIndex + 1 To dr.Table.Columns.Count - 1
            If Not dr(x).ToString.Trim = "" Then itemsList.Add(dr(x).ToString)
        Next
        ' Cells after the test name are read as name, value, unit triples; padding makes the count
        ' a multiple of three, but blanks are skipped below, so a trailing incomplete triple never
        ' reaches three items and is dropped.
        Do While itemsList.Count Mod 3 > 0
            itemsList.Add("")
        Loop
        For Each txt As String In itemsList
            If Not txt.Trim = "" Then
                ' Position in the triple decides the clean-up, e.g. "R:", ">500", "Mê" becomes
                ' Measurement("R", 500, "MΩ"); the value goes through CDbl, so a non-numeric
                ' second item throws and fails the read.
                If list.Count = 0 Then
                    txt = Replace(txt, ":", "")
                ElseIf list.Count = 1 Then
                    txt = Replace(txt, ">", "")
                ElseIf list.Count = 2 AndAlso txt.Trim = "ê" Then
                    txt = "Ω"
                ElseIf list.Count = 2 AndAlso txt.Trim = "Mê" Then
                    txt = "MΩ"
                End If
                list.Add(txt)
            End If
            If list.Count = 3 Then
                mb.Measurements.Add(New Measurement(list(0), CDbl(list(1)), list(2)))
                list.Clear()
            End If
        Next

        Return mb
    End Function





    Private Shared Function GetGroupType(s As String) As Elements.Measurement.Types
        ' The key is the lower-cased first four characters, so "RISO 500V" gives Riso and "Low
        ' Ohm" gives Continuity (the space is part of the key); anything else is Other.
        Select Case s.Substring(0, 4).ToLowerInvariant
            Case "riso"
                Return Elements.Measurement.Types.Riso
            Case "low "
                Return Elements.Measurement.Types.Continuity
            Case "rcd-"
                Return Elements.Measurement.Types.RCD_all
            Case "zloo"
                Return Elements.Measurement.Types.ZLoop
            Case "zlin"
                Return Elements.Measurement.Types.ZLINE
        End Select
        Return Elements.Measurement.Types.Other
    End Function

    Private Shared Function GetDatatable(filename As String) As DataTable
        'Open File
        Dim dt As New DataTable("Megger Test Results")

        Dim LinesArray() As String = IO.File.ReadAllLines(filename)

        Dim hlist As New List(Of String)
        Dim i As Integer = 0

        ' Lines are split on every comma with no quote handling, so a quoted field holding a comma
        ' spills into the next column; an empty file fails here because there is no first line.
        For Each h As String In LinesArray(i).Split(","c)
            hlist.Add(h)
            dt.Columns.Add(h)
        Next

        i += 1

        Do While i < LinesArray.Length
            Dim cx As Integer = 0
            Dim dr As DataRow = dt.NewRow
            ' Fields map to columns by position: a line with more fields than the header throws,
            ' and one with fewer leaves the remaining cells DBNull.
            For Each value As String In LinesArray(i).Split(","c)
                Dim h As String = hlist(cx)
                dr(h) = value
                cx += 1
            Next
            dt.Rows.Add(dr)
            i += 1
        Loop

        Return dt
    End Function

    Private Shared Sub GetStartRowAndColumn(dt As DataTable, ByRef RowIndex As Integer, ByRef ColumnIndex As Integer)
        RowIndex = -1
        ColumnIndex = -1
        ' Cells are scanned row by row, left to right, and the first match wins; RowIndex points
        ' past the marker row so that row is not imported, and if nothing matches both stay -1.
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                Dim s As String = dr(col.ColumnName).ToString.ToLowerInvariant
                If s.Contains("measures") Or s.Contains("μέτρα") Then
                    RowIndex = dt.Rows.IndexOf(dr) + 1
                    ColumnIndex = dt.Columns.IndexOf(col)
                    Exit Sub
                End If
            Next
        Next

    End Sub

    Private Sub SanitizeSymbols(mfile As MeasurementFile)
    End Sub


End Class


End Namespace
