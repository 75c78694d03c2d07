' Imports a Metrel text export into a MeasurementFile. GetTextGroups cuts the file into blocks
' that each begin at a line containing "OBJECT", GetMeasurementGroup classifies each block by
' marker text and pulls values with GetValue, AddExtraData fills the Aux fields and date from the
' block's first two lines, and blocks of unknown kind are dropped. ReadFile then runs
' SanitizeSymbols over the result, and any exception in either step returns ReadFileResult.Failed.
Option Strict On
Imports System.IO
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.StringFunctions
Namespace Instruments
Public Class Metrel_TXT_FileReader
    Implements IFileReader


    ReadOnly Property Measurements() As MeasurementFile Implements IFileReader.Measurements
        Get
            Return _Measurement
        End Get
    End Property

    Private _Measurement As MeasurementFile
    Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
        Try
            _Measurement = GetMeasurements(filename)
            Me.SanitizeSymbols(_Measurement)
            Return ReadFileResult.OK
        Catch ex As Exception
            Return ReadFileResult.Failed
        End Try
    End Function

    Public Shared Function GetMeasurements(filename As String) As MeasurementFile
        'Don't check for the extension cause the exporter doesn't export files with the proper extension

        ' Read a text file line by line.
        Dim ListOfGroups As List(Of String) = GetTextGroups(filename)


        'process data
        Dim mBook As New MeasurementFile("Metrel", filename)
        For Each group As String In ListOfGroups
            Dim mBundle As MeasurementGroup = GetMeasurementGroup(group)
            ' Unrecognised blocks come back as Nothing and never reach the file.
            If mBundle IsNot Nothing Then mBook(Elements.Measurement.Types.all).Add(mBundle)
        Next

        Return mBook
    End Function

    Private Shared Function GetTextGroups(filename As String) As List(Of String)
        Dim textgroups As List(Of String)

        Dim s As String = File.ReadAllText(filename)
        ' Only CRLF counts as a line break, so a file with bare LF endings stays one line and
        ' yields a single block.
        Dim allText() As String = Split(s, vbCrLf)
        Dim ss As String = ""

        textgroups = New List(Of String)
        For Each line As String In allText
            ' The match is case-insensitive and anywhere in the line; the block gathered so far is
            ' closed first, so the first entry holds whatever precedes the first such line,
            ' possibly an empty string.
            If line.ToUpper.Contains("OBJECT") Then
                textgroups.Add(ss)
                ss = line & vbCrLf
            Else
                ss = ss & line & vbCrLf
            End If
        Next
        textgroups.Add(ss)
        Return textgroups
    End Function

    ''' <summary>
    ''' A missing, blank or unparseable value gives 0, which callers treat as not found, so a
    ''' measured zero looks the same. Limit signs are stripped, so "&gt;500" yields 500, and a comma is
    ''' read as the decimal point, so "200,0" yields 200.
    ''' </summary>
    Private Shared Function GetValue(s As String, sFrom As String, sTo As String) As Double
        Dim t As String = StringFunctions.GetBetween(s, sFrom, sTo, False)
        If t.Trim = "" Then Return 0
        t = Replace(t, ">", "")
        t = Replace(t, "<", "")
        t = Replace(t, ",", ".")
        Dim value As Double = 0.0
        ' Thousands separators also end in 0: "18.300,2" becomes "18.300.2", which does not parse.
        Double.TryParse(t, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, value)
        Return value
    End Function
    Private Shared Function GetMeasurementGroup(s As String) As MeasurementGroup
        Dim mb As New MeasurementGroup
        Dim x As Double = 0.0

        ' Branches are tried in order and the first match wins, so a block with two markers takes
        ' the earlier kind; the first two checks upper-case the text, the later ones are
        ' case-sensitive.
        If s.ToUpper.Contains("ΤΑΣΗ TRMS") Then
            mb.GroupType = Elements.Measurement.Types.Voltage
            mb.Measurements.Add(New Measurement("Ul-n", GetValue(s, "Uln:", "V"), "V"))
            mb.Measurements.Add(New Measurement("Ul-pe", GetValue(s, "Ulpe:", "V"), "V"))
            mb.Measurements.Add(New Measurement("Un-pe", GetValue(s, "Unpe:", "V"), "V"))
            mb.Measurements.Add(New Measurement("f", GetValue(s, "f:", "Hz"), "Hz"))
        ElseIf s.ToUpper.Contains("ΣΥΝΕΧΕΙΑ:") Then
            mb.GroupType = Elements.Measurement.Types.Continuity
            mb.Measurements.Add(New Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))
            mb.Measurements.Add(New Measurement("Im", GetValue(s, "Im:", "mA"), "mA"))
            'ΜΟΝΩΣΗ
        ElseIf s.Contains("ΜΟΝΩΣΗ:") Or s.Contains("R ISO") Then
            ' Resistance is read from "R:" and, when that gives 0, from "Rlpe:"; the test time tt
            ' is always stored as 5 s rather than read from the block.
            x = GetValue(s, "R:", "MOhm")
            If x = 0 Then x = GetValue(s, "Rlpe:", "MOhm")
            mb.GroupType = Elements.Measurement.Types.Riso
            mb.Measurements.Add(New Measurement("R", x, "MOhm"))
            mb.Measurements.Add(New Measurement("tt", 5, "s"))
            mb.Measurements.Add(New Measurement("Ut", GetValue(s, "Um:", "V"), "V"))
        ElseIf s.Contains("ΣΥΝΘΕΤΗ ΑΝΤΙΣΤΑΣΗ ΒΡΟΧΟΥ (Z-LOOP)") _
            Or s.Contains("Zs(rcd)") Or s.Contains("Z-LOOP") Then
            'Ζ LOOP
            x = GetValue(s, "Isc:", "A")
            ' When reading up to "A" gives 0, the value is read again up to "kA" and multiplied by
            ' 1000, so a 1,2 kA reading is stored as 1200 A.
            If x = 0 Then
                x = GetValue(s, "Isc:", "kA")
                x = x * 1000
            End If
            mb.GroupType = Elements.Measurement.Types.ZLoop
            mb.Measurements.Add(New Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
            mb.Measurements.Add(New Measurement("Ik", x, "A"))
        ElseIf s.Contains("ΣΥΝΘΕΤΗ ΑΝΤΙΣΤΑΣΗ ΓΡΑΜΜΗΣ (Ζ-LINE)") Then
            'Ζ LINE
            x = GetValue(s, "Isc:", "A")
            ' Same kA fallback as the loop branch.
            If x = 0 Then
                x = GetValue(s, "Isc:", "kA")
                x = x * 1000
            End If
            mb.GroupType = Elements.Measurement.Types.ZLINE
            mb.Measurements.Add(New Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
            mb.Measurements.Add(New Measurement("Ik", x, "A"))
        ElseIf s.Contains("ΔΔΡ: Ρεύμα διέγερσης") Or s.Contains("RCD I") Then
            'RCD-  I:  18.300,2mA  Idn:  0,0 A  t:    97 ms    Uci:  0,00 V

            'RCD-UC  Idn:200,0mA  Uc:  0,00V  OK   

            mb.GroupType = Elements.Measurement.Types.RCD_trip_current
            mb.Measurements.Add(New Measurement("I", GetValue(s, "I:", "mA"), "mA"))
            mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
            mb.Measurements.Add(New Measurement("tI", GetValue(s, "t:", "ms"), "ms"))
            mb.Measurements.Add(New Measurement("Uci", GetValue(s, "Uci:", "V"), "V"))

        ElseIf s.Contains("ΔΔΡ: Χρόνος διέγερσης") Then

            mb.GroupType = Elements.Measurement.Types.RCD_trip_time
            'Add Idn
            Dim Idn As Double = GetValue(s, "Idn:", "mA")
            mb.Measurements.Add(New Measurement("Idn", Idn, "mA"))

            'Add Id
            Dim mul As Double = GetMultiplier(GetBetween(s, "MUL.:", vbCrLf, False))
            ' The test current is the rated current times the multiplier text after "MUL.:", e.g.
            ' Idn 30 mA with "x1/2" gives 0.5 × 30 = 15 mA.
            Dim Id As Double = mul * Idn
            mb.Measurements.Add(New Measurement("Id", Id, "mA"))

            mb.Measurements.Add(New Measurement("T", GetValue(s, "t:", "ms"), "ms"))
            mb.Measurements.Add(New Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
        ElseIf s.Contains("ΔΔΡ: Uc") Or s.Contains("RCD Uc") Then
            mb.GroupType = Elements.Measurement.Types.RCD_Uc
            mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
            mb.Measurements.Add(New Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
        ElseIf s.Contains("ΔΔΡ: AUTO") Or s.Contains("RCD AUTO") Then
            ' Trip time comes from "t3:" and falls back to the "tA x 1 0°:" label; the Uc reading
            ' is stored under the symbol Ut here.
            x = GetValue(s, "t3:", "ms")
            If x = 0 Then x = GetValue(s, "tA x 1 0°:", "ms")
            mb.GroupType = Elements.Measurement.Types.RCD_AUTO
            mb.Measurements.Add(New Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
            mb.Measurements.Add(New Measurement("Id", GetValue(s, "IStepA 0°:", "mA"), "mA"))
            mb.Measurements.Add(New Measurement("Ut", GetValue(s, "Uc:", "V"), "V"))
            mb.Measurements.Add(New Measurement("T", x, "ms"))
        ElseIf s.Contains("ΓΕΙΩΣΗ") Then
            mb.GroupType = Elements.Measurement.Types.EARTH
            mb.Measurements.Add(New Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))

        Else
            'Unsuported measurement
            Return Nothing
        End If

        ' Extras and raw text are attached only to recognised blocks, since the others returned
        ' Nothing above.
        AddExtraData(s, mb)

        'RAwData
        mb.RawData = s


        Return mb
    End Function

    Private Shared Function GetMultiplier(s As String) As Double
        ' Any "x" or "X" is removed first, so "x5" gives 5 through Val and "x1/2" gives 1 / 2 =
        ' 0.5 through CDbl; Val yields 0 for text that does not start with a number, while a
        ' non-numeric part around "/" throws and fails the read.
        s = Replace(s, "x", "", , , vbTextCompare)
        If s.Contains("/") Then
            Dim a() As String = Split(s, "/")
            Return CDbl(a(0)) / CDbl(a(1))
        Else
            Return Val(s)
        End If
    End Function

    Private Shared Sub AddExtraData(s As String, mb As MeasurementGroup)
        ' Splitting on CR leaves the LF at the start of each later line; the first line is
        ' normally the block's OBJECT line.
        Dim LinesArray As String() = s.Split(CChar(vbCr))
        If LinesArray.Length = 0 Then Exit Sub
        Dim strItems As New List(Of String)
        strItems.AddRange(LinesArray(0).Split(CChar("/")))
        If strItems.Count = 0 Then Exit Sub

        ' A tab in the first item splits it, and the part after the tab becomes item 1, pushing
        ' the rest down; only the first two tab-separated parts are kept.
        If strItems(0).Contains(vbTab) Then
            Dim a() As String = strItems(0).Split(CChar(vbTab))
            strItems(0) = a(0)
            strItems.Insert(1, a(1))
        End If

        Dim c As Integer = 0
        For Each stextra As String In strItems
            Dim ss As String = stextra.Trim
            ss = ss.Replace("ΜΗ", "")
            ss = ss.Replace("ΑΠΟΔΕΚΤΟ", "")
            ' "PASS*" is removed before "PASS" so the asterisk does not survive; with the other
            ' words this strips pass/fail verdicts from the Aux values.
            ss = ss.Replace("PASS*", "")
            ss = ss.Replace("PASS", "")
            ss = ss.Replace("FAIL", "")
            ss = ss.Trim

            ' Only the first four items are stored, in Aux1 to Aux4; further items are ignored,
            ' and fewer leave the remaining Aux fields untouched.
            Select Case c
                Case 0
                    mb.Aux1 = ss
                Case 1
                    mb.Aux2 = ss
                Case 2
                    mb.Aux3 = ss
                Case 3
                    mb.Aux4 = ss
            End Select
            c += 1
        Next

        If LinesArray.Length > 1 Then
            Dim parsedDate As DateTime
            Dim sDatetime As String = LinesArray(1)
            ' The second line is tried in the current culture, then in el-GR; if both fail,
            ' Datetime is left as it was.
            If DateTime.TryParse(sDatetime, parsedDate) Then
                mb.Datetime = parsedDate
            ElseIf DateTime.TryParse(sDatetime, New Globalization.CultureInfo("el-GR"), Globalization.DateTimeStyles.None, parsedDate) Then
                mb.Datetime = parsedDate
            End If
        End If

    End Sub


    Private Sub SanitizeSymbols(mfile As MeasurementFile)
        ' Renames symbols in place across every group; because GetMeasurementGroup names the
        ' contact voltage "Uc" in the RCD trip-time and RCD Uc branches, those measurements end up
        ' as "Ut", matching the RCD AUTO branch.
        For Each mg As MeasurementGroup In mfile(Elements.Measurement.Types.all)
            For Each m As Measurement In mg.Measurements
                Select Case m.Symbol
                    Case "Repe"
                        m.Symbol = "R"
                    Case "Uiso"
                        m.Symbol = "Ut"
                    Case "Isc"
                        m.Symbol = "Ik"
                    Case "Uc"
                        m.Symbol = "Ut"

                    Case "tAx10°"
                        m.Symbol = "t"

                End Select

            Next
        Next
    End Sub

End Class

End Namespace
