' Reads a MacroTest G3 Excel export into a MeasurementFile by moving a row cursor through the
' sheet. GetMeasurements loads the table, resets the cursor, skips past the first start-marker
' row, then calls GetMeasurementGroup until CurrentRow runs out. Each group begins at its type
' row, takes its date from the row after it, and collects value rows up to the next end-marker
' row, which then begins the following group. All methods read and move the same two fields, so
' one instance parses one file at a time.
Imports System.Data.OleDb
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements.Measurement
Imports VelmeMex.FileSystem

Namespace Instruments

    Public Class MacroTestG3_XLS_FileReader
        Implements IFileReader

#Region "IFileReader"

        Private _Measurement As MeasurementFile
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property

        Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
            Try
                _Measurement = GetMeasurements(filename)
            Catch ex As Exception
                Return ReadFileResult.Failed
            End Try

            Return ReadFileResult.OK
        End Function

#End Region

#Region "Constructor & Destructor"

        Private _dt As DataTable = Nothing
        Private _RowIndex As Integer = 0

#End Region


#Region "Measurements"

        Private Function GetMeasurements(filename As String) As MeasurementFile

            _dt = GetDatatable(filename)
            _RowIndex = 0

            Dim measurementFile As New MeasurementFile("MacroTestG3", filename)

            AdvanceToNextMeasurment()
            ' Each GetMeasurementGroup call moves the cursor at least one row, so this loop ends;
            ' a type row with nothing after it yields Nothing and is dropped.
            Do Until CurrentRow Is Nothing
                Dim mg = GetMeasurementGroup()
                If mg IsNot Nothing Then measurementFile.MeasurementGroups().Add(mg)
            Loop

            Return measurementFile

        End Function

        ''' <summary>
        ''' Leaves the cursor just after the first marker row that is not the last row. With no such
        ''' row the cursor ends past the end and the file stays empty, since the caller ignores the
        ''' returned flag.
        ''' </summary>
        Private Function AdvanceToNextMeasurment() As Boolean
            If _dt Is Nothing Then Return False

            Do Until CurrentRow Is Nothing
                If CurrentRow.Item(2).ToString.ToLowerInvariant.Contains("μετρήσεις") = True AndAlso _RowIndex < _dt.Rows.Count - 1 Then
                    _RowIndex += 1
                    Return True
                End If
                _RowIndex += 1
            Loop
            Return False
        End Function

        Private Function GetMeasurementGroup() As MeasurementGroup
            ' GetGroupType reads the row under the cursor, so it must run before the cursor moves.
            Dim mg = New MeasurementGroup(GetGroupType)

            Dim s As String = currentRowToCSVline()
            Dim rowText As String = CurrentRow.Item(2).ToString
            _RowIndex += 1
            If CurrentRow Is Nothing Then Return Nothing

            'Set Measurement Date from the text of the group's first row
            Dim t = rowText.Split({CurrentRow.Item(2).ToString}, StringSplitOptions.None)
            Dim date_part As String
            ' The date is the piece of the first row's text after the first occurrence of the
            ' second row's text; if that is absent or not a date in the current culture, Datetime
            ' stays unset.
            If t.Length > 1 Then
                date_part = t(1)
                Dim sDateTime As DateTime
                If DateTime.TryParse(date_part, sDateTime) Then mg.Datetime = sDateTime
            End If

            Dim currentRowText = CurrentRow.Item(2).ToString
            s &= currentRowToCSVline()
            ' The second row is consumed here and never parsed as a value row.
            _RowIndex += 1
            ' The end-marker row stays under the cursor so that it starts the next group.
            Do Until CurrentRow Is Nothing OrElse CurrentRow.Item(2).ToString.ToLowerInvariant.Contains("εγκατ.")
                s &= currentRowToCSVline()

                If CurrentRow.Item(2).ToString.ToLowerInvariant.Contains("γενικές πληρ") = False AndAlso
                    CurrentRow.Item(2).ToString.ToLowerInvariant.Contains("macrotg3") = False AndAlso
                    CurrentRow.Item(2).ToString.ToLowerInvariant.Contains("χειριστής") = False Then
                    Dim MeasurmentName = CurrentRow.Item(2).ToString
                    ' Removing ">" keeps an over-range reading such as ">999" as 999.
                    Dim sValue = CurrentRow.Item(3).ToString.Replace(">", "")
                    Dim MeasurmentUnits = CurrentRow.Item(4).ToString
                    Dim MesurmentSymbol = GetMeasurmentSymbol(MeasurmentName)
                    Dim dValue As Double
                    ' Rows whose trimmed name has no symbol, or whose value does not parse, are
                    ' skipped silently.
                    If MesurmentSymbol <> "" AndAlso Double.TryParse(sValue, dValue) Then
                        Dim m As New Measurement(MesurmentSymbol, dValue, MeasurmentUnits)
                        mg.Measurements.Add(m)

                        'Add Id measurment if needed
                        If mg.GroupType = Types.RCD_AUTO AndAlso MesurmentSymbol = "Idn" Then
                            mg.Measurements.Add(New Measurement("Id", dValue * 5.0!, MeasurmentUnits))
                        End If
                    End If
                End If
                _RowIndex += 1
            Loop

            Return mg

        End Function

        Private Function currentRowToCSVline() As String
            ' Needs six columns; a narrower sheet throws, and ReadFile reports Failed.
            Return $"{CurrentRow.Item(0).ToString},{CurrentRow.Item(1).ToString},{CurrentRow.Item(2).ToString},{CurrentRow.Item(3).ToString},{CurrentRow.Item(4).ToString},{CurrentRow.Item(5).ToString}" & vbCrLf
        End Function

        ''' <summary>
        ''' Order matters: "ra", the broadest fragment, is checked last, so a row containing both
        ''' "rcd" and "ra" is RCD_trip_time.
        ''' </summary>
        Private Function GetGroupType() As Types
            If CurrentRow Is Nothing Then Return Types.Other

            Dim rowtext = CurrentRow.Item(2).ToString.ToLowerInvariant

            Select Case True
                Case rowtext.Contains("mω") : Return Types.Riso
                Case rowtext.Contains("rpe") : Return Types.Continuity
                Case rowtext.Contains("rcd") : Return Types.RCD_trip_time
                Case rowtext.Contains("earth spikes") : Return Types.EARTH
                Case rowtext.Contains("ra") : Return Types.ZLoop

                Case Else : Return Types.Other
            End Select

        End Function

        ''' <summary>
        ''' Exact match on the trimmed name; "Ri" and "R meas AVG" both give "R", and an unknown
        ''' label gives "", which makes the caller skip the row.
        ''' </summary>
        Private Function GetMeasurmentSymbol(FileMeasurmentName As String) As String

            Select Case FileMeasurmentName.Trim
                Case "R meas AVG" : Return "R"
                Case "I test +" : Return "Im"
                Case "Vmeas (+)" : Return "Ut"

                Case "Ri" : Return "R"

                Case "Συνολικός χρόνος" : Return "tt"
                Case "Ra μετρούμενο" : Return "R"
                Case "Χρόνος διέγερσης x1 180°" : Return "T"
                Case "Τάση Επαφής" : Return "Ut"
                Case "Idn" : Return "Id"
                Case "Συχνότητα" : Return "f"
                Case "L/PE συνθ αντίσταση" : Return "Z"

                Case "Prospective ISC" : Return "Ik"


                Case Else : Return ""
            End Select


        End Function

        Private Function GetDatatable(filename As String) As DataTable
            Dim d As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & filename & ";Extended Properties=Excel 12.0;")
            Dim da As New System.Data.OleDb.OleDbDataAdapter("Select * From [Δεδομένα$]", d)
            Dim ds As New DataSet
            da.Fill(ds)
            Dim dt As DataTable = ds.Tables(0)
            Return dt
        End Function

        ''' <summary>
        ''' Nothing past the last row or before a table is loaded; every loop in the reader stops on
        ''' this.
        ''' </summary>
        Private ReadOnly Property CurrentRow As DataRow
            Get
                If _dt Is Nothing OrElse _RowIndex >= _dt.Rows.Count Then Return Nothing
                Return _dt.Rows.Item(_RowIndex)
            End Get
        End Property

#End Region

    End Class

End Namespace
