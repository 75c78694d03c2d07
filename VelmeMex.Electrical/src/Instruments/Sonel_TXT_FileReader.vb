' Reads a Sonel export, loaded as a table through ExcelImporter, into a MeasurementFile.
' GetMeasurements walks each row of the first table, and GetRowMesurmetGroups offers every column
' to GetMeasurementGroup. That method maps the column caption to a measurement type through
' GetMeasurementType and turns the cell text into a value and unit. The first four cells of a row
' become the Aux fields of every group built from that row.
Imports VelmeMex.DataTypes

Namespace Instruments
Public Class Sonel_TXT_FileReader
    Implements IFileReader

    Private _Measurement As MeasurementFile
    Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
        Get
            Return _Measurement
        End Get
    End Property
    Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
        Try
            ' Import or conversion errors are reported as Failed, and _Measurement then keeps its
            ' earlier value.
            _Measurement = GetMeasurements(filename)
        Catch ex As Exception
            Return ReadFileResult.Failed
        End Try
        Return ReadFileResult.OK
    End Function

    Public Shared Function GetMeasurements(filename As String) As MeasurementFile
        Dim ids = VelmeMex.Data.ExcelImporter.GetData(filename)
        ' Only the first table is read.
        Dim rd As System.Data.DataTable = ids.Tables(0)

        Dim res As New MeasurementFile("Sonel", filename)

        For Each dr As DataRow In rd.Rows
            For Each mg In GetRowMesurmetGroups(dr)
                ' All groups go under the None key whatever their own type.
                res(Elements.Measurement.Types.None).Add(mg)
            Next
        Next

        Return res
    End Function
    Private Shared Function GetRowMesurmetGroups(dr As DataRow) As List(Of MeasurementGroup)
        Dim a1 = dr(0).ToString
        Dim a2 = dr(1).ToString
        Dim a3 = dr(2).ToString
        Dim a4 = dr(3).ToString

        Dim res As New List(Of MeasurementGroup)

        ' i is the column index, so one row yields one group per recognised column. The four Aux
        ' cells are offered as well and become groups only if their captions match.
        Dim i = 0
        For Each c In dr.ItemArray
            Dim tp = GetMeasurementGroup(dr, i, a1, a2, a3, a4)
            If tp IsNot Nothing Then
                res.Add(tp)
            End If
            i += 1
        Next

        Return res
    End Function

    Public Shared Function GetMeasurementGroup(dr As DataRow, i As Integer, Aux1 As String, Aux2 As String, Aux3 As String, Aux4 As String) As MeasurementGroup

        ' The type comes from the column caption, not the cell, so every row gives the same types
        ' in the same columns.
        Dim tp = GetMeasurementType(dr.Table.Columns(i).Caption)
        If tp = Elements.Measurement.Types.None Then
            Return Nothing
        End If

        Dim mg As New MeasurementGroup(tp, "")

        mg.Aux1 = Aux1
        mg.Aux2 = Aux2
        mg.Aux3 = Aux3
        mg.Aux4 = Aux4

        Select Case tp

            Case Elements.Measurement.Types.Continuity
                Dim ts = SanitizeValue(dr(i).ToString)
                Dim m As New Measurement("R", GetValue(ts), GetUnit(ts))
                mg.Measurements.Add(m)


            Case Elements.Measurement.Types.EARTH
                Dim ts = SanitizeValue(dr(i).ToString)
                Dim m As New Measurement("Re", GetValue(ts), GetUnit(ts))
                mg.Measurements.Add(m)


            Case Elements.Measurement.Types.Other
                Return Nothing

            Case Elements.Measurement.Types.phaseSequence

            ' VB Case blocks do not fall through. For these empty cases the group is returned with
            ' no measurements, holding only its type and Aux values.
            Case Elements.Measurement.Types.RCD_all
            Case Elements.Measurement.Types.RCD_AUTO
            Case Elements.Measurement.Types.RCD_trip_current
            Case Elements.Measurement.Types.RCD_trip_time
            Case Elements.Measurement.Types.RCD_Uc
            Case Elements.Measurement.Types.Riso

            Case Elements.Measurement.Types.Voltage
                Dim ts = SanitizeValue(dr(i).ToString)
                Dim m As New Measurement("Ub", GetValue(ts), GetUnit(ts))
                mg.Measurements.Add(m)


            Case Elements.Measurement.Types.ZLINE

            Case Elements.Measurement.Types.ZLoop
                Dim ts = SanitizeValue(dr(i).ToString)
                Dim m As New Measurement("R", GetValue(ts), GetUnit(ts))
                mg.Measurements.Add(m)

            Case Else
                Return Nothing
        End Select

        Return mg

    End Function

    ''' <summary>
    ''' Strips at most one leading apostrophe, then one leading '&gt;'. So "'&gt;0.52 Ohm" becomes
    ''' "0.52 Ohm", while "&gt;'0.52 Ohm" keeps its apostrophe.
    ''' </summary>
    Private Shared Function SanitizeValue(v As String) As String
        If v.StartsWith("'") Then v = v.Substring(1)
        If v.StartsWith(">") Then v = v.Substring(1)
        Return v
    End Function
    ''' <summary>
    ''' Parses the text before the first space with the current culture. For example, "0.52 Ohm"
    ''' gives 0.52 where the decimal separator is a point. Unparsable text gives 0, because TryParse
    ''' sets res to 0 on failure.
    ''' </summary>
    Private Shared Function GetValue(s As String) As Double
        Dim ts = s.Split(" "c)
        If ts.Length = 0 Then Return 0

        Dim res As Double
        Double.TryParse(ts(0), res)
        Return res
    End Function

    ''' <summary>
    ''' Returns the second space-separated token: "0.52 Ohm" gives "Ohm" and "230" gives an empty
    ''' string. Two spaces in a row also make the unit empty.
    ''' </summary>
    Private Shared Function GetUnit(s As String) As String
        Dim ts = s.Split(" "c)
        If ts.Length < 2 Then Return ""

        Return ts(1)
    End Function

    ''' <summary>
    ''' Builds a new dictionary on every access, mapping each type to the exact column captions that
    ''' identify it. Types with an empty list are never matched by a caption.
    ''' </summary>
    Private Shared ReadOnly Property GetReadingColumnsKeys() As Dictionary(Of Elements.Measurement.Types, List(Of String))
        Get
            Dim res As New Dictionary(Of Elements.Measurement.Types, List(Of String))
            res.Add(Elements.Measurement.Types.Continuity, New List(Of String) From {"R"})
            res.Add(Elements.Measurement.Types.EARTH, New List(Of String) From {"Re"})
            res.Add(Elements.Measurement.Types.Other, New List(Of String))
            res.Add(Elements.Measurement.Types.phaseSequence, New List(Of String))
            res.Add(Elements.Measurement.Types.RCD_all, New List(Of String))
            res.Add(Elements.Measurement.Types.RCD_AUTO, New List(Of String))
            res.Add(Elements.Measurement.Types.RCD_trip_current, New List(Of String) From {"Ia sin+", "Ia sin-", "Ia Pulse+", "Ia Pulse-", "Ia Pulse DC+", "Ia Pulse DC-", "Ia DC+", "Ia DC-"})
            res.Add(Elements.Measurement.Types.RCD_trip_time, New List(Of String))
            res.Add(Elements.Measurement.Types.RCD_Uc, New List(Of String))
            res.Add(Elements.Measurement.Types.Riso, New List(Of String) From {"Riso N-PE", "Riso L1-PE", "Riso L1-N", "Riso L2-N", "Riso L3-N", "Riso L1-L2", "Riso L1-L3", "Riso L2-L3", "Riso L2-PE", "Riso L3-PE"})
            res.Add(Elements.Measurement.Types.Voltage, New List(Of String) From {"Ub"})
            res.Add(Elements.Measurement.Types.ZLINE, New List(Of String) From {"Ik (RCD)"})
            res.Add(Elements.Measurement.Types.ZLoop, New List(Of String) From {"Z L-PE", "Z L-PE (RCD)"})
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Returns the first type whose caption list contains ColumnKey, compared exactly and
    ''' case-sensitively. Otherwise it returns None, which makes GetMeasurementGroup skip the
    ''' column.
    ''' </summary>
    Private Shared Function GetMeasurementType(ColumnKey As String) As Elements.Measurement.Types
        For Each x In GetReadingColumnsKeys
            For Each y In x.Value
                If x.Value.Contains(ColumnKey) Then Return x.Key
            Next
        Next
        Return Elements.Measurement.Types.None
    End Function


    ''' <summary>
    ''' Removes every "x" ignoring case, then reads a fraction or a number: "x1/2" gives 0.5 and
    ''' "x5" gives 5. Val stops at the first character it cannot read, while CDbl on a non-numeric
    ''' part throws.
    ''' </summary>
    Private Shared Function GetMultiplier(s As String) As Double
        s = Replace(s, "x", "", Compare:=CompareMethod.Text)
        If s.Contains("/") Then
            Dim ta = Split(s, "/")
            Return CDbl(ta(0)) / CDbl(ta(1))
        Else
            Return Val(s)
        End If
    End Function

End Class
End Namespace
