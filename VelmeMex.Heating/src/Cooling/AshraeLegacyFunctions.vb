' Computes 24 hourly values, indexed by local hour, for one room on the 21st day of a month,
' following the ASHRAE transfer function method. These cover window shading percentages, window
' solar gain, conduction gain through exterior walls and roofs, and the conversion of heat gains
' into cooling loads. Each hour is mapped to solar time through the project location and then
' looked up in its SHGF table. Hours without SHGF data stay 0. Shading is a percentage of the
' window that is shaded; a sun behind the window plane is marked -1 here and treated as 100 in the
' gain calculation. ConvertHeatGainsToCoolingLoad gets its weighting factors from
' RoomTransferFunctionCoefficients.
Imports VelmeMex.Geometry
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Physics
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry.Coordinates


Namespace Cooling
''' <summary>
''' Holds only shared functions and no fields, so each result depends only on the arguments and on
''' the room's project location data.
''' </summary>
Public Class AshraeLegacyFunctions

    ''' <summary>
    ''' Returns the hourly shaded percentage of a window for the given month. Without a local
    ''' shading device, only the sun-behind-window test is applied. With a device, the shadow
    ''' geometry is computed for each hour.
    ''' </summary>
    Public Shared Function GetWindowExternalShadingCoefficient24Hours(ByVal month As Integer, ByVal room As Room, ByVal window As Architectural.Elements.Surface) As Hourly24Values

        Dim coefficients(23) As Double

        Dim localShadingDevice As LocalShading
        localShadingDevice = window.LocalShading
        Dim DayOfTheYear As Integer
        ' All monthly calculations use the 21st day of the month as the design day.
        DayOfTheYear = VelmeMex.Physics.LegacyCode.GetDayOfTheYear(month, 21)
        Dim windowOrientation As Orientations = window.Orientation
        ' The window's orientation angle is passed to the sun routine as the surface azimuth, with
        ' a fixed tilt of 90 (vertical surface).
        Dim windowAngle As Double = VelmeMex.Geometry.Coordinates.GetAngle(windowOrientation)

        ' Ground-facing windows receive no sun, so every hour is built from the single value 0.0.
        If window.Orientation = Orientations.Ground Then
            Return New Hourly24Values(0.0)
        Else

            If localShadingDevice Is Nothing Then


                For i = 0 To 23
                    Dim Te_Solark As Integer
                    ' Converts local hour i to the solar time used both for the SHGF lookup and
                    ' for the sun position.
                    Te_Solark = room.Project.Location.GetSolarTime(i)
                    Dim SHGF As WeatherFiles.SHGFHourly = room.Project.Location.SHGFOfMonthAndSolarTime(month, Te_Solark)
                    If SHGF IsNot Nothing Then


                        Dim altitude As Double
                        altitude = 0.0
                        Dim azimuth As Double
                        azimuth = 0.0
                        Dim incidenceAngle As Double = 0.0
                        Dim tiltAngle As Double = 0.0
                        Dim apparentSolarTime As Double = 0.0
                        Dim declination As Double = 0.0


                        'Get sun altitude
                        Physics.Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(room.Project.Location.Latitude,
                                                    DayOfTheYear, Te_Solark, 0, windowAngle, 90.0,
                                                    altitude, azimuth, incidenceAngle,
                                                    tiltAngle, apparentSolarTime, declination)

                        ' An incidence angle from 90 to 270 inclusive puts the sun behind the
                        ' window plane, so the hour is marked -1. Other hours keep 0, meaning no
                        ' shade.
                        If incidenceAngle >= 90.0 And incidenceAngle <= 270.0 Then
                            coefficients(i) = -1.0
                        End If


                    End If
                Next

                Return New Hourly24Values(coefficients)


            Else
                ' Without a footprint there is no window width for the shadow geometry, so all 24
                ' coefficients remain 0 and are returned below.
                If window.FootPrint Is Nothing Then
                    ' Do nothing, ignore
                Else
                    For i = 0 To 23
                        Dim Te_Solark As Integer
                        Te_Solark = room.Project.Location.GetSolarTime(i)
                        Dim SHGF As WeatherFiles.SHGFHourly = room.Project.Location.SHGFOfMonthAndSolarTime(month, Te_Solark)
                        If SHGF IsNot Nothing Then

                            Dim shadingCoefficient As Double

                            Dim SHGFi As Double
                            SHGFi = SHGF.OrientationValue(window.Orientation)
                            Dim windowLength As Double = window.FootPrint.Length
                            Dim windowHeight As Double = window.OuterPolyline.HeightSpan.Length

                            Dim shadowOverhang As Geometry.Polyline = Nothing
                            Dim windowOverhang As Geometry.Polyline = Nothing
                            Dim overhangShadeArea As Double = 0.0
                            Dim shadowLeftFin As Geometry.Polyline = Nothing
                            Dim windowLeftFin As Geometry.Polyline = Nothing
                            Dim leftFinShadeArea As Double = 0.0
                            Dim shadowRightFin As Geometry.Polyline = Nothing
                            Dim windowRightFin As Geometry.Polyline = Nothing
                            Dim rightFinShadeArea As Double = 0.0
                            Dim shadowPolylines As List(Of Geometry.Polyline) = Nothing
                            Dim windowPolylines As List(Of Geometry.Polyline) = Nothing
                            Dim totalShadeArea As Double = 0.0

                            shadingCoefficient = 0


                            ' The returned value is the shaded percentage for this hour. The
                            ' polyline and area arguments are supplied for the geometric
                            ' breakdown, but only the coefficient is stored.
                            shadingCoefficient = VelmeMex.Architectural.ShadingCalculations.GetHourShadeCoefficientFromLocalShading(localShadingDevice, room.Project.Location.Latitude, DayOfTheYear, Te_Solark, windowAngle, windowLength, windowHeight, 90.0,
                                                    shadowOverhang, windowOverhang, overhangShadeArea,
                                                    shadowLeftFin, windowLeftFin, leftFinShadeArea,
                                                    shadowRightFin, windowRightFin, rightFinShadeArea,
                                                    shadowPolylines, windowPolylines, totalShadeArea)

                            coefficients(i) = shadingCoefficient
                        End If
                    Next
                End If
                Return New Hourly24Values(coefficients)
            End If

        End If

    End Function


    ''' <summary>
    ''' Computes hourly solar heat gain in W through a window. Each hour blends the month's full
    ''' SHGF for the window orientation with the shaded SHGF, weighted by the shaded percentage,
    ''' then scales by window area and the window's own shading coefficient.
    ''' </summary>
    Friend Shared Function FindHeatGainSolarFromSurface(ByVal month As Integer,
                            ByVal room As Room,
                            ByVal window As Architectural.Elements.Surface) As Hourly24Values

        Dim heatGainHourly(23) As Double

        Dim EnaMera As Integer
        EnaMera = VelmeMex.Physics.LegacyCode.GetDayOfTheYear(month, 21)

        Dim t As Integer

        Dim orientationWindow As Coordinates.Orientations = window.Orientation
        Dim azimuthWindow As Double = VelmeMex.Geometry.Coordinates.GetAngle(orientationWindow)
        Dim windowLength As Double
        Dim windowHeight As Double

        ' Without a footprint, the length is set to the area and the height to 1. This keeps
        ' length × height equal to the window area for the shading calculation.
        If Not window.FootPrint Is Nothing Then
            windowLength = window.FootPrint.Length
            windowHeight = window.OuterPolyline.HeightSpan.Length
        Else
            windowLength = CDbl(window.Area)
            windowHeight = 1
        End If

        For t = 0 To 23
            Dim Te_Solar As Integer
            Te_Solar = room.Project.Location.GetSolarTime(t)
            Dim SHGF As WeatherFiles.SHGFHourly = room.Project.Location.SHGFOfMonthAndSolarTime(month, Te_Solar)
            If SHGF IsNot Nothing Then

                Dim SHGFi As Double
                SHGFi = SHGF.OrientationValue(window.Orientation)


                'Υπολογίζουμε Gsa
                Dim shadingCoefficient As Double = 0

                Dim localShadingDevice As Architectural.Elements.LocalShading
                localShadingDevice = window.LocalShading

                ' Shading percentage starts at 0. It is raised by the local device's shadow, or
                ' set to 100 when there is no device and the sun is behind the window.
                If Not (localShadingDevice Is Nothing) Then

                    Dim shadowOverhang As Geometry.Polyline = Nothing
                    Dim windowOverhang As Geometry.Polyline = Nothing
                    Dim overhangShadeArea As Double = 0.0
                    Dim shadowLeftFin As Geometry.Polyline = Nothing
                    Dim windowLeftFin As Geometry.Polyline = Nothing
                    Dim leftFinShadeArea As Double = 0.0
                    Dim shadowRightFin As Geometry.Polyline = Nothing
                    Dim windowRightFin As Geometry.Polyline = Nothing
                    Dim rightFinShadeArea As Double = 0.0
                    Dim shadowPolylines As List(Of Geometry.Polyline) = Nothing
                    Dim windowPolylines As List(Of Geometry.Polyline) = Nothing
                    Dim totalShadeArea As Double = 0.0

                    shadingCoefficient = VelmeMex.Architectural.ShadingCalculations.GetHourShadeCoefficientFromLocalShading(localShadingDevice, room.Project.Location.Latitude, EnaMera, Te_Solar, azimuthWindow, windowLength, windowHeight, 90.0,
                                                shadowOverhang, windowOverhang, overhangShadeArea,
                                                shadowLeftFin, windowLeftFin, leftFinShadeArea,
                                                shadowRightFin, windowRightFin, rightFinShadeArea,
                                                shadowPolylines, windowPolylines, totalShadeArea)


                    ' The shading routine's -1 marker, for the sun behind the window, becomes full
                    ' shade so that only the shaded SHGF contributes.
                    If shadingCoefficient = -1 Then
                        shadingCoefficient = 100
                    End If

                Else

                    Dim altitude As Double
                    altitude = 0.0
                    Dim azimuth As Double
                    azimuth = 0.0
                    Dim incidenceAngle As Double = 0.0
                    Dim tiltAngle As Double = 0.0
                    Dim apparentSolarTime As Double = 0.0
                    Dim declination As Double = 0.0

                    'Get sun altitude
                    Physics.Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(room.Project.Location.Latitude,
                                                EnaMera, Te_Solar, 0, azimuthWindow, 90.0,
                                                altitude, azimuth, incidenceAngle,
                                                tiltAngle, apparentSolarTime, declination)


                    ' Same sun-behind-window test as in
                    ' GetWindowExternalShadingCoefficient24Hours, expressed directly as 100
                    ' percent shade.
                    If incidenceAngle >= 90.0 And incidenceAngle <= 270.0 Then
                        shadingCoefficient = 100
                    End If

                End If

                ' Negative percentages are raised to 0, so the unshaded weight 1 − s/100 never
                ' exceeds 1.
                If shadingCoefficient < 0 Then shadingCoefficient = 0


                Dim heatGainUnshad As Double
                Dim heatGainShad As Double

                ' Both terms in W/m² (the SHGFs are kept in kW/m²), so that the hourly gain is in W.
                heatGainUnshad = Units.UnitConverter.ConvertPower(SHGFi, Units.Power.kWPerM2, Units.Power.Watt)
                ' The shaded portion uses the month's minimum SHGF at this solar time, returned
                ' already in W.
                heatGainShad = room.Project.Location.GetSHGFMinOfMonthAndSolarTime(month, Te_Solar, Units.Power.Watt)
                Dim shadingSystemCoefficient As Double = window.ShadingCoefficient

                ' Example: area 2 m², shading coefficient 0.8, s = 40, unshaded 600 and shaded 100
                ' W/m² gives 2 × 0.8 × (600 × 0.6 + 100 × 0.4) = 640 W.
                heatGainHourly(t) = System.Convert.ToDouble(window.Area) * shadingSystemCoefficient * (heatGainUnshad * (1.0 - shadingCoefficient / 100.0) + heatGainShad * (shadingCoefficient / 100.0))

            End If
        Next

        Return New Hourly24Values(heatGainHourly)

    End Function


    ''' <summary>
    ''' Computes hourly conduction gain in W through an exterior wall or roof with a conduction
    ''' transfer function. The daily outdoor temperature cycle is repeated, and the recurrence is
    ''' iterated day after day until one day's average settles near the steady-state flux, or after
    ''' the sixth day. That day's 24 values are then scaled by area.
    ''' </summary>
    Friend Shared Function CalculateHeatGainFromExternalWallOrRoof(
                                  ByVal month As Integer,
                                  ByVal room As Room,
                                  ByVal wallOrRoof As Architectural.Elements.Surface) As Hourly24Values


        Dim qaHourly(23) As Double


        'If the wall is in ground then they have no orientation
        'Then the heat gain from the wall is 0
        If wallOrRoof.Orientation = Orientations.Unspecifed Then

            ' The array is still all zeros here, so an unspecified orientation yields no gain.
            Return New Hourly24Values(qaHourly)

        End If

        ' With no construction type, all B and D coefficients and Cn are zero, so every qa value
        ' is 0. The loop then usually ends through the six-day limit.
        Dim BCoefficients() As Double = If(wallOrRoof.ConstructionType Is Nothing, New Double(6) {}, wallOrRoof.ConstructionType.BCoefficientsCorrected)
        Dim DCoefficients() As Double = If(wallOrRoof.ConstructionType Is Nothing, New Double(6) {}, wallOrRoof.ConstructionType.DCoefficients)
        Dim Cn As Double = If(wallOrRoof.ConstructionType Is Nothing, 0.0, wallOrRoof.ConstructionType.CnCorrected)

        Dim TeDengOutsideAir() As Double
        ' One 24-hour temperature profile for the month, which depends on the surface colour and
        ' orientation. It is reused for every simulated day.
        TeDengOutsideAir = room.Project.Location.TeAirOfMonth(month, wallOrRoof.WallColor, wallOrRoof.Orientation)

        ' Accepts a day whose average flux is within 2% of the steady-state value.
        Dim Tolerance As Double = 0.02

        ' for the first iteration (until the daily average converges to the mean room temperature
        ' we use the actual room temperature, as opposed to the app. 5 °F room temp increase
        ' relative to outside air temp we used in the past

        Dim meanDailyOutdoorTemp As Double = 0.0
        For hour As Integer = 0 To 23
            meanDailyOutdoorTemp += TeDengOutsideAir(hour)
        Next

        ' Steady-state flux per m² that the daily average should approach. Example: U = 0.5, mean
        ' outdoor 30, room 26 gives 2.0, so an average between 1.96 and 2.04 in magnitude passes.
        Dim relativeK As Double = wallOrRoof.U * (meanDailyOutdoorTemp / 24.0 - room.DBulb)


        Dim qa As New List(Of Double)

        ' tIndex counts hours from the first simulated hour, ihr is the hour of the day, and iday
        ' is the day. They start at -1 so the first pass gives hour 0 of day 0.
        Dim tIndex As Integer = -1
        Dim ihr As Integer = -1
        Dim i As Integer = -1
        Dim iday As Integer = 0

        Dim l As Integer = 0

        Dim temp As Double


        Do
            temp = 0.0
            tIndex = tIndex + 1

            ' hour index of the current day

            ihr = ihr + 1

            ' if ihr reaches a full day, the day index
            ' is increased here (once a day)

            If ihr = 24 Then
                ihr = 0
                iday = iday + 1
            End If

            For i = 0 To 6
                If BCoefficients(i) <> 0 Then


                    ' Outdoor temperatures repeat daily, so the lagged index wraps into 0–23.
                    ' Example: tIndex 2, i 5 gives -3, which becomes 21; tIndex 30, i 2 gives 28,
                    ' which becomes 4.
                    l = tIndex - i
                    If l < 0 Then
                        l = l + 24
                    ElseIf l > 23 Then
                        While l > 23
                            l = l - 24
                        End While
                    End If

                    temp = temp + BCoefficients(i) * TeDengOutsideAir(l)

                End If
            Next

            ' D terms feed back earlier flux values; D(0) is never read. Lags before the first
            ' simulated hour are skipped, which treats that history as zero.
            For i = 1 To 6
                l = tIndex - i
                If DCoefficients(i) <> 0 And l >= 0 Then
                    temp = temp - DCoefficients(i) * qa(l)
                End If
            Next

            ' The Cn term applies the room's dry-bulb temperature as constant inside conditions.
            ' qa grows by one value per hour, so qa(tIndex) always exists for the next lag.
            qa.Add(temp - Cn * room.DBulb)

            ' The convergence check runs only once a full day of 24 values has been appended.
            If ihr = 23 Then

                Dim sum As Double = 0.0
                For k As Integer = 0 To 23
                    sum += qa(iday * 24 + k)
                Next

                Dim daily_average As Double = sum / 24


                ' VB gives And precedence over Or, so the day is accepted either when it lies
                ' within the tolerance band or when it is day 5 or later. This caps the simulation
                ' at 144 hours.
                If System.Math.Abs(daily_average) >= System.Math.Abs((1.0 - Tolerance) * relativeK) And System.Math.Abs(daily_average) <= System.Math.Abs((1.0 + Tolerance) * relativeK) Or iday >= 5 Then



                    For iprt As Integer = 0 To 23


                        '            qa << -- W
                        qaHourly(iprt) = qa(iday * 24 + iprt) * CDbl(wallOrRoof.Area)

                    Next

                    Exit Do
                End If
            End If
        Loop


        Return New Hourly24Values(qaHourly)

    End Function


    ''' <summary>
    ''' Returns {fmass, cf, cfp} for a component. fmass comes from the air-circulation table,
    ''' indexed by floor mass. cf and cfp come from the furnishings table for component 4 or from
    ''' the envelope table for components 1 to 3. For every branch, cf + cfp = 1 + fmass.
    ''' </summary>
    Friend Shared Function RoomTransferFunctionCoefficients(ByVal room As Room, ByVal ncomponent As Integer) As Double()

        ' coefficients from Table 1a or Appendix D of the ASHRAE handbook
        Dim aircirculationDictionary As New Dictionary(Of Global.VelmeMex.Heating.CoolingSettings.RTFAirCirculationIndex, Double())
        aircirculationDictionary.Add(CoolingSettings.RTFAirCirculationIndex.Low, New Double() {-0.88, -0.92, -0.95, -0.97, -0.98})
        aircirculationDictionary.Add(CoolingSettings.RTFAirCirculationIndex.Medium, New Double() {-0.84, -0.9, -0.94, -0.96, -0.97})
        aircirculationDictionary.Add(CoolingSettings.RTFAirCirculationIndex.High, New Double() {-0.81, -0.88, -0.93, -0.95, -0.97})
        aircirculationDictionary.Add(CoolingSettings.RTFAirCirculationIndex.VeryHigh, New Double() {-0.77, -0.85, -0.92, -0.95, -0.97})

        ' RTFFloorMass is used directly as an index into the five-entry row, so its value must lie
        ' from 0 to 4.
        Dim massArray As Double() = aircirculationDictionary.Item(room.RTFAirCirculation)

        Dim fmass As Double = massArray(room.RTFFloorMass)


        '//{ coefficients from Table 2 or Appendix G }
        Dim roomEnvelopesDictionary As New Dictionary(Of CoolingSettings.RTFRoomEnvelopeIndex, Double())
        roomEnvelopesDictionary.Add(CoolingSettings.RTFRoomEnvelopeIndex.Lite, New Double() {0.224, 0.703, 1.0})
        roomEnvelopesDictionary.Add(CoolingSettings.RTFRoomEnvelopeIndex.Medium, New Double() {0.197, 0.681, 1.0})
        roomEnvelopesDictionary.Add(CoolingSettings.RTFRoomEnvelopeIndex.Heavy, New Double() {0.187, 0.676, 1.0})

        Dim furnishingsDictionary As New Dictionary(Of Global.VelmeMex.Heating.CoolingSettings.RTFFurnishingIndex, Double)
        furnishingsDictionary.Add(CoolingSettings.RTFFurnishingIndex.Heavy, 0.45)
        furnishingsDictionary.Add(CoolingSettings.RTFFurnishingIndex.Normal1, 0.55)
        furnishingsDictionary.Add(CoolingSettings.RTFFurnishingIndex.Normal2, 0.65)
        furnishingsDictionary.Add(CoolingSettings.RTFFurnishingIndex.Any, 0.75)

        Dim cfk, cfkp As Double

        '//{ cfk: coefficient from Table 2 or Appendix G (if frt >0 or 1)
        'If 1 do not interpolate
        'If 0.75 choose only between 1 or 0.5 (L or H) to define envelope parameter}
        If (ncomponent = 4) Then '// //{ furnishings }
            cfk = furnishingsDictionary.Item(room.RTFFurnishing)
            cfkp = 1.0 + fmass - cfk
        Else ' //{ envelope }
            ' Components 1 to 3 read envelope entries 0 to 2; the third entry is 1.0 for every
            ' envelope.
            cfk = roomEnvelopesDictionary.Item(room.RTFRoomEnvelope)(ncomponent - 1)
            If (ncomponent = 3) Then '//{ radiant + convective, no envelope part }
                ' Component 3 uses cf = 1.0, so cfp = fmass and the load follows the gain directly.
                cfkp = fmass
            Else ' //{ according to eq. 8,9 and Table 1 Appendix D, ASHRAE  }
                cfkp = 1.0 + fmass - cfk

            End If
        End If

        ' Example: Medium circulation with floor mass index 2 gives fmass = -0.94. Medium envelope
        ' component 1 then gives cf = 0.197 and cfp = 1 − 0.94 − 0.197 = -0.137.
        Return New Double() {fmass, cfk, cfkp}
    End Function

    ''' <summary>
    ''' Turns an hourly heat gain into a cooling load under the matching cooling-load key. The room
    ''' transfer function recurrence is applied to the repeated daily gain for five days, and the
    ''' fifth day is returned.
    ''' </summary>
    Friend Shared Function ConvertHeatGainsToCoolingLoad(ByVal heatGain As HourlyComponent) As HourlyComponent
        '  { pz: coefficient of RTF }

        '  fmass, cf, cfp (coefficients from Table 1 and Eq. 8 ASHRAE)
        Dim qw(23) As Double ' Note: hourly W
        Dim qw_hold As New List(Of Double) ' Note: hourly W

        ' Every heat-gain key needs an entry here; Dictionary.Item throws KeyNotFoundException
        ' otherwise.
        Dim heatGainKey As Component.Key = Component.HeatGainToCoolingLoadCorrespondenceDictionary.Item(heatGain.Key)
        ' Because cf + cfp = 1 + pz, a constant gain q makes the recurrence settle at q itself.
        ' Constant input is therefore returned unchanged.
        If heatGain.HourlyValues.AreAllOfSameValues Then
            Return New HourlyComponent(Nothing, heatGain.Room, heatGain.Month, heatGainKey, heatGain.HourlyValues)

        End If

        Dim frt As Integer = 0

        ' Keys without a room transfer function component pass through with their gains unchanged,
        ' becoming instant loads.
        If Component.HeatGainToCoolingLoadThroughRTFDictionary.ContainsKey(heatGain.Key) Then
            frt = Component.HeatGainToCoolingLoadThroughRTFDictionary.Item(heatGain.Key)
        Else
            Return New HourlyComponent(Nothing, heatGain.Room, heatGain.Month, heatGainKey, heatGain.HourlyValues)
        End If


        Dim RTFCoefficients As Double() = RoomTransferFunctionCoefficients(heatGain.Room, frt)

        Dim pz As Double = RTFCoefficients(0)
        Dim cf As Double = RTFCoefficients(1)
        Dim cfp As Double = RTFCoefficients(2)


        '//{ calculations follow Eq. 6 of ashrae }
        Dim j As Integer
        Dim tindex As Integer
        Dim ihr As Integer
        Dim iday As Integer
        '
        tindex = -1
        ihr = -1
        iday = 0

        Do
            tindex = tindex + 1

            '      { hour index of the current day }
            ihr = ihr + 1

            '//{ if ihr reaches a full day, the day index is increased here
            If ihr = 24 Then
                ihr = 0
                iday = iday + 1
            End If

            ' j is the previous hour of the repeating day. Hour 0 uses hour 23, because gains are
            ' assumed to repeat every day.
            j = ihr - 1
            If j <= -1 Then
                j = j + 24

            End If


            ' The recurrence is qw(t) = cf·q(h) + cfp·q(h−1) − pz·qw(t−1). With pz = -0.94, this
            ' adds 94% of the previous hour's load.
            Dim qwValue As Double = cf * heatGain.HourlyValues.Array(ihr) + cfp * heatGain.HourlyValues.Array(j)

            ' The very first hour has no earlier load, so the feedback term starts at zero.
            If tindex > 0 Then
                qwValue = qwValue - pz * qw_hold(tindex - 1)

            End If

            qw_hold.Add(qwValue)


            If ihr = 23 Then
                ' Stops after day index 4 (120 hours) without a convergence test, and copies that
                ' last day's values.
                If iday >= 4 Then

                    Dim k As Integer = 0

                    For k = 0 To 23
                        qw(k) = qw_hold(iday * 24 + k)
                    Next

                    Exit Do


                End If
            End If
        Loop

        Return New HourlyComponent(Nothing, heatGain.Room, heatGain.Month, heatGainKey, New Hourly24Values(qw))


    End Function

End Class
End Namespace
