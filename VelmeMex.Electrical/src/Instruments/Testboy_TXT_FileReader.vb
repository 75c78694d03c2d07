' Parses a Testboy instrument text export into a MeasurementFile. ReadFile calls GetMeasurements,
' which cuts the file text into chunks at each OBJEKT1 marker. Each recognised chunk becomes a
' MeasurementGroup through GetMeasurementGroup and AddExtraData, and SanitizeSymbols then renames
' some measurement symbols in place. The result is kept in _Measurement and exposed through
' Measurements, so that property reflects the last ReadFile whose GetMeasurements call returned.
' Every group is filed under the UnDefined key of MeasurementGroups, while its actual test kind is
' held in its GroupType.
Imports System.Globalization
Imports System.IO
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.FileSystem.StringFunctions

Namespace Instruments
    ''' <summary>
    ''' Takes an input file with measurements done by a Testboy measurement device (text file) and extracts the values.
    ''' </summary>
    Public Class Testboy_TXT_FileReader
        Implements IFileReader

        ''' <summary>
        ''' Saves the results of the last GetMeasurements call.
        ''' </summary>
        Private _Measurement As MeasurementFile
        ''' <summary>
        ''' Takes an input file with measurements done by a Testboy measurement device (text file) and extracts the values.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' The measurements done in the last measurement.
        ''' </summary>
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property

        ''' <summary>
        ''' Reads the file and extracts the measurements.
        ''' </summary>
        ''' <param name="filename"></param>
        Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
            ' Any exception from reading, parsing or renaming is turned into ReadFileResult.Failed
            ' instead of being thrown; if GetMeasurements throws, _Measurement keeps the value
            ' from the previous call.
            Try
                _Measurement = GetMeasurements(filename)
                ' Must run after GetMeasurements, because it edits the symbols of the groups that
                ' call just built.
                SanitizeSymbols(_Measurement)
            Catch ex As Exception
                Return ReadFileResult.Failed
            End Try
            Return ReadFileResult.OK
        End Function

        ''' <summary>
        ''' Derives the measurements from the input file.
        ''' </summary>
        ''' <param name="filename">The file to process.</param>
        ''' <returns>The measurements in the input file.</returns>
        Public Shared Function GetMeasurements(ByVal filename As String) As MeasurementFile
            Dim text = GetTextGroups(filename)

            Dim mfile As New MeasurementFile("Testboy", filename)
            ' The text before the first marker is a chunk too; like any chunk, it is dropped
            ' unless it contains one of the test keywords GetMeasurementGroup looks for.
            For Each s In text
                Dim result As MeasurementGroup = GetMeasurementGroup(s)
                If result IsNot Nothing Then
                    ' Groups go under the UnDefined key whatever their GroupType; SanitizeSymbols
                    ' reads the same key, so both must stay in step.
                    mfile.MeasurementGroups(Elements.Measurement.Types.UnDefined).Add(result)
                End If
            Next

            Return mfile
        End Function
        Private Shared Function GetTextGroups(filename As String) As List(Of String)
            Dim Str = File.ReadAllText(filename)
            ' CompareMethod.Text matches the marker in any letter case, -1 means no limit on
            ' pieces, and the marker itself is removed; element 0 is the text before the first
            ' marker, empty if the file starts with it.
            Dim s = Split(Str, "OBJEKT1", -1, CompareMethod.Text)

            Dim r As New List(Of String)
            r.AddRange(s)

            Return r
        End Function

        ''' <summary>
        ''' Reads the number between the label sFrom and the unit sTo; an empty or blank result and
        ''' text that fails to parse both give 0, so a missing value cannot be told apart from a
        ''' real zero.
        ''' </summary>
        Private Shared Function GetValue(ByVal s As String, ByVal sFrom As String, ByVal sTo As String) As Double
            Dim v = GetBetween(s, sFrom, sTo, False)
            If v.Trim = "" Then
                Return 0
            Else
                Dim val As Double = 0
                ' InvariantCulture makes "." the decimal point, so "230.5" gives 230.5;
                ' NumberStyles.Any also allows "," as a group separator, so "230,5" gives 2305.
                Double.TryParse(v, NumberStyles.Any, CultureInfo.InvariantCulture, val)
                Return val
            End If
        End Function

        ''' <summary>
        ''' Keywords are tested in this order on the upper-cased chunk and the first match wins, so
        ''' a chunk containing both "VOLTAGE" and "R ISO" becomes a Voltage group; each branch adds
        ''' a fixed set of symbols, and an unmatched chunk returns Nothing.
        ''' </summary>
        Private Shared Function GetMeasurementGroup(ByVal s As String) As MeasurementGroup
            Dim mb As New MeasurementGroup

            If s.ToUpper.Contains("VOLTAGE") Then
                mb.GroupType = Elements.Measurement.Types.Voltage

                mb.Measurements.Add(New Measurement("Ul-n", GetValue(s, "Uln:", "V"), "V"))
                mb.Measurements.Add(New Measurement("Ul-pe", GetValue(s, "Ulpe:", "V"), "V"))
                mb.Measurements.Add(New Measurement("Un-pe", GetValue(s, "Unpe:", "V"), "V"))
                mb.Measurements.Add(New Measurement("f", GetValue(s, "f:", "Hz"), "Hz"))
            ElseIf s.ToUpper.Contains("R LOW") Then
                mb.GroupType = Elements.Measurement.Types.Continuity

                mb.Measurements.Add(New Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))
                ' Im, and tt in the R ISO branch, are fixed values rather than read from the file.
                mb.Measurements.Add(New Measurement("Im", 200, ""))
            ElseIf s.ToUpper.Contains("R ISO") Then
                mb.GroupType = Elements.Measurement.Types.Riso

                mb.Measurements.Add(New Measurement("R", GetValue(s, "R:", "MOhm"), "MOhm"))
                mb.Measurements.Add(New Measurement("tt", 5, "s"))
                mb.Measurements.Add(New Measurement("Ut", GetValue(s, "Um:", "V"), "V"))
            ElseIf s.ToUpper.Contains("ZS RCD") Then
                mb.GroupType = Elements.Measurement.Types.ZLoop

                mb.Measurements.Add(New Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
                mb.Measurements.Add(New Measurement("Ik", GetValue(s, "Isc:", "A"), "A"))
            ElseIf s.ToUpper.Contains("Z-LINE") Then
                mb.GroupType = Elements.Measurement.Types.ZLoop

                mb.Measurements.Add(New Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
                mb.Measurements.Add(New Measurement("Ik", GetValue(s, "Isc:", "A"), "A"))
            ElseIf s.ToUpper.Contains("RCD: TRIPOUT CURRENT") Then
                mb.GroupType = Elements.Measurement.Types.RCD_trip_current

                mb.Measurements.Add(New Measurement("I", GetValue(s, "I:", "mA"), "mA"))
                mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                mb.Measurements.Add(New Measurement("tI", GetValue(s, "tI:", "ms"), "ms"))
                mb.Measurements.Add(New Measurement("Uci", GetValue(s, "Uci:", "V"), "V"))
            ElseIf s.ToUpper.Contains("RCD: TRIPOUT TIME") Then
                mb.GroupType = Elements.Measurement.Types.RCD_trip_time

                Dim Idn = GetValue(s, "Idn:", "mA")
                mb.Measurements.Add(New Measurement("Idn", Idn, "mA"))
                ' The multiplier is the text after "MUL.:" up to the line end; for example "x1/2"
                ' with Idn 30 gives 0.5 * 30 = Id 15, and "x5" gives 150.
                Dim mul As Double = GetMultiplier(GetBetween(s, "MUL.:", vbNewLine, False))
                Dim Id As Double = mul * Idn
                mb.Measurements.Add(New Measurement("Id", Id, "mA"))
                mb.Measurements.Add(New Measurement("T", GetValue(s, "t:", "ms"), "ms"))
                mb.Measurements.Add(New Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
            ElseIf s.ToUpper.Contains("RCD: UC") Then
                mb.GroupType = Elements.Measurement.Types.RCD_Uc

                mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                mb.Measurements.Add(New Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
            ElseIf s.ToUpper.Contains("RCD: AUTO") Then
                mb.GroupType = Elements.Measurement.Types.RCD_AUTO

                mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                ' Id and T come from labels containing a degree sign, and Ut is read from the
                ' "Uc:" label.
                mb.Measurements.Add(New Measurement("Id", GetValue(s, "IStepA 0°:", "mA"), "mA"))
                mb.Measurements.Add(New Measurement("Ut", GetValue(s, "Uc:", "V"), "V"))
                mb.Measurements.Add(New Measurement("T", GetValue(s, "tA x 1 0°:", "ms"), "ms"))
            ElseIf s.ToUpper.Contains("EARTH: RE") Then
                mb.GroupType = Elements.Measurement.Types.EARTH

                mb.Measurements.Add(New Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))
            Else
                Return Nothing
            End If

            ' Header fields and time come from the chunk's first two lines; the whole chunk is
            ' kept as RawData.
            AddExtraData(s, mb)
            mb.RawData = s
            Return mb
        End Function

        Private Shared Function GetMultiplier(ByVal s As String) As Double
            ' The text comparison removes both "x" and "X" anywhere in the string.
            s = Replace(s, "x", "", 1, -1, CompareMethod.Text)
            If s.Contains("/") Then
                Dim ss = Split(s, "/")
                ' Only the first two slash parts are used; CDbl throws on non-numeric parts, which
                ' ReadFile reports as Failed, while Val in the other branch reads the leading
                ' number and gives 0 if there is none.
                Return CDbl(ss(0)) / CDbl(ss(1))
            Else
                Return Val(s)
            End If
        End Function

        ''' <summary>
        ''' Fills Aux1 to Aux4 from the slash-separated fields of the chunk's first line and
        ''' Datetime from its second line.
        ''' </summary>
        Private Shared Sub AddExtraData(ByVal s As String, ByVal mb As MeasurementGroup)
            Dim ss = s.Split(vbNewLine)
            If ss.Length = 0 Then Exit Sub

            Dim list As New List(Of String)
            list.AddRange(ss(0).Split("/"))
            If list.Count = 0 Then Exit Sub

            ' A tab in the first field splits it in two, the second part becoming field 1; for
            ' example "A<tab>B/C/D" yields A, B, C, D.
            If list.Item(0).Contains(vbTab) Then
                Dim t = list.Item(0).Split(vbTab)
                list.Item(0) = t(0)
                list.Insert(1, t(1))
            End If

            Dim i = 0
            For Each item In list
                Dim temp As String = item.Trim
                temp = temp.Replace("ΜΗ", "")
                temp = temp.Replace("ΑΠΟΔΕΚΤΟ", "")
                ' "PASS*" is removed before "PASS" so that no lone asterisk is left behind.
                temp = temp.Replace("PASS*", "")
                temp = temp.Replace("PASS", "")
                temp = temp.Replace("FAIL", "")
                temp = temp.Trim
                ' Fields beyond the fourth are ignored.
                Select Case i
                    Case 0
                        mb.Aux1 = temp
                    Case 1
                        mb.Aux2 = temp
                    Case 2
                        mb.Aux3 = temp
                    Case 3
                        mb.Aux4 = temp
                End Select
                i += 1
            Next

            If ss.Length > 1 Then
                Dim tempS As String = ss(1)
                Dim ttime As Date
                ' The current culture is tried first, then el-GR; if neither parses, Datetime is
                ' left unchanged.
                If Date.TryParse(tempS, ttime) Then
                    mb.Datetime = ttime
                ElseIf Date.TryParse(tempS, New CultureInfo("el-GR"), DateTimeStyles.None, ttime) Then
                    mb.Datetime = ttime
                End If
            End If
        End Sub

        Private Sub SanitizeSymbols(mfile As MeasurementFile)
            For Each m In mfile.MeasurementGroups(Elements.Measurement.Types.UnDefined)
                For Each m1 In m.Measurements
                    Select Case m1.Symbol
                        Case "Um"
                            m1.Symbol = "Ut"
                        Case "Isc"
                            m1.Symbol = "Ik"
                        Case "I"
                            m1.Symbol = "Id"
                        Case "Uci", "Uc"
                            m1.Symbol = "Ut"
                    End Select
                Next
            Next
        End Sub
    End Class
End Namespace
