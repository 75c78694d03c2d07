' Reads a Fluke instrument's semicolon-separated export into a MeasurementFile. GetTextGroups
' keeps only the lines that name a known reading, and GetMeasurementGroup turns each such line
' into one typed MeasurementGroup. AddExtraData then copies the line's leading fields and the
' first date found onto that group. ReadFile runs GetMeasurements and then SanitizeSymbols and
' stores the result for the Measurements property. Any exception during this becomes
' ReadFileResult.Failed.
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports VelmeMex
Imports VelmeMex.FileSystem

Namespace Instruments
    Public Class Fluke_CSV_FileReader
        Implements IFileReader

        ''' <summary>
        ''' Holds the file from the last ReadFile call that got past GetMeasurements; it is Nothing
        ''' before that.
        ''' </summary>
        Private _Measurement As MeasurementFile
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property
        ''' <summary>
        ''' If GetMeasurements throws, the field is not reassigned and keeps whatever an earlier
        ''' call left there.
        ''' </summary>
        Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
            Try
                _Measurement = GetMeasurements(filename)
                SanitizeSymbols(_Measurement)
            Catch ex As Exception
                Return ReadFileResult.Failed
            End Try
            Return ReadFileResult.OK
        End Function

        ''' <summary>
        ''' Every group goes into the collection keyed by Voltage regardless of its GroupType, and
        ''' lines that map to no group are dropped.
        ''' </summary>
        Public Shared Function GetMeasurements(filename As String) As MeasurementFile
            Dim sgroups As List(Of String) = GetTextGroups(filename)
            Dim Mfile As New MeasurementFile("Fluke", filename)
            For Each s As String In sgroups
                Dim mb As MeasurementGroup = GetMeasurementGroup(s)
                If mb IsNot Nothing Then
                    Mfile(Electrical.Elements.Measurement.Types.Voltage).Add(mb)
                End If
            Next
            Return Mfile
        End Function


        ''' <summary>
        ''' Splits the file on CRLF, so each kept line becomes exactly one group. A line is kept
        ''' when it contains any reading name, compared without regard to case. Exit For stops after
        ''' the first hit because "Insulation;L" is also contained in an "Insulation;L-PE" line,
        ''' which would otherwise be added twice.
        ''' </summary>
        Private Shared Function GetTextGroups(filename As String) As List(Of String)
            Dim sAll As String = IO.File.ReadAllText(filename)
            Dim sGroups() As String = Split(sAll, vbCrLf, , CompareMethod.Binary)
            Dim sTemp As String = ""
            Dim ls As New List(Of String)
            Dim readingWords As List(Of String) = GetReadingNames
            For Each s In sGroups
                For Each readingWord In readingWords
                    If s.ToLowerInvariant.Contains(readingWord.ToLowerInvariant) Then
                        ls.Add(s)
                        Exit For
                    End If
                Next
            Next
            ' sTemp is still empty here, so the list ends with an empty string; it matches no case
            ' in GetMeasurementGroup and is discarded there.
            ls.Add(sTemp)
            Return ls
        End Function
        ''' <summary>
        ''' Removes the &lt; and &gt; limit signs and turns the decimal comma into a point before
        ''' parsing, so "&lt;2,083" gives 2.083. Blank text gives 0. TryParse also leaves 0 when the
        ''' text still cannot be read, so this method never throws on a bad value.
        ''' </summary>
        Private Shared Function GetValue(s As String, sFrom As String, sTo As String) As Double
            Dim sVal As String = GetBetween(s, sFrom, sTo, False)
            If sVal.Trim = "" Then Return 0
            sVal = Replace(sVal, ">", "")
            sVal = Replace(sVal, "<", "")
            sVal = Replace(sVal, ",", ".")
            Dim dVal As Double = Nothing
            Double.TryParse(sVal, NumberStyles.Any, CultureInfo.InvariantCulture, dVal)
            Return dVal
        End Function
        ''' <summary>
        ''' A new list is built on each read. A line must contain one of these names, in any case,
        ''' to reach GetMeasurementGroup.
        ''' </summary>
        Private Shared ReadOnly Property GetReadingNames As List(Of String)
            Get
                Return New List(Of String) From {"Insulation;L", "Insulation;L-PE", "Insulation;N-PE", "Loop Impedance;L-PE",
                    "Voltage;L-N", "RCD time", "RCD trip current", "Phase Sequence", "Continuity"}

            End Get
        End Property
        ''' <summary>
        ''' Select Case True takes the first case whose test is true, so the order below decides
        ''' overlaps. The trailing semicolon in "INSULATION;L;" keeps that case from matching L-PE
        ''' lines. Lines matching no case return Nothing before AddExtraData runs.
        ''' </summary>
        Private Shared Function GetMeasurementGroup(s As String) As MeasurementGroup
            Dim mb As New MeasurementGroup

            Dim dVal As Double = 0
            Select Case True
                Case s.ToUpper.Contains("INSULATION;L;")   '  Insulation resistance Riso L
                    'Insulation;L; ; ;2,303;MOhm;;;;;; 2,500; ; ; ;V;
                    'COMMENT;
                    'LIMITS < ;0,000  Ohm;LIMITS > ;0,999  MOhm;Pass > ;0,999  MOhm;LIMITS NONE;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    ' L;[MΩ] R:x 
                    ' [V] Un:x

                    Dim sBet As String = GetBetween(s, "L; ; ;", ";", False)
                    ' For "Insulation;L; ; ;2,303;MOhm;" the span between the label and ";MOhm;"
                    ' is "2,303", which is read as 2.303 MΩ.
                    Dim Rins As Double = GetValue(s, "L; ; ;", ";MOhm;")
                    Dim Utest As Double = GetValue(s, "Test voltage;", " V")
                    mb.GroupType = Electrical.Elements.Measurement.Types.Riso
                    mb.Measurements.Add(New Instruments.Measurement("R", Rins, "MOhm"))
                    mb.Measurements.Add(New Instruments.Measurement("Ut", Utest, "V"))
                Case s.ToUpper.Contains("INSULATION;L-PE;")     '  Insulation resistance Riso L'
                    'Insulation;L-PE; ; ;<2,083;MOhm;<;;;;; 2,500; ; ; ;V;
                    'COMMENT;
                    'LIMITS < ;0,000  Ohm;LIMITS > ;0,999  MOhm;Pass > ;0,999  MOhm;LIMITS NONE;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    ' L;[MΩ] R:x 
                    ' [V] Un:x

                    Dim sBet As String = GetBetween(s, "L-PE; ; ;", ";", False)
                    ' From "Insulation;L-PE; ; ;<2,083;MOhm;<" this yields "<2,083", and GetValue
                    ' drops the < to give 2.083.
                    Dim Rins As Double = GetValue(s, "L-PE; ; ;", ";MOhm;")
                    Dim Utest As Double = GetValue(s, "Test voltage;", " V")
                    mb.GroupType = Electrical.Elements.Measurement.Types.Riso
                    mb.Measurements.Add(New Instruments.Measurement("R", Rins, "MOhm"))
                    mb.Measurements.Add(New Instruments.Measurement("Ut", Utest, "V"))
                Case s.ToUpper.Contains("INSULATION;N-PE;")     '  Insulation resistance Riso N'
                    'Insulation;N-PE; ; ;<2,083;MOhm;<;;;;; 2,500; ; ; ;V;
                    'COMMENT;
                    'LIMITS < ;0,000  Ohm;LIMITS > ;0,999  MOhm;Pass > ;0,999  MOhm;LIMITS NONE;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    ' L;[MΩ] R:x 
                    ' [V] Un:x

                    Dim sBet As String = GetBetween(s, "N-PE; ; ;", ";", False)
                    Dim Rins As Double = GetValue(s, "N-PE; ; ;", ";MOhm;")
                    Dim Utest As Double = GetValue(s, "Test voltage;", " V")
                    mb.GroupType = Electrical.Elements.Measurement.Types.Riso
                    mb.Measurements.Add(New Instruments.Measurement("R", Rins, "MOhm"))
                    mb.Measurements.Add(New Instruments.Measurement("Ut", Utest, "V"))
                Case s.ToUpper.Contains("VOLTAGE;L-N;")
                    'Voltage;L-N; ; ; ;218,1;V;Pass;
                    'Voltage;L-N; ; ; ; ;V;;
                    'Frequency;49,98;Hz;;
                    'COMMENT;
                    'LIMITS LOW;230,0;V;LIMITS HIGH;265,0;V;LIMITS LOW;47,5;Hz;LIMITS HIGH;51,5;Hz;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    mb.GroupType = Electrical.Elements.Measurement.Types.Voltage
                    ' From "Voltage;L-N; ; ; ;218,1;V;Pass;" the span before ";V" is "218,1",
                    ' giving 218.1 V.
                    mb.Measurements.Add(New Instruments.Measurement("Ul-n", GetValue(s, "Voltage;L-N; ; ; ;", ";V"), "V"))
                    mb.Measurements.Add(New Instruments.Measurement("f", GetValue(s, "Frequency;", "Hz"), "Hz"))
                Case s.ToUpper.Contains("RCD TIME;")
                    'RCD time;11,2;ms;Pass;
                    'RCD time;x 1;°; ; ; ; ;;
                    'RCD trip current;x 1;°;21;mA;;121;V;;
                    'RCD trip current;x 1;°;9;mA;;114;V;;
                    'COMMENT;
                    'LIMITS RANGE;1;mA;480;mA;LIMITS RCD range;6,00;mA;650,00;mA;LIMITS LOW;230,0;V;LIMITS HIGH;265,0;V;LIMITS LOW;47,5;Hz;LIMITS HIGH;51,5;Hz;
                    mb.GroupType = Electrical.Elements.Measurement.Types.RCD_trip_time
                    ' From "RCD time;11,2;ms;Pass;" the first entry is T = 11.2 ms; a second
                    ' entry, also named T, is read from after the degree field.
                    mb.Measurements.Add(New Instruments.Measurement("T", GetValue(s, "RCD time;", ";ms"), "ms"))
                    mb.Measurements.Add(New Instruments.Measurement("T", GetValue(s, "°;", "ms"), "ms"))
                    mb.Measurements.Add(New Instruments.Measurement("Uc", GetValue(s, "Fault Voltage;", "V"), "V"))
                Case s.ToUpper.Contains("RCD TRIP CURRENT;")
                    'RCD time;11,2;ms;Pass;
                    'RCD time;x 1;°; ; ; ; ;;
                    'RCD trip current;x 1;°;21;mA;;121;V;;
                    'RCD trip current;x 1;°;9;mA;;114;V;;
                    'COMMENT;
                    'LIMITS RANGE;1;mA;480;mA;LIMITS RCD range;6,00;mA;650,00;mA;LIMITS LOW;230,0;V;LIMITS HIGH;265,0;V;LIMITS LOW;47,5;Hz;LIMITS HIGH;51,5;Hz;
                    mb.GroupType = Electrical.Elements.Measurement.Types.RCD_trip_current
                    ' From "RCD trip current;x 1;°;21;mA;;121;V;;" the span between "°;" and ";mA"
                    ' is "21", giving I = 21 mA.
                    mb.Measurements.Add(New Instruments.Measurement("I", GetValue(s, "°;", ";mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Idn", GetValue(s, "°;", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Uci", GetValue(s, "Fault Voltage;", "V"), "V"))
                Case s.ToUpper.Contains("PHASE SEQUENCE;")
                    'Phase Sequence; ; ; ; ; ;1 (clockwise);
                    'COMMENT;
                    'LIMITS NONE;1;;2;(anti-clockwise);LIMITS NONE;1;;2;(anti-clockwise);;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    mb.GroupType = Electrical.Elements.Measurement.Types.phaseSequence
                    ' A measurement is added only when the trimmed text parses with the current
                    ' culture. Otherwise the group keeps the phaseSequence type with no
                    ' measurements.
                    Dim dValPh As Double
                    Dim sVal As String = GetBetween(s, "Sequence; ; ; ; ;", ";", False).Trim
                    If Double.TryParse(sVal, dValPh) Then
                        mb.Measurements.Add(New Instruments.Measurement("", dValPh, ""))
                    End If

                Case s.ToUpper.Contains("CONTINUITY;")
                    'Continuity;x 1; ; ; ;0,08;Ohm;Pass;
                    'COMMENT;
                    'LIMITS <;0,5;Ohm;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    mb.GroupType = Electrical.Elements.Measurement.Types.Continuity
                    ' From "Continuity;x 1; ; ; ;0,08;Ohm;Pass;" this gives R = 0.08 Ω.
                    mb.Measurements.Add(New Instruments.Measurement("R", GetValue(s, "x 1; ; ; ;", ";Ohm"), "Ohm"))     ' Ω
                ' The two loop-impedance cases are told apart by the ;EARTH; or ;PEFC; field. A
                ' line holding both would be taken as ZLoop because this case is tested first.
                Case s.ToUpper.Contains("LOOP IMPEDANCE;L-PE;") AndAlso s.ToUpper.Contains(";EARTH;")
                    'Loop Impedance;L-PE; ; ;0,72;Ohm;Fail;Earth; ;-38,5;Ohm;Pass;COMMENT; ;
                    'Loop Impedance;L-PE; ; ;0,037;Ohm;Pass;PEFC; ;855,00;Ohm;;COMMENT; ;
                    'MEASUREMENTS;
                    'COMMENT;
                    'LIMITS NONE; ;;1;Live_to_Earth;LIMITS NONE; ;;2;Live_to_Neutral;;LIMITS NONE; ;;1;Live_to_Earth;LIMITS NONE; ;;2;Live_to_Neutral;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;
                    '<OVERRIDES_BEGIN VERSION;1>
                    'OVERRIDE result;Pass;output;8,00,Loop Impedance;L-PE;Ohm;
                    'OVERRIDE result;Pass;output;8,00,Loop Impedance;L-PE;Ohm;
                    '<OVERRIDES_END VERSION;1>
                    mb.GroupType = Electrical.Elements.Measurement.Types.ZLoop
                    ' From "…;0,72;Ohm;Fail;Earth; ;-38,5;Ohm;Pass;" the value after the Earth
                    ' field is "-38,5", which NumberStyles.Any reads with its sign as -38.5.
                    mb.Measurements.Add(New Instruments.Measurement("Z", GetValue(s, ";Earth; ;", ";Ohm"), "Ohm"))
                Case s.ToUpper.Contains("LOOP IMPEDANCE;L-PE;") AndAlso s.ToUpper.Contains(";PEFC;")
                    mb.GroupType = Electrical.Elements.Measurement.Types.ZLINE
                    ' From "…;Pass;PEFC; ;855,00;Ohm;;" this gives Z = 855 Ω.
                    mb.Measurements.Add(New Instruments.Measurement("Z", GetValue(s, ";PEFC; ;", ";Ohm"), "Ohm"))

                Case Else
                    Return Nothing
            End Select
            ' Runs only for recognised lines, after the type and values are set.
            AddExtraData(s, mb)
            mb.RawData = s
            Return mb
        End Function
        Private Shared Function GetMultiplier(s As String) As Double
            s = Replace(s, "x", "",,, CompareMethod.Text)
            If s.Contains("/") Then
                Dim arr() As String = Split(s, "/", , CompareMethod.Binary)
                Return CDbl(arr(0)) / CDbl(arr(1))
            Else
                Return Val(s)
            End If
        End Function
        ''' <summary>
        ''' Splits the line on ';' and returns at once, with no date, when it has fewer than four
        ''' fields. For "Continuity;x 1; ; ; ;0,08;…" Aux1 to Aux4 get "Continuity", "x 1", " " and
        ''' " ". It then scans the fields in order and stores the first one that parses as a date,
        ''' trying the current culture before el-GR for each field. If none parses, Datetime is left
        ''' unchanged.
        ''' </summary>
        Private Shared Sub AddExtraData(s As String, mb As MeasurementGroup)
            Dim sPart() As String
            sPart = s.Split(";"c)
            If sPart.Length < 4 Then Return
            mb.Aux1 = sPart(0)
            mb.Aux2 = sPart(1)
            mb.Aux3 = sPart(2)
            mb.Aux4 = sPart(3)
            For Each sP As String In sPart
                Dim dt As DateTime
                If DateTime.TryParse(sP, dt) Then
                    mb.Datetime = dt
                    Return
                End If
                If DateTime.TryParse(sP, New CultureInfo("el-GR"), DateTimeStyles.None, dt) Then
                    mb.Datetime = dt
                    Return
                End If
            Next

        End Sub
        Private Sub SanitizeSymbols(mfile As MeasurementFile)
        End Sub
    End Class
End Namespace
