' Holds a weather library of regions, countries with their locations, and SHGF rows, with units
' kept in sync for display. The typed constructor builds the library file path, may first save an
' empty file, then calls Open and UpdateViewUnits, so the lists are filled before view units are
' applied. ImportFromDataSet walks Regions, then the Countries of each region, then the Locations
' of each country with their monthly Weather and Radiation rows. Each level is linked to its
' parent before it is added. The upgrade overrides report no dependencies and a successful
' dependency update.
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports System.ComponentModel
Imports System.IO
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Reflection


Namespace Libraries

    Public Class WeatherFiles
        Inherits ObjectLibrary
        Implements ILibraryWithUnits

#Region " Constructors "

        ''' <summary>
        ''' Unlike the typed constructor, this sets no file name or units and does not itself call
        ''' Open or UpdateViewUnits.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        Public Sub New(ByVal type As LibraryType, ByVal units As Units)
            MyBase.New(type)
            ' Me.type is read here, after the base constructor has run with type, so the path
            ' follows the library type, not a fixed folder.
            filename = Path.Combine(LibraryFolder(Me.type), "weather_files.lib")
            ' Units must be set before UpdateViewUnits below, which reaches them through the Units
            ' property.
            _units.Obj = units
            ' All statements after the second Then belong to the inner If. A system library or the
            ' user's own library whose file is missing is saved empty (the user's is first asked
            ' for when the weather-files tab opens), and its lists are then emptied before
            ' Open(Me) fills them.
            If Not File.Exists(Me.filename) Then If type = LibraryType.SystemLibrary_ReadOnly OrElse type = LibraryType.User Then Me.Save() : _Regions.Clear() : _Countries.Clear() : _SHGFs.Clear()
            ' Fills the lists from the file at filename, including one just saved empty above.
            Open(Me)
            UpdateViewUnits()
        End Sub

#End Region

#Region " Private Member Declarations "

        ''' <summary>
        ''' The units object is held through an ObjectReference, and the Units property reads and
        ''' writes its Obj.
        ''' </summary>
        Private _Units As New ObjectReference
        Private _Regions As New TList(Of Category)
        Private _Countries As New TList(Of Country)
        Private _SHGFs As New TList(Of SHGF)

#End Region


#Region " Properties "

#Region " Units "
        <Browsable(False)> Public Property Units As Units Implements ILibraryWithUnits.Units
            Get
                Return _Units.Obj
            End Get
            Set(ByVal value As Units)
                _Units.Obj = value
            End Set
        End Property
        ''' <summary>
        ''' Changes the unit first, then refreshes this library's view units so displayed values
        ''' follow the new unit.
        ''' </summary>
        Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements IConvertibleUnit.ConvertUnit
            Me.Units.setUnit(ToUnit, False)
            Me.Units.UpdateObjectViewUnits(Me)
        End Sub
        Public Sub UpdateViewUnits() Implements IViewUnitSynchedObject.UpdateViewUnits
            Me.Units.UpdateObjectViewUnits(Me)
        End Sub
#End Region

#Region " Regions "
        Public ReadOnly Property Regions As IList(Of Category)
            Get
                Return _Regions
            End Get
        End Property
#End Region

#Region " Countries "
        Public ReadOnly Property Countries As IList(Of Country)
            Get
                Return _Countries
            End Get
        End Property

        ''' <summary>
        ''' Makes lib(region) return the countries whose Region is that exact instance, since Is
        ''' compares references. A separate Category with the same values matches nothing.
        ''' </summary>
        Default Public ReadOnly Property CountriesOfRegion(ByVal region As Category) As IList(Of Country)
            Get
                Return _Countries.GetItems(Function(item As Country) item.Region Is region, "", ListSortDirection.Ascending)
            End Get
        End Property

        ''' <summary>
        ''' The countries of one region, as CountriesOfRegion.
        ''' </summary>
        Public ReadOnly Property Countries(ByVal region As Category) As IList(Of Country)
            Get
                Return CountriesOfRegion(region)
            End Get
        End Property
#End Region

#Region " SHGFs "
        Public ReadOnly Property SHGFs As IList(Of SHGF)
            Get
                Return _SHGFs
            End Get
        End Property
#End Region

#End Region

#Region " Methods "

        ''' <summary>
        ''' Appends to the existing lists without clearing them. It expects tables Regions,
        ''' Countries, Locations, Weather, Radiation and SHGF with the column names used below.
        ''' </summary>
        Public Sub ImportFromDataSet(ByVal ds As DataSet)

            ' Import Regions
            Dim DVRegions As New DataView(ds.Tables("Regions"), "", "ID ASC", DataViewRowState.CurrentRows)
            ' A country is added only after all its locations are loaded, and a region only after
            ' all its countries.
            For Each DRVRegion As DataRowView In DVRegions
                ' The ID goes unquoted into the filters, e.g. region ID 3 gives "RegionID = 3".
                Dim lRegionID As Integer = CInt(DRVRegion("ID"))
                Dim Region As New Category
                DataRowConversion.CopyRowToObject(DRVRegion.Row, Region, False, False)

                ' Import Countries of Current Region
                Dim DVCountries As New DataView(ds.Tables("Countries"), String.Format("RegionID = {0}", lRegionID), "ID ASC", DataViewRowState.CurrentRows)
                For Each DRVCountry As DataRowView In DVCountries

                    Dim lCountryID As Integer = CInt(DRVCountry("ID"))
                    Dim Country As New Country
                    DataRowConversion.CopyRowToObject(DRVCountry.Row, Country, False, False)
                    ' Load Icon
                    If Not String.IsNullOrEmpty(DRVCountry("TreeIconID").ToString) Then
                        ' The image is named after TreeIconID, e.g. TreeIconID 7 loads
                        ' "WeatherFiles\7.png". Countries with an empty TreeIconID get no icon.
                        Country.IconBitmap = GetImage(String.Format("WeatherFiles\{0}.png", DRVCountry("TreeIconID")))
                    End If

                    ' Import All Locations of Current Country
                    Dim DVLocations As New DataView(ds.Tables("Locations"), String.Format("RegionID = {0} AND CountryID = {1}", lRegionID, lCountryID), "NAME ASC", DataViewRowState.CurrentRows)
                    For Each DRVLocation As DataRowView In DVLocations
                        ' The ID is kept as text because the Weather and Radiation filters quote
                        ' it as a string, while the Guid below needs it in Guid form.
                        Dim lLocationID As String = DRVLocation("ID").ToString

                        ' Create New Location
                        Dim Location As New Location
                        ' The ID must parse as a Guid, otherwise the Guid constructor throws and
                        ' the import stops here.
                        Location.guid = New Guid(lLocationID)
                        DataRowConversion.CopyRowToObject(DRVLocation.Row, Location, False, False)

                        ' Import Monthly Weather Data
                        Dim DVWDs As New DataView(ds.Tables("Weather"), String.Format("LocationID = '{0}'", lLocationID), "MONTH ASC", DataViewRowState.CurrentRows)
                        ' Rows come sorted by MONTH, so MonthlyWeather is filled in month order.
                        ' Monthly radiation below is built the same way.
                        For Each DRVWD As DataRowView In DVWDs
                            Dim Wd As New Weather
                            DataRowConversion.CopyRowToObject(DRVWD.Row, Wd, False, False)
                            Location.MonthlyWeather.Add(Wd)
                        Next

                        ' Import Monthly Radiation Data
                        Dim DVRDs As New DataView(ds.Tables("Radiation"), String.Format("LocationID = '{0}'", lLocationID), "MONTH ASC", DataViewRowState.CurrentRows)
                        For Each DRVRD As DataRowView In DVRDs
                            Dim Rd As New Radiation
                            DataRowConversion.CopyRowToObject(DRVRD.Row, Rd, False, False)
                            Location.MonthlyRadiation.Add(Rd)
                        Next


                        ' Add Location to Current Country
                        Country.Locations.Add(Location)

                    Next

                    ' Link Country with Current Region
                    Country.Region = Region
                    ' Add Current Country
                    Countries.Add(Country)
                Next

                ' Add New Region to Library
                Regions.Add(Region)
            Next


            ' Import SHGFs
            Dim DVSHGFs As New DataView(ds.Tables("SHGF"), "", "LATITUDE, MONTH, SOLAR_TIME ASC", DataViewRowState.CurrentRows)
            ' Rows are ordered by LATITUDE, then MONTH, then SOLAR_TIME, all ascending.
            For Each DRVSHGF As DataRowView In DVSHGFs
                Dim SHGF As New SHGF
                DataRowConversion.CopyRowToObject(DRVSHGF.Row, SHGF, False, False)
                Me.SHGFs.Add(SHGF)
            Next

        End Sub

#Region " Upgrade Chain of Methods"

        ''' <summary>
        ''' With no dependencies, SaveDependenciesSchemaVersion does nothing and
        ''' UpdateDependenciesSchema returns True without touching errors.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function

#End Region

#End Region

    End Class

End Namespace
