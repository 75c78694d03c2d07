' Provides Shared helpers for two jobs: moist-air properties and sun geometry. The moist-air chain
' starts at PsycPWS, whose saturation pressure gives the humidity ratio that PsycTWetBulb bisects
' with PsycDewPoint, while PsycRhumidity turns a humidity ratio back into percent humidity. The
' solar side rests on the 365-day calendar of FindNDay and on FindDeclinationAngle and
' EquationOfTime, which feed sunrise and sunset times, solar/local time conversion, sun altitude
' and azimuth, shading angles and daily ratios of tilted-surface to horizontal sun-geometry
' integrals. Degree values pass through Geometry.Angle.DToR before trigonometry and come back
' through RToD. The class has no fields, so calls need no particular order.
Imports System.Math

Public Class WeatherCalculations

    ''' <summary>
    ''' Chooses the branch in FindSunRiseORSunSetTime: sunrise subtracts the hour angle from noon
    ''' and sunset adds it.
    ''' </summary>
    Public Enum SunPositionIndex As Integer
        SunRise = 0
        SunSet = 1
    End Enum

    ''' <summary>
    ''' Chooses which of the two formatted times FindSunRiseORSunSetTime returns; both are always
    ''' computed.
    ''' </summary>
    Public Enum SunOrbitTimeIndex As Integer
        SolarTime = 0
        LocalTime = 1
    End Enum

    ''' <summary>
    ''' Turns relative humidity nphi, in percent, into a vapour pressure and a humidity ratio, then
    ''' bisects a humidity ratio between W1 and a guessed upper bound, scoring each midpoint by its
    ''' dew point. The dew point of the final midpoint is returned. W_to_return receives the
    ''' humidity ratio in g/kg, the unit PsycRhumidity expects.
    ''' </summary>
    Public Shared Function PsycTWetBulb(ByVal nTDB As Double, ByVal nphi As Double, ByRef W_to_return As Double, Optional ByVal nPressure As Double = 101.0) As Double

        Const MaxError As Double = 0.39
        Dim ws As Double, Pws As Double
        Dim W1 As Double, W2 As Double, W As Double
        Dim tdpt As Double

        'Partial absolute presure
        Pws = PsycPWS(nTDB)
        ' This holds the vapour partial pressure (percent humidity times saturation pressure), not
        ' a humidity ratio.
        ws = (nphi / 100 * Pws)

        ' 0.62198 is the water/dry-air molar mass ratio, so W1 is in kg/kg as long as the
        ' pressures share a unit.
        W1 = 0.62198 * ws / (nPressure - ws)

        'Humidity ratio
        W_to_return = (1000 * W1)

        'Get an initial guess of Twb
        tdpt = PsycDewPoint(W1, nPressure)
        ' Upper bracket: adds 0.4 g/kg per degree of dry-bulb to dew-point spread.
        W2 = W1 + ((0.4 * (nTDB - tdpt)) / 1000.0)

        'Now bisect until we solve for Twb
        W = W1
        Dim Est1 As Double = W1 + (W2 - W1) / 2.0
        tdpt = PsycDewPoint(Est1, nPressure)
        ' The error is the rise above the starting ratio in g/kg per degree of spread between dry
        ' bulb and the midpoint's dew point.
        Dim Err1 As Double = (Est1 - W) * 1000.0 / Abs(nTDB - tdpt)

        ' If the midpoint's dew point equals the dry bulb, the Double division above gives
        ' infinity, so that dew point is returned at once.
        If nTDB = tdpt Then
            Return tdpt
        End If

        Dim Cnt As Double
        Do Until (Round(Err1, 3) = MaxError)
            ' An error above target means the midpoint is too high, so it becomes the upper bound;
            ' otherwise it becomes the lower bound.
            If Err1 > MaxError Then
                W2 = Est1
                W1 = W1
            Else
                W1 = Est1
                W2 = W2
            End If

            Est1 = W1 + (W2 - W1) / 2.0
            tdpt = PsycDewPoint(Est1, nPressure)
            Err1 = (Est1 - W) * 1000.0 / Abs(nTDB - tdpt)

            Cnt += 1
            ' Stops after 31 halvings and returns the latest dew point.
            If Cnt > 30 Then
                Return tdpt
            End If
        Loop

        'Done
        Return tdpt

    End Function

    ''' <summary>
    ''' Uses 273 rather than 273.15 as the Kelvin offset. Log10(x)/Log10(2.718282) and Pow(2.718282,
    ''' Z) approximate the natural log and exp. The result is divided by 1000 and rounded to 4
    ''' decimals, matching the kPa-scale default pressure of 101 used by the callers.
    ''' </summary>
    Private Shared Function PsycPWS(ByVal T_Celsius As Double) As Double

        ' PWS takes a dry bulb temperature in C and returns the partial
        ' pressure of water in the atmosphere at saturation at that temperature.
        Dim Tk As Double
        Dim Z As Double
        Dim z1 As Double
        z1 = 273# + T_Celsius

        ' Temperatures at or above 0 °C use the first coefficient set; below 0 °C uses the second,
        ' which has an extra fourth-power term.
        If T_Celsius >= 0# Then
            Z = -5800.2206 / z1 + 1.3914993 - 0.048640239 * z1 + 0.000041764768 * Pow(z1, 2.0) - 0.000000014452093 * Pow(z1, 3.0) + 6.5459673 * Log10(z1) / Log10(2.718282)
        Else
            Z = -5674.5359 / z1 + 6.3925247 - 0.009677843 * z1 + 0.000000622115701 * Pow(z1, 2.0) + 0.0000000020747825 * Pow(z1, 3.0) - 0.00000000000094840240 * Pow(z1, 4.0) + 4.1635019 * Log10(z1) / Log10(2.718282)
        End If

        Tk = Pow(2.718282, Z) / 1000
        Return (Round(Tk, 4))
    End Function

    ''' <summary>
    ''' Inverts the humidity-ratio relation to get the vapour pressure, then fits dew point as a
    ''' polynomial in its log. For example, W = 0.01 kg/kg at 101 gives Pw ≈ 1.598, ln ≈ 0.469, and
    ''' the terms sum to about 14.0 °C. A zero or negative vapour pressure returns 0.
    ''' </summary>
    Private Shared Function PsycDewPoint(ByVal nW As Double, Optional ByVal nPressure As Double = 101) As Double

        Dim Pws As Double = (nPressure * nW) / (0.62198 + nW)
        Dim LPws As Double
        Dim Tdp As Double

        If Pws <= 0 Then Return 0

        LPws = (Log10(Pws) / Log10(2.718282))

        Tdp = 6.54 + 14.526 * LPws
        Tdp = Tdp + 0.7389 * Pow(LPws, 2)
        Tdp = Tdp + 0.09486 * Pow(LPws, 3)
        Tdp = Tdp + 0.4569 * Pow(Abs(Pws), 0.1984)
        ' A negative first fit is replaced by the second, shorter formula, so sub-zero dew points
        ' come from it.
        If Tdp < 0 Then
            Tdp = 6.09 + 12.608 * LPws + 0.4959 * Pow(LPws, 2)
        End If

        Return Tdp

    End Function

    ''' <summary>
    ''' W must be in g/kg, because the saturation ratio here uses 621.98. W over W1 is the degree of
    ''' saturation, which the next formula corrects into relative humidity, returned in percent. W1
    ''' passes through CSng, so it carries single precision only.
    ''' </summary>
    Public Shared Function PsycRhumidity(ByVal tdb As Double, ByVal W As Double, Optional ByVal nPressure As Double = 101.0) As Double

        Dim Ws As Double, Pws As Double, Phi As Double
        Dim W1 As Double

        'Calculate partial prsure
        Pws = PsycPWS(tdb)

        'Calculate humidity ratio at saturation
        W1 = CSng((621.98 * Pws) / (nPressure - Pws))

        'Find saturation ratio
        Ws = W / W1

        'Find relative humidity
        Phi = (Ws / (1 - (1 - Ws) * (Pws / nPressure)))
        Return 100 * Phi

    End Function

    ''' <summary>
    ''' Any month outside 1–12 falls back to January's value, 17.
    ''' </summary>
    Public Shared Function GetMonthAverageDate(ByVal Month As Integer) As Integer            'independant on latitude

        Select Case Month

            Case 1
                Return 17
            Case 2
                Return 16
            Case 3
                Return 16
            Case 4
                Return 15
            Case 5
                Return 15
            Case 6
                Return 11
            Case 7
                Return 17
            Case 8
                Return 16
            Case 9
                Return 15
            Case 10
                Return 15
            Case 11
                Return 14
            Case 12
                Return 14
            Case Else
                Return 17
        End Select

    End Function

    ''' <summary>
    ''' Each value equals FindNDay(Month, GetMonthAverageDate(Month)) on the 365-day calendar; for
    ''' June, 151 + 11 = 162. Keep both tables in step.
    ''' </summary>
    Public Shared Function GetMonthAverageDayOfYear(ByVal Month As Integer) As Integer            'independant on latitude          

        Select Case Month

            Case 1
                Return 17
            Case 2
                Return 47
            Case 3
                Return 75
            Case 4
                Return 105
            Case 5
                Return 135
            Case 6
                Return 162
            Case 7
                Return 198
            Case 8
                Return 228
            Case 9
                Return 258
            Case 10
                Return 288
            Case 11
                Return 318
            Case 12
                Return 348
            Case Else
                Return 17
        End Select

    End Function

    ''' <summary>
    ''' Assigning the Single difference to the Integer function result rounds it. For example, 30.6
    ''' − (−10) = 40.6 gives 41. The absolute value is taken unless lShowNegatives is set.
    ''' </summary>
    Public Shared Function HSA(ByVal SolarAzimuth As Single, ByVal FacadeAzimuth As Single, Optional ByVal lShowNegatives As Boolean = False) As Integer

        HSA = SolarAzimuth - FacadeAzimuth
        If Not lShowNegatives Then
            HSA = Abs(HSA)
        End If

    End Function

    ''' <summary>
    ''' Finds the sun's position at Hour:00 of Day, takes the horizontal angle to the facade, and
    ''' returns atan(tan(altitude) / cos(HSA)) in degrees, rounded to an Integer.
    ''' </summary>
    Public Shared Function VSA(ByVal FacadeAzimuth As Single, ByVal Day As Integer, ByVal Hour As Integer, ByVal Latitude As Double) As Integer

        Dim Alpha As Double, Gamma As Double
        Dim NHSA As Integer
        FindSolarAltitudeAndAzimuth(Latitude, Day, Hour, 0, Alpha, Gamma)
        NHSA = HSA(CSng(Gamma), FacadeAzimuth, False)

        ' A horizontal angle whose cosine is exactly zero would divide by zero, so 90 is returned
        ' instead.
        If Cos(Geometry.Angle.DToR(NHSA, False)) = 0 Then
            Return 90
        End If

        VSA = Geometry.Angle.RToD(Atan(Tan(Geometry.Angle.DToR(Alpha, False)) / Cos(Geometry.Angle.DToR(NHSA, False))), False)

    End Function

    ''' <summary>
    ''' Uses 4 minutes per degree of longitude between L_st and L_loc, minus an equation-of-time
    ''' term in minutes, then splits the minute total into hour and minute. On day 1, EOT ≈ −3.00,
    ''' so solar 12:00 at equal longitudes gives 723 minutes, "12:03". Unlike EquationOfTime, nDay
    ''' is not clamped here.
    ''' </summary>
    Public Shared Function ConvertSolarTimeToLocalTime(ByVal L_st As Double, ByVal L_loc As Double, ByVal nDay As Integer, ByVal SolarHour As Integer, ByVal SolarMinute As Integer, ByRef LocalHour As Integer, ByRef LocalMinute As Integer) As String

        Dim v_Day As Double
        Dim EOT As Double
        Dim LAT As Single

        v_Day = ((360 * (nDay - 1.0)) / 365)
        v_Day = Geometry.Angle.DToR(v_Day, False)

        EOT = 0.0172 + 0.3278 * Cos(v_Day) - 7.3456 * Sin(v_Day) - 3.3468 * Cos(2 * v_Day) - 9.3544 * Sin(2 * v_Day)

        LAT = (SolarHour * 60 + SolarMinute + 4.0 * (L_st - L_loc) - EOT)

        ' Int floors the hour; the remainder is then rounded when assigned to the Integer minute.
        LocalHour = Int(LAT / 60)
        LocalMinute = LAT - (LocalHour * 60)

        'Daylight savings time
        Dim StartDayLightSavings As Integer = FindNDay(4, 1)
        Dim EndDayLightSavings As Double = FindNDay(11, 1)

        If nDay > StartDayLightSavings And nDay < EndDayLightSavings Then
            LocalHour = LocalHour + 1
        End If

        'Done
        If LocalMinute >= 10 Then
            ' Minutes below 10 are zero-padded, giving "H:MM"; the same formatting appears in the
            ' other time functions.
            Return LocalHour & ":" & LocalMinute
        Else
            Return LocalHour & ":0" & LocalMinute
        End If
    End Function

    ''' <summary>
    ''' Reverses ConvertSolarTimeToLocalTime. The daylight-saving hour is removed first, then the
    ''' longitude and equation-of-time terms are applied with opposite signs. Here EOT comes from
    ''' the clamped EquationOfTime and is stored as a Single.
    ''' </summary>
    Public Shared Function ConvertLocalTimeToSolarTime(
        ByVal L_st As Double,
        ByVal L_loc As Double,
        ByVal nDay As Integer,
        ByVal LocalHour As Integer,
        ByVal LocalMinute As Integer,
        ByRef SolarHour As Integer,
        ByRef SolarMinute As Integer) As String

        Dim EOT As Single
        Dim LAT As Single

        Dim StartDayLightSavings As Integer = FindNDay(4, 1)
        Dim EndDayLightSavings As Double = FindNDay(11, 1)

        ' The hour is removed before the conversion, mirroring the forward function, which adds it
        ' after.
        If nDay > StartDayLightSavings And nDay < EndDayLightSavings Then
            LocalHour -= 1
        End If

        EOT = EquationOfTime(nDay)
        LAT = (LocalHour * 60 + LocalMinute - 4.0 * (L_st - L_loc) + EOT)

        SolarHour = Int(LAT / 60)
        SolarMinute = LAT - (SolarHour * 60)

        'Done
        If SolarMinute >= 10 Then
            Return SolarHour & ":" & SolarMinute
        Else
            Return SolarHour & ":0" & SolarMinute
        End If
    End Function

    ''' <summary>
    ''' Sums the days of the preceding months and adds DayOfMonth, with no leap years; FindNDay(3,1)
    ''' = 31 + 28 + 1 = 60. For Month 1 or less the loop does not run.
    ''' </summary>
    Public Shared Function FindNDay(ByVal Month As Integer, ByVal DayOfMonth As Integer) As Integer

        Dim Result As Integer
        For I As Integer = 1 To (Month - 1)
            Result += GetMonthDays(I)
        Next
        Return (Result + DayOfMonth)

    End Function

    ''' <summary>
    ''' February is always 28 days, and any number outside 1–12 counts as 30.
    ''' </summary>
    Private Shared Function GetMonthDays(ByVal m As Integer) As Integer
        Select Case m
            Case 1 : Return 31
            Case 2 : Return 28
            Case 3 : Return 31
            Case 4 : Return 30
            Case 5 : Return 31
            Case 6 : Return 30
            Case 7 : Return 31
            Case 8 : Return 31
            Case 9 : Return 30
            Case 10 : Return 31
            Case 11 : Return 30
            Case 12 : Return 31
            Case Else : Return 30
        End Select
    End Function

    ''' <summary>
    ''' Clamps nDay to 1–365, then evaluates a Fourier series in minutes. Day 1 gives 0.0172 +
    ''' 0.3278 − 3.3468 ≈ −3.00.
    ''' </summary>
    Public Shared Function EquationOfTime(ByVal nDay As Integer) As Single

        Dim v_Day As Double

        If nDay > 365 Then nDay = 365
        If nDay < 1 Then nDay = 1

        v_Day = ((360 * (nDay - 1.0)) / 365)
        v_Day = Geometry.Angle.DToR(v_Day, False)

        'Sad Equation Of Time
        EquationOfTime = 0.0172 + 0.3278 * Cos(v_Day) - 7.3456 * Sin(v_Day) - 3.3468 * Cos(2 * v_Day) - 9.3544 * Sin(2 * v_Day)

    End Function

    ''' <summary>
    ''' The hour angle omega = acos(−tan(lat)·tan(decl)) is turned into solar time at 4 minutes per
    ''' degree either side of noon. On day 81 the declination is 0, so omega = 90° and the times are
    ''' 6:00 and 18:00. omega_deg is returned negative for sunrise.
    ''' </summary>
    Public Shared Function FindSunRiseORSunSetTime(ByVal SunPosition As SunPositionIndex, ByVal SunOrbitTime As SunOrbitTimeIndex, ByVal nLatitude As Double, ByVal nLongitude_st As Double, ByVal nLongitude_loc As Double, ByVal NDay As Integer, ByRef SolarHour As Integer, ByRef SolarMinute As Integer, ByRef LocalHour As Integer, ByRef LocalMinute As Integer, ByRef omega_deg As Double) As String

        Dim Delta_deg As Double = FindDeclinationAngle(NDay)
        Dim Delta As Double = Geometry.Angle.DToR(Delta_deg, False)
        Dim Lat As Double = Geometry.Angle.DToR(nLatitude, False)

        ' When |tan(lat)·tan(decl)| exceeds 1, as in polar day or night, Acos returns NaN.
        Dim omega As Double = Acos(-Tan(Lat) * Tan(Delta))
        omega_deg = Abs(Geometry.Angle.RToD(omega, False))

        If SunPosition = SunPositionIndex.SunRise Then
            SolarHour = Int((720 - omega_deg * 4) / 60) 'Solar Time
            SolarMinute = (720 - omega_deg * 4) - SolarHour * 60
        Else
            SolarHour = Int((720 + omega_deg * 4) / 60)
            SolarMinute = (720 + omega_deg * 4) - SolarHour * 60
        End If
        If SunPosition = SunPositionIndex.SunRise Then
            omega_deg = -omega_deg
        End If
        ' The local time is always filled in through ByRef; the string this call returns is
        ' discarded.
        ConvertSolarTimeToLocalTime(nLongitude_st, nLongitude_loc, NDay, SolarHour, SolarMinute, LocalHour, LocalMinute)

        If SunOrbitTime = SunOrbitTimeIndex.SolarTime Then
            If SolarMinute >= 10 Then
                Return SolarHour & ":" & SolarMinute
            Else
                Return SolarHour & ":0" & SolarMinute
            End If
        Else
            'Local Time
            If LocalMinute >= 10 Then
                Return LocalHour & ":" & LocalMinute
            Else
                Return LocalHour & ":0" & LocalMinute
            End If
        End If

    End Function

    ''' <summary>
    ''' Divides the daily integral of the cosine for a south-facing surface tilted by Tilt_Angle by
    ''' the same integral for a horizontal surface. The tilted surface behaves like a horizontal one
    ''' at latitude minus tilt, so a tilt of 0 makes both sides equal and gives 1. If the horizontal
    ''' integral is zero, 1.0 is returned.
    ''' </summary>
    Public Shared Function FindMeanMonthlyGeometryRatioForSouthOrientation_Rb(ByVal Latitude_deg As Single, ByVal Tilt_Angle_deg As Single, ByVal NDay As Integer, ByRef omega_ss_deg As Single, ByRef omega_ss_T_deg As Single) As Double
        'User must use this procedure for his monthly results of that day

        Dim Rb As Double = 1.0
        Dim Latitude As Double = Geometry.Angle.DToR(Latitude_deg, False)
        Dim Tilt_Angle As Double = Geometry.Angle.DToR(Tilt_Angle_deg, False)
        Dim NDay_deg As Double = FindDeclinationAngle(NDay)

        'Convert to Radians
        Dim NDay_Radians As Double = Geometry.Angle.DToR(NDay_deg, False)

        Dim Omega_ss As Double = Acos(-Tan(Latitude) * Tan(NDay_Radians))
        omega_ss_deg = Geometry.Angle.RToD(Omega_ss, False)

        ' The tilted surface's sunset hour angle cannot exceed the real one, hence the Min of the
        ' two.
        Dim Omega_ss_T As Double = Min(Acos(-Tan(Latitude) * Tan(NDay_Radians)), Acos(-Tan(Latitude - Tilt_Angle) * Tan(NDay_Radians)))
        omega_ss_T_deg = Geometry.Angle.RToD(Omega_ss_T, False)

        Dim number As Double = Cos(Latitude - Tilt_Angle) * Cos(NDay_Radians) * Sin(Omega_ss_T) + Omega_ss_T * Sin(Latitude - Tilt_Angle) * Sin(NDay_Radians)
        Dim denominator As Double = Cos(Latitude) * Cos(NDay_Radians) * Sin(Omega_ss) + Omega_ss * Sin(Latitude) * Sin(NDay_Radians)

        If denominator <> 0 Then
            Rb = Abs(number / denominator)
        End If
        Return Rb
    End Function

    ''' <summary>
    ''' Integrates the cosine for a surface of any azimuth and tilt between its own sunrise and
    ''' sunset hour angles, and divides by twice the horizontal half-day integral.
    ''' </summary>
    Public Shared Function FindMeanMonthlyGeometryRatioForArbitraryOrientation_Rb(
              ByVal Latitude_deg As Single, ByVal azimuth_deg As Single,
              ByVal Tilt_Angle_deg As Single, ByVal NDay As Integer,
              ByRef omega_ss_deg As Single, ByRef omega_ss_T_deg As Single, ByRef omega_sr_T_deg As Single) As Double


        Dim Rb As Double = 1.0

        If azimuth_deg = Nothing Then
            'SUNSHADINGK calculations (was N/A)
            GoTo RET_RB
        End If

        If Tilt_Angle_deg = Nothing Then
            'Insulation calculations (was N/A)
            GoTo RET_RB
        End If

        Dim Latitude As Double = Geometry.Angle.DToR(Latitude_deg, False)
        Dim Tilt_Angle As Double = Geometry.Angle.DToR(Tilt_Angle_deg, False)
        Dim azimuth As Double = Geometry.Angle.DToR(azimuth_deg, False)

        'Step 1: Declination Angle
        Dim NDay_deg As Double = FindDeclinationAngle(NDay)

        'Convert to Radians
        Dim Delta As Double = Geometry.Angle.DToR(NDay_deg, False)

        Dim A1 As Double = 0.0
        Dim A2 As Double = 0.0
        Dim OmegaAss As Double = 0.0
        Dim OmegaAss_T_Plus As Double = 0.0
        Dim OmegaAss_T_Minus As Double = 0.0

        A1 = Cos(Latitude) / (Sin(azimuth) * Tan(Tilt_Angle)) + Sin(Latitude) / Tan(azimuth)
        A2 = Tan(Delta) * (Cos(Latitude) / Tan(azimuth) - Sin(Latitude) / (Sin(azimuth) * Tan(Tilt_Angle)))
        ' The two values are the roots of (A1²+1)x² − 2·A1·A2·x + (A2²−1) = 0, the cosines of the
        ' hour angles at which the surface stops seeing the sun.
        OmegaAss_T_Plus = (A1 * A2 + Pow(((A1 * A1) - (A2 * A2) + 1), 0.5)) / (A1 * A1 + 1) 'Angle 2 in excel file
        OmegaAss_T_Minus = (A1 * A2 - Pow(((A1 * A1) - (A2 * A2) + 1), 0.5)) / (A1 * A1 + 1) 'Angle 6 in excel file

        Dim Omega_ss As Double = Acos(-Tan(Latitude) * Tan(Delta))
        omega_ss_deg = Geometry.Angle.RToD(Omega_ss, False)

        'special case
        Dim Omega_sr_T As Double = 0.0
        Dim Omega_ss_T As Double = 0.0

        ' The sign of the azimuth decides which root belongs to the surface's sunrise and which to
        ' its sunset; each is capped by the horizontal sunset angle.
        If azimuth > 0 Then
            Omega_sr_T = Min(Acos(-Tan(Latitude) * Tan(Delta)), Acos(OmegaAss_T_Plus))
            Omega_ss_T = Min(Acos(-Tan(Latitude) * Tan(Delta)), Acos(OmegaAss_T_Minus))
        Else
            Omega_sr_T = Min(Acos(-Tan(Latitude) * Tan(Delta)), Acos(OmegaAss_T_Minus))
            Omega_ss_T = Min(Acos(-Tan(Latitude) * Tan(Delta)), Acos(OmegaAss_T_Plus))
        End If

        ' This forces sunrise before noon (negative) and sunset after noon (positive) before
        ' integrating.
        Omega_sr_T = -Abs(Omega_sr_T)
        Omega_ss_T = Abs(Omega_ss_T)

        omega_sr_T_deg = Geometry.Angle.RToD(Omega_sr_T, False)
        omega_ss_T_deg = Geometry.Angle.RToD(Omega_ss_T, False)

        Dim T1 As Double = 0.0
        Dim T2 As Double = 0.0
        Dim T3 As Double = 0.0
        Dim T4 As Double = 0.0
        Dim EMO As Double = 0.0

        ' T1, T2 and T3 are the closed-form integral of the cosine over the surface's hour-angle
        ' span; T4 is the horizontal integral over −Omega_ss to +Omega_ss, hence the factor 2.
        T1 = (Sin(Delta) * Sin(Latitude) * Cos(Tilt_Angle) - Sin(Delta) * Cos(Latitude) * Sin(Tilt_Angle) * Cos(azimuth)) * (Omega_ss_T - Omega_sr_T)
        T2 = (Cos(Delta) * Cos(Latitude) * Cos(Tilt_Angle) + Cos(Delta) * Sin(Latitude) * Sin(Tilt_Angle) * Cos(azimuth)) * (Sin(Omega_ss_T) - Sin(Omega_sr_T))
        T3 = Cos(Delta) * Sin(Tilt_Angle) * Sin(azimuth) * (Cos(Omega_ss_T) - Cos(Omega_sr_T))
        T4 = 2 * (Cos(Latitude) * Cos(Delta) * Sin(Omega_ss) + Omega_ss * Sin(Latitude) * Sin(Delta)) 'Angle 7 in excel file
        EMO = T1 + T2 + T3
        If T4 <> 0 Then
            Rb = Abs(EMO / T4)
        End If

' Both early exits land here with Rb still 1.0.
RET_RB:
        Return Rb
    End Function

    ''' <summary>
    ''' Gives enthalpy per kg of dry air: t + W/1000·(2501 + 1.805t), with W in g/kg. For example,
    ''' 25 °C and 10 g/kg give about 50.5.
    ''' </summary>
    Private Shared Function PsycEnthalpy(ByVal nTDB As Single, ByVal nW As Single, Optional ByVal nPressure As Single = 101.325) As Single
        Return (CSng(nTDB + (nW / 1000) * (2501.0 + (1.805 * nTDB))))
    End Function

    ''' <summary>
    ''' Only the upper end is clamped to 365. Day 81 gives 0°, and day 172 gives 360·456/365 ≈
    ''' 449.75°, whose sine gives about 23.45°.
    ''' </summary>
    Public Shared Function FindDeclinationAngle(ByVal nDay As Integer) As Double

        If nDay > 365 Then nDay = 365

        Dim Delta As Double = 360.0F * (284.0F + nDay) / 365.0F
        Delta = Geometry.Angle.DToR(Delta, False)

        FindDeclinationAngle = 23.45 * Sin(Delta)

    End Function

    ''' <summary>
    ''' The hour angle is 0.25° per minute from noon, positive in the morning; 9:00 gives 45°.
    ''' Altitude is the arcsine of the clamped u, and the azimuth is signed by whether the time is
    ''' before or after noon.
    ''' </summary>
    Public Shared Sub FindSolarAltitudeAndAzimuth(ByVal nLatitude As Double,
                                              ByVal NDay As Integer, ByVal Hour As Integer, ByVal Minute As Integer, ByRef alpha_deg As Double, ByRef gamma_s_deg As Double)

        'With reference to Peru software (solar_radiation.cpp)

        Dim Delta_deg As Double = FindDeclinationAngle(NDay)
        Dim Delta As Double = Geometry.Angle.DToR(Delta_deg, False)
        Dim Lat As Double = Geometry.Angle.DToR(nLatitude, False)

        Dim ST As Double = 0.25 * (720 - (Hour * 60 + Minute))
        Dim W As Double = Geometry.Angle.DToR(ST, False)

        'Solar Altitude is defined as the angle between the horizon and sun's disk
        Dim u As Double = Cos(Lat) * Cos(Delta) * Cos(W) + Sin(Lat) * Sin(Delta)
        ' Rounding can push u slightly outside [−1, 1], where Asin would return NaN, so it is
        ' clamped; v is clamped for Acos in the same way.
        If u > 1 Then
            u = 1.0
        ElseIf u < -1 Then
            u = -1.0
        End If
        Dim Alpha As Double = Asin(u)
        alpha_deg = Geometry.Angle.RToD(Asin(u), False)

        'Solar Azimuth is deffined as the angle of the sun's direction measured from the north 
        'along the horizon 
        Dim v As Double = (Sin(Alpha) * Sin(Lat) - Sin(Delta)) / (Cos(Alpha) * Cos(Lat))
        If v > 1 Then
            v = 1.0
        ElseIf v < -1 Then
            v = -1.0
        End If

        ' At or after 12:00 the azimuth is positive; before noon it is negated.
        If Hour * 60 + Minute >= 720 Then
            gamma_s_deg = Geometry.Angle.RToD(Abs(Acos(v)), False)                                '---- After south
        Else
            gamma_s_deg = -Geometry.Angle.RToD(Abs(Acos(v)), False)
        End If

    End Sub

End Class
