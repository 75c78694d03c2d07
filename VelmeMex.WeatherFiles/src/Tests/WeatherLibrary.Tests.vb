Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Geometry.Coordinates

Namespace Tests

''' <summary>
''' The weather-files library gives a location's monthly data and, from them, its outside-air
''' profile, solar heat gain factors and sol-air temperatures.
''' </summary>
<TestClass()>
Public Class WeatherLibrary

    <TestMethod()>
    Sub LocationMonthlyDataAndSolarGains()
        Dim ds As New DataSet
        Dim regions = ds.Tables.Add("Regions")
        regions.Columns.Add("ID", GetType(Integer)) : regions.Columns.Add("Name") : regions.Columns.Add("Name_English")
        regions.Rows.Add(1, "Ευρώπη", "Europe")
        Dim countries = ds.Tables.Add("Countries")
        countries.Columns.Add("ID", GetType(Integer)) : countries.Columns.Add("RegionID", GetType(Integer))
        countries.Columns.Add("Name") : countries.Columns.Add("NameEnglish") : countries.Columns.Add("TreeIconID")
        countries.Rows.Add(1, 1, "Ελλάδα", "Greece", DBNull.Value)
        Dim locations = ds.Tables.Add("Locations")
        For Each c In {"ID", "Name", "NameEnglish"} : locations.Columns.Add(c) : Next
        For Each c In {"RegionID", "CountryID"} : locations.Columns.Add(c, GetType(Integer)) : Next
        For Each c In {"Latitude", "Longitude", "TimeZone"} : locations.Columns.Add(c, GetType(Double)) : Next
        Dim id As Guid = Guid.NewGuid
        locations.Rows.Add(id.ToString, "ΑΘΗΝΑ", "Athens", 1, 1, 37.9, 23.7, 2.0)
        Dim weather = ds.Tables.Add("Weather")
        weather.Columns.Add("LocationID") : weather.Columns.Add("Month", GetType(Integer))
        For Each c In {"TdbMax", "TdbMin", "RelativeHumidity"} : weather.Columns.Add(c, GetType(Double)) : Next
        For m As Integer = 1 To 12
            weather.Rows.Add(id.ToString, m, 14.0 + 2 * (6 - System.Math.Abs(7 - m)) * 1.7, 6.0 + 2 * (6 - System.Math.Abs(7 - m)) * 1.1, 50.0)
        Next
        Dim radiation = ds.Tables.Add("Radiation")
        radiation.Columns.Add("LocationID") : radiation.Columns.Add("Month", GetType(Integer))
        Dim shgf = ds.Tables.Add("SHGF")
        For Each c In {"LATITUDE", "MONTH", "SOLAR_TIME"} : shgf.Columns.Add(c, GetType(Integer)) : Next

        Dim lib1 As New Libraries.WeatherFiles()
        lib1.ImportFromDataSet(ds)
        Dim region = lib1.Regions.Single
        Dim athens As Location = lib1.Countries(region).Single.Locations.Single

        ' Monthly data: July as imported, and the location knows its country and region.
        Assert.AreEqual(34.4, athens(7).TdbMax, 0.001)
        Assert.AreEqual(15.2, athens(7).DailyRange, 0.001)
        Assert.AreEqual("Greece", athens.Country.NameEnglish)
        Assert.AreEqual("Europe", athens.RegionNameEnglish)

        ' Outside air profile: the warmest hour is 15:00 local time at TdbMax.
        Dim errors As String = ""
        Assert.IsTrue(athens.CreateDailyOutsideAirProfile(errors), errors)
        Dim july = athens.ToAirOfMonth(7)
        Assert.AreEqual(24, july.HourlyValues.Count)
        Assert.AreEqual(34.4, july.HourlyValues.Single(Function(h) h.Hour = 15).DryBulbTemp, 0.001)

        ' Solar gains: at solar noon in July the south glass gets more than the north one, the
        ' roof most; per m² in W they are the kW/m² values times 1000. No hour without sun.
        athens.CreateOneLocationSHGFs()
        Dim noon = athens.SHGFOfMonthAndSolarTime(7, 12)
        Assert.IsTrue(noon.HOR > noon.S AndAlso noon.S > noon.N AndAlso noon.N > 0, $"HOR {noon.HOR} S {noon.S} N {noon.N}")
        Assert.IsTrue(noon.HOR < 1.0, "kW/m²")
        Assert.IsNull(athens.SHGFOfMonthAndSolarTime(7, 24))
        Dim inWatt = athens.GetSHGFOfMonth(7, Units.Power.Watt).HourlyValues.Single(Function(h) h.SolarTime = 12)
        Assert.AreEqual(noon.S * 1000, inWatt.S, 0.000001)
        ' Morning sun on the east, afternoon sun on the west.
        Assert.IsTrue(athens.SHGFOfMonthAndSolarTime(7, 9).E > athens.SHGFOfMonthAndSolarTime(7, 9).W)
        Assert.IsTrue(athens.SHGFOfMonthAndSolarTime(7, 16).W > athens.SHGFOfMonthAndSolarTime(7, 16).E)

        ' Sol-air temperatures: in the sun a dark wall is hotter than a light one, and both are
        ' hotter than the air.
        athens.CreateSolarAirTemperatures()
        Dim dark = athens.GetTeAirOfMonth(7, Architectural.WallColor.Dark, Units.Temperature.CelsiusDegrees)
        Dim light = athens.GetTeAirOfMonth(7, Architectural.WallColor.Light, Units.Temperature.CelsiusDegrees)
        Dim hour14 As Integer = 14
        Dim air As Double = july.HourlyValues.Single(Function(h) h.Hour = hour14).DryBulbTemp
        Dim darkS As Double = dark.HourlyValues.Single(Function(h) h.Hour = hour14)(Orientations.S)
        Dim lightS As Double = light.HourlyValues.Single(Function(h) h.Hour = hour14)(Orientations.S)
        Assert.IsTrue(darkS > lightS AndAlso lightS > air, $"dark {darkS} light {lightS} air {air}")
        Assert.AreEqual(darkS, athens.TeAirOfMonth(7, Architectural.WallColor.DarkSurface, Orientations.S)(hour14 - 1), 0.000001)
    End Sub

End Class

End Namespace
