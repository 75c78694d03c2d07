Option Strict On
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Products.Pricing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Serialize
Imports VelmeMex.Units
Imports System.Xml.Serialization

''' <summary>
''' Specifies to which domain(s) of engineering a category or a product
''' belongs.
''' </summary>
Public Enum Domain
    ''' <summary>
    ''' Common is the first member, so it has the value 0 and is what an unset Domain holds.
    ''' </summary>
    Common

    ''' <summary>
    ''' Specifies that the component belongs to heating/mechanical domain.
    ''' </summary>
    Heating
    ''' <summary>
    ''' Specifies that the component belongs to electrical engineering domain.
    ''' </summary>
    Electrical
    ''' <summary>
    ''' Specifies that the component belongs to elevators domain.
    ''' </summary>
    Elevator
    ''' <summary>
    ''' FireFighthing
    ''' </summary>
    FireFighthing
    ''' <summary>
    ''' Fire Alarm
    ''' </summary>
    FireProtection
    ''' <summary>
    ''' AirConditioning
    ''' </summary>
    AirConditioning

    Lift

    Plumbing

    ''' <summary>
    ''' Specifies that the component belongs to piping domain.
    ''' </summary>
    Piping
    ''' <summary>Other domains the piping tools name: hydraulics is the hot-water heating the heating program's pipe tools draw, cooling is air conditioning; drainage has its own.</summary>
    Hydraulics = Heating
    Cooling = AirConditioning
    Drainage = 10
End Enum

''' <summary>
''' No member has the value 0, so a Categories field that was never assigned matches no named
''' category.
''' </summary>
Public Enum Categories
    ''' <summary>Radiators.</summary>
    <Attributes.Domain(Domain.Heating)> Radiators = 1

    ''' <summary>Heating boilers.</summary>
    <Attributes.Domain(Domain.Heating)> HeatingBoilers
    ''' <summary>Burners.</summary>

    <Attributes.Domain(Domain.Heating)> Burners
    ''' <summary>Expansion Tanks.</summary>
    <Attributes.Domain(Domain.Heating)> ExpansionTanks

    ''' <summary>
    ''' Values 5 and 6 are skipped. The run then ends at ApartmentManifolds = 15, just below
    ''' RigidPipes = 16. A member appended to this run would take 16 and silently share its value,
    ''' because Visual Basic allows duplicate enum values.
    ''' </summary>
    <Attributes.Domain(Domain.Heating)> HeatPumps = 7
    <Attributes.Domain(Domain.Heating)> AHUs
    <Attributes.Domain(Domain.Heating)> FCUs
    <Attributes.Domain(Domain.Heating)> Chillers
    <Attributes.Domain(Domain.Heating)> DHWBoilers
    ''' <summary>
    ''' The domain of a category comes from its attribute, not from the numeric block it sits in.
    ''' </summary>
    <Attributes.Domain(Domain.Heating)> FireFightingSystems
    <Attributes.Domain(Domain.Heating)> DrainTubes
    <Attributes.Domain(Domain.Heating)> TubesInsulation
    <Attributes.Domain(Domain.Heating)> ApartmentManifolds

    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> RigidPipes = 16
    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> FlexiblePipes

    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> DrainagePipes

    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> FlexibleDucts = 31

    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> RoundDucts

    ''' <summary>
    ''' Specifies that the component category belongs to piping domain.
    ''' </summary>
    <Attributes.Domain(Domain.Piping)> RectangularDucts

    ''' <summary>
    ''' GasBoilers = 19 and BoilerRoomManifolds = 20 continue on from DrainagePipes = 18. They are
    ''' written after the ducts (31 to 33), but only the explicit values count, not the order in the
    ''' source.
    ''' </summary>
    <Attributes.Domain(Domain.Common)> GasBoilers = 19
    <Attributes.Domain(Domain.Common)> BoilerRoomManifolds

    ''' <summary>
    ''' CirculatorPumps to PressureRisePumps take 21 to 23. BufferTanks = 24 restates the value it
    ''' would get anyway.
    ''' </summary>
    <Attributes.Domain(Domain.Heating)> CirculatorPumps = 21
    <Attributes.Domain(Domain.Heating)> SewageLiftPumps
    <Attributes.Domain(Domain.Heating)> PressureRisePumps

    <Attributes.Domain(Domain.Heating)> BufferTanks = 24

    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerSplitSystems = 91

    ''' <summary>
    ''' Indoors is written before Outdoors, yet Outdoors has the lower value, 92. Comparisons or
    ''' sorts by value follow the numbers, not the source order.
    ''' </summary>
    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerIndoors = 93
    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerOutdoors = 92

    ''' <summary>
    ''' Fans = 103, AirDiffusers = 104 and HeatRecoveryVentilators = 105.
    ''' </summary>
    <Attributes.Domain(Domain.AirConditioning)> Fans = 103
    <Attributes.Domain(Domain.AirConditioning)> AirDiffusers
    <Attributes.Domain(Domain.AirConditioning)> HeatRecoveryVentilators

    ''' <summary>
    ''' Sprinklers = 201 through FireDetectionPanels = 207.
    ''' </summary>
    <Attributes.Domain(Domain.FireFighthing)> Sprinklers = 201
    <Attributes.Domain(Domain.FireFighthing)> FireHoseReelCabinets
    <Attributes.Domain(Domain.FireFighthing)> FireExtinguishers
    <Attributes.Domain(Domain.FireFighthing)> EmergencyLights
    <Attributes.Domain(Domain.FireFighthing)> FireDetectors
    <Attributes.Domain(Domain.FireFighthing)> CallPoints
    <Attributes.Domain(Domain.FireFighthing)> FireDetectionPanels

    ''' <summary>
    ''' Luminaires = 302 through Batteries = 309. Value 301 is unused.
    ''' </summary>
    <Attributes.Domain(Domain.Electrical)> Luminaires = 302
    <Attributes.Domain(Domain.Electrical)> PVModules
    <Attributes.Domain(Domain.Electrical)> PVInverters
    <Attributes.Domain(Domain.Electrical)> Transformers
    <Attributes.Domain(Domain.Electrical)> DieselGeneratorSets
    <Attributes.Domain(Domain.Electrical)> UninteruptedPowerSupplies
    <Attributes.Domain(Domain.Electrical)> ElectricMotors
    <Attributes.Domain(Domain.Electrical)> Batteries

    <Attributes.Domain(Domain.Heating)> UFHPlates = 401

    ''' <summary>
    ''' WashBasins = 501 through WaterSupplyWaiting = 514. The next block starts at 521.
    ''' </summary>
    <Attributes.Domain(Domain.Plumbing)> WashBasins = 501
    <Attributes.Domain(Domain.Plumbing)> Toilets
    <Attributes.Domain(Domain.Plumbing)> BathTubs
    <Attributes.Domain(Domain.Plumbing)> Showers
    <Attributes.Domain(Domain.Plumbing)> Bidets
    <Attributes.Domain(Domain.Plumbing)> Sinks
    <Attributes.Domain(Domain.Plumbing)> GardenTaps
    <Attributes.Domain(Domain.Plumbing)> Washers
    <Attributes.Domain(Domain.Plumbing)> DishWashers
    <Attributes.Domain(Domain.Plumbing)> BedpanWashers
    <Attributes.Domain(Domain.Plumbing)> Urinals
    <Attributes.Domain(Domain.Plumbing)> WaterCoolers
    <Attributes.Domain(Domain.Plumbing)> WaterMeters
    <Attributes.Domain(Domain.Plumbing)> WaterSupplyWaiting

    <Attributes.Domain(Domain.Plumbing)> ElectricWaterHeaters = 521


    <Attributes.Domain(Domain.Plumbing)> SolarWaterHeaters
    <Attributes.Domain(Domain.Plumbing)> SolarCollectors
    <Attributes.Domain(Domain.Plumbing)> SolarKits

    ''' <summary>
    ''' GullyTraps = 531 through FireHoseReelCabinetsPlumbing = 536. That last member sits in this
    ''' numeric block but is tagged FireFighthing.
    ''' </summary>
    <Attributes.Domain(Domain.Plumbing)> GullyTraps = 531
    <Attributes.Domain(Domain.Plumbing)> FloorGullies
    <Attributes.Domain(Domain.Plumbing)> InterceptorTraps
    <Attributes.Domain(Domain.Plumbing)> NonReturnValves
    <Attributes.Domain(Domain.Plumbing)> RainWaterPipes
    <Attributes.Domain(Domain.FireFighthing)> FireHoseReelCabinetsPlumbing

    <Attributes.Domain(Domain.Heating)> SanitaryManifolds = 541
    <Attributes.Domain(Domain.Heating)> CustomMadeManifolds

    ''' <summary>
    ''' Pistons = 1001 through LiftMachines = 1008, all tagged Lift rather than Elevator.
    ''' </summary>
    <Attributes.Domain(Domain.Lift)> Pistons = 1001

    <Attributes.Domain(Domain.Lift)> Rails
    <Attributes.Domain(Domain.Lift)> WireRopes
    <Attributes.Domain(Domain.Lift)> OilPumpMotors
    <Attributes.Domain(Domain.Lift)> OilPumps
    <Attributes.Domain(Domain.Lift)> PistonPulleys
    <Attributes.Domain(Domain.Lift)> ElasticTubes
    <Attributes.Domain(Domain.Lift)> LiftMachines

    ''' <summary>
    ''' PipeAccessories stands alone at 10001, well clear of every other block.
    ''' </summary>
    <Attributes.Domain(Domain.Common)> PipeAccessories = 10001

    ''' <summary>Other names the piping code uses for the categories above.</summary>
    <Attributes.Domain(Domain.Piping)> RigidPipe = RigidPipes
    <Attributes.Domain(Domain.Piping)> PipeRigid = RigidPipes
    <Attributes.Domain(Domain.Piping)> PipeTables = RigidPipes
    <Attributes.Domain(Domain.Piping)> FlexiblePipe = FlexiblePipes
    <Attributes.Domain(Domain.Piping)> PipeFlexible = FlexiblePipes
    <Attributes.Domain(Domain.Piping)> PipeFlexTables = FlexiblePipes
    <Attributes.Domain(Domain.Piping)> DrainagePipe = DrainagePipes
    <Attributes.Domain(Domain.Piping)> PipeDrainage = DrainagePipes
    <Attributes.Domain(Domain.Piping)> PipeDrainageTables = DrainagePipes
    <Attributes.Domain(Domain.Piping)> FlexibleDuct = FlexibleDucts
    <Attributes.Domain(Domain.Piping)> PipeHose = FlexibleDucts
    <Attributes.Domain(Domain.Common)> Accessories = PipeAccessories
    <Attributes.Domain(Domain.Common)> AccessoriesProductsCategory = PipeAccessories
    <Attributes.Domain(Domain.Common)> PipeAccessory = PipeAccessories
    <Attributes.Domain(Domain.Heating)> Pumps = CirculatorPumps
    <Attributes.Domain(Domain.Common)> PipeAcessories = PipeAccessories
    <Attributes.Domain(Domain.Common)> PipingSystemAccessories = PipeAccessories

    ''' <summary>
    ''' Heating categories the heating program names on their own: the manifold kinds, the pipe
    ''' kinds, the measurement tables of the air terminals and the pump and pool kinds that have no
    ''' catalogue category, each with a value of its own from 601 on, since the heating manager
    ''' keys dictionaries by them.
    ''' </summary>
    <Attributes.Domain(Domain.Heating)> Small_Diameter_Collector = 601
    <Attributes.Domain(Domain.Heating)> PP_R_Pipe = 605
    <Attributes.Domain(Domain.AirConditioning)> diffuser_model_wsp_filter = 607
    <Attributes.Domain(Domain.Heating)> pool_pump = 611
    <Attributes.Domain(Domain.AirConditioning)> Cooler
    <Attributes.Domain(Domain.Heating)> drainage_pool
    <Attributes.Domain(Domain.Heating)> exploitation_control_pool
    <Attributes.Domain(Domain.Heating)> filter_pool
    <Attributes.Domain(Domain.Heating)> water_treatment_pool
    <Attributes.Domain(Domain.Heating)> pump_pool
    <Attributes.Domain(Domain.Heating)> well_wcflow
    ''' <summary>Image names only: the drawing of a heat emitter and the renovation picture.</summary>
    <Attributes.Domain(Domain.Heating)> HeatingEmmiterDraw
    <Attributes.Domain(Domain.Heating)> Renovation

    ''' <summary>Other names the heating code uses for the categories above.</summary>
    ''' The heating manager's list of categories (ProductCategories) names the catalogue
    ''' categories whose tables the project keeps (GetProductTables) by these names.
    <Attributes.Domain(Domain.Common)> Collector = BoilerRoomManifolds
    <Attributes.Domain(Domain.Heating)> Shunt_Manifold = CustomMadeManifolds
    <Attributes.Domain(Domain.Piping)> PVC_Pipe = RigidPipes
    <Attributes.Domain(Domain.Piping)> PERT_Pipe = FlexiblePipes
    <Attributes.Domain(Domain.Piping)> measurement_grp_Polyethylene_pipe = FlexibleDucts
    <Attributes.Domain(Domain.Piping)> diffuser_model_wfp_filter = RectangularDucts
    <Attributes.Domain(Domain.Heating)> well_pump = CirculatorPumps
    <Attributes.Domain(Domain.Heating)> Radiator = Radiators
    <Attributes.Domain(Domain.Heating)> Panel = Radiators
    <Attributes.Domain(Domain.Heating)> Boiler = HeatingBoilers
    <Attributes.Domain(Domain.Heating)> HeatBoiler = HeatingBoilers
    <Attributes.Domain(Domain.Heating)> BoilerStandar = HeatingBoilers
    <Attributes.Domain(Domain.Heating)> Burner = Burners
    <Attributes.Domain(Domain.Heating)> Expansion_tank = ExpansionTanks
    <Attributes.Domain(Domain.Heating)> ExpTank = ExpansionTanks
    <Attributes.Domain(Domain.Heating)> heat_pump_pool = HeatPumps
    <Attributes.Domain(Domain.Heating)> HeatPump = HeatPumps
    <Attributes.Domain(Domain.Heating)> HeatPump_Mono = HeatPumps
    <Attributes.Domain(Domain.Heating)> FCU = FCUs
    <Attributes.Domain(Domain.Heating)> FCUnit = FCUs
    <Attributes.Domain(Domain.Heating)> DHWBoiler = DHWBoilers
    <Attributes.Domain(Domain.Heating)> DHW_Boiler = DHWBoilers
    <Attributes.Domain(Domain.Heating)> BoilerDHW = DHWBoilers
    <Attributes.Domain(Domain.Common)> Gas_Boiler = GasBoilers
    <Attributes.Domain(Domain.Common)> GasBoiler = GasBoilers
    <Attributes.Domain(Domain.Common)> BoilerCond = GasBoilers
    <Attributes.Domain(Domain.Heating)> BufferTank = BufferTanks
    <Attributes.Domain(Domain.AirConditioning)> DX_Air_Conditioner_Split_System = DXAirConditionerSplitSystems
    <Attributes.Domain(Domain.AirConditioning)> DXSplitSystem = DXAirConditionerSplitSystems
    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerSplitSystem = DXAirConditionerSplitSystems
    <Attributes.Domain(Domain.AirConditioning)> AirCond_DirectExpansion_Split = DXAirConditionerSplitSystems
    <Attributes.Domain(Domain.AirConditioning)> DX_Air_Conditioner_Out_Door_Units = DXAirConditionerOutdoors
    <Attributes.Domain(Domain.AirConditioning)> DXSplitSystemOut = DXAirConditionerOutdoors
    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerOutDoorUnit = DXAirConditionerOutdoors
    <Attributes.Domain(Domain.AirConditioning)> AirCond_DirectExpansion_OutDoorUnit = DXAirConditionerOutdoors
    <Attributes.Domain(Domain.AirConditioning)> DX_Air_Conditioner_In_Door_Units = DXAirConditionerIndoors
    <Attributes.Domain(Domain.AirConditioning)> DXSplitSystemIn = DXAirConditionerIndoors
    <Attributes.Domain(Domain.AirConditioning)> DXAirConditionerInDoorUnit = DXAirConditionerIndoors
    <Attributes.Domain(Domain.AirConditioning)> AirCond_DirectExpansion_InDoorUnit = DXAirConditionerIndoors
    <Attributes.Domain(Domain.AirConditioning)> AirDiffuser = AirDiffusers
    <Attributes.Domain(Domain.AirConditioning)> Cat_AirDiffusers = AirDiffusers
    <Attributes.Domain(Domain.AirConditioning)> HRV = HeatRecoveryVentilators
    <Attributes.Domain(Domain.AirConditioning)> HeatRecVentil = HeatRecoveryVentilators
    <Attributes.Domain(Domain.Heating)> UFHPlate = UFHPlates
    <Attributes.Domain(Domain.Heating)> UnderfloorHeatingPlate = UFHPlates
    <Attributes.Domain(Domain.Heating)> Manifold = ApartmentManifolds
    <Attributes.Domain(Domain.Heating)> Manifold_Standar = ApartmentManifolds
    <Attributes.Domain(Domain.Common)> BoilerManifold = BoilerRoomManifolds
    <Attributes.Domain(Domain.Common)> BoilerRoomManifold = BoilerRoomManifolds
    <Attributes.Domain(Domain.Heating)> CustomMadeManifold = CustomMadeManifolds
    <Attributes.Domain(Domain.Heating)> Pump = CirculatorPumps
    <Attributes.Domain(Domain.Heating)> CirculatorPump = CirculatorPumps
    <Attributes.Domain(Domain.Heating)> heating_cooling_pump = CirculatorPumps
    <Attributes.Domain(Domain.Piping)> RectDuct = RectangularDucts
    ''' <summary>The tubes of underfloor heating.</summary>
    <Attributes.Domain(Domain.Piping)> Tubes = PERT_Pipe
    <Attributes.Domain(Domain.Piping)> HeatingPipes = PERT_Pipe

    ''' <summary>
    ''' A product that belongs to no catalogue category. It has no library of its own, so no
    ''' default table is set up for it. Zero, so it is also what an unset Categories holds.
    ''' </summary>
    <Attributes.Domain(Domain.Common)> Other = 0
End Enum

Namespace Pricing
''' <summary>
''' Defines an interface for a catalogue containing pricing information about products.
''' </summary>
Public Interface IProductPricingCatalogue
    ReadOnly Property Suppliers As ExtendedList(Of Supplier)
    ReadOnly Property DefaultCategorySuppliers As ExtendedList(Of DefaultCategorySupplier)
    ReadOnly Property SupplierItems As ExtendedList(Of SupplierItem)
    ReadOnly Property Items As ExtendedList(Of Item)

    ''' <summary>
    ''' The supplier is chosen per category, unlike GetGenericSupplier, which takes no argument.
    ''' </summary>
    Function GetDefaultSupplier(ByVal category As Categories) As Supplier

    Function GetGenericSupplier() As Supplier

    Function Exists(ByVal i As Item) As Boolean

    ''' <summary>
    ''' Checks if a given model is contained in the catalogue.
    ''' </summary>
    Function Exists(ByVal Product As Model) As Boolean
    ''' <summary>
    ''' Each Exists overload is chosen at compile time from the static type of its argument.
    ''' </summary>
    Function Exists(ByVal SupplierItem As SupplierItem) As Boolean

    Function Exists(ByVal Supplier As Supplier) As Boolean

    Function GetSupplier(ByVal supplierGuid As String) As Supplier

    ''' <summary>
    ''' Returns the items of a particular model.
    ''' </summary>
    Function GetSupplierItems(modelGuid As String) As ExtendedList(Of VelmeMex.Products.Pricing.SupplierItem)

    ''' <summary>
    ''' The lookup needs both the model guid and the supplier guid, since one model can have items
    ''' from several suppliers.
    ''' </summary>
    Function GetSupplierItem(modelGuid As String, supplierGuid As String) As VelmeMex.Products.Pricing.SupplierItem
    Function GetItem(modelGuid As String) As VelmeMex.Products.Pricing.Item
End Interface

End Namespace
