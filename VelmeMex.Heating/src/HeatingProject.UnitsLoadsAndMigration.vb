' Connects HeatingProject to the product, piping, location, weather and building-calculation
' interfaces. It gathers quantity-estimation items, maps product categories to the project's model
' tables, and swaps pipe accessory tables for library copies. It runs heat and cooling loads and
' migrates older opening-type thermal bridges and room surfaces. Surface staleness is tracked
' through HeatingSettings.HeatLoadElementsHash, which RediscoverSurfaces writes after executing
' its command and SurfacesAreOutOfDate compares against a freshly computed BuildingHash. Test-only
' helpers refuse to run outside unit tests.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Climatisation
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Loads
Imports VelmeMex.Heating.Reports
Imports VelmeMex.Heating.Schedules
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Licensing
Imports VelmeMex.NationalStandards
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Products.Pricing
Imports VelmeMex.Projects
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.IO
Imports VelmeMex.Undo
Imports VelmeMex.WeatherFiles
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Partial Public Class HeatingProject
    Inherits VelmeMex.Projects.Project
    Implements IProjectWithUnits, IProjectWithBuilding, IProjectWithQuantityEstimationAndPricing, IProjectWithPiping, IProjectWithProducts, IProjectWithClimateData, IProjectWithLocation, IProjectWithConstructionTypes, IProjectWithBuildingCalculations, VelmeMex.Climatisation.IProjectWithWeatherData

    ''' <summary>
    ''' Items from every pipe route are added first, then items from building elements that
    ''' implement ICountable; elements that do not implement it contribute nothing.
    ''' </summary>
    Public Function GetMaterialSurveyor() As Surveyor(Of VelmeMex.QuantityEstimation.Item) Implements VelmeMex.Products.Pricing.IProjectWithQuantityEstimation.GetMaterialSurveyor
        Dim Surveyor As New Surveyor(Of VelmeMex.QuantityEstimation.Item)
        For Each pr In _PipeRoutes
            Surveyor.AddRange(pr.GetQuantityEstimationItems())
        Next
        For Each element In _Building.Elements
            Dim c = TryCast(element, VelmeMex.QuantityEstimation.ICountable)
            If c Is Nothing Then
                Continue For
            End If
            Surveyor.AddRange(c.GetQuantityEstimationItems())
        Next
        Return Surveyor
    End Function

    ''' <summary>
    ''' Replaces each project pipe accessory table for which the cached non-corporate library has a
    ''' table with the same guid, keeping the replacement at the original list position; tables with
    ''' no library match are left as they are.
    ''' </summary>
    Public Sub UpdateAllAccessoriesFromLibrary()
        Dim [Lib] As PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.NonCorporate, Units)
        'Fix the LibrariesManager collections
        Dim PairsToReplace As New List(Of Tuple(Of PipeAccessoryTable, PipeAccessoryTable))()
        ' Pairs are collected first so that PipeAccessories is not modified while it is being
        ' enumerated.
        For Each t In PipeAccessories
            Dim NewT = DirectCast([Lib].GetTable(t.guid), PipeAccessoryTable)
            If NewT IsNot Nothing Then PairsToReplace.Add(New Tuple(Of PipeAccessoryTable, PipeAccessoryTable)(t, NewT))
        Next
        For Each pair In PairsToReplace
            ' The index is read before Remove so that Insert puts the new table back in the same
            ' slot, e.g. a table at index 2 is removed, later items shift down, and Insert(2)
            ' restores the original order.
            Dim i As Int32 = PipeAccessories.IndexOf(pair.A)
            PipeAccessories.Remove(pair.A)
            PipeAccessories.Insert(i, pair.B)
            ' The libraries manager is given each old/new pair only after the list itself has been
            ' updated.
            LibrariesManager.AccessoriesTableResetHandler(pair.A, pair.B, New List(Of Undo.UndoableChange), True)
        Next
    End Sub

#Region "Units"

    Public ReadOnly Property LibrariesManager As ProjectLibrariesManager
        Get
            Return _LibrariesManager
        End Get
    End Property

    ''' <summary>
    ''' One property serves four interfaces; the setter stores the value first, so
    ''' UpdateObjectViewUnits pushes the new units to the object views.
    ''' </summary>
    Public Overloads Property Units As Units Implements IProjectWithUnits.Units, IProjectWithPiping.Units, IProjectWithProducts.Units, IProjectWithClimateData.Units
        Get
            Return _Units
        End Get
        Set
            _Units = Value
            Units.UpdateObjectViewUnits(Me)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same manager instance as LibrariesManager, exposed through the product
    ''' interface.
    ''' </summary>
    Public ReadOnly Property ProjectLibrariesManager As VelmeMex.Products.ProjectLibrariesManager Implements IProjectWithProducts.ProjectLibrariesManager
        Get
            Return _LibrariesManager
        End Get
    End Property

    ''' <summary>
    ''' The map is rebuilt on every call. A category without an entry returns Nothing rather than an
    ''' empty sequence, so callers must check for it; e.g. Categories.Pump returns Pumps.
    ''' </summary>
    Public Function GetProductTables(category As Categories) As IEnumerable(Of ModelTable) Implements IProjectWithProducts.GetProductTables
        Dim tablesByCategory = New Dictionary(Of Categories, IEnumerable(Of ModelTable))()
        tablesByCategory.Add(Categories.Panel, Radiators)
        tablesByCategory.Add(Categories.AirDiffuser, AirDiffusers)
        tablesByCategory.Add(Categories.HRV, HRVs)
        tablesByCategory.Add(Categories.DXSplitSystem, DXSplitSystems)
        tablesByCategory.Add(Categories.DXSplitSystemOut, DXAirConditionerOutDoorUnitTables)
        tablesByCategory.Add(Categories.DXSplitSystemIn, DXAirConditionerInDoorUnitTables)
        tablesByCategory.Add(Categories.RectDuct, RectangularDucts)
        tablesByCategory.Add(Categories.FCU, FCUs)
        tablesByCategory.Add(Categories.Boiler, HeatingBoilers)
        tablesByCategory.Add(Categories.GasBoiler, GasBoilers)
        tablesByCategory.Add(Categories.Burner, Burners)
        tablesByCategory.Add(Categories.ExpTank, ExpansionTanks)
        tablesByCategory.Add(Categories.Pump, Pumps)
        tablesByCategory.Add(Categories.BoilerDHW, DHWBoilers)
        tablesByCategory.Add(Categories.BufferTank, BufferTanks)
        tablesByCategory.Add(Categories.HeatPump, HeatPumps)
        tablesByCategory.Add(Categories.Manifold, Manifolds)
        tablesByCategory.Add(Categories.BoilerManifold, BoilerRoomManifolds)
        tablesByCategory.Add(Categories.CustomMadeManifold, CustomMadeManifolds)
        tablesByCategory.Add(Categories.RigidPipe, RigidPipes)
        tablesByCategory.Add(Categories.FlexiblePipe, FlexiblePipes)
        tablesByCategory.Add(Categories.FlexibleDuct, FlexibleDucts)
        tablesByCategory.Add(Categories.UnderfloorHeatingPlate, UFHPlates)
        tablesByCategory.Add(Categories.PipeAccessories, PipeAccessories)
        Return If(tablesByCategory.ContainsKey(category), tablesByCategory(category), Nothing)
    End Function

    ''' <summary>
    ''' True only when the file's version is strictly older than the application's current schema
    ''' version; equal or newer versions need no upgrade.
    ''' </summary>
    Public Overrides Function ProjectNeedsUpgrade(version As System.Version) As Boolean Implements IProjectWithProducts.ProjectNeedsUpgrade
        If version < Application.Current.ProjectSchemaVersion Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Delegates to HeatingProjectUpdater with the current schema version; any error text comes
    ''' back through the ByRef errors argument, and False is returned when the update fails.
    ''' </summary>
    Public Overrides Function UpgradeProjectFile(projectFile As String, Optional ByRef errors As String = "") As Boolean
        Dim updater = New HeatingProjectUpdater()
        If updater.UpgradeXmlFile(Application.Current.ProjectSchemaVersion, projectFile, errors) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses reference comparison (Is), so only the same table instance counts as in use. The
    ''' thirteen default radiator connection and head settings are checked first, then each
    ''' radiator's own kit accessory and thermostatic head.
    ''' </summary>
    Public Function AccessoryInUse(pipeAccessoryTable As PipeAccessoryTable) As Boolean Implements IProjectWithPiping.AccessoryInUse
        If RadiatorSettings.SinglePipeSystemDoubleValveFloorConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.SinglePipeSystemDoubleValveWallConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.SinglePipeSystemValveKitFloorConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.SinglePipeSystemValveKitWallConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.ThermostaticHead.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemValveKitFloorConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemValveKitWallConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemDoubleValveFloorConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemDoubleValveWallConnection.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemInletValveAngle.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemInletValveStraight.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemOutletValveAngle.PipeAccessoryTable Is pipeAccessoryTable Then Return True
        If RadiatorSettings.TwoPipeSystemOutletValveStraight.PipeAccessoryTable Is pipeAccessoryTable Then Return True

        ' Only radiators among the elements connectable with accessories are examined; any other
        ' connectable element is skipped.
        For Each e In Building.GetElements(GetType(VelmeMex.Piping.Elements.IPipeConnectableWithAccessories), Nothing)
            Dim rad = TryCast(e, Elements.Radiator)
            If rad Is Nothing Then Continue For

            If rad.KitAccessory.Table Is pipeAccessoryTable Then Return True
            If rad.ThermostaticHead.Table Is pipeAccessoryTable Then Return True
        Next
        Return False
    End Function

#Region "National Standards"


    ''' <summary>
    ''' Returns -1 when no climate zone is set; otherwise the limit comes from the zone by the
    ''' construction type's Umax category.
    ''' </summary>
    Public Function GetUmax(conType As VelmeMex.Architectural.Elements.ConstructionType) As Double Implements IProjectWithConstructionTypes.GetUmax
        Return If(ClimateZone Is Nothing, -1, ClimateZone.GetConstructionTypeUMax(conType.UmaxCategory, Me))
    End Function

    ''' <summary>
    ''' Same rule as for construction types: -1 without a climate zone, otherwise the zone's limit
    ''' for the opening type's Umax category.
    ''' </summary>
    Public Function GetUmax(openType As VelmeMex.Architectural.Elements.OpeningType) As Double Implements IProjectWithConstructionTypes.GetUmax
        Return If(ClimateZone Is Nothing, -1, ClimateZone.GetOpeningTypeUMax(openType.UmaxCategory, Me))
    End Function

#End Region

#Region "Location"

    Public Function GetILocationName() As String
        Return GetLocationName()
    End Function
    ''' <summary>
    ''' The interface implementation is private and goes through GetILocationName, which calls the
    ''' base GetLocationName.
    ''' </summary>
    Private Function VelmeMex_Architectural_IProjectWithLocation_GetLocationName() As String Implements VelmeMex.Architectural.IProjectWithLocation.GetLocationName
        Return GetILocationName()
    End Function

    Public Function GetLatitude() As Double Implements VelmeMex.Climatisation.IProjectWithWeatherData.GetLatitude
        Return GetLocationLatitude()
    End Function
    ''' <summary>
    ''' The reference month for weather data is taken from the cooling simulation settings.
    ''' </summary>
    ReadOnly Property ReferenceMonth As Integer Implements VelmeMex.Climatisation.IProjectWithWeatherData.ReferenceMonth
        Get
            Return CoolingSettings.SimulationPeriodReferenceMonth
        End Get
    End Property

#End Region

    'Test
    Public Sub SaveToTemp(Optional fileCounter As Integer? = Nothing)
        ' The counter is interpolated into the file name, e.g. 3 gives test3.heatproj and Nothing
        ' gives test.heatproj.
        UnitTestsUtil.EnsureInUnitTests()
        Save($"c:\temp\test{fileCounter}.heatproj")
    End Sub

    Public Sub EnsureWeatherDataExists()
        If Not UnitTestsUtil.InUnitTests Then Throw New Exception("Only allowed in unit tests")
        ' Weather data that already has outside-air values is left untouched; otherwise the daily
        ' outside-air profile is created first, then the SHGFs, then the solar-air temperatures.
        If Location.ToAir.Any() Then Return
        Location.CreateDailyOutsideAirProfile("")
        Location.CreateOneLocationSHGFs()
        Location.CreateSolarAirTemperatures()
    End Sub

#End Region

#Region "Loads"

    ''' <summary>
    ''' Discovers again the surfaces and thermal bridges of every room from the building model,
    ''' keeping the user's modifications, as one command, executed with afterDoUndoRedo run after it
    ''' and after its undo and redo. Nothing when the discovery was cancelled.
    ''' </summary>
    Public Function RediscoverSurfaces(afterDoUndoRedo As Action) As Command
        Dim discoverer As New Architectural.SurfaceDiscovery.RoomSurfaceDiscoverer(Building)
        Dim result = discoverer.Discover()
        ' A missing or cancelled discovery returns Nothing and leaves the stored hash unchanged,
        ' so the surfaces are still reported as out of date.
        If result Is Nothing OrElse result.Cancelled Then Return Nothing
        ' Surface settings to keep are loaded from disk and passed in so that the rebuilt surfaces
        ' retain them.
        Dim cmd = result.ApplyTo(Building, Architectural.Elements.SurfaceSettingsToKeep.LoadFromDisk())
        If cmd Is Nothing Then Return Nothing
        cmd.Description = SimpleLocalization.L("Rediscover surfaces", "Επαναπροσδιορισμός επιφανειών")
        ' The after-action is attached before Execute, so it also runs on the first execution and
        ' not only on undo and redo.
        cmd.WithAfterDoUndoRedoAction(afterDoUndoRedo)
        cmd.Execute()
        ' The hash is stored only after the command has executed, which makes SurfacesAreOutOfDate
        ' return False until rooms or elements change again.
        HeatingSettings.HeatLoadElementsHash = BuildingHash()
        Return cmd
    End Function

    ''' <summary>
    ''' True when the rooms or the elements of the building changed since the surfaces were last
    ''' discovered, so the rooms' surfaces must be discovered again before the heat loads are.
    ''' </summary>
    Public ReadOnly Property SurfacesAreOutOfDate As Boolean
        Get
            Return HeatingSettings.HeatLoadElementsHash <> BuildingHash()
        End Get
    End Property

    ''' <summary>
    ''' A fingerprint of the rooms and the elements of the building, stored at each discovery.
    ''' </summary>
    Private Function BuildingHash() As String
        ' Each room contributes its guid and polyline text, so moving a room's outline changes the
        ' hash. Elements contribute only their guids, so only adding or removing elements changes
        ' the hash. For example, two rooms and one element give "g1:p1;g2:p2;g3".
        Dim rooms = Building.Rooms.Select(Function(r) $"{r.guid}:{If(r.Polyline Is Nothing, "", r.Polyline.DebugStringN3)}")
        Dim elements = Building.Elements.Select(Function(e) e.guid.ToString)
        Dim text = String.Join(";", rooms.Concat(elements))
        ' SHA1 yields 20 bytes, which become a 28-character Base64 string stored in the settings.
        Using sha = System.Security.Cryptography.SHA1.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(text)))
        End Using
    End Function

    Public Sub CalculateHeatLoad() Implements IProjectWithBuildingCalculations.CalculateHeatLoad
        ' Only rooms calculated from their surfaces are recalculated; rooms in any other mode keep
        ' their existing loads.
        Rooms.Where(Function(r) r.QNMode = CentralHeating.RoomCalculationMode.FromRoomSurfaces).ToList().ForEach(Sub(r) r.CalculateHeatLoad())
    End Sub

    Public Function CalculateCoolingLoad() As IEnumerable(Of CalculationResult)
        ' Rooms are calculated over the simulation months and materialized once, so each flat
        ' aggregates from the same room results without recalculating them; only the flat results
        ' are returned.
        Dim roomResults = Rooms.Select(Function(r) r.CalculateCooling(CoolingSettings.SimulationMonths)).ToList()
        Return Flats.Select(Function(flat) flat.CalculateCooling(roomResults)).ToList()
    End Function

    Public Function GetCoolingCalculationErrors() As String Implements IProjectWithBuildingCalculations.GetCoolingCalculationErrors
        ' Check and warn that nearest prototypes have not been set, for all used construction types that require it
        Dim concernedConstructionTypes = Rooms.SelectMany(Function(r) r.Surfaces).Where(Function(s) s.CoolingType = VelmeMex.Architectural.Elements.SurfaceCoolingType.ExteriorWall).Select(Function(s) s.ConstructionType).Where(Function(s) s IsNot Nothing).Where(Function(ct) ct.MustHaveNearestPrototype AndAlso Not ct.NearestPrototypeHasBeenSet).Distinct().ToList()
        ' Nothing means there are no errors.
        If Not concernedConstructionTypes.Any() Then Return Nothing

        ' The list is numbered from 1, e.g. "1. W1" followed by "2. W2" on the next line.
        Dim constructionTypesList As String = String.Join(Environment.NewLine, concernedConstructionTypes.Select(Function(ct, index) $"{index + 1}. {ct.Code}"))
        Dim top = SimpleLocalization.L("Nearest prototype has not been set for the construction types:", "Δεν έχει ορισθεί πλησιέστερο πρότυπο για τα δομικά στοιχεία:")
        Dim middle = SimpleLocalization.L("Nearest prototypes define the b,c and d coefficients which are required in the transfer function calculations.",
                        "Τα πλησιέστερα πρότυπα ορίζουν τους συντελεστές b, c και d οι οποίοι απαιτούνται για τον υπολογισμό της συνάρτησης μεταφοράς.")
        Dim bottom = SimpleLocalization.L("Under the tab 'Building elements' select the construction type and set its nearest prototype in the property grid in the right.",
                        "Για να συνεχίσετε μεταβείτε στην καρτέλα 'Στοιχεία κτηρίου', επιλέξτε το δομικό στοιχείο και ορίστε το πλησιέστερο πρότυπο από τον πίνακα στα δεξιά.")
        ' The heading, list, explanation and instruction are separated by blank lines.
        Return String.Join($"{Environment.NewLine}{Environment.NewLine}", top, constructionTypesList, middle, bottom)
    End Function

    Public ReadOnly Property Flats As IEnumerable(Of VelmeMex.Heating.Elements.Flat)
        Get
            ' Cast throws on enumeration if any building flat is not a heating Flat.
            Return Building.Flats.Cast(Of VelmeMex.Heating.Elements.Flat)()
        End Get
    End Property

    Public Sub ViewHeatLoadCalculationSheet(Optional selectedRooms As IEnumerable(Of Room) = Nothing)
        Dim doc As Documents.Document = New Document("Heat load calculation sheet", Template.Reports(), "VelmeMex")
        ' Only the EN 12831 sheet receives selectedRooms; the DIN 4701 sheet is given Nothing, so
        ' a room selection has no effect there.
        If HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831 Then
            doc.Sections.Add(New HeatLoad.CalculationSheetEN12831(doc, Me, selectedRooms))
        Else
            doc.Sections.Add(New HeatLossesDetailsDIN4701(doc, Me, Nothing))
        End If
        ' The PDF carries the watermark text supplied by the license.
        PDFConverter.ProduceAndShow(doc, "", License.Instance.WatermarkText1)
    End Sub

#End Region

#Region "Migration"
    Private Sub MigrateOpeningTypes()
        For Each ot In Building.OpeningTypes
            ' A bridge is replaced only when its code is blank and its psi equals 0.01 within
            ' 0.00001. Base and top bridges get one code with psi 0.1, and sides get another with
            ' psi 0.05. Any bridge with a code or a different psi is left unchanged.
            If String.IsNullOrWhiteSpace(ot.ThermalBridgeBase.Code) AndAlso TSystem.[Double].AreEqual(Convert.ToDouble(ot.ThermalBridgeBase.Psi), 0.01, 0.00001) Then
                ot.ThermalBridgeBase.Code = "ΑΚ-10"
                ot.ThermalBridgeBase.Psi = 0.1D
            End If
            If String.IsNullOrWhiteSpace(ot.ThermalBridgeTop.Code) AndAlso TSystem.[Double].AreEqual(Convert.ToDouble(ot.ThermalBridgeTop.Psi), 0.01, 0.00001) Then
                ot.ThermalBridgeTop.Code = "ΑΚ-10"
                ot.ThermalBridgeTop.Psi = 0.1D
            End If
            If String.IsNullOrWhiteSpace(ot.ThermalBridgeSides.Code) AndAlso TSystem.[Double].AreEqual(Convert.ToDouble(ot.ThermalBridgeSides.Psi), 0.01, 0.00001) Then
                ot.ThermalBridgeSides.Code = "Λ-10"
                ot.ThermalBridgeSides.Psi = 0.05D
            End If
        Next
    End Sub

    Private Sub MigrateSurfaces()
        ' Each room migrates its own obsolete items; the list is materialized before iterating.
        Rooms.ToList().ForEach(Sub(r) r.MigrateObsoleteItems())
    End Sub

#End Region

#Region "Cooling"

    ''' <summary>
    ''' Heat loads run before cooling loads; the cooling results are discarded here.
    ''' </summary>
    Public Sub RecalculatePipeNetwork() Implements IProjectWithPiping.RecalculatePipeNetwork
        CalculateHeatLoad()
        CalculateCoolingLoad()
    End Sub

    Public ReadOnly Property ShadingStudySettings As VelmeMex.Architectural.Elements.ShadingStudySettings Implements IProjectWithBuildingCalculations.ShadingStudySettings
        Get
            Return _ShadingStudySettings
        End Get
    End Property

    Public Property TexnikhPerThermansis As TexnikhPerigrafhThermanshs
        Get
            Return _TexnikhPerigrafhThermanshs
        End Get
        Set(value As TexnikhPerigrafhThermanshs)
            _TexnikhPerigrafhThermanshs = value
        End Set
    End Property

#End Region

#Region "Export"
    ''' <summary>
    ''' Export goes through an IFCExporter built on HeatingExtraTools for this project, and its
    ''' result is returned unchanged.
    ''' </summary>
    Public Overrides Function Export(filename As String, fileType As FileType) As Boolean
        Dim t = New HeatingExtraTools(Me)
        Dim e As New IFCExporter(t)
        Return e.Export(Me, filename, fileType)
    End Function

#End Region

#Region "Testing"
    Public Overrides Sub ClearForSerializationTests()
        ' Clears the building first. Single throws unless exactly one default supplier exists for
        ' air diffusers, and that supplier is then removed.
        Building.ClearForSerializationTests()

        Dim sample = Building.Elements.OfType(Of VelmeMex.Piping.Elements.Manifold)().FirstOrDefault(Function(m) m.Name = "MNF3")

        Dim diffuserSup = ProductPrices.DefaultCategorySuppliers.Single(Function(s) s.Category = Categories.AirDiffuser)
        ProductPrices.DefaultCategorySuppliers.Remove(diffuserSup)

    End Sub
#End Region

End Class
