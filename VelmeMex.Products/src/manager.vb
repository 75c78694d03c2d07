' Defines the per-application product manager that the rest of the program reaches through one
' shared instance, which startup code sets with SetInstance. It maps each product category to an
' icon path, a library filename, a help topic and a localized display name. It also keeps a cache
' of loaded product libraries keyed by category and library type, and a Favorites library is
' resolved against the Primary library of the same category. Derived managers supply the abstract
' members that link model tables, data sources, updaters, reports and dataset imports to
' categories. The nested Web class takes a compressed library, uploads its file and images over
' FTP, and posts table, manufacturer and category records to a web service.
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports VelmeMex.TSystem.Net.Ftp
Imports VelmeMex.Documents
Imports VelmeMex.Data
Imports VelmeMex.Units
Imports VelmeMex.TSystem.Attribute
Imports VelmeMex.Products.Attributes
Imports VelmeMex.TSystem.Enumeration
Imports VelmeMex.TSystem.Net
Imports VelmeMex.Applications

''' <summary>
''' Defines the transient object base class for a Product Manager
''' </summary>
''' <remarks>Each application that uses the library must define a manager derived from this base class.
''' The manager that is going to be used for the current run of the application, should be defined
''' in the SetInstance method of VelmeMex.Products.Manager base class
''' </remarks>
Public MustInherit Class Manager

#Region "Singleton implementation"
    'Singleton design pattern
    Private Shared _instance As Manager

    ''' <summary>
    ''' Returns Nothing until SetInstance has run, because nothing here creates an instance on
    ''' demand. Callers therefore rely on startup code having registered the derived manager first.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As Manager
        Get
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Replaces any earlier manager outright. The library cache is an instance field, so libraries
    ''' cached by the previous manager are not visible through the new one.
    ''' </summary>
    Public Shared Sub SetInstance(instance As Manager)
        _instance = instance
    End Sub
#End Region

    ''' <summary>
    ''' Resource set used by every GetLocalized method. For language "en" it is opened under the
    ''' name "Products_en".
    ''' </summary>
    Protected _Strings As LocalizedStrings
    Public Sub New(ByVal language As String)
        ' The language token is inserted verbatim, so its spelling must match the name of an
        ' existing resource set.
        _Strings = New LocalizedStrings(String.Format("Products_{0}", language))
    End Sub

    ''' <summary>
    ''' Values start at 1. GetLocalizedCategoryGroupName formats these by member name, so Pumps
    ''' produces the key "ProductPlumbingCategoryGroup_Pumps", and renaming a member changes its
    ''' resource key.
    ''' </summary>
    Public Enum PlumbingCategoryGroup
        SanitaryFixtures = 1
        WaterHeaters = 2
        Pumps = 3
        WaterSupply = 4
        Drainage = 5
        SolarDHWProduction = 6
    End Enum
    ''' <summary>
    ''' Same naming rule as the plumbing groups: UFHDryType produces the key
    ''' "ProductHeatingCategoryGroup_UFHDryType".
    ''' </summary>
    Public Enum HeatingCategoryGroup
        HydronicHeatEmitters = 1
        HydronicHeatGenerators = 2
        DirectExpansionAirConditioners = 3
        BoilerRoom = 4
        Piping = 5
        DuctedUnits = 6
        AirDucts = 7
        UFHDryType = 8
    End Enum

    ''' <summary>
    ''' Checks every Categories value and keeps those whose DomainAttribute names the given domain,
    ''' in the order GetAllEnumValues yields them. Being Shared, it needs no manager instance.
    ''' </summary>
    Public Shared Function GetDomainCategories(ByVal domain As Domain) As List(Of Categories)
        Return GetAllEnumValues(Of Categories).Where(Function(c) GetAttribute(Of DomainAttribute)(c).Domain = domain).ToList
    End Function

    ''' <summary>
    ''' The categories this application handles, chosen by each derived manager.
    ''' </summary>
    Public MustOverride ReadOnly Property ProductCategories As List(Of Categories)

    ''' <summary>
    ''' GetModelCategory relies on this mapping, so every table type an application can load needs a
    ''' category here.
    ''' </summary>
    Public MustOverride Function GetModelTableCategory(ByVal table As ModelTable) As Categories
    Public MustOverride Function GetModelsDatasource(ByVal table As ModelTable) As Object
    Public MustOverride Function GetProductsUpdater(ByVal cat As Categories) As ProductsUpdater
    Public MustOverride Function GetReport(ByVal tables As IList(Of ModelTable), ByVal Doc As Document) As Section
    Public MustOverride Function GetNewTable(ByVal Category As Categories) As ModelTable
    ''' <summary>
    ''' Fills the given library from the dataset. The format each derived manager expects is up to
    ''' that manager.
    ''' </summary>
    Public MustOverride Sub ImportFromDataset(ByVal ds As DataSet, ByVal ProductsLib As ProductsLibrary)

    ''' <summary>
    ''' Default indexer, so manager(category) returns a relative icon path. The dictionary is
    ''' rebuilt on every read. Several categories share one icon, for example FlexibleDucts and
    ''' FlexiblePipes.
    ''' </summary>
    Default Public ReadOnly Property [ImageName](ByVal Cat As Categories) As String
        Get
            Dim Images = New Dictionary(Of Categories, String) From {
            {Categories.AirDiffusers, "Common\air_diffusers.png"},
            {Categories.ApartmentManifolds, "Common\collector_16.png"},
            {Categories.BathTubs, "Common\bathtub_16.png"},
            {Categories.Batteries, "common\battery_16.png"},
            {Categories.Bidets, "Common\bidet_16.png"},
            {Categories.BedpanWashers, "Common\washer_16.png"},
            {Categories.BoilerRoomManifolds, "Common\collector_boiler_room_16.png"},
            {Categories.Burners, "Common\burner.png"},
            {Categories.BufferTanks, "Common\boiler2.png"},
            {Categories.CallPoints, "Common\button.png"},
            {Categories.CirculatorPumps, "Common\pump_white.png"},
            {Categories.Chillers, "Common\fan.png"},
            {Categories.CustomMadeManifolds, "Common\collector_16.png"},
            {Categories.DHWBoilers, "Common\boiler.png"},
            {Categories.DieselGeneratorSets, "common\generator.png"},
            {Categories.DishWashers, "Common\dishwasher_16.png"},
            {Categories.DrainagePipes, "Common\pipe_rigid_16.png"},
            {Categories.DXAirConditionerSplitSystems, "Common\heatpump_split_16.png"},
            {Categories.DXAirConditionerOutdoors, "Common\heatpump_16.png"},
            {Categories.DXAirConditionerIndoors, "Common\fancoilunit2.png"},
            {Categories.ElasticTubes, "Common\table.png"},
            {Categories.ElectricMotors, "common\motor.png"},
            {Categories.ElectricWaterHeaters, "Common\electricheater_16.png"},
            {Categories.EmergencyLights, "Common\firefox-go16.png"},
            {Categories.ExpansionTanks, "Common\doxeio.png"},
            {Categories.Fans, "Common\air_fan.png"},
            {Categories.FCUs, "Common\fancoilunit.png"},
            {Categories.FlexibleDucts, "Common\pipe_flexible_16.png"},
            {Categories.FlexiblePipes, "Common\pipe_flexible_16.png"},
            {Categories.FloorGullies, "Common\drain_16.png"},
            {Categories.FireDetectors, "Common\trade.png"},
            {Categories.FireDetectionPanels, "Common\news.png"},
            {Categories.FireExtinguishers, "Common\extinguisher.png"},
            {Categories.FireFightingSystems, "Common\fire_pump.png"},
            {Categories.FireHoseReelCabinets, "Common\fire-hose-reel-cabinet.png"},
            {Categories.GasBoilers, "Common\wall_hung_boiler_16.png"},
            {Categories.GardenTaps, "Common\gardentap_16.png"},
            {Categories.GullyTraps, "Plumbing\sifoni_16.png"},
            {Categories.HeatingBoilers, "Common\lebhtas.png"},
            {Categories.HeatPumps, "Common\heatpump_16.png"},
            {Categories.HeatRecoveryVentilators, "Heating\vam_16.png"},
            {Categories.InterceptorTraps, "plumbing\interceptorTrap.png"},
            {Categories.LiftMachines, "Common\table.png"},
            {Categories.Luminaires, "Common\light-bulb.png"},
            {Categories.NonReturnValves, "Plumbing\sifoni_16.png"},
            {Categories.OilPumpMotors, "Common\table.png"},
            {Categories.OilPumps, "Common\table.png"},
            {Categories.PipeAccessories, "Common\ballvalve16.png"},
            {Categories.Pistons, "Common\table.png"},
            {Categories.PistonPulleys, "Common\table.png"},
            {Categories.PressureRisePumps, "common\pump.png"},
            {Categories.PVModules, "Electrical\PV_String.png"},
            {Categories.PVInverters, "Electrical\Inverter16.png"},
            {Categories.Radiators, "Common\radiator.png"},
            {Categories.Rails, "Common\table.png"},
            {Categories.RainWaterPipes, "Common\pipe_rigid_16.png"},
            {Categories.RectangularDucts, "Drawings\hide_16.png"},
            {Categories.RigidPipes, "Common\twin_pipe_16.png"},
            {Categories.RoundDucts, "Drawings\vd_circle.png"},
            {Categories.SanitaryManifolds, "Common\manifold_double_16.png"},
            {Categories.SewageLiftPumps, "common\pump_red.png"},
            {Categories.Showers, "Common\shower_16.png"},
            {Categories.Sinks, "Common\sink_16.png"},
            {Categories.SolarWaterHeaters, "Common\solarheater_16.png"},
            {Categories.SolarCollectors, "Common\photovoltaic_16x16.png"},
            {Categories.SolarKits, "Common\pump.png"},
            {Categories.Toilets, "Common\toilet_16.png"},
            {Categories.Transformers, "common\transformer.png"},
            {Categories.UFHPlates, "Common\UFHPlate_16.png"},
            {Categories.UninteruptedPowerSupplies, "common\ups.png"},
            {Categories.Urinals, "Common\urinal_16.png"},
            {Categories.WashBasins, "Common\basin_16.png"},
            {Categories.WaterMeters, "Common\watermeter_16.png"},
            {Categories.WaterCoolers, "Common\watercooler_16.png"},
            {Categories.Washers, "Common\washer_16.png"},
            {Categories.WaterSupplyWaiting, "Common\WaterSupplyWaiting_16.png"},
            {Categories.WireRopes, "Common\table.png"}}

            ' Unmapped categories fall back to a fixed icon rather than failing. AHUs appears in
            ' the library filename map but not here, so it gets this fallback.
            Return If(Images.ContainsKey(Cat), Images(Cat), "Common\led_red_on.png")
        End Get
    End Property

#Region "Online"

#End Region

    ''' <summary>
    ''' Builds the resource key from the enum member name, so Categories.Radiators is looked up as
    ''' "ProductCategory_Radiators".
    ''' </summary>
    Public Function GetLocalizedCategoryName(ByVal category As Categories) As String
        Return _Strings.LocalizedString(String.Format("ProductCategory_{0}", category))
    End Function

    ''' <summary>
    ''' The overload is picked by the enum type of the argument, and that choice decides the key
    ''' prefix.
    ''' </summary>
    Public Function GetLocalizedCategoryGroupName(ByVal group As PlumbingCategoryGroup) As String
        Return _Strings.LocalizedString(String.Format("ProductPlumbingCategoryGroup_{0}", group))
    End Function
    Public Function GetLocalizedCategoryGroupName(ByVal group As HeatingCategoryGroup) As String
        Return _Strings.LocalizedString(String.Format("ProductHeatingCategoryGroup_{0}", group))
    End Function

#Region "Manage Libraries"
    ''' <summary>
    ''' Every library returned by GetCachedLibrary is added here. An entry is identified by Category
    ''' together with Type.
    ''' </summary>
    Protected loadedLibraries As New List(Of ProductsLibrary)
    ''' <summary>
    ''' Matches on category alone, so it returns True when any library type of that category is
    ''' cached, Primary or Favorites.
    ''' </summary>
    Public Function IsLibraryLoaded(ByVal category As Categories) As Boolean
        Return loadedLibraries.Any(Function(l) l.Category = category)
    End Function

    ''' <summary>
    ''' Goes through the model's table, so the result is whatever the derived manager maps that
    ''' table to.
    ''' </summary>
    Public Function GetModelCategory(ByVal model As Model) As Categories
        Return GetModelTableCategory(model.Table)
    End Function
    ''' <summary>
    ''' A parameterised property used as a lookup. An unmapped category does not throw: it yields
    ''' the category name followed by " file Not found", which is not a usable filename.
    ''' </summary>
    Public ReadOnly Property GetLibraryFilename(ByVal Cat As Categories) As String
        Get
            Dim Files = New Dictionary(Of Categories, String) From {
            {Categories.AHUs, "ahus.lib"},
            {Categories.AirDiffusers, "air_diffusers.lib"},
            {Categories.ApartmentManifolds, "manifolds_apartment.lib"},
            {Categories.BathTubs, "bathtubs.lib"},
            {Categories.Batteries, "batteries.lib"},
            {Categories.BedpanWashers, "bedpanwashers.lib"},
            {Categories.Bidets, "bidets.lib"},
            {Categories.BoilerRoomManifolds, "manifolds_boiler_room.lib"},
            {Categories.Burners, "burners.lib"},
            {Categories.BufferTanks, "buffer_tanks.lib"},
            {Categories.CallPoints, "call_points.lib"},
            {Categories.Chillers, "chillers.lib"},
            {Categories.CirculatorPumps, "pumps_circulator.lib"},
            {Categories.CustomMadeManifolds, "manifolds_custom_made.lib"},
            {Categories.DieselGeneratorSets, "diesel_generator_sets.lib"},
            {Categories.DishWashers, "dishwashers.lib"},
            {Categories.DrainTubes, "drain_tubes.lib"},
            {Categories.DrainagePipes, "pipes_drainage.lib"},
            {Categories.DHWBoilers, "dhw_boilers.lib"},
            {Categories.DXAirConditionerIndoors, "dx_airconditioners_indoor.lib"},
            {Categories.DXAirConditionerOutdoors, "dx_airconditioners_outdoor.lib"},
            {Categories.DXAirConditionerSplitSystems, "dx_airconditioners_split.lib"},
            {Categories.ElasticTubes, "elastic_tubes.lib"},
            {Categories.ElectricMotors, "electric_motors.lib"},
            {Categories.ElectricWaterHeaters, "electricwaterheaters.lib"},
            {Categories.EmergencyLights, "emergency_lights.lib"},
            {Categories.ExpansionTanks, "expansion_tanks.lib"},
            {Categories.Fans, "fans.lib"},
            {Categories.FCUs, "fcus.lib"},
            {Categories.FireDetectors, "detectors.lib"},
            {Categories.FireDetectionPanels, "fire_detection_panels.lib"},
            {Categories.FireExtinguishers, "fire_extinguishers.lib"},
            {Categories.FireFightingSystems, "fire_pumps.lib"},
            {Categories.FireHoseReelCabinets, "fire_hose_reel_cabinet.lib"},
            {Categories.FireHoseReelCabinetsPlumbing, "firehosereelcabinets.lib"},
            {Categories.FlexiblePipes, "pipes_flexible.lib"},
            {Categories.FlexibleDucts, "ducts_flexible.lib"},
            {Categories.FloorGullies, "floorgullies.lib"},
            {Categories.GasBoilers, "gas_boilers.lib"},
            {Categories.GardenTaps, "gardentaps.lib"},
            {Categories.GullyTraps, "gullytraps.lib"},
            {Categories.HeatingBoilers, "heating_boilers.lib"},
            {Categories.HeatPumps, "heat_pumps.lib"},
            {Categories.HeatRecoveryVentilators, "heat_recovery_ventilators.lib"},
            {Categories.InterceptorTraps, "interceptortraps.lib"},
            {Categories.LiftMachines, "lift_machines.lib"},
            {Categories.Luminaires, "luminaires.lib"},
            {Categories.NonReturnValves, "nonreturnvalves.lib"},
            {Categories.OilPumpMotors, "oil_pump_motors.lib"},
            {Categories.OilPumps, "oil_pumps.lib"},
            {Categories.PipeAccessories, "pipeaccessories.lib"},
            {Categories.Pistons, "pistons.lib"},
            {Categories.PistonPulleys, "pistonpulleys.lib"},
            {Categories.PressureRisePumps, "pumps_watersupply.lib"},
            {Categories.PVInverters, "pv_inverters.lib"},
            {Categories.PVModules, "pv_modules.lib"},
            {Categories.Radiators, "radiators.lib"},
            {Categories.Rails, "rails.lib"},
            {Categories.RainWaterPipes, "pipes_rainwater.lib"},
            {Categories.RectangularDucts, "ducts_rectangular.lib"},
            {Categories.RigidPipes, "pipes_rigid.lib"},
            {Categories.RoundDucts, "ducts_round.lib"},
            {Categories.SanitaryManifolds, "manifolds_sanitary.lib"},
            {Categories.SewageLiftPumps, "pumps_wastewater.lib"},
            {Categories.Sinks, "sinks.lib"},
            {Categories.SolarWaterHeaters, "solarwaterheaters.lib"},
            {Categories.SolarCollectors, "solarcollectors.lib"},
            {Categories.SolarKits, "solarkits.lib"},
            {Categories.Showers, "showers.lib"},
            {Categories.Toilets, "toilets.lib"},
            {Categories.Transformers, "mv_transformers.lib"},
            {Categories.UFHPlates, "ufhplates.lib"},
            {Categories.UninteruptedPowerSupplies, "uninterupted_power_suppliers.lib"},
            {Categories.Urinals, "urinals.lib"},
            {Categories.WaterSupplyWaiting, "watersupplywaiting.lib"},
            {Categories.WashBasins, "washbasins.lib"},
            {Categories.Washers, "washers.lib"},
            {Categories.WaterCoolers, "watercoolers.lib"},
            {Categories.WaterMeters, "watermeters.lib"},
            {Categories.WireRopes, "wireropes.lib"}}

            Return If(Files.ContainsKey(Cat), Files(Cat), String.Format("{0} file Not found", Cat))
        End Get
    End Property

    ''' <summary>
    ''' Loads with a default Units instance when a library is not yet cached.
    ''' </summary>
    Public Overridable Function GetCachedLibrary(ByVal category As Categories, ByVal type As LibraryType) As ProductsLibrary
        Return GetCachedLibrary(category, type, New Units)
    End Function

    ''' <summary>
    ''' Returns the cached library when one matches both category and type. The units argument is
    ''' not part of the key, so a library first loaded with other units is returned unchanged.
    ''' </summary>
    Public Overridable Function GetCachedLibrary(ByVal category As Categories, ByVal type As LibraryType, ByVal units As Units) As ProductsLibrary
        Dim l = loadedLibraries.FirstOrDefault(Function([lib]) [lib].Category = category AndAlso [lib].Type = type)
        If l Is Nothing Then
            ' On a miss the library is loaded and then cached. This happens before favorites are
            ' resolved, so a Favorites library stays cached even if ResolveFavorites throws.
            l = ProductsLibrary.Load(category, type, units)
            loadedLibraries.Add(l)
            If type = LibraryType.Favorites Then
                ' Goes through the two-argument overload, so the Primary library loads with
                ' default units whatever units were passed for the Favorites one. The Primary call
                ' cannot recurse further, because only Favorites triggers this branch.
                Dim defaultLib = GetCachedLibrary(category, LibraryType.Primary)
                l.ResolveFavorites(defaultLib)
            End If
        End If
        Return l
    End Function

    ''' <summary>
    ''' Bypasses the cache. Each call builds a new library from the given path, and the result is
    ''' never added to loadedLibraries.
    ''' </summary>
    Public Overridable Function OpenLibraryInstance(ByVal category As Categories, ByVal type As LibraryType, ByVal units As Units, ByVal Path As String) As ProductsLibrary
        Dim l = New ProductsLibrary(category, type, units, Path)
        Return l
    End Function
#End Region

#Region "Online Libraries Management"
    ''' <summary>
    ''' Needs to be constructed before any upload, because the FTP client used by TransferFile is
    ''' created only in the constructor.
    ''' </summary>
    Public Class Web

        Public Sub New()
            ' Both credentials come from modal InputBox prompts. A cancelled prompt yields an
            ' empty string, which is passed on as is.
            Dim username = InputBox("Input ftp server username:", "FTP server credentials")
            Dim password = InputBox("Input ftp server password:", "FTP server credentials")
            FtpClient = New FtpClient(My.Settings.ProductsLibraryFtpServer, username, password, "www")
        End Sub

        ''' <summary>
        ''' Set once by the constructor and used for every TransferFile call.
        ''' </summary>
        Private FtpClient As FtpClient

        ''' <summary>
        ''' LibF files are zip compressed libraries which tht file extension have been changed to .libf and are loaded directly into datatable without extraction
        ''' </summary>
        ''' <param name="CompressedFilePath">Οnline libraries are stored in extension .libf excluding the extension .lib from filename</param>
        Public Shared Sub SaveAsLibf(ByVal CompressedFilePath As String, ByVal Filename As String, ByVal Category As Categories, ByVal Type As LibraryType)
            ' Intermediate zip file. Only the base64 text derived from it is written to the target
            ' path.
            Dim TempPath As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(".tmp")
            Dim res As String
            ' When zipping fails, the method returns without writing CompressedFilePath and
            ' without raising an error.
            If ZipFile(Filename, TempPath, True, res) Then
                ' Layout of the output text: the category id, "+", the library type, "/", and then
                ' the whole zip file as base64 on one line.
                Dim fileContents As String = CategoryId(Category) & "+" & Type & "/" & StringFunctions.FileContentsBase64(TempPath)
                IO.File.WriteAllText(CompressedFilePath, fileContents)
            End If
        End Sub

        Public Event FamilyUploadStarted(LocalFilepath As String)
        Public Event FamilyUploadProgress(LocalFilepath As String, Completed As String, Total As String)
        Public Event FamilyUploadCompleted(LocalFilepath As String)
        ''' <summary>
        ''' Uploads one compressed library family and its related records. TransferedTableImgs is
        ''' read and extended, so a caller uploading several families can pass one list and avoid
        ''' sending the same table image twice across calls.
        ''' </summary>
        Public Function SendProductsFamilyToServer(ByVal LibCategory As Categories, ByVal CompressedLibPath As String, Optional ByVal TransferedTableImgs As List(Of String) = Nothing, Optional ByVal DrawingFile As String = "") As Boolean
            Dim ProductsFamily As ProductsLibrary
            ProductsFamily = ProductsLibrary.DecompressLibrary(CompressedLibPath, New Units)
            ' The decompression also acts as a check: an unreadable file returns False before
            ' anything is uploaded.
            If ProductsFamily Is Nothing Then Return False
            TransferFile(CompressedLibPath, "/ProductsLibrary/libraryfiles/")
            ' The default empty DrawingFile fails File.Exists, so no drawing is sent unless a real
            ' path is given.
            If IO.File.Exists(DrawingFile) Then
                TransferFile(DrawingFile, "/ProductsLibrary/VectorDrawings/")
            End If
            If TransferedTableImgs Is Nothing Then TransferedTableImgs = New List(Of String)
            Dim TransferedModels As New List(Of Libraries.Manufacturer)
            Dim TransferedCategories As New List(Of Models.Category)
            For Each Table In ProductsFamily.Tables
                ' One table record is posted per table. The file name sent is the compressed
                ' library's name, including its extension.
                Comunicate(GetData(Table, ProductsFamily.Category, IO.Path.GetFileName(CompressedLibPath)), WebClient.Services.SetModelsTypeDataExtended)
                ' Duplicates are detected by the image path string, and tables with an empty image
                ' are skipped.
                If Not TransferedTableImgs.Contains(Table.Image) AndAlso Table.Image <> "" Then
                    ' The temp file keeps the original image's base name and extension, so the
                    ' uploaded name lines up with the ImageFilename that GetData sends, apart from
                    ' the lowercasing done in TransferFile.
                    Dim TempFile As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(IO.Path.GetExtension(Table.Image), IO.Path.GetFileNameWithoutExtension(Table.Image), True)
                    ' Using disposes the bitmap once it has been saved to the temp file.
                    Using Img = Table.ImageBitmap
                        Img.Save(TempFile)
                    End Using
                    TransferFile(TempFile, "/ProductsLibrary/ProductImages/")
                    TransferedTableImgs.Add(Table.Image)
                End If
                ' Each manufacturer is posted at most once per call, judged by the Manufacturer
                ' type's equality. Tables without a manufacturer skip this block.
                If Table.Manufacturer IsNot Nothing AndAlso Not TransferedModels.Contains(Table.Manufacturer) Then
                    If Table.Manufacturer.Website IsNot Nothing AndAlso Table.Manufacturer.Website.StartsWith("www") Then Table.Manufacturer.Website = "http://" & Table.Manufacturer.Website
                    Comunicate(GetData(Table.Manufacturer, ProductsFamily.Category, Table.CreationDate, Table.MadeBy), WebClient.Services.SetManufacturersData)
                    ' The logo is uploaded only when the manufacturer has an image path, and it
                    ' goes to a separate remote folder from the table images.
                    If Table.Manufacturer.Image <> "" Then
                        Dim TempFile As String = VelmeMex.Applications.Application.Current.Folders.GetTempFilepath(IO.Path.GetExtension(Table.Manufacturer.Image), IO.Path.GetFileNameWithoutExtension(Table.Manufacturer.Image), True)
                        Table.Manufacturer.ImageBitmap.Save(TempFile)
                        TransferFile(TempFile, "/ProductsLibrary/Logos/")
                    End If
                    TransferedModels.Add(Table.Manufacturer)
                End If
                ' Walks from the table's category up through each Parent to the root. Every
                ' category in the chain is posted at most once per call, even when several tables
                ' share ancestors.
                Dim cat As Models.Category = Table.Category
                While cat IsNot Nothing
                    If Not TransferedCategories.Contains(cat) Then
                        Dim Manufacturer As Libraries.Manufacturer = Nothing
                        ' Categories under PipeAccessories are posted with an empty
                        ' ManufacturerGuid. For other libraries, whichever table first reaches a
                        ' category decides the manufacturer recorded for it.
                        If LibCategory <> Categories.PipeAccessories Then Manufacturer = Table.Manufacturer
                        Comunicate(GetData(cat, Manufacturer, cat.Parent, ProductsFamily.Category, Table.CreationDate, Table.MadeBy), WebClient.Services.SetCategoriesData)
                        TransferedCategories.Add(cat)
                    End If
                    cat = cat.Parent
                End While
            Next
            ' Reached whenever decompression succeeded. The replies from the individual Comunicate
            ' calls do not affect this result.
            Return True
        End Function

        ''' <summary>
        ''' Remote path = "/www/wwwroot" + RemoteSubDirName + lowercased file name, joined with no
        ''' separator added. So "/ProductsLibrary/Logos/" with a local "Logo.PNG" gives
        ''' "/www/wwwroot/ProductsLibrary/Logos/logo.png", and the subfolder needs both its leading
        ''' and trailing slash.
        ''' </summary>
        Protected Sub TransferFile(ByVal Filepath As String, Optional RemoteSubDirName As String = "")
            Dim LocalDir = "/www/wwwroot"
            If RemoteSubDirName <> "" Then
                LocalDir &= RemoteSubDirName
            End If
            Dim RemoteFilepath = LocalDir & IO.Path.GetFileName(Filepath.ToLowerInvariant)
            FtpClient.Upload(Filepath, RemoteFilepath.ToString, False)
        End Sub

        ''' <summary>
        ''' Manufacturer record. Created is built from year, month and day without zero padding,
        ''' while Updated always uses the yyyy-MM-dd form of the current time.
        ''' </summary>
        Protected Function GetData(ByVal Manufacturer As Libraries.Manufacturer, ByVal LibCategory As Categories, ByVal CreateDate As Date, ByVal Creator As String) As Dictionary(Of String, String)
            Dim data As New Dictionary(Of String, String)
            data.Add("GUID", Manufacturer.guid.ToString)
            data.Add("BaseCategoryId", CategoryId(LibCategory).ToString)
            data.Add("Name", Manufacturer.Name)
            data.Add("Created", CreateDate.Year & "-" & CreateDate.Month & "-" & CreateDate.Day)
            data.Add("Creator", Creator)
            data.Add("ImageFilename", IO.Path.GetFileName(Manufacturer.Image))
            data.Add("Website", Manufacturer.Website)
            data.Add("Updated", Date.Now.ToString("yyyy-MM-dd"))
            Return data
        End Function
        ''' <summary>
        ''' Category record. ParentGuid is empty for a root category, and ManufacturerGuid is empty
        ''' when no manufacturer is passed, as happens for PipeAccessories.
        ''' </summary>
        Protected Function GetData(ByVal Category As Models.Category, ByVal Manufacturer As Libraries.Manufacturer, ByVal ParentCategory As Models.Category, ByVal LibCategory As Categories, ByVal CreateDate As Date, ByVal Creator As String) As Dictionary(Of String, String)
            Dim ParentGuid = String.Empty
            If ParentCategory IsNot Nothing Then
                ParentGuid = ParentCategory.guid.ToString
            End If
            Dim ManufacturerGuid As String = ""
            If Manufacturer IsNot Nothing Then ManufacturerGuid = Manufacturer.guid.ToString
            Dim data As New Dictionary(Of String, String)
            data.Add("Guid", Category.guid.ToString)
            data.Add("BaseCategoryId", CategoryId(LibCategory).ToString)
            data.Add("ParentGuid", ParentGuid)
            data.Add("ManufacturerGuid", ManufacturerGuid)
            ' The English name is sent as Name and the category's Name property as NameGr.
            data.Add("Name", Category.Name_English)
            data.Add("NameGr", Category.Name)
            data.Add("Created", CreateDate.Year & "-" & CreateDate.Month & "-" & CreateDate.Day)
            data.Add("Creator", Creator)
            data.Add("Updated", Date.Now.ToString("yyyy-MM-dd"))
            Return data
        End Function
        ''' <summary>
        ''' Table record. A non-empty OnlineLibNamePrefix "P" makes both names start with "P - ".
        ''' File keeps the name as given, while FileName is lowercased with spaces turned into
        ''' underscores, so "Panel Radiators.libf" becomes "panel_radiators.libf".
        ''' </summary>
        Protected Function GetData(ByVal Table As ModelTable, ByVal LibCategory As Categories, ByVal Filename As String) As Dictionary(Of String, String)
            Dim ManufacturerGuid As String = ""
            Dim CategoryGuid As String = ""
            If Table.Category IsNot Nothing Then CategoryGuid = Table.Category.guid.ToString
            If Table.Manufacturer IsNot Nothing Then ManufacturerGuid = Table.Manufacturer.guid.ToString
            Dim OnlineLibNamePrefix As String = ""
            If Table.OnlineLibNamePrefix <> "" Then OnlineLibNamePrefix = Table.OnlineLibNamePrefix & " - "
            Dim data As New Dictionary(Of String, String)
            data.Add("Guid", Table.guid.ToString)
            data.Add("BaseCategoryId", CategoryId(LibCategory).ToString)
            data.Add("CategoryGuid", CategoryGuid)
            data.Add("ManufacturerGuid", ManufacturerGuid)
            data.Add("Name", OnlineLibNamePrefix & Table.NameEnglish)
            data.Add("NameGr", OnlineLibNamePrefix & Table.NameGreek)
            data.Add("Created", Table.CreationDate.Year & "-" & Table.CreationDate.Month & "-" & Table.CreationDate.Day)
            data.Add("Updated", Date.Now.ToString("yyyy-MM-dd"))
            data.Add("Creator", Table.MadeBy)
            data.Add("File", Filename)
            data.Add("FileName", Filename.ToLowerInvariant.Replace(" ", "_"))
            ' Model count at the time of upload, sent as text.
            data.Add("NoOfModels", Table.Models.Count.ToString)
            data.Add("ImageFilename", IO.Path.GetFileName(Table.Image))

            Return data
        End Function
        ''' <summary>
        ''' Only RemoteServerSuccess yields True. Not-found, unknown, error and any result not
        ''' listed in the Select all fall through to False.
        ''' </summary>
        Protected Function Comunicate(ByVal Data As Dictionary(Of String, String), ByVal Service As WebClient.Services) As Boolean
            Dim Response As New Dictionary(Of String, String)
            Select Case WebClient.GetResponse(Service, Data, Response)
                Case WebClient.RequestServiceResult.RemoteServerNotFound, WebClient.RequestServiceResult.Unknown
                    Return False
                Case WebClient.RequestServiceResult.RemoteServerSuccess
                    Return True
                Case WebClient.RequestServiceResult.RemoteServerError
                    Return False
            End Select
            Return False
        End Function

    End Class
#End Region

#Region "Help"
    ''' <summary>
    ''' Several categories share a topic, for example all sanitary fixtures, so the mapping is not
    ''' one-to-one. Radiators gives "libraries/products/radiators".
    ''' </summary>
    Public Function HelpTopic(ByVal Category As Categories) As String
        Dim HelpTopics = New Dictionary(Of Categories, String) From {
            {Categories.AirDiffusers, "air-diffusers"},
            {Categories.ApartmentManifolds, "manifolds"},
            {Categories.BathTubs, "sanitary-fixtures"},
            {Categories.BedpanWashers, "sanitary-fixtures"},
            {Categories.Bidets, "sanitary-fixtures"},
            {Categories.BoilerRoomManifolds, "boiler-room-manifolds"},
            {Categories.Burners, "burners"},
            {Categories.BufferTanks, "buffer-tanks"},
            {Categories.CallPoints, "callpoints"},
            {Categories.CirculatorPumps, "circulator-pumps"},
            {Categories.CustomMadeManifolds, "custom-made-manifolds"},
            {Categories.DieselGeneratorSets, "generators"},
            {Categories.DishWashers, "sanitary-fixtures"},
            {Categories.DrainTubes, "pipes"},
            {Categories.DHWBoilers, "dhw-boilers"},
            {Categories.DrainagePipes, "pipes"},
            {Categories.DXAirConditionerOutdoors, "dx-split-air-conditioners"},
            {Categories.DXAirConditionerIndoors, "dx-split-air-conditioners"},
            {Categories.DXAirConditionerSplitSystems, "dx-split-air-conditioners"},
            {Categories.ElasticTubes, "elastic-tubes"},
            {Categories.ElectricMotors, "motors"},
            {Categories.ElectricWaterHeaters, "electric-water-heater"},
            {Categories.EmergencyLights, "emergency-lights"},
            {Categories.ExpansionTanks, "expansion-tanks"},
            {Categories.FCUs, "fan-coil-units"},
            {Categories.FireDetectors, "fire-detectors"},
            {Categories.FireDetectionPanels, "fire-detection-panels"},
            {Categories.FireExtinguishers, "fire-extinguishers"},
            {Categories.FireFightingSystems, "fire-fighting-systems"},
            {Categories.FlexiblePipes, "pipes"},
            {Categories.FlexibleDucts, "flexible-ducts"},
            {Categories.GardenTaps, "sanitary-fixtures"},
            {Categories.GasBoilers, "gas-boilers"},
            {Categories.HeatingBoilers, "heating-boilers"},
            {Categories.HeatRecoveryVentilators, "heat-recovery-ventilators"},
            {Categories.HeatPumps, "heatpumps"},
            {Categories.LiftMachines, "lift-machines"},
            {Categories.Luminaires, "luminaires"},
            {Categories.OilPumpMotors, "oil-pump-motors"},
            {Categories.OilPumps, "oil-pumps"},
            {Categories.PipeAccessories, "pipeaccessories"},
            {Categories.Pistons, "pistons"},
            {Categories.PistonPulleys, "piston-pulleys"},
            {Categories.PressureRisePumps, "circulator-pumps"},
            {Categories.PVInverters, "inverters"},
            {Categories.PVModules, "pvmodules"},
            {Categories.Radiators, "radiators"},
            {Categories.Rails, "rails"},
            {Categories.RectangularDucts, "rectangular-ducts"},
            {Categories.RigidPipes, "rigid-pipes"},
            {Categories.RoundDucts, "round-ducts"},
            {Categories.SanitaryManifolds, "sanitary-manifolds"},
            {Categories.SewageLiftPumps, "circulator-pumps"},
            {Categories.Showers, "sanitary-fixtures"},
            {Categories.Sinks, "sanitary-fixtures"},
            {Categories.SolarCollectors, "solar-collectors"},
            {Categories.SolarKits, "solar-kits"},
            {Categories.SolarWaterHeaters, "solar-water-heaters"},
            {Categories.Transformers, "transformers"},
            {Categories.Toilets, "sanitary-fixtures"},
            {Categories.UFHPlates, "ufh-plates"},
            {Categories.UninteruptedPowerSupplies, "ups"},
            {Categories.Urinals, "sanitary-fixtures"},
            {Categories.Washers, "sanitary-fixtures"},
            {Categories.WashBasins, "sanitary-fixtures"},
            {Categories.WaterCoolers, "sanitary-fixtures"},
            {Categories.WaterMeters, "sanitary-fixtures"},
            {Categories.WireRopes, "wireropes"}}

        ' Unmapped categories return the general products page, written with a capital L, unlike
        ' the mapped paths.
        Return If(HelpTopics.ContainsKey(Category), String.Format("libraries/products/{0}", HelpTopics(Category)), "Libraries/products")
    End Function
#End Region

End Class
