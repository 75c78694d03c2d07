' Holds one weather location: its identity, names, coordinates, time zone, design temperatures and
' five monthly lists (weather, radiation, ToAir, TeAir and SHGF), each value wrapped in a T-typed
' field. The parameterless constructor attaches add and remove handlers to all five lists, so
' every item that enters a list points back to its owning Location. CreateWeatherFile checks the
' latitude and the monthly weather and asks the user to confirm. It then rebuilds ToAir from each
' month's maximum dry bulb, daily range and humidity, rebuilds SHGFs from the latitude, and calls
' CreateSolarAirTemperatures. The lookup properties turn these lists into 24-slot hourly arrays;
' the SHGF arrays are shifted from solar time to local hour by TimeZone. Country is found lazily
' by matching guid against one shared built-in weather library.
Imports VelmeMex.WeatherFiles.Libraries
Imports VelmeMex.DataTypes
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Units
Imports VelmeMex.Math
Imports VelmeMex.Applications

''' <summary>
''' Describes a Location.
''' </summary>
Partial Public Class Location
	Implements DataTypes.ISerializable

#Region " Data Members "
	''' <summary>
	''' Each instance starts with a fresh guid, and a loaded location replaces it through the guid
	''' property. The Country getter finds this location's country by matching on this value.
	''' </summary>
	Private _guid As Guid = Guid.NewGuid

       ''' <summary>
       ''' Holds the country object. When it is empty, the Country getter fills it through the guid
       ''' lookup and keeps the result, so later reads skip the search.
       ''' </summary>
       Private _Country As New DataTypes.ObjectReference
       ''' <summary>
       ''' The program's weather library, opened once, where a location finds its country.
       ''' </summary>
       Private Shared _ProgramWeatherFiles As WeatherFiles.Libraries.WeatherFiles
       ''' <summary>
       ''' Both IDs start at -1 until they are set.
       ''' </summary>
       Private _TEECityID As New TInteger(-1)
       Private _ClimateZoneID As New TInteger(-1, , , , , , "CLIMATE_ZONE_INDEX")

	''' <summary>
	''' Names come in Greek and English pairs, chosen by GetLocationName and GetPrefectureName.
	''' NameEnglish falls back to Name when its stored text is "0".
	''' </summary>
	Private _Name As New TString( "", True )
	Private _NameEnglish As New TString("", True, "NAME_ENGLISH")
	Private _MadeBy As New TString("", True, "MADE_BY")
	Private _Source As New TString("", True)
	Private _Comments As New TString("", True)
	Private _LastRevisionDate As New TString("", True)
       Private _Location As New TString("", True) ' Prefecture
	Private _LocationEnglish As New TString("", True, "LOCATION_ENGLISH")

	''' <summary>
	''' A new location defaults to 100 m altitude, latitude 38 and longitude 40, shown with two
	''' decimals. Hemisphere and side are kept apart as enum indexes, where 0 means North and East.
	''' </summary>
	Private _Altitude As New TDoubleU(100.0, Units.Length.meter, "", "N2")
	Private _Latitude As New TDouble(38.0, "", "N2")
	Private _LatitudeType As New TInteger(0, , , , , , "LATITUDE_INDEX")
	Private _Longitude As New TDouble(40.0, "", "N2")
	Private _LongitudeType As New TInteger(0, , , , , , "LONGITUDE_INDEX")

	''' <summary>
	''' Defaults to 2. Wherever TimeZone shifts hours it goes through CInt, which rounds halves to
	''' even, so 2.5 acts as 2 and 3.5 as 4.
	''' </summary>
	Private _TimeZone As New TDouble(2.0, , , , , , "TIME_ZONE")
	Private _TimeZoneType As New TInteger(0, , , , , , "TIME_ZONE_INDEX")


       ''' <summary>
       ''' Stored flags, false for a new location.
       ''' </summary>
       Private _MonthMeanTemperaturesDefined As New TBoolean(False, True, "MONTH_MEAN_TEMPERATURES_DEFINED_FLAG")
       Private _WeatherFileDefined As New TBoolean(False, True, "WEATHER_FILE_DEFINED_FLAG")

	''' <summary>
	''' The five monthly lists. Each one gets add and remove handlers in the constructor that set or
	''' clear the item's Location.
	''' </summary>
	Private _MonthlyWeather As TList(Of Weather) = New TList(Of Weather)

       Private _ToAir As New TList(Of ToAir)
	Private _TeAir As New TList(Of TeAir)
	Private _SHGFs As New TList(Of SHGF)

       Private _MonthlyRadiationDefined As New TBoolean(False, True, "MONTHLY_RATIATIONS_DEFINED_FLAG")

	Private _MonthlyRadiation As New TList(Of Radiation)

	''' <summary>
	''' Summer and winter CN default to 1.0 and wind velocities to 0.0, shown with one decimal.
	''' </summary>
	Private _SummerCN As New TDouble(1.0, "", "N1", , , , "SUMMER_CN")
	Private _SummerWindVelocity As New TDouble(0.0, "", "N1", , , , "SUMMER_WIND_VELOCITY")

	Private _WinterCN As New TDouble(1.0, "", "N1", , , , "WINTER_CN")
	Private _WinterWindVelocity As New TDouble(0.0, "", "N1", , , , "WINTER_WIND_VELOCITY")

	''' <summary>
	''' Design conditions start as defined with preset values, for example a summer 1% dry bulb of
	''' 35.5 with wet bulb 25.0, and a winter 1% dry bulb of 3.0. This class only stores these
	''' values and never derives them.
	''' </summary>
	Private _SummerDesignDefined As New TBoolean( True, True, "SUMMER_DESIGN_DEFINED_FLAG" )
	Private _SummerDesignDailyRange As New TDouble(9.0, "", "N1", , , , "SUMMER_DESIGN_DAILY_RANGE")
	Private _SummerDesign1_PERCENT_Tdb As New TDouble(35.5, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_Tdb")
	Private _SummerDesign1_PERCENT_Twb As New TDouble(25.0, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_Twb")
	Private _SummerDesign1_PERCENT_MCdb_MT As New TDouble(32.5, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_MCdb_MT")
	Private _SummerDesign1_PERCENT_MCwb_MT As New TDouble(22.0, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_MCwb_MT")
	Private _SummerDesign1_PERCENT_MCdb_SD As New TDouble(2.2, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_MCdb_SD")
	Private _SummerDesign1_PERCENT_MCwb_SD As New TDouble(1.8, "", "N1", , , , "SUMMER_DESIGN_1_PERCENT_MCwb_SD")
	Private _SummerDesign2_PERCENT_Tdb As New TDouble(34.5, "", "N1", , , , "SUMMER_DESIGN_2_PERCENT_Tdb")
	Private _SummerDesign2_PERCENT_Twb As New TDouble(24.5, "", "N1", , , , "SUMMER_DESIGN_2_PERCENT_Twb")
	Private _SummerDesign5_PERCENT_Tdb As New TDouble(33.5, "", "N1", , , , "SUMMER_DESIGN_5_PERCENT_Tdb")
	Private _SummerDesign5_PERCENT_Twb As New TDouble(23.5, "", "N1", , , , "SUMMER_DESIGN_5_PERCENT_Twb")

	Private _WinterDesignDefined As New TBoolean( True,  True, "WINTER_DESIGN_DEFINED_FLAG" )
	Private _WinterDesignDailyRange As New TDouble(6.6, "", "N1", , , , "WINTER_DESIGN_DAILY_RANGE")
	Private _WinterDesign1_PERCENT_Tdb As New TDouble(3.0, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_Tdb")
	Private _WinterDesign1_PERCENT_Twb As New TDouble(1.0, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_Twb")
	Private _WinterDesign1_PERCENT_MCdb_MT As New TDouble(2.2, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_MCdb_MT")
	Private _WinterDesign1_PERCENT_MCwb_MT As New TDouble(0.2, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_MCwb_MT")
	Private _WinterDesign1_PERCENT_MCdb_SD As New TDouble(1.5, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_MCdb_SD")
	Private _WinterDesign1_PERCENT_MCwb_SD As New TDouble(1.3, "", "N1", , , , "WINTER_DESIGN_1_PERCENT_MCwb_SD")
	Private _WinterDesign2_PERCENT_Tdb As New TDouble(4.0, "", "N1", , , , "WINTER_DESIGN_2_PERCENT_Tdb")
	Private _WinterDesign2_PERCENT_Twb As New TDouble(2.0, "", "N1", , , , "WINTER_DESIGN_2_PERCENT_Twb")
	Private _WinterDesign5_PERCENT_Tdb As New TDouble(5.5, "", "N1", , , , "WINTER_DESIGN_5_PERCENT_Tdb")
	Private _WinterDesign5_PERCENT_Twb As New TDouble(3.5, "", "N1", , , , "WINTER_DESIGN_5_PERCENT_Twb")

#End Region
#Region " Constructors "
	''' <summary>
	''' Attaches the handlers before any item can be added, so each item added to one of the five
	''' lists gets Location = Me and has it cleared on removal.
	''' </summary>
	Public Sub New()
           AddHandler _ToAir.AddedItem, AddressOf AddedToAirHandler
           AddHandler _ToAir.RemovedItem, AddressOf RemovedToAirHandler

		AddHandler _TeAir.AddedItem, AddressOf AddedTeAirHandler
		AddHandler _TeAir.RemovedItem, AddressOf RemovedTeAirHandler

		AddHandler _SHGFs.AddedItem, AddressOf AddedSHGFHandler
		AddHandler _SHGFs.RemovedItem, AddressOf RemovedSHGFHandler

           AddHandler _MonthlyWeather.AddedItem, AddressOf AddedMonthyWeatherHandler
           AddHandler _MonthlyWeather.RemovedItem, AddressOf RemovedMonthyWeatherHandler

		AddHandler _MonthlyRadiation.AddedItem, AddressOf AddedMonthyRadiationHandler
		AddHandler _MonthlyRadiation.RemovedItem, AddressOf RemovedMonthyRadiationHandler

       End Sub
	''' <summary>
	''' Creates a default new Location with the specified name.
	''' </summary>
       Public Sub New(ByVal name As String)
           ' Must run first so the handlers are attached before the monthly items below are added.
           Me.New()
           Me.Name = name
		' NameEnglish starts out equal to Name until it is set separately.
		Me.NameEnglish = name

		' Seeds twelve Weather and twelve Radiation records for months 1 to 12, so month lookups
		' find an item. ToAir, TeAir and SHGFs stay empty until a weather file is created.
		For i As Integer = 1 To 12
			Me.MonthlyWeather.Add(New Weather With {.Month = i})
			Me.MonthlyRadiation.Add(New Radiation With {.Month = i})
		Next
       End Sub
#End Region

#Region " Properties "

	''' <summary>
	''' Settable so that a loaded location keeps its stored identity, which the Country lookup
	''' depends on.
	''' </summary>
	Public Property guid As Guid Implements ISerializable.guid
		Get
			Return Me._guid
		End Get
		Set(ByVal Value As Guid)
			Me._guid = Value
		End Set
	End Property

       Public ReadOnly Property CountryName As String
           Get
               ' L receives the English text first and the Greek text second, the same order as
               ' its other calls in this class. Reading Country here can trigger the library
               ' lookup, and "!!!" is returned when no country is found.
               Return If(Country IsNot Nothing, SimpleLocalization.L(Country.NameEnglish, Country.Name), "!!!")
           End Get
       End Property

       Public ReadOnly Property RegionName As String
           Get
               ' Returns the same "!!!" marker when either the country or its region is missing.
               RegionName = "!!!"
               If Me.Country IsNot Nothing Then
                   If Me.Country.Region IsNot Nothing Then RegionName = Me.Country.Region.Name
               End If
           End Get
       End Property
       Public ReadOnly Property RegionNameEnglish As String
           Get
               ' Same fallback as RegionName, but reading the region's English name.
               RegionNameEnglish = "!!!"
               If Me.Country IsNot Nothing Then
                   If Me.Country.Region IsNot Nothing Then RegionNameEnglish = Me.Country.Region.Name_English
               End If
           End Get
       End Property


       Public Property Country As Country
           Get
               ' A location read from a project or another library holds its country as a guid
               ' only, which links to nothing there: it takes the country of the location with its
               ' guid in the program's weather library (as EnsureMonthlyWeatherValuesExist finds it).
               If _Country.Obj Is Nothing Then
                   ' Created once and shared by all Location instances, on the first read that
                   ' needs it, with a new Units object.
                   If _ProgramWeatherFiles Is Nothing Then _ProgramWeatherFiles = New WeatherFiles.Libraries.WeatherFiles(VelmeMex.Libraries.LibraryType.BuiltIn, New Units())
                   ' Scans every country's locations for a matching guid. When none matches, Obj
                   ' stays Nothing and the next read searches again.
                   _Country.Obj = _ProgramWeatherFiles.Countries.FirstOrDefault(Function(c) c.Locations.Any(Function(l) l.guid = Me.guid))
               End If
               Return DirectCast(_Country.Obj, Country)
           End Get
           Set
               _Country.Obj = Value
           End Set
       End Property

	Public Property ClimateZoneID As Integer
		Get
               ' Reads and writes go straight through to the TInteger wrapper.
               Return _ClimateZoneID.Value
		End Get
		Set(ByVal Value As Integer)
               _ClimateZoneID.Value = Value
		End Set
	End Property

	Public Property TEECityID As Integer
		Get
               Return _TEECityID.Value
		End Get
		Set(ByVal Value As Integer)
               _TEECityID.Value = Value
		End Set
	End Property

       Public Function GetLocationName(lang As String) As String
           ' The comparison ignores case, and only "greek" selects the Greek name. Any other text,
           ' including an empty string, returns NameEnglish, which can itself fall back to Name. A
           ' Nothing argument throws on ToLowerInvariant.
           If lang.ToLowerInvariant = "greek" Then Return Name Else Return NameEnglish
       End Function

	Public Function GetPrefectureName(lang As String) As String
           ' Same language rule for the prefecture text held in Location and LocationEnglish, but
           ' with no "0" fallback.
           If lang.ToLowerInvariant = "greek" Then Return Location Else Return LocationEnglish
	End Function

	Public Property Name As String
		Get
               Return _Name.Value
		End Get
           Set(ByVal Value As String)
               _Name.Value = Value
           End Set
       End Property

	Public Property NameEnglish As String
           Get
               ' A stored "0" returns Name instead; for example, Name "X" with NameEnglish "0"
               ' reads back as "X".
               Return If(_NameEnglish.Value = "0", _Name.Value, _NameEnglish.Value)
           End Get
		Set(ByVal Value As String)
               _NameEnglish.Value = Value
		End Set
	End Property


	Public Property MadeBy As String
		Get
               Return _MadeBy.Value
		End Get
		Set(ByVal Value As String)
               _MadeBy.Value = Value
		End Set
	End Property

	Public Property Source As String
		Get
               Return _Source.Value
		End Get
		Set(ByVal Value As String)
               _Source.Value = Value
		End Set
	End Property

	Public Property Comments As String
		Get
               Return _Comments.Value
		End Get
		Set(ByVal Value As String)
               _Comments.Value = Value
		End Set
	End Property

	Public Property LastRevisionDate As String
		Get
               Return _LastRevisionDate.Value
		End Get
		Set(ByVal Value As String)
               _LastRevisionDate.Value = Value
		End Set
	End Property

	Public Property Location As String
		Get
               Return _Location.Value
		End Get
		Set(ByVal Value As String)
               _Location.Value = Value
		End Set
	End Property

	Public Property LocationEnglish As String
		Get
               Return _LocationEnglish.Value
		End Get
		Set(ByVal Value As String)
               _LocationEnglish.Value = Value
		End Set
	End Property

	Public Property Altitude As Double
           Get
               Return _Altitude.Value
           End Get
           Set
               _Altitude.Value = Value
           End Set
       End Property

	Public Property Latitude As Double
		Get
               Return _Latitude.Value
		End Get
		Set(ByVal Value As Double)
               _Latitude.Value = Value
		End Set
	End Property

       Public  Property LatitudeType As LatitudeTypes
           Get
               ' The TInteger holds the enum's integer index (0 for North, 1 for Sourth) and is
               ' converted on every read and write.
               Return _LatitudeType.Value
           End Get
           Set
               _LatitudeType.Value = Value
           End Set
       End Property

	Public ReadOnly Property LatitudeString As String
		Get
			' Formats the converted angle followed by the enum member's name, so the text ends in
			' "North" or "Sourth".
			Return String.Format("{0} {1}", Math.Util.ConvertAngle(Latitude), LatitudeType)
		End Get
	End Property


	Public Property Longitude As Double
		Get
               Return _Longitude.Value
		End Get
		Set(ByVal Value As Double)
               _Longitude.Value = Value
		End Set
	End Property

	Public Property LongitudeType As LongitudeTypes
		Get
               Return _LongitudeType.Value
		End Get
		Set(ByVal Value As LongitudeTypes)
               _LongitudeType.Value = Value
		End Set
	End Property

	Public ReadOnly Property LongitudeString As String
		Get
			' Same format as LatitudeString, ending in "East" or "West".
			Return String.Format("{0} {1}", Math.Util.ConvertAngle(Longitude), LongitudeType)
		End Get
	End Property


	Public ReadOnly Property EGSA As Coordinates.EGSAXY
		Get
			Dim coords As New Coordinates()
               ' Converts degrees to radians and passes a zero height. The result is recomputed on
               ' every read, so EGSAX and EGSAY each run the full conversion again.
               Return coords.WGS2EGSA(Geometry.Angle.DToR(Latitude, False), Geometry.Angle.DToR(Longitude, False), 0, False)
		End Get
	End Property

	Public ReadOnly Property EGSAX As String
		Get
			Dim egsaxy As Coordinates.EGSAXY = EGSA
			' N3 gives three decimals with group separators from the current culture; EGSAY
			' formats the northing the same way.
			Return egsaxy.e.ToString("N3")
		End Get
	End Property

	Public ReadOnly Property EGSAY As String
		Get
			Dim egsaxy As Coordinates.EGSAXY = EGSA
			Return egsaxy.n.ToString("N3")
		End Get
	End Property

	Public Property TimeZone As Double
           Get
               Return _TimeZone.Value
           End Get
           Set
               _TimeZone.Value = Value
           End Set
       End Property
       Public ReadOnly Property Delta_Local_and_solar_hour As Integer
           Get
               ' Always returns the constant 2, whatever TimeZone holds.
               Return 2
           End Get

       End Property


       Public Function GetSolarTime(localHour As Integer) As Integer
           ' Solar hour is the local hour minus the rounded TimeZone plus one, wrapped once into
           ' 0..23. With TimeZone 2, local 14 gives 13 and local 0 gives -1, which wraps to 23.
           ' Input far outside 0..23 can remain out of range after the single wrap.
           Dim h As Integer = localHour - CInt(TimeZone) + 1
           If h > 23 Then h -= 24
           If h < 0 Then h += 24
           Return h
       End Function
       Public Shared Function GetSolarTime_NotUsedAnyMore(localhour As Integer, myTimeZone As Integer) As Integer
           ' Adds the offset and wraps once; unlike GetSolarTime, it keeps 24 as 24 and only
           ' reduces values above 24.
           Dim h As Integer = localhour + myTimeZone
           If h > 24 Then h -= 24
           If h < 0 Then h += 24
           Return h
       End Function

       Public Enum LatitudeTypes
           North
           Sourth
       End Enum

       Public Enum LongitudeTypes
           East
           West
       End Enum

       Public Enum TimezoneTypes
           EastGMT
           WestGMT
       End Enum

       ''' <summary>
       ''' Stored as an integer index like the other enums, where 0 means EastGMT.
       ''' </summary>
       Public Property TimeZoneType As TimezoneTypes
           Get
               Return _TimeZoneType.Value
           End Get
           Set(ByVal Value As TimezoneTypes)
               _TimeZoneType.Value = Value
           End Set
       End Property

	''' <summary>
	''' Stored flag with no logic attached in this class.
	''' </summary>
	Public Property MonthMeanTemperaturesDefined As Boolean
           Get
               Return _MonthMeanTemperaturesDefined.Value
		End Get
		Set(ByVal Value As Boolean)
               _MonthMeanTemperaturesDefined.Value = Value
		End Set
	End Property


       Public Property WeatherFileDefined As Boolean
           Get
               Return _WeatherFileDefined.Value
           End Get
           Set
               _WeatherFileDefined.Value = Value
           End Set
       End Property


	''' <summary>
	''' Returns the TList itself typed as IList, so items added or removed by callers still fire the
	''' handlers that set Location.
	''' </summary>
	Public ReadOnly Property MonthlyWeather() As IList(Of Weather)
		Get
			Return _MonthlyWeather
		End Get
	End Property

	''' <summary>
	''' Get weather of given month (1 to 12)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Default Public ReadOnly Property GetWeatherOfMonth(ByVal month As Integer) As Weather
		Get
               ' Default property, so Me(month) returns the Weather item for that month;
               ' CreateDailyOutsideAirProfile uses this form.
               Return  _MonthlyWeather.GetItem( Function(item) item.Month = month )
		End Get
	End Property

	Public ReadOnly Property ToAir As IList(Of ToAir)
		Get
			Return _ToAir
		End Get
	End Property

	Public ReadOnly Property TeAir As IList(Of TeAir)
		Get
			Return _TeAir
		End Get
	End Property

	''' <summary>
	''' Get ToAir of given month (1 to 12)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property ToAirOfMonth(ByVal month As Integer) As ToAir
		Get
               ' ToAir items exist only after CreateDailyOutsideAirProfile has run, and only for
               ' months that passed its check.
               Return _ToAir.GetItem( Function(item) item.Month = month )

		End Get
	End Property

	''' <summary>
	''' Get TeAir &lt;array&gt; of given month (1 to 12), WallColor, Orientation
	''' </summary>
	''' <value></value>
	''' <returns>An double array </returns>
	''' <remarks></remarks>
	Public ReadOnly Property TeAirOfMonth(ByVal month As Integer, ByVal wallcolor As WallColor, ByVal orien As Geometry.Coordinates.Orientations) As Double()
		Get
			' Each hourly value fills slot Hour - 1, so hours must run from 1 to 24, and a missing
			' hour leaves 0.0 in its slot. Values are requested in Celsius.
			Dim values(23) As Double
			For Each hourly As TeAirHourly In GetTeAirOfMonth(month, wallcolor, Units.Temperature.CelsiusDegrees).HourlyValues
				values(hourly.Hour - 1) = hourly(orien)
			Next
			Return values
		End Get
	End Property

	Public ReadOnly Property SHGFs As IList(Of SHGF)
		Get
			Return _SHGFs
		End Get
	End Property

	''' <summary>
	''' Get SHGFmin of given month (1 to 12), Orientation
	''' </summary>
	''' <value></value>
	''' <returns>An double array </returns>
	''' <remarks></remarks>
	Public ReadOnly Property SHGFminOfMonthAndOrientation(ByVal month As Integer, ByVal orien As Geometry.Coordinates.Orientations, Optional ByVal nUnitP As Power = Units.Power.kWPerM2) As Double()
		Get
               ' One slot per local hour, using the same solar-to-local shift as
               ' SHGFOfMonthAndOrientation. Each slot gets the smallest value across orientations
               ' at that solar time, converted to nUnitP.
               Dim vs As Double() = New Double(23) {}

               For Each hourly As SHGFHourly In GetSHGFOfMonth(month, Units.Power.kWPerM2).HourlyValues
                   vs((hourly.SolarTime - 1 + CInt(TimeZone) + 24) Mod 24) = GetSHGFMinOfMonthAndSolarTime(month, hourly.SolarTime, nUnitP)
               Next

               Return vs
           End Get
	End Property

       ''' <summary>
       ''' Get SHGFmax of given month (1 to 12), Orientation
       ''' </summary>
       ''' <value></value>
       ''' <returns>An double array </returns>
       ''' <remarks></remarks>
       Public ReadOnly Property SHGFOfMonthAndOrientation(ByVal month As Integer, ByVal orien As Geometry.Coordinates.Orientations, Optional ByVal nUnitP As Power = Units.Power.kWPerM2) As Double()
           Get
               Dim values(23) As Double
               For Each hourly As SHGFHourly In GetSHGFOfMonth(month, nUnitP).HourlyValues
                   ' Maps solar time back to the local hour as SolarTime - 1 + TimeZone, adding 24
                   ' before Mod. With TimeZone 2, solar time 1 lands in slot 2 and solar time 23
                   ' in slot 0, and GetSolarTime(2) gives 1 again. Slots with no hourly value stay
                   ' 0.0.
                   values((hourly.SolarTime - 1 + CInt(TimeZone) + 24) Mod 24) = hourly(orien)
               Next

               Return values
           End Get
       End Property


	''' <summary>
	''' Get SHGF Hourly of given month (1 to 12) and Solar Time (1 to 24)
	''' </summary>
	''' <value></value>
	''' <returns>(April 2010) An array (2x8) of doubles</returns>
	''' <remarks></remarks>
	Public ReadOnly Property SHGFOfMonthAndSolarTime(ByVal month As Integer, ByVal SolatTime As Integer) As SHGFHourly
		Get
               ' Takes the month's SHGF item, then the first hourly item whose SolarTime matches,
               ' or the default value when none matches.
               Dim sHGF1 = _SHGFs.GetItem(Function(item) item.Month = month)

               Return sHGF1.HourlyValues.FirstOrDefault(Function(i) i.SolarTime = SolatTime)

           End Get
	End Property

	''' <summary>
	''' Get SHFG min of given month (1 to 12) and Solar Time (1 to 24)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property GetSHGFMinOfMonthAndSolarTime(ByVal month As Integer, ByVal SolatTime As Integer, Optional ByVal nUnitP As Power = Units.Power.kWPerM2) As Double
		Get
               Dim sHGF1 = _SHGFs.GetItem(Function(item) item.Month = month)

               Dim hourly = sHGF1.HourlyValues.FirstOrDefault(Function(i) i.SolarTime = SolatTime)

               ' Starts at 10000 and keeps the smallest value over every Orientations member
               ' except None and any member whose integer value is -1. The values are taken as
               ' kW/m² and converted to nUnitP at the end.
               Dim min_ = 10000.0
               For Each orien As VelmeMex.Geometry.Coordinates.Orientations In [Enum].GetValues(GetType(VelmeMex.Geometry.Coordinates.Orientations))
                   Dim orisd = CInt(orien)
                   If (orisd <> -1) And (orien <> Geometry.Coordinates.Orientations.None) Then
                       min_ = System.Math.Min(min_, hourly(orien))
                   End If
               Next

               Return Units.UnitConverter.ConvertPower(min_, Units.Power.kWPerM2 , nUnitP)

           End Get
	End Property


	Public Property MonthlyRadiationDefined As Boolean
           Get
               Return _MonthlyRadiationDefined.Value
           End Get
           Set
               _MonthlyRadiationDefined.Value = Value
           End Set
       End Property

	''' <summary>
	''' Same pass-through as MonthlyWeather, so added Radiation items get their Location set.
	''' </summary>
	Public ReadOnly Property MonthlyRadiation As IList(Of Radiation)
		Get
			Return _MonthlyRadiation
		End Get
	End Property

	Public ReadOnly Property RadiationOfMonth(ByVal month As Integer) As Radiation
		Get
               ' Returns the month's Radiation item; RadiationOfMonthAndOrientationAngle45 treats
               ' a Nothing result as 0.0.
               Return _MonthlyRadiation.GetItem(Function(item) item.Month = month)
           End Get
	End Property

	Public ReadOnly Property GetOrientationLetterFromAngle45(Angle As Integer) As String
		Get

               ' Angles in 45° steps from 45 to 315 each get their own letter code. Angle 0, and
               ' any angle not listed, returns the "B" code.
               Select Case Angle
                   Case 45
                       Return "BA"
                   Case 90
                       Return "A"
                   Case 135
                       Return "NΑ"
                   Case 180
                       Return "Ν"
                   Case 225
                       Return "ΝΔ"
                   Case 270
                       Return "Δ"
                   Case 315
                       Return "ΒΔ"
                   Case Else
                       Return "B"

               End Select
           End Get
	End Property

	Public ReadOnly Property RadiationOfMonthAndOrientationAngle45(ByVal month As Integer, ByVal Angle As Integer) As Double

		Get
               ' Reads only the 45° tilt values. Angle 180 gives I_S_45, while 0, 360 or any
               ' unlisted angle such as 30 gives I_N_45. A month with no Radiation item gives 0.0.
               Dim radiation1 As Radiation = Me.RadiationOfMonth(month)
               If radiation1 Is Nothing Then
                   Return 0.0

               Else
                   Select Case Angle
                       Case 45
                           Return radiation1.I_NE_45
                       Case 90
                           Return radiation1.I_E_45
                       Case 135
                           Return radiation1.I_SE_45
                       Case 180
                           Return radiation1.I_S_45
                       Case 225
                           Return radiation1.I_SW_45
                       Case 270
                           Return radiation1.I_W_45
                       Case 315
                           Return radiation1.I_NW_45
                       Case Else
                           Return radiation1.I_N_45
                   End Select
               End If
		End Get
	End Property


	''' <summary>
	''' The seasonal CN and wind velocity properties below are plain pass-throughs to their TDouble
	''' fields.
	''' </summary>
	Public Property SummerCN As Double
           Get
               Return _SummerCN.Value
           End Get
           Set
               _SummerCN.Value = Value
           End Set
       End Property

	Public Property SummerWindVelocity As Double
           Get
               Return _SummerWindVelocity.Value
           End Get
           Set
               _SummerWindVelocity.Value = Value
           End Set
       End Property

	Public Property WinterCN As Double
           Get
               Return _WinterCN.Value
           End Get
           Set
               _WinterCN.Value = Value
		End Set
	End Property


	Public Property WinterWindVelocity As Double
           Get
               Return _WinterWindVelocity.Value
           End Get
           Set
               _WinterWindVelocity.Value = Value
		End Set
	End Property


	''' <summary>
	''' The design properties below only store values; none of them is checked against the Defined
	''' flags in this class.
	''' </summary>
	Public Property SummerDesignDefined As Boolean
           Get
               Return _SummerDesignDefined.Value
           End Get
           Set
               _SummerDesignDefined.Value = Value
           End Set
       End Property

	Public Property SummerDesignDailyRange As Double
           Get
               Return _SummerDesignDailyRange.Value
           End Get
           Set
               _SummerDesignDailyRange.Value = Value
           End Set
       End Property

	Public Property SummerDesign1_PERCENT_Tdb As Double
           Get
               Return _SummerDesign1_PERCENT_Tdb.Value
           End Get
           Set
               _SummerDesign1_PERCENT_Tdb.Value = Value
           End Set
       End Property

	Public Property SummerDesign1_PERCENT_MCwb_MT As Double
           Get
               Return _SummerDesign1_PERCENT_MCwb_MT.Value
           End Get
           Set
               _SummerDesign1_PERCENT_MCwb_MT.Value = Value
           End Set
       End Property

	Public Property SummerDesign1_PERCENT_MCwb_SD As Double
           Get
               Return _SummerDesign1_PERCENT_MCwb_SD.Value
           End Get
           Set
               _SummerDesign1_PERCENT_MCwb_SD.Value = Value
           End Set
       End Property

	Public Property SummerDesign1_PERCENT_Twb As Double
           Get
               Return _SummerDesign1_PERCENT_Twb.Value
           End Get
           Set
               _SummerDesign1_PERCENT_Twb.Value = Value
           End Set
       End Property

       Public Property SummerDesign1_PERCENT_MCdb_MT As Double
           Get
               Return _SummerDesign1_PERCENT_MCdb_MT.Value
           End Get
           Set
               _SummerDesign1_PERCENT_MCdb_MT.Value = Value
           End Set
       End Property

       Public Property SummerDesign1_PERCENT_MCdb_SD As Double
           Get
               Return _SummerDesign1_PERCENT_MCdb_SD.Value
           End Get
           Set
               _SummerDesign1_PERCENT_MCdb_SD.Value = Value
           End Set
       End Property

       Public Property SummerDesign2_PERCENT_Tdb As Double
           Get
               Return _SummerDesign2_PERCENT_Tdb.Value
           End Get
           Set
               _SummerDesign2_PERCENT_Tdb.Value = Value
           End Set
       End Property

       Public Property SummerDesign2_PERCENT_Twb As Double
           Get
               Return _SummerDesign2_PERCENT_Twb.Value
           End Get
           Set
               _SummerDesign2_PERCENT_Twb.Value = Value
           End Set
       End Property

       Public Property SummerDesign5_PERCENT_Tdb As Double
           Get
               Return _SummerDesign5_PERCENT_Tdb.Value
           End Get
           Set
               _SummerDesign5_PERCENT_Tdb.Value = Value
           End Set
       End Property

       Public Property SummerDesign5_PERCENT_Twb As Double
           Get
               Return _SummerDesign5_PERCENT_Twb.Value
           End Get
           Set
               _SummerDesign5_PERCENT_Twb.Value = Value
		End Set
	End Property


       Public Property WinterDesignDefined As Boolean
           Get
               Return _WinterDesignDefined.Value
           End Get
           Set
               _WinterDesignDefined.Value = Value
           End Set
       End Property

       Public Property WinterDesignDailyRange As Double
           Get
               Return _WinterDesignDailyRange.Value
           End Get
           Set
               _WinterDesignDailyRange.Value = Value
           End Set
       End Property

       Public Property WinterDesign1_PERCENT_Tdb As Double
           Get
               Return _WinterDesign1_PERCENT_Tdb.Value
           End Get
           Set
               _WinterDesign1_PERCENT_Tdb.Value = Value
           End Set
       End Property

	Public Property WinterDesign1_PERCENT_MCwb_MT As Double
           Get
               Return _WinterDesign1_PERCENT_MCwb_MT.Value
           End Get
           Set
               _WinterDesign1_PERCENT_MCwb_MT.Value = Value
           End Set
       End Property

	Public Property WinterDesign1_PERCENT_MCwb_SD As Double
           Get
               Return _WinterDesign1_PERCENT_MCwb_SD.Value
           End Get
           Set
               _WinterDesign1_PERCENT_MCwb_SD.Value = Value
           End Set
       End Property

	Public Property WinterDesign1_PERCENT_Twb As Double
           Get
               Return _WinterDesign1_PERCENT_Twb.Value
           End Get
           Set
               _WinterDesign1_PERCENT_Twb.Value = Value
           End Set
       End Property


       Public Property WinterDesign1_PERCENT_MCdb_MT As Double
           Get
               Return _WinterDesign1_PERCENT_MCdb_MT.Value
           End Get
           Set
               _WinterDesign1_PERCENT_MCdb_MT.Value = Value
           End Set
       End Property

       Public Property WinterDesign1_PERCENT_MCdb_SD As Double
           Get
               Return _WinterDesign1_PERCENT_MCdb_SD.Value
           End Get
           Set
               _WinterDesign1_PERCENT_MCdb_SD.Value = Value
           End Set
       End Property

       Public Property WinterDesign2_PERCENT_Tdb As Double
           Get
               Return _WinterDesign2_PERCENT_Tdb.Value
           End Get
           Set
               _WinterDesign2_PERCENT_Tdb.Value = Value
           End Set
       End Property

       Public Property WinterDesign2_PERCENT_Twb As Double
           Get
               Return _WinterDesign2_PERCENT_Twb.Value
           End Get
           Set
               _WinterDesign2_PERCENT_Twb.Value = Value
           End Set
       End Property

       Public Property WinterDesign5_PERCENT_Tdb As Double
           Get
               Return _WinterDesign5_PERCENT_Tdb.Value
           End Get
           Set
               _WinterDesign5_PERCENT_Tdb.Value = Value
           End Set
       End Property

       Public Property WinterDesign5_PERCENT_Twb As Double
           Get
               Return _WinterDesign5_PERCENT_Twb.Value
           End Get
           Set
               _WinterDesign5_PERCENT_Twb.Value = Value
           End Set
       End Property

#End Region

#Region " Weather File "

	Public Sub EnsureMonthlyWeatherValuesExist()
		If MonthlyWeather.Any() Then Exit Sub

		Dim _WeatherFiles As New WeatherFiles.Libraries.WeatherFiles(VelmeMex.Libraries.LibraryType.BuiltIn, New Units())
           Dim foundLocation As Location = _WeatherFiles.Countries.SelectMany(Function(c) c.Locations).FirstOrDefault(Function(l) l.guid = Me.guid)

           Dim myCountry As Country = Me.Country
           Dim n = 1

	End Sub

       ''' <summary>
       ''' Steps run in this order: latitude check, presence of monthly weather, at least one
       ''' IsValid month, user confirmation, then rebuilding ToAir, SHGFs and the solar-air
       ''' temperatures. Any failed check shows a message box and exits before any list changes.
       ''' </summary>
       Public Sub CreateWeatherFile( language As String)
           Dim title = $"{GetLocationName(language)} , {SimpleLocalization.L("Weather file creation", "Δημιουργία αρχείου καιρού")}"
           Dim msg As String = ""
           ' Accepts latitudes from 0 up to, but not including, 90; for example, 38 passes while
           ' 90 or -1 stops here.
           If Latitude < 0 OrElse Latitude >= 90 Then
               msg = SimpleLocalization.L("Latitude must be greater than 0 and less than 90°", "Το γεωγραφικό πλάτος πρέπει να είναι μεταξύ 0 και 90°")
               MsgBox(msg, MsgBoxStyle.Exclamation, title)
               Exit Sub
           End If
           If MonthlyWeather.Count = 0 Then
               msg = SimpleLocalization.L("There are no defined data (OADBmax,DR,RH). Weather file cannot be created.", "Δεν υπάρχουν στοιχεία (OADBmax,DR,RH) για κανένα μήνα.Δεν είναι δυνατή η δημιουργία αρχείου καιρού.")
               MsgBox(msg, MsgBoxStyle.Critical, title)
               Exit Sub
           End If
           ' Only IsValid months are listed in the confirmation prompt, while the rebuild applies
           ' its own per-month check.
           Dim vw As List(Of Weather) = MonthlyWeather.Where(Function(item) item.IsValid).ToList()

           If vw.Count = 0 Then
               msg = SimpleLocalization.L("For none month  OADMAX ≠ 0, DR >0, RH > 0.Weather file cannot be created", "Για κανένα μήνα δεν ισχύει OADMAX ≠ 0, DR >0, RH > 0.Δεν είναι δυνατή η δημιουργία αρχείου καιρού")
               MsgBox(msg, MsgBoxStyle.Critical, title)
               Exit Sub
           End If
           msg = SimpleLocalization.L("Create weather file for the following days:", "Να δημιουργηθεί το αρχείο καιρού για τις παρακάτω ημέρες:")
           For Each w As Weather In vw
               msg = $"{msg}{vbCrLf}- {Localization.Base.GetMonthName21(w.Month, language)}"
           Next
           ' Answering No leaves every list untouched.
           If MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, title) = MsgBoxResult.No Then Exit Sub
           Dim ErrorMessage As String = ""
           ' The ToAir rebuild comes first, then SHGFs, then the solar-air temperatures.
           CreateDailyOutsideAirProfile(ErrorMessage)
           CreateOneLocationSHGFs()
           CreateSolarAirTemperatures()
           msg = SimpleLocalization.L("Weather file created successfully", "Το αρχείο καιρού δημιουργήθηκε επιτυχώς")
           MsgBox(msg, MsgBoxStyle.Question,title)

       End Sub


       ''' <summary>
	''' πρέπει να υππολογιστεί ο ΤοΑιρ για κάθε ώρα και κάθε μήνα (ώστε να καταχωρηθούν οι αντίστοιχες ΤΕΑΙρ). Nα λειτουργήσει για τους 
	''' μήνες που έχει καθοριστεί ένα εύρος θερμοκρασίας.
	''' </summary>
	''' <remarks></remarks>
       Public Function CreateDailyOutsideAirProfile(ByRef ErrorMessage As String) As Boolean

           ' this function calculates ToAir for a given Tmax
           ' DailyRange Tidx distribution d Daily range
           Dim mIndexDR As Integer() = {87, 92, 96, 99, 100, 98, 93, 84, 71, 56, 39, 23, 11, 3, 0, 3, 10, 21, 34, 47, 58, 68, 76, 82}

           ' Clears ToAir first, so a rerun replaces earlier profiles and a month that fails is
           ' left with no ToAir item.
           ToAir.Clear()
           ErrorMessage = ""
           For month As Integer = 1 To 12
               ' A missing month record is added to the message but does not stop the loop.
               Dim w As Weather = Me(month)
               If w Is Nothing Then
                   ErrorMessage = String.Format("{0}Month = {1}, WeatherOfMonth = Nothing{2}", ErrorMessage, month, vbCrLf)
               Else

                   ' A month passes only when TdbMax is nonzero and both the daily range and the
                   ' humidity are positive. Failed months are listed with these three values.
                   If w.TdbMax <> 0.0 AndAlso (w.DailyRange > 0.0) AndAlso (w.RelativeHumidity > 0.0) Then
                       Dim toAirM As New ToAir() With {.Month = month}
                       Dim tDbMaxWbT As Double = 0.0
                       ' tDbMaxWbT, passed in with TdbMax and the month's humidity, is the one
                       ' value reused for every hour below and stored as each hour's
                       ' HumidityRatio.
                       Dim tDbTWb As Double = WeatherCalculations.PsycTWetBulb(w.TdbMax, w.RelativeHumidity, tDbMaxWbT, 101)

                       For i As Integer = 0 To 23
                           ' Each hour subtracts a percentage of the daily range, taken from
                           ' mIndexDR, from TdbMax. With TdbMax 35 and DR 10, hour 1 (87) gives
                           ' 26.3, hour 5 (100) gives 25.0 and hour 15 (0) gives 35.0.
                           Dim Tdb As Double = w.TdbMax - (mIndexDR(i) / 100.0) * w.DailyRange
                           Dim rh1 As Double = WeatherCalculations.PsycRhumidity(Tdb, tDbMaxWbT, 101.0)
                           ' Caps relative humidity at 100.
                           rh1 = If(rh1 > 100.0, 100.0, rh1)
                           toAirM.HourlyValues.Add(New ToAirHourly With {.Hour = i + 1, .DryBulbTemp = Tdb, .RelativeHumidity = rh1, .HumidityRatio = tDbMaxWbT})
                       Next

                       ToAir.Add(toAirM)
                   Else
                       ErrorMessage = ErrorMessage & String.Format("Month = {0}, Tdbmax={1:N1}, DR={2:N1} , RH={3:N1} {4}", month, w.TdbMax, w.DailyRange, w.RelativeHumidity, vbCrLf)

                   End If
               End If
           Next
           ' A Greek closing line is added only when some month failed. The result is True only
           ' when all twelve months produced a profile.
           If Not(ErrorMessage = "") Then ErrorMessage = ErrorMessage & "Ελέξτε την τοποθεσία στα 'Γενικά/Κλιματικά δεδομένα' και δημιουργήστε το αρχείο καιρού της νέας Τοποθεσίας"
           Return ErrorMessage = ""
       End Function

       ''' <summary>
       ''' Replaces SHGFs with one item per month, each holding up to 24 hourly values for solar
       ''' times 1 to 24. Hours for which WeatherCalculations returns Nothing are skipped, so a
       ''' month can hold fewer than 24 items and leave zeros in the hourly arrays.
       ''' </summary>
       Public Sub CreateOneLocationSHGFs()
           'create SHGFS for Month e.g June and summer location (Location(0)) φ and tilt angle, but not Orientation, 
           SHGFs.Clear()
           For month As Integer = 1 To 12
               Dim monthSHGF As New SHGF() With {.Month = month}
               For solarTime As Integer = 1 To 24

                   Dim hourlyValue As New SHGFHourly() With {.SolarTime = solarTime}

                   ' Only Latitude, month and solar time vary between calls; the last two
                   ' arguments are fixed at 0 and 90.0.
                   hourlyValue = WeatherCalculations.CreateSHGFHourly(Latitude, month, solarTime , 0, 90.0)
                   If hourlyValue IsNot Nothing Then
                       monthSHGF.HourlyValues.Add(hourlyValue)
                   End If
               Next
               SHGFs.Add(monthSHGF)
           Next
       End Sub


#End Region

       ''' <summary>
       ''' Rounded tilt selects the set of values: 0 gives horizontal, 90 gives vertical, and any
       ''' other tilt gives the 45° values. Orientation is rounded and matched in 45° steps from 0
       ''' (north) to 315. An unmatched orientation such as 360 or 30, or a missing month, returns
       ''' 0.0. Math.Round rounds halves to even, so 44.5 becomes 44 and finds no match.
       ''' </summary>
       Public Function GetMonthlyRadiationOfAngles(m As Integer, tilt_angle As Double, o_angle As Double) As Double
           Dim r As Radiation = _MonthlyRadiation.GetItem(Function(item) item.Month = m)
           If r IsNot Nothing Then
               Select Case System.Math.Round(tilt_angle, 0)
                   Case 0
                       Return r.I_HOR
                   Case 90
                       Select Case System.Math.Round(o_angle, 0)
                           Case 0
                               Return r.I_N_90
                           Case 45
                               Return r.I_NE_90
                           Case 90
                               Return r.I_E_90
                           Case 135
                               Return r.I_SE_90
                           Case 180
                               Return r.I_S_90
                           Case 225
                               Return r.I_SW_90
                           Case 270
                               Return r.I_W_90
                           Case 315
                               Return r.I_NW_90
                       End Select
                   Case Else
                       Select Case System.Math.Round(o_angle, 0)
                           Case 0
                               Return r.I_N_45
                           Case 45
                               Return r.I_NE_45
                           Case 90
                               Return r.I_E_45
                           Case 135
                               Return r.I_SE_45
                           Case 180
                               Return r.I_S_45
                           Case 225
                               Return r.I_SW_45
                           Case 270
                               Return r.I_W_45
                           Case 315
                               Return r.I_NW_45
                       End Select
               End Select
           End If
           Return 0.0
       End Function

       ' ## parent pointers 

#Region " ToAir Events "

       ''' <summary>
       ''' These handlers keep each ToAir item's back-pointer in step with its membership in the
       ''' list.
       ''' </summary>
       Private Sub AddedToAirHandler(ByVal sender As IList(Of ToAir), ByVal item As ToAir)
           item.Location = Me
       End Sub
       Private Sub RemovedToAirHandler(ByVal sender As IList(Of ToAir), ByVal item As ToAir)
           item.Location = Nothing
       End Sub

#End Region

#Region " TeAir Events "

       ''' <summary>
       ''' Same back-pointer rule for TeAir items.
       ''' </summary>
       Private Sub AddedTeAirHandler(ByVal sender As IList(Of TeAir), ByVal item As TeAir)
           item.Location = Me
       End Sub
       Private Sub RemovedTeAirHandler(ByVal sender As IList(Of TeAir), ByVal item As TeAir)
           item.Location = Nothing
       End Sub

#End Region

#Region " SHGF Events "

       ''' <summary>
       ''' Same back-pointer rule for SHGF items, including those added by CreateOneLocationSHGFs.
       ''' </summary>
       Private Sub AddedSHGFHandler(ByVal sender As IList(Of SHGF), ByVal item As SHGF)
           item.Location = Me
       End Sub
       Private Sub RemovedSHGFHandler(ByVal sender As IList(Of SHGF), ByVal item As SHGF)
           item.Location = Nothing
       End Sub

#End Region

#Region " Weather Events "

       ''' <summary>
       ''' Same back-pointer rule for Weather items, including the twelve seeded by the named
       ''' constructor.
       ''' </summary>
       Private Sub AddedMonthyWeatherHandler(ByVal sender As IList(Of Weather), ByVal item As Weather)
           item.Location = Me

       End Sub
       Private Sub RemovedMonthyWeatherHandler(ByVal sender As IList(Of Weather), ByVal item As Weather)
           item.Location = Nothing
       End Sub

#End Region

#Region " Radiation Events "

       ''' <summary>
       ''' Same back-pointer rule for Radiation items.
       ''' </summary>
       Private Sub AddedMonthyRadiationHandler(ByVal sender As IList(Of Radiation), ByVal item As Radiation)
           item.Location = Me
       End Sub
       Private Sub RemovedMonthyRadiationHandler(ByVal sender As IList(Of Radiation), ByVal item As Radiation)
           item.Location = Nothing
       End Sub

#End Region

   End Class
