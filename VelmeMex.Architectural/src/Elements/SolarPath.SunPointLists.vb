' Builds the two lists of sun samples that the solar path draws. Get2DSunPoints takes fixed
' moments on days 172 and 355, labeled June 21 and December 21, and drops any moment that yields
' no sample. Get3DSunPoints samples every minute of the building's chosen day and keeps only the
' minutes with the sun above the horizon.
Imports VelmeMex.Geometry
Namespace Elements
Partial Public Class SolarPath
    Private Function Get2DSunPoints() As List(Of Sun2DPoint)
        Dim points As New List(Of Sun2DPoint)
        points.Add(GetSunPoint(Physics.Sun.EventType.Sunrise, 172, GetText("June 21"), GetText("Sunrise")))
        points.Add(GetSunPoint(9, 0, 172, GetText("June 21")))
        ' One noon sample, computed on day 172, carries both date labels.
        points.Add(GetSunPoint(12, 0, 172, GetText("June 21") & "," & GetText("December 21")))
        points.Add(GetSunPoint(15, 0, 172, GetText("June 21")))
        points.Add(GetSunPoint(Physics.Sun.EventType.Sunset, 172, GetText("June 21"), GetText("Sunset")))
        points.Add(GetSunPoint(Physics.Sun.EventType.Sunrise, 355, GetText("December 21"), GetText("Sunrise")))
        points.Add(GetSunPoint(9, 0, 355, GetText("December 21")))
        points.Add(GetSunPoint(15, 0, 355, GetText("December 21")))
        points.Add(GetSunPoint(Physics.Sun.EventType.Sunset, 355, GetText("December 21"), GetText("Sunset")))
        ' The event overload returns Nothing when no sunrise or sunset time is found.
        points = points.Where(Function(p) p IsNot Nothing).ToList
        Return points
    End Function
    Private Function Get3DSunPoints() As List(Of Sun3DPoint)
        Dim points As New List(Of Sun3DPoint)
        ' SolarTime is read as "HH:MM", so "14:30" selects i = 14, j = 30. A value without a
        ' colon, or with parts that are not numbers, throws.
        Dim startHour = CInt(Floor.Building.SolarSettings.SolarTime.Split(":")(0))
        Dim startMin = CInt(Floor.Building.SolarSettings.SolarTime.Split(":")(1))
        For i = 0 To 23 Step 1
            For j = 0 To 59 Step 1
                Dim sunsPosition = Physics.Sun.GetPosition(Floor.Building.Latitude, Building.SolarSettings.DayOfYear, i, j)
                If sunsPosition.SunHasRisenOverTheHorizon = False Then
                    Continue For
                End If
                Dim sunsAzimuthAngle = Angle.DToR(AzimuthAngleToCompassAngle(sunsPosition.Azimuth), False)
                Dim elevationAngle = Angle.DToR(sunsPosition.Altitude, False)
                Dim selectedHour = j = startMin AndAlso i = startHour
                ' The angle from the vertical is π/2 minus the elevation, so a sun at the horizon
                ' lies on the ground circle. A marker is drawn only on full hours and on the
                ' selected minute.
                Dim point As New Sun3DPoint With {.SunPoint = CenterPoint.Spherical(SunsDistance, sunsAzimuthAngle, (System.Math.PI / 2) - elevationAngle),
                    .DrawSun = If(j = 0, True, selectedHour),
                    .CompassPoint = CenterPoint.Polar(sunsAzimuthAngle, SunsDistance),
                    .Time = $"{i.ToString.PadLeft(2, "0")}:{j.ToString.PadLeft(2, "0")}",
                    .TextPoint = CenterPoint.Polar(sunsAzimuthAngle, SunsDistance + TextDistanceFromOuterCircle),
                    .DeclinationAngle = elevationAngle,
                    .SelectedHour = selectedHour
                    }
                points.Add(point)
            Next
        Next
        Return points
    End Function

End Class
End Namespace
