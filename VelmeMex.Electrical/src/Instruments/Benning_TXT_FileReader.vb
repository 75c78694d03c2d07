' Reads a Benning instrument's plain-text export into a MeasurementFile. ReadFile calls
' GetMeasurements, which cuts the whole text into blocks at each OBJEKT1 marker. It turns each
' block into a typed MeasurementGroup by keyword and stores it, and SanitizeSymbols then renames
' some symbols in place. The parsed file is kept in a field and exposed through Measurements, so
' that property only reflects a file after ReadFile has run. Any exception while reading or
' parsing is caught and reported as ReadFileResult.Failed, and the field may then still hold the
' result of an earlier call.
Imports VelmeMex
Imports VelmeMex.FileSystem

Namespace Instruments
    Public Class Benning_TXT_FileReader
        Implements IFileReader

        ''' <summary>
        ''' Holds the file built by the last ReadFile call that got past GetMeasurements; it stays
        ''' Nothing until then.
        ''' </summary>
        Private _Measurement As MeasurementFile
        Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
            Get
                Return _Measurement
            End Get
        End Property
        ''' <summary>
        ''' Parsing must come before renaming. The rename works because GetMeasurements has put
        ''' every group under the Voltage key, and that is the only collection SanitizeSymbols
        ''' walks.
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
        ''' Maps Benning symbols in place and leaves any symbol not listed unchanged. For example,
        ''' the Uci of an RCD I Schritt group and the Uc of an RCDt or RCD: Uc group all end up
        ''' named Ut after ReadFile.
        ''' </summary>
        Private Sub SanitizeSymbols(mfile As MeasurementFile)
            ' Renames ReadFile symbols
            For Each meGr In mfile(Elements.Measurement.Types.Voltage)
                For Each men In meGr.Measurements
                    Select Case men.Symbol
                        Case "Isc"
                            men.Symbol = "Ik"
                        Case "I,IstepA0°"
                            men.Symbol = "Id"
                        Case "Uci", "Uc"
                            men.Symbol = "Ut"
                    End Select
                Next
            Next

        End Sub

        ''' <summary>
        ''' Every block that yields a group is added to the collection keyed by Voltage, whatever
        ''' its GroupType; the group's own GroupType records the real kind. Blocks that match no
        ''' keyword come back as Nothing and are dropped, which also drops the text before the first
        ''' OBJEKT1 unless it happens to contain a keyword.
        ''' </summary>
        Public Shared Function GetMeasurements(filename As String) As MeasurementFile
            Dim sgroups As List(Of String) = GetTextGroups(filename)
            Dim Mfile As New MeasurementFile("Benning", filename)
            For Each s As String In sgroups
                Dim mb As MeasurementGroup = GetMeasurementGroup(s)
                If mb IsNot Nothing Then
                    Mfile(Electrical.Elements.Measurement.Types.Voltage).Add(mb)
                End If
            Next
            Return Mfile
        End Function

        Private Shared Function GetTextGroups(filename As String) As List(Of String)
            Dim sAll As String = IO.File.ReadAllText(filename)
            ' Split with CompareMethod.Text matches the marker in any letter case and removes it.
            ' Element 0 is everything before the first marker, so a file holding three objects
            ' yields four strings.
            Dim sGroups() As String = Split(sAll, "OBJEKT1", , CompareMethod.Text)
            Dim ls As New List(Of String)
            ls.AddRange(sGroups)
            Return ls
        End Function
        ''' <summary>
        ''' Blank text between the markers gives 0 rather than an error. Otherwise Double.Parse with
        ''' the invariant culture expects '.' as the decimal point and throws on text it cannot
        ''' read, and ReadFile reports that as Failed.
        ''' </summary>
        Private Shared Function GetValue(s As String, sFrom As String, sTo As String) As Double
            Dim sVal As String = GetBetween(s, sFrom, sTo, False)
            If sVal.Trim = "" Then Return 0
            Dim dVal As Double = Double.Parse(sVal, System.Globalization.CultureInfo.InvariantCulture)
            Return dVal
        End Function

        ''' <summary>
        ''' Picks the group kind by the first keyword found in the upper-cased block, testing in the
        ''' written order. A block containing VOLTAGE anywhere therefore becomes a voltage group
        ''' even if it also names another test. It returns Nothing when no keyword matches, so only
        ''' recognised blocks get RawData.
        ''' </summary>
        Private Shared Function GetMeasurementGroup(s As String) As MeasurementGroup
            Dim mb As New MeasurementGroup

            If s.ToUpper.Contains("VOLTAGE") Then
                'voltage;[V] Y1:x 
                'voltage;[V] Y2:x 
                'voltage;[V] Y3:x 
                'voltage;[Hz] Y3:x
                mb.GroupType = Elements.Measurement.Types.Voltage
                ' The four voltage entries are always added in this fixed order, each read from
                ' the span between its label and its unit text.
                mb.Measurements.Add(New Instruments.Measurement("Ul-n", GetValue(s, "Uln:", "V"), "V"))
                mb.Measurements.Add(New Instruments.Measurement("Ul-pe", GetValue(s, "Ulpe:", "V"), "V"))
                mb.Measurements.Add(New Instruments.Measurement("Un-pe", GetValue(s, "Unpe:", "V"), "V"))
                mb.Measurements.Add(New Instruments.Measurement("f", GetValue(s, "f:", "Hz"), "Hz"))
            Else
                If s.ToUpper.Contains("R KLEIN") Then            ' Continuity
                    'OBJEKT1
                    'DOKUMENT=Demo2
                    'BENENNUNG=
                    'HINWEIS1= 
                    'HINWEIS2=
                    'MESSUNG="R KLEIN"
                    'uc;Uc:50,99V;AC;
                    'L;7,6mA;8,2mΩ;
                    'R;17,4mA;3,5mΩ;
                    'I;214mA;;
                    'Z;0,071Ω;;
                    'RCD-Imax: 0,2A;;;
                    'X;L00,L07,L08,L17,L18,L27,L28,L37,L38;;
                    'TERMINALS=INL12
                    'FUΒ=1-1

                    ' L;[mA] R:x
                    ' [Ohm] R:x
                    mb.GroupType = Elements.Measurement.Types.Continuity
                    ' Only the resistance is read from the block. Im is stored as the constant 200
                    ' with an empty unit, whatever current the block shows.
                    mb.Measurements.Add(New Instruments.Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))
                    mb.Measurements.Add(New Instruments.Measurement("Im", 200, ""))

                ElseIf s.ToUpper.Contains("R ISO") Then                 ' Insulation resistance
                    'L;[MΩ] R:
                    '>300(330)
                    ' L-PE;[MΩ] R:
                    ' N-PE;[MΩ] R:
                    ' L-N;[MΩ] R:
                    ' L-L;[MΩ] R:
                    ' [Ohm] R:
                    ' [s] tt:
                    ' Um:
                    mb.GroupType = Elements.Measurement.Types.Riso
                    ' The resistance is taken up to the MOhm unit text, the test time tt is fixed
                    ' at 5 s rather than read, and the test voltage comes from the Um: label but
                    ' is stored under the symbol Ut.
                    mb.Measurements.Add(New Instruments.Measurement("R", GetValue(s, "R:", "MOhm"), "MOhm"))
                    mb.Measurements.Add(New Instruments.Measurement("tt", 5, "s"))
                    mb.Measurements.Add(New Instruments.Measurement("Ut", GetValue(s, "Um:", "V"), "V"))

                ElseIf s.ToUpper.Contains("Z LEIT") Then      ' L-PE/PEN Looop impedance
                    'L-PE;[Ω] Z:
                    '   Isc:
                    '[V] Un:
                    '[Hz] f:
                    '[V] Uc:
                    ' L-PE;[Ω] Z:

                    mb.GroupType = Elements.Measurement.Types.ZLoop
                    ' The value after Isc: is stored directly under the symbol Ik. The Z LEIT and
                    ' Z SCH. branches read the same two values and differ only in GroupType (ZLoop
                    ' versus ZLINE).
                    mb.Measurements.Add(New Instruments.Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
                    mb.Measurements.Add(New Instruments.Measurement("Ik", GetValue(s, "Isc:", "A"), "A"))
                ElseIf s.ToUpper.Contains("Z SCH.") Then
                    'L-PE;[Ω] Z:
                    '   Isc:
                    '[V] Un:
                    '[Hz] f:
                    '[V] Uc:
                    ' L-PE;[Ω] Z:

                    mb.GroupType = Elements.Measurement.Types.ZLINE

                    mb.Measurements.Add(New Instruments.Measurement("Z", GetValue(s, "Z:", "Ohm"), "Ohm"))
                    mb.Measurements.Add(New Instruments.Measurement("Ik", GetValue(s, "Isc:", "A"), "A"))
                ElseIf s.ToUpper.Contains("RCD I SCHRITT") Then
                    'RCD I Schritt          ;;
                    '__________            ;;
                    'LN|                    RCD VA:
                    'LL|                    RCD t/A:
                    '   |                    0°;180°
                    'AUS¨                   Bereich: ;10-1000mA
                    '   |                    Cal/Id In: ;36,02x/27,75mA
                    'EIN                    I: ;28,1 mA
                    '   |                    cos φ:
                    '                        Idn: ;30 mA
                    '                        Uc: ;116 V

                    mb.GroupType = Elements.Measurement.Types.RCD_trip_current
                    ' The four trip-current values are read independently; the Uci entry added
                    ' last is renamed to Ut by SanitizeSymbols.
                    mb.Measurements.Add(New Instruments.Measurement("I", GetValue(s, "I:", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("tI", GetValue(s, "tI:", "ms"), "ms"))
                    mb.Measurements.Add(New Instruments.Measurement("Uci", GetValue(s, "Uci:", "V"), "V"))
                ElseIf s.ToUpper.Contains("RCDT") Then
                    'RCDt                   RCD VA:
                    '________                RCD t/A:
                    'LN|                    0°;180°
                    'LL|                    Bereich:
                    '   |                    MUL.:
                    'AUS¨                   ;1/2 =
                    '   |                    cal.Id In:
                    'EIN                    ;30x/
                    '                        t: ;20.6 ms
                    '                        Idn:
                    '                        Id:
                    '                        Uc: ;34.0 V
                    mb.GroupType = Elements.Measurement.Types.RCD_trip_time
                    ' Idn is read first because the test current Id below is derived from it
                    ' rather than read.
                    Dim Idn As Double = GetValue(s, "Idn:", "mA")
                    mb.Measurements.Add(New Instruments.Measurement("Idn", Idn, "mA"))
                    ' The multiplier text runs from MUL.: to the end of that line. For example, a
                    ' multiplier of 1/2 with Idn = 30 mA gives Id = 0.5 × 30 = 15 mA, and a
                    ' multiplier of 2 gives 60 mA.
                    Dim Mulitpl As Double = GetMultiplier(GetBetween(s, "MUL.:", vbCrLf, False))
                    Dim Id As Double = Mulitpl * Idn
                    mb.Measurements.Add(New Instruments.Measurement("Id", Id, "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("T", GetValue(s, "t:", "ms"), "ms"))
                    mb.Measurements.Add(New Instruments.Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
                ElseIf s.ToUpper.Contains("RCD: UC") Then
                    'RCD: Uc
                    'L-PE; [mA] Iskr:
                    'L-PE; [mA] Idn:
                    'L-PE; [mA] Imax:
                    'L-PE; [mA] ,1-2-x:
                    'L-PE; [s] t:
                    'L-PE; [s] t1:
                    'L-PE; [s] t2:
                    'L-N; [mA] Iskr:
                    'L-N; [mA] Idn:
                    'L-N; [mA] Imax:
                    'L-N; [mA] ,1-2-x:
                    'L-N; [s] t:
                    'L-N; [s] t1:
                    'L-N; [s] t2:
                    'TEST
                    'Uc:; [mA] Idn:
                    'KTO

                    'TEST
                    'Uc:; [V] Uc:
                    'MESS
                    'Uc:
                    mb.GroupType = Elements.Measurement.Types.RCD_Uc
                    ' Only Idn and Uc are taken from this block; Uc becomes Ut after
                    ' SanitizeSymbols.
                    mb.Measurements.Add(New Instruments.Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Uc", GetValue(s, "Uc:", "V"), "V"))
                ElseIf s.ToUpper.Contains("RCD AUTO") Then
                    'RCD AUTO               Uc:;
                    '                        RCD VA:
                    '                        RCD t/A:
                    'LN|                    0°;180°
                    'LL|                    Bereich:
                    '   |                    MUL.:
                    'AUS¨                   ;2 =
                    '   |                    cal.Id In:
                    'EIN                    ; x
                    '                        tA x 1 0°:;[ms] t:
                    '                        tA x 1 180°:
                    '                        IStepA 0°:;[mA] Idn:
                    '                        IStepA 180°:
                    '                        Uc: ;[V] Uc:
                    mb.GroupType = Elements.Measurement.Types.RCD_AUTO  ' RCD Test
                    ' Id comes from the 0° IStepA reading and T from the 0° tA x 1 reading; the
                    ' 180° readings are not used. Uc is stored directly as Ut here.
                    mb.Measurements.Add(New Instruments.Measurement("Idn", GetValue(s, "Idn:", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Id", GetValue(s, "IStepA 0°:", "mA"), "mA"))
                    mb.Measurements.Add(New Instruments.Measurement("Ut", GetValue(s, "Uc:", "V"), "V"))
                    mb.Measurements.Add(New Instruments.Measurement("T", GetValue(s, "tA x 1 0°:", "ms"), "ms"))
                ElseIf s.ToUpper.Contains("ERDE") Then    ' Earth resistance
                    'ERDE
                    ' [Ω] R:
                    '[A] probe:
                    '[V] Upr:
                    mb.GroupType = Elements.Measurement.Types.EARTH
                    ' Only R is kept; the probe current and Upr voltage in the block are ignored.
                    mb.Measurements.Add(New Instruments.Measurement("R", GetValue(s, "R:", "Ohm"), "Ohm"))
                Else
                    Return Nothing
                End If
            End If

            ' Keeps the whole unparsed block with each recognised group, so the source text
            ' travels with the values.
            mb.RawData = s
            Return mb
        End Function
        ''' <summary>
        ''' Strips every x in any letter case, then either divides the two sides of a '/' or reads
        ''' the rest with Val. For example, "1/2" gives CDbl("1")/CDbl("2") = 0.5, and "2 =" gives
        ''' Val("2 =") = 2 because Val stops at the first character it cannot read. CDbl follows the
        ''' current culture and throws on an empty side, which ReadFile turns into Failed.
        ''' </summary>
        Private Shared Function GetMultiplier(s As String) As Double
            s = Replace(s, "x", "",,, CompareMethod.Text)
            If s.Contains("/") Then
                Dim arr() As String = Split(s, "/", , CompareMethod.Binary)
                Return CDbl(arr(0)) / CDbl(arr(1))
            Else
                Return Val(s)
            End If
        End Function
    End Class
End Namespace
