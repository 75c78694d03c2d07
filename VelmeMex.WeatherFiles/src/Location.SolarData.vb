Imports VelmeMex.Architectural
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Applications

''' <summary>
''' The solar data of a location read per month: sol-air temperatures (TeAir) for dark and light
''' outer surfaces and solar heat gain factors (SHGF), in the units the caller asks for.
''' </summary>
Partial Public Class Location

    ''' <summary>
    ''' Solar absorptance over the outer surface coefficient (m²K/W) of a dark and of a light
    ''' surface in the sol-air temperature.
    ''' </summary>
    Private Const AbsorptanceOverHoDark As Double = 0.052
    Private Const AbsorptanceOverHoLight As Double = 0.026

    ''' <summary>
    ''' The long-wave loss (K) of a horizontal surface to the sky; vertical surfaces have none.
    ''' </summary>
    Private Const HorizontalLongWaveLoss As Double = 3.9

    ''' <summary>
    ''' Ground reflectance of the surroundings, used for the sol-air temperatures.
    ''' </summary>
    Private Const SolAirGroundReflectance As Double = 0.2

    ''' <summary>
    ''' The name of the region of the location's country in the current language; "!!!" when the
    ''' location has no country or the country no region.
    ''' </summary>
    Public ReadOnly Property Region As String
        Get
            Return SimpleLocalization.L(RegionNameEnglish, RegionName)
        End Get
    End Property

    ''' <summary>
    ''' The outside-air profile of a month (1 to 12), as ToAirOfMonth; Nothing when it has not been
    ''' created for that month.
    ''' </summary>
    Public Function GetToAir(ByVal month As Integer) As ToAir
        Return ToAirOfMonth(month)
    End Function

    ''' <summary>
    ''' The sol-air temperatures of a month (1 to 12) for a dark or a light surface (DarkSurface
    ''' counts as Dark, any other colour as Light), in the temperature unit unitT. Nothing when they
    ''' have not been created for that month. The stored values are in °C; for another unit a
    ''' converted copy is returned, with the same guid.
    ''' </summary>
    Public Function GetTeAirOfMonth(ByVal month As Integer, ByVal wallColor As WallColor, ByVal unitT As Integer) As TeAir
        Dim color As WallColor = If(IsDark(wallColor), WallColor.Dark, WallColor.Light)
        Dim stored As TeAir = _TeAir.FirstOrDefault(Function(item) item.Month = month AndAlso IsDark(item.WallColor) = IsDark(color))
        If stored Is Nothing OrElse unitT = Units.Temperature.CelsiusDegrees Then Return stored

        Dim converted As New TeAir With {.guid = stored.guid, .Month = stored.Month, .WallColor = stored.WallColor, .Location = Me}
        For Each hourly As TeAirHourly In stored.HourlyValues
            Dim copy As New TeAirHourly With {.Hour = hourly.Hour}
            For Each orien As Orientations In AllOrientations()
                copy(orien) = Units.UnitConverter.ConvertTemperature(hourly(orien), Units.Temperature.CelsiusDegrees, unitT)
            Next
            converted.HourlyValues.Add(copy)
        Next
        Return converted
    End Function

    ''' <summary>
    ''' The solar heat gain factors of a month (1 to 12), per m², in the power unit unitP. Nothing
    ''' when they have not been created for that month. The stored values are in kW/m²; for another
    ''' unit a converted copy is returned, with the same guid.
    ''' </summary>
    Public Function GetSHGFOfMonth(ByVal month As Integer, ByVal unitP As Integer) As SHGF
        Dim stored As SHGF = _SHGFs.FirstOrDefault(Function(item) item.Month = month)
        If stored Is Nothing OrElse unitP = Units.Power.kWPerM2 Then Return stored

        Dim converted As New SHGF With {.guid = stored.guid, .Month = stored.Month, .Location = Me}
        For Each hourly As SHGFHourly In stored.HourlyValues
            Dim copy As New SHGFHourly With {.SolarTime = hourly.SolarTime,
                .DirectSol = Units.UnitConverter.ConvertPower(hourly.DirectSol, Units.Power.kWPerM2, unitP)}
            For Each orien As Orientations In AllOrientations()
                copy(orien) = Units.UnitConverter.ConvertPower(hourly(orien), Units.Power.kWPerM2, unitP)
            Next
            converted.HourlyValues.Add(copy)
        Next
        Return converted
    End Function

    ''' <summary>
    ''' Builds the sol-air temperatures (°C) of every month that has an outside-air profile (ToAir),
    ''' for a dark and a light surface, hour by local hour: the outside air temperature plus the
    ''' absorbed clear-sky irradiance of each orientation (vertical walls, and a horizontal roof that
    ''' also loses heat to the sky). The previous list is cleared first.
    ''' </summary>
    Public Sub CreateSolarAirTemperatures()
        TeAir.Clear()
        For Each toAirMonth As ToAir In ToAir.OrderBy(Function(t) t.Month).ToList
            For Each color As WallColor In {WallColor.Dark, WallColor.Light}
                Dim absorptanceOverHo As Double = If(color = WallColor.Dark, AbsorptanceOverHoDark, AbsorptanceOverHoLight)
                Dim monthTeAir As New TeAir With {.Month = toAirMonth.Month, .WallColor = color}
                For Each hourlyAir As ToAirHourly In toAirMonth.HourlyValues
                    Dim solarTime As Integer = GetSolarTime(hourlyAir.Hour)
                    Dim hourly As New TeAirHourly With {.Hour = hourlyAir.Hour}
                    For Each orien As Orientations In AllOrientations()
                        Dim isRoof As Boolean = orien = Orientations.HOR
                        Dim direct, diffuse, cosIncidence As Double
                        Dim irradiance As Double = WeatherCalculations.GetSurfaceIrradiance(Latitude, toAirMonth.Month, solarTime,
                            If(isRoof, 0.0, 90.0), WeatherCalculations.GetSurfaceAzimuth(orien), SolAirGroundReflectance, direct, diffuse, cosIncidence)
                        ' kW/m² to W/m²
                        hourly(orien) = hourlyAir.DryBulbTemp + absorptanceOverHo * irradiance * 1000.0 - If(isRoof, HorizontalLongWaveLoss, 0.0)
                    Next
                    monthTeAir.HourlyValues.Add(hourly)
                Next
                TeAir.Add(monthTeAir)
            Next
        Next
    End Sub

    Private Shared Function IsDark(ByVal color As WallColor) As Boolean
        Return color = WallColor.Dark OrElse color = WallColor.DarkSurface
    End Function

    ''' <summary>
    ''' The sixteen compass orientations and HOR, without None.
    ''' </summary>
    Private Shared Function AllOrientations() As IEnumerable(Of Orientations)
        Return [Enum].GetValues(GetType(Orientations)).Cast(Of Orientations).Where(Function(o) o <> Orientations.None)
    End Function

End Class
