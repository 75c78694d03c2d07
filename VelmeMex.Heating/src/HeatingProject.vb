' Holds a heating/HVAC project's state: the building model, settings objects, schedules, shadings,
' product catalogue tables, pricing and piping data, all created along with the instance. The
' constructors pass this instance to the base Project's shared open methods, which fill it from a
' template or a project file, and then call Initialize. Initialize repairs and validates the
' loaded data, hooks the unit and building events, seeds defaults where collections are empty,
' migrates older data, builds the hydronic tree and finally sets up building geometry. Nothing in
' Initialize runs for the parameterless constructor or for a failed open.
Option Strict On
Option Explicit On
Option Infer On

Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.Heating.Products
Imports VelmeMex.Licensing
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Calculations.Hydraulics
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Projects
Imports VelmeMex.Serialization
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Math.Util
Imports VelmeMex.Models

Partial Class HeatingProject
  Inherits Projects.Project
  Implements Projects.IProjectWithUnits, IProjectWithBuilding, VelmeMex.Products.Pricing.IProjectWithQuantityEstimationAndPricing, Piping.IProjectWithPiping, VelmeMex.Products.IProjectWithProducts, NationalStandards.IProjectWithClimateData, IProjectWithLocation, IProjectWithConstructionTypes

#Region "Fields"
  Private _Units As New Units
  Private ReadOnly _Engineers As New TList(Of VelmeMex.Models.Engineer)
  Private ReadOnly _Building As New VelmeMex.Architectural.Elements.Building
  Private ReadOnly _FloorHeatingSettings As New FloorHeatingSettings
  Private ReadOnly _RadiatorSettings As New RadiatorSettings
  Private ReadOnly _PipeSettings As New PipeSettings
  Private ReadOnly _CentralHeating As New CentralHeating
  Private ReadOnly _CoolingSettings As New CoolingSettings
  Private ReadOnly _Schedules As New TList(Of Schedule)
  Private ReadOnly _LocalShadings As New TList(Of LocalShading)
  Private ReadOnly _PsychrometryChartSettings As New PsychrometryChartSettings
  Private ReadOnly _ShadingStudySettings As New VelmeMex.Architectural.Elements.ShadingStudySettings
  Private ReadOnly _RiserSettings As New RiserSettings
  Private ReadOnly _HydronicTreeSettings As New HydronicTreeSettings
  Private ReadOnly _ViewSettings As New ViewSettings
  Private ReadOnly _Drawings As New DrawingsFolder("Drawings")

  Private ReadOnly _MaximumUValuesSource As New TInteger(1)
  Private ReadOnly _MaximumUValuesDefinedByUser As New NationalStandards.MaximumUValuesDefinedByUser
  Private _NationalStandard As Object = Nothing
  ''' <summary>
  ''' A default identifier kept as a TString; _NationalStandard itself starts as Nothing.
  ''' </summary>
  Private ReadOnly _NationalStandardGuid As New TString("e3a1f6a5-f7c3-49d9-876d-05c199a90121")
  Private _Location As New WeatherFiles.Location
  Private ReadOnly _Rooms As New TList(Of Room)
  Private ReadOnly _PipeRoutes As New TList(Of PipeRoute)
  Private ReadOnly _RiserColumns As New TList(Of RiserColumn)
  ''' <summary>
  ''' Not created with the other fields: it stays Nothing until Initialize assigns it.
  ''' </summary>
  Private _HydronicTree As HydronicTree
  ''' <summary>
  ''' Receives a reference to this instance while it is still being constructed.
  ''' </summary>
  Private ReadOnly _LibrariesManager As New ProjectLibrariesManager(Me)

  Private ReadOnly _AirDiffusers As New TList(Of AirDiffuserTable)
  Private ReadOnly _BoilerRoomManifolds As New TList(Of ManifoldTable)
  Private ReadOnly _BufferTanks As New TList(Of BufferTankTable)
  Private ReadOnly _Burners As New TList(Of BurnerTable)
  Private ReadOnly _CustomMadeManifolds As New TList(Of ManifoldTable)
  Private ReadOnly _DHWBoilers As New TList(Of DHWBoilerTable)
  Private ReadOnly _DXSplitSystems As New TList(Of DXAirConditionerSplitSystemTable)
  Private ReadOnly _DXAirConditionerOutDoorUnitTables As New TList(Of DXAirConditionerOutDoorUnitTable)
  Private ReadOnly _DXAirConditionerinDoorUnitTables As New TList(Of DXAirConditionerInDoorUnitTable)
  Private ReadOnly _ExpansionTanks As New TList(Of ExpansionTankTable)
  Private ReadOnly _FCUs As New TList(Of FCUTable)
  Private ReadOnly _FlexiblePipes As New TList(Of PipeTable)
  Private ReadOnly _FlexibleDucts As New TList(Of PipeTable)
  Private ReadOnly _GasBoilers As New TList(Of GasBoilerTable) 'This contains the Gas boiler tables
  Private ReadOnly _HeatingBoilers As New TList(Of HeatBoilerTable)
  Private ReadOnly _HeatPumps As New TList(Of HeatPumpTable)
  Private ReadOnly _HRVs As New TList(Of HRVTable)
  Private ReadOnly _Manifolds As New TList(Of ManifoldTable)
  Private ReadOnly _PipeAccessories As New TList(Of PipeAccessoryTable)
  Private ReadOnly _Pumps As New TList(Of PumpTable)
  Private ReadOnly _Radiators As New TList(Of RadiatorTable)
  Private ReadOnly _RectangularDucts As New TList(Of PipeTable)
  Private ReadOnly _RigidPipes As New TList(Of PipeTable)
  Private ReadOnly _UFHPlates As New TList(Of UFHPlateTable)
  Private ReadOnly _DefaultProductTables As New TDictionary(Of String, ObjectReference)
  Private ReadOnly _ProductPrices As New VelmeMex.Products.Pricing.ProjectQuotation
  Private _PipingDefaultValues As PipingDefaultValues
  Private _TexnikhPerigrafhThermanshs As New TexnikhPerigrafhThermanshs
#End Region

#Region "Constructors"
  ''' <summary>
  ''' Leaves every field at its initializer and does not call Initialize, so handlers, defaults and
  ''' the hydronic tree are not set up.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' An empty or missing templateFile makes File.Exists return False, so the default-template
  ''' overload is used. openRes is not checked, so Initialize and SetCurrentDates run whatever the
  ''' open reported.
  ''' </summary>
  Public Sub New(newProjectName As String, Optional ByVal templateFile As String = "")
    Dim openRes As Project.OpenProjectResult
    If IO.File.Exists(templateFile) Then
      Project.OpenProjectTemplate(newProjectName, templateFile, Me, openRes)
    Else
      Project.OpenProjectTemplate(newProjectName, Me, openRes)
    End If
    Initialize()
    Me.SetCurrentDates()
  End Sub

  ''' <summary>
  ''' Uses the tree created at the end of Initialize.
  ''' </summary>
  Public Sub ConstructHydronicTree() Implements IProjectWithPiping.ConstructHydronicTree
    Me.HydronicTree.Construct(False)
  End Sub

  ''' <summary>
  ''' Returns the dwelling value for every project, whatever the building contains.
  ''' </summary>
  ReadOnly Property BuildingKind As BuildingKind_Qs Implements IProjectWithPiping.BuildingKind
    Get
      Return BuildingKind_Qs.Dwelling_House_or_Flat
    End Get
  End Property

  ''' <summary>
  ''' The caller reads the outcome through openResult. Initialize runs only on Succeeded, so on any
  ''' other result the instance is left uninitialized.
  ''' </summary>
  Public Sub New(projectFileName As String, ByRef openResult As OpenProjectResult)
    Project.OpenProject(projectFileName, Me, openResult)
    If openResult = OpenProjectResult.Succeeded Then
      Initialize()
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Order matters: loaded data is validated and repaired before defaults are seeded, and the tree
  ''' and geometry are built last so they see the migrated data.
  ''' </summary>
  Public Sub Initialize()
    Me.InitializeProjectReferences()
    Me.ValidateFlats()
    Me.ValidateRooms()
    Me.ValidateElementsWithFlats()
    Me.ValidateElementsWithoutModel()
    Me.FixWallsWithoutConstructionType()
    ' The handler is attached before the object view units are updated.
    AddHandler _Units.UnitsChanged, AddressOf UnitsChangedHandler
    Me.Units.UpdateObjectViewUnits(Me)
    Me._Building.Units = _Units
    AddHandler Me._Building.ConstructionTypeAdded, AddressOf CTypeAddedHandler
    AddHandler Me._Building.OpeningTypeAdded, AddressOf OTypeAddedHandler
    Me.InitializeUmaxValues()
    Me.EnsureAtLeastOneDefaultTableForEachProductCategory()
    ' SingleOrDefault throws if more than one flexible aluminium duct system exists. With none,
    ' and with the module licensed, a system is created.
    If Licensing.Utils.HasDuctedFanCoilUnitsModule AndAlso PipeSettings.PipingSystems.SingleOrDefault(Function(x) x.IsFlexibleAluminiumDuctType) Is Nothing Then
      ' Indexes FlexibleDucts(0).Models(0) directly, so it needs at least one flexible duct table
      ' with one model. DirectCast throws if that model is not a PipeModel.
      Dim alDuctPipeModel As PipeModel = DirectCast(FlexibleDucts(0).Models(0), PipeModel)
      Dim pipingSystem = New PipingSystem(VelmeMex.Piping.PipingSystem.Types.FlexibleAirDuct) With {
        .PipeModel = alDuctPipeModel,
        .HasXLFittings = False,
        .Name = "Αεραγωγός από Σπιράλ αλουμινίου"
        }
      PipeSettings.PipingSystems.Add(pipingSystem)
      ' The new system also becomes the default, and on the next Initialize the lookup above finds
      ' it, so no second one is added.
      PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem = pipingSystem
    End If
    Me.EnsureAtLeastOneSchedule()
    Me.EnsureAtLeastOneLocalShading()
    Me.EnsureWeatherFileExists()
    Me.SetDefaultUserElevations()
    Me.ValidateProject()
    Me.MigrateOpeningTypes()
    Me.MigrateSurfaces()
    Me._HydronicTree = New HydronicTree(Me)
    Dim xt As New HeatingExtraTools(Me)
    ' Geometry is initialized in the priority order supplied by HeatingExtraTools, after every
    ' other step.
    Building.InitializeGeometry(xt.ElementsWithUpdateGeometryPriority())
  End Sub


  ''' <summary>
  ''' Each wall with no construction type gets the first wall-type construction type. First throws
  ''' if the building has none.
  ''' </summary>
  Private Sub FixWallsWithoutConstructionType()
    ' The result is materialized with ToList before the loop assigns construction types.
    Dim weirdWalls = Building.Elements.OfType(Of Wall).ToList().Where(Function(w) w.ConstructionType Is Nothing).ToList()
    weirdWalls.ForEach(
      Sub(w)
        w.ConstructionType = Building.ConstructionTypes.First(Function(ct) ct.ElementType = ConstructionType.ElementTypes.Walls)
      End Sub)
  End Sub

  ''' <summary>
  ''' Runs only on an empty list, so existing schedules are never replaced or duplicated.
  ''' </summary>
  Private Sub EnsureAtLeastOneSchedule()
    If Me.Schedules.Count = 0 Then  ' Δημιουργώ τα βασικά χρονοπρογράμματα
      Dim basicSchedule = New Schedule With {.Name = SimpleLocalization.L("Miscellaneous Schedule", "Χρονοπρόγραμμα συσκευών"), .Project = Me}
      ' Hours are keyed 1 to 24. The miscellaneous schedule gets 1 for every hour, and the lights
      ' and people schedules below get 0 for every hour.
      Enumerable.Range(1, 24).ToList().ForEach(Sub(h) basicSchedule.HourPercents.Add(h, 1))
      Me.Schedules.Add(basicSchedule)
      Dim lightsSchedule = New Schedule With {.Name = SimpleLocalization.L("Lights Schedule", "Χρονοπρόγραμμα φωτισμού"), .Project = Me}
      Enumerable.Range(1, 24).ToList().ForEach(Sub(h) lightsSchedule.HourPercents.Add(h, 0))
      Me.Schedules.Add(lightsSchedule)
      Dim peopleSchedule = New Schedule With {.Name = SimpleLocalization.L("People Schedule", "Χρονοπρόγραμμα ανθρώπων"), .Project = Me}
      Enumerable.Range(1, 24).ToList().ForEach(Sub(h) peopleSchedule.HourPercents.Add(h, 0))
      Me.Schedules.Add(peopleSchedule)
    End If
  End Sub

  ''' <summary>
  ''' Seeds a single shading only when none exist.
  ''' </summary>
  Private Sub EnsureAtLeastOneLocalShading()
    If LocalShadings.Count = 0 Then
      LocalShadings.Add(
        New LocalShading With {.Name = SimpleLocalization.L("Local Shading 1", "Τοπικό σκίαστρο 1"), .Project = Me})
    End If
  End Sub

  Private Sub EnsureWeatherFileExists()
    ' The unit-test check comes first, so tests never reach the location check or create a weather
    ' file.
    If TSystem.UnitTestsUtil.InUnitTests Then Exit Sub
    ' With an incorrect location no weather file is created.
    If Not IsCorrectLocation() Then Exit Sub
    CreateWeatherFileIfNeccessary()
  End Sub

End Class
