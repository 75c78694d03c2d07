' Holds a project's piping settings and the logic that looks up piping systems. It covers pipe
' roughness, fluid density, water viscosity, sizing limits, 3D display choices, fluid and
' air-terminal colours, and pipe-tag options. Almost every setting lives in a ReadOnly wrapper
' field (TDoubleU, TDouble, TInteger, TBoolean, TColor), and a matching property reads and writes
' it through .Value or .SystemColor; enum settings are stored as integers and cast back on read.
' The piping-system list and the references to the default systems are kept here too. The methods
' that reach into the project (SetDefaultValuesToPipingSystem, PipingSystemUsages) dereference
' Project, so it must be assigned before they run.
Imports System.Drawing
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.Projects
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Imaging
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Documents
Imports VelmeMex.StringFunctions
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Documents.WindowsForms
Imports VelmeMex.Units.Constants
Imports VelmeMex.Libraries
Imports VelmeMex.Piping.Editors.Controls
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms.Localization
Imports VelmeMex.Piping.Imaging.Drawings
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms.Toolsets
Imports Categories = VelmeMex.Products.Categories

Public Class PipeSettings
    Implements DataTypes.ISerializable

#Region "Fields"
    ''' <summary>
    ''' Stored as an integer in _PipeRouteTagEnum; the members carry no explicit values, so they run
    ''' 0, 1, 2, and the default there is PerPipeRouteCase.
    ''' </summary>
    Public Enum ProjectShowPipeRouteTag
        NonePipeRoute
        ToAllPipeRoutes
        PerPipeRouteCase
    End Enum
    ''' <summary>
    ''' Numbered from 1, so the default of 1 in _FrictionFactorFromEquation selects Colebrook.
    ''' </summary>
    Public Enum FrictionFactorEquation
        Colebrook = 1
        Churchill = 2
    End Enum
    ''' <summary>
    ''' The default of 1 in _RigidPipe3DGeometry selects PolyfaceCylinder.
    ''' </summary>
    Public Enum GeometryOf3DRigidPipe
        PolyfaceCylinder = 1
        PolylineWithThickness = 2
    End Enum
    ''' <summary>
    ''' The default of 1 in _RigidPipe3DColor selects PipePhysicalColor.
    ''' </summary>
    Public Enum ColorOfRigid3DPipes
        PipePhysicalColor = 1
        PipeFluidColor = 2
    End Enum
    ''' <summary>
    ''' The default of 1 in _PipeFitting3DColor selects FittingPhysicalColor.
    ''' </summary>
    Public Enum ColorOf3DPipeFittings
        FittingPhysicalColor = 1
        FittingFluidColor = 2
    End Enum

    ''' <summary>
    ''' Each new instance gets a fresh Guid, and the guid property setter can overwrite it.
    ''' </summary>
    Protected _guid As System.Guid = System.Guid.NewGuid()
    ''' <summary>
    ''' Held as Object but only assignable through the Project setter, so the CType in the getter
    ''' sees either Nothing or an IProjectWithPiping.
    ''' </summary>
    Private _Project As Object

    ''' <summary>
    ''' ReadOnly fixes the list instance, not its contents; PipingSystems hands out this same
    ''' instance, and callers add to it or remove from it.
    ''' </summary>
    Private ReadOnly _PipingSystems As New TList(Of PipingSystem)
    ''' <summary>
    ''' Each default system is held in an ObjectReference, and the properties below cast its Obj
    ''' back to PipingSystem.
    ''' </summary>
    Private ReadOnly _DefaultRigidPipingSystem As New ObjectReference
    Private ReadOnly _DefaultFlexiblePipingSystem As New ObjectReference
    Private ReadOnly _DefaultDrainagePipingSystem As New ObjectReference
    Private ReadOnly _DefaultFlexibleAluminiumDuctPipingSystem As New ObjectReference

    ''' <summary>
    ''' The VPE and copper roughness fields take identical constructor arguments; the steel field
    ''' differs only in its first value, 0.045 instead of 0.0015.
    ''' </summary>
    Private ReadOnly _PIPE_VPE_e As New TDoubleU(0.0015, 2001, , "N4", 0, 1000000, 0.001)
    Private ReadOnly _PIPE_COPPER_e As New TDoubleU(0.0015, 2001, , "N4", 0, 1000000, 0.001)
    Private ReadOnly _PIPE_STEEL_e As New TDoubleU(0.045, 2001, , "N4", 0, 1000000, 0.001)

    Private ReadOnly _DENSITY As New TDoubleU(1000.0#, 1601, , "N1", 0, 1000000, 1)

    ''' <summary>
    ''' Read by Water_v only when Water_v_sizing is ByUser; its "N2" display format matches the
    ''' calculated value's schema.
    ''' </summary>
    Private ReadOnly _Water_v_ByUser As New TDouble(0.37, , "N2", 0.01, Decimal.MaxValue, 0.01)
    ''' <summary>
    ''' Input to Water_v_calculated, which adds 273.15 to it, so it is a Celsius temperature.
    ''' </summary>
    Private ReadOnly _Water_mean_T As New TDouble(80.0, , "N1", 0, 100, 5)
    ''' <summary>
    ''' Holds an Elements.Sizing value as an integer; Water_v_sizing casts it in both directions.
    ''' </summary>
    Private ReadOnly _Water_v_sizing As New TInteger(1)
    Private ReadOnly _FrictionFactorFromEquation As New TInteger(1)

    ''' <summary>
    ''' Unlike the other numeric settings, the sizing limits pass a symbol label such as "rmax" or
    ''' "d2,min,c" and the "Cat_General" category to their wrappers.
    ''' </summary>
    Private ReadOnly _Rmax As New TDoubleU(60.0#, 601, "rmax", "N2", 0, Decimal.MaxValue, 5, , , , "Cat_General")
    Private ReadOnly _Vmax As New TDoubleU(1.0#, 501, "Vmax", "N2", 0, Decimal.MaxValue, 0.1, , , , "Cat_General")
    Private ReadOnly _Dmin As New TDoubleU(15.0#, 2001, "d2,min", "N1", 0, Decimal.MaxValue, 0.5, , , , "Cat_General")
    Private ReadOnly _DminCol As New TDoubleU(22.0#, 2001, "d2,min,c", "N1", 0, Decimal.MaxValue, 0.5, , , , "Cat_General")
    Private ReadOnly _DminGen As New TDoubleU(22.0#, 2001, "d2,min,g", "N1", 0, Decimal.MaxValue, 0.5, , , , "Cat_General")
    Private ReadOnly _DminMan As New TDoubleU(20.0#, 2001, "d2,min,m", "N1", 0, Decimal.MaxValue, 0.5, , , , "Cat_General")
    Private ReadOnly _DminFlex As New TDoubleU(10.0#, 2001, "d2,min,f", "N1", 0, Decimal.MaxValue, 0.5, , , , "Cat_General")

    Private ReadOnly _RigidPipe3DColor As New TInteger(1)
    Private ReadOnly _RigidPipe3DGeometry As New TInteger(1)
    Private ReadOnly _PipeFitting3DColor As New TInteger(1)
    ''' <summary>
    ''' These fluid colours feed GetFluidColor; for example, heating supply and domestic hot water
    ''' both start red.
    ''' </summary>
    Private ReadOnly _DomesticHotWaterFluidColor As New TColor(Color.Red)
    Private ReadOnly _DomesticColdWaterFluidColor As New TColor(Color.Blue)
    Private ReadOnly _HeatingWaterReturnFluidColor As New TColor(Color.Blue)
    Private ReadOnly _HeatingWaterSupplyFluidColor As New TColor(Color.Red)
    Private ReadOnly _RainWaterFluidColor As New TColor(Color.AliceBlue)
    Private ReadOnly _SolarSystemFluidColor As New TColor(Color.Magenta)
    Private ReadOnly _WasteWaterFluidColor As New TColor(Color.Cyan)
    ''' <summary>
    ''' The enum value is passed straight into TInteger; the property casts it back to
    ''' ProjectShowPipeRouteTag on read.
    ''' </summary>
    Private ReadOnly _PipeRouteTagEnum As New TInteger(ProjectShowPipeRouteTag.PerPipeRouteCase)
    Private ReadOnly _AddPipeRouteNameToPipeTag As New TBoolean(True, , , , , , "YesNo")
    Private ReadOnly _AddMaterialAndDiameterToPipeTag As New TBoolean(True, , , , , , "YesNo")
    Private ReadOnly _AddLengthToPipeTag As New TBoolean(True, , , , , , "YesNo")
    ''' <summary>
    ''' Kept as a double here, but TagTextHeight exposes it as Decimal.
    ''' </summary>
    Private ReadOnly _TagTextHeight As New TDouble(0.04, , "N3", 0.01, 100000, 0.005)
    Private ReadOnly _TagTextColor As New TColor(Color.Magenta)
    Private ReadOnly _TagPipeMinLength As New TDouble(0.5, , "N2", 0.1, 100000, 0.1)
    ''' <summary>
    ''' Starts at 0 and is cast to PipeSketchType by the property of the same name.
    ''' </summary>
    Private ReadOnly _PipeSketchType As New TInteger(0)
    ''' <summary>
    ''' Besides display, SpigotInletColor and SpigotOutletColor supply the ReturnAir and SupplyAir
    ''' colours in GetFluidColor.
    ''' </summary>
    Private ReadOnly _PlenumBoxInletColor As New TColor(Color.Blue)
    Private ReadOnly _SpigotInletColor As New TColor(Color.Red)
    Private ReadOnly _PlenumBoxOutletColor As New TColor(Color.AliceBlue)
    Private ReadOnly _SpigotOutletColor As New TColor(Color.AliceBlue)
    Private ReadOnly _DiffuserBladeColor As New TColor(Color.Red)
    Private ReadOnly _DiffuserFrameColor As New TColor(Color.Blue)
    Private ReadOnly _DiffuserDumperBoxColor As New TColor(Color.Yellow)
    Private ReadOnly _FlexibleDuctAirFrictionLoss As New TDoubleU(1.0#, 2701, , "N1", 0.1, 100000, 0.1)

#End Region

#Region "ISerializable"

    Public Property guid() As System.Guid Implements DataTypes.ISerializable.guid
        Get
            Return Me._guid
        End Get
        Set(ByVal Value As System.Guid)
            Me._guid = Value
        End Set
    End Property
#End Region

#Region "Properties"
    ''' <summary>
    ''' The getter casts back to IProjectWithPiping, and most lookups below go through this
    ''' property.
    ''' </summary>
    Public Property Project() As Piping.IProjectWithPiping
        Get
            Return CType(Me._Project, Piping.IProjectWithPiping)
        End Get
        Set(ByVal Value As Piping.IProjectWithPiping)
            Me._Project = Value
        End Set
    End Property

    ''' <summary>
    ''' The stored integer is cast to the enum without a range check, so a stored value other than 1
    ''' or 2 comes back as an unnamed enum value.
    ''' </summary>
    Public Property FrictionFactorFromEquation() As FrictionFactorEquation
        Get
            FrictionFactorFromEquation = CType(_FrictionFactorFromEquation.Value, FrictionFactorEquation)
        End Get
        Set(ByVal Value As FrictionFactorEquation)
            _FrictionFactorFromEquation.Value = Value
        End Set
    End Property

    Public ReadOnly Property PipingSystems As ExtendedList(Of PipingSystem)
        Get
            Return _PipingSystems
        End Get
    End Property

    Public Property DefaultRigidPipingSystem() As PipingSystem
        Get
            Return CType(_DefaultRigidPipingSystem.Obj, PipingSystem)
        End Get
        Set(ByVal Value As PipingSystem)
            _DefaultRigidPipingSystem.Obj = Value
        End Set
    End Property

    Public Property DefaultFlexiblePipingSystem() As PipingSystem
        Get
            Return CType(_DefaultFlexiblePipingSystem.Obj, PipingSystem)
        End Get
        Set(ByVal Value As PipingSystem)
            _DefaultFlexiblePipingSystem.Obj = Value
        End Set
    End Property

    Public Property DefaultFlexibleAluminiumDuctPipingSystem() As PipingSystem
        Get
            Return CType(_DefaultFlexibleAluminiumDuctPipingSystem.Obj, PipingSystem)
        End Get
        Set(ByVal Value As PipingSystem)
            _DefaultFlexibleAluminiumDuctPipingSystem.Obj = Value
        End Set
    End Property

    Public Property DefaultDrainagePipingSystem() As PipingSystem
        Get
            Return CType(_DefaultDrainagePipingSystem.Obj, PipingSystem)
        End Get
        Set(ByVal Value As PipingSystem)
            _DefaultDrainagePipingSystem.Obj = Value
        End Set
    End Property

    ''' <summary>
    ''' Falls back through GetFirstCompatiblePipeTable. When a table is found, its first model
    ''' becomes the system's pipe model and the table is registered with the project via
    ''' AddOrResetPipeTable. Fittings are filled in even when no table is found, in which case the
    ''' pipe model is left as it was.
    ''' </summary>
    Public Sub SetDefaultValuesToPipingSystem(pSystem As PipingSystem)
        Dim pTable As PipeTable = GetFirstCompatiblePipeTable(pSystem)
        If pTable IsNot Nothing Then
            If pTable.Models.Count > 0 Then
                pSystem.PipeModel = pTable.Models(0)
                Project.AddOrResetPipeTable(pTable)
            End If
        End If
        SetDefaultPipeFittings(pSystem)
    End Sub

    ''' <summary>
    ''' Searches the project's own tables of the system's pipe type first. Only when none has a
    ''' compatible material and at least one model does it fall back to the cached library for the
    ''' system's pipe category. Returns Nothing if neither source has a match.
    ''' </summary>
    Private Function GetFirstCompatiblePipeTable(pSystem As PipingSystem) As PipeTable
        Dim pTables = Project.GetPipeTables(pSystem.PipeType)
        Dim pTable = pTables.FirstOrDefault(Function(item) pSystem.IsPipeMaterialCompatible(item.Material) AndAlso item.Models.Count > 0)
        If pTable IsNot Nothing Then
            Return pTable
        Else
            ' Passes Nothing as the library type, whereas SetDefaultPipeFittings asks explicitly
            ' for the global library.
            Dim pLib = Manager.Instance.GetCachedLibrary(pSystem.PipeCategory, Nothing, Project.Units)
            Return pLib.Tables.Cast(Of PipeTable).FirstOrDefault(Function(pt) pSystem.IsPipeMaterialCompatible(pt.Material) AndAlso pt.Models.Count > 0)
        End If
    End Function

    ''' <summary>
    ''' For each fitting type the system accepts, takes the first accessory in the global
    ''' accessories library that passes the system's filter.
    ''' </summary>
    Private Sub SetDefaultPipeFittings(pSystem As PipingSystem)
        Dim [lib] = CType(Manager.Instance.GetCachedLibrary(Categories.PipingSystemAccessories, LibraryType.Global, Project.Units), PipeAccessoriesLibrary)
        For Each fType As PipingSystem.FittingTypes In pSystem.CompatibleFittingTypes
            Dim filter = pSystem.GetPipeFittingsFilter(fType)
            Dim palist = [lib].FindAccessories(filter)
            Dim pa = palist.FirstOrDefault
            ' A fitting type with no matching accessory is skipped, so its current family is left
            ' unchanged.
            If pa Is Nothing Then Continue For
            ' Swaps the library accessory for the project's matching accessory table before
            ' assigning it, so the system refers to the project's copy.
            pa = Project.GetSameAccessoryTable(pa)
            pSystem.FittingFamily(fType) = pa
        Next
    End Sub

    ''' <summary>
    ''' Counts pipe routes whose PipingSystem is this exact instance (reference comparison with Is),
    ''' not merely an equal one.
    ''' </summary>
    Public Function PipingSystemUsages(ByVal pSystem As PipingSystem) As Integer
        Return (From pr As PipeRoute In Project.PipeRoutes Where pr.PipingSystem Is pSystem).Count
    End Function

    ''' <summary>
    ''' Default indexer keyed by system type; returns the first system in list order with that type,
    ''' or Nothing.
    ''' </summary>
    Default Public ReadOnly Property GetPipeSystem(systemType As PipingSystem.Types) As PipingSystem
        Get
            Return PipingSystems.FirstOrDefault(Function(ps) ps.SystemType = systemType)
        End Get
    End Property

    ''' <summary>
    ''' Same first-match rule as the indexer, keyed on tube type only, with no material check.
    ''' </summary>
    Public ReadOnly Property GetPipeSystemByTubeType(tubetype As Products.PipeTable.TubeType) As PipingSystem
        Get
            Return PipingSystems.FirstOrDefault(Function(ps) ps.PipeType = tubetype)
        End Get
    End Property

    ''' <summary>
    ''' Default overload keyed by pipe model. A system matches when its pipe type equals the model's
    ''' table type and it accepts the table's material; returns the first match, which is also the
    ''' first entry CompatiblePipingSystems would return.
    ''' </summary>
    Default Public ReadOnly Property GetPipeSystem(pipeModel As PipeModel) As PipingSystem
        Get
            Return PipingSystems.FirstOrDefault(Function(ps) ps.PipeType = pipeModel.PipeTable.Type AndAlso ps.IsPipeMaterialCompatible(pipeModel.PipeTable.Material))
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every read, holding every system that passes the same type and material
    ''' test as the pipe-model indexer, in list order; it is empty, not Nothing, when none match.
    ''' </summary>
    Public ReadOnly Property CompatiblePipingSystems(pipeModel As PipeModel) As List(Of PipingSystem)
        Get
            Dim lst As New List(Of PipingSystem)
            For Each ps As PipingSystem In PipingSystems
                If ps.PipeType = pipeModel.PipeTable.Type AndAlso ps.IsPipeMaterialCompatible(pipeModel.PipeTable.Material) Then
                    lst.Add(ps)
                End If
            Next
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Like most properties here, the getter returns by assigning to the property name.
    ''' </summary>
    Public Property Vmax() As Double
        Get
            Vmax = _Vmax.Value
        End Get
        Set(ByVal Value As Double)
            _Vmax.Value = Value
        End Set
    End Property

    Public Property Rmax() As Double
        Get
            Rmax = _Rmax.Value
        End Get
        Set(ByVal Value As Double)
            _Rmax.Value = Value
        End Set
    End Property

    Public Property PIPE_VPE_e() As Double
        Get
            PIPE_VPE_e = _PIPE_VPE_e.Value
        End Get
        Set(ByVal Value As Double)
            _PIPE_VPE_e.Value = Value
        End Set
    End Property

    Public Property PIPE_COPPER_e() As Double
        Get
            PIPE_COPPER_e = _PIPE_COPPER_e.Value
        End Get
        Set(ByVal Value As Double)
            _PIPE_COPPER_e.Value = Value
        End Set
    End Property

    Public Property PIPE_STEEL_e() As Double
        Get
            PIPE_STEEL_e = _PIPE_STEEL_e.Value
        End Get
        Set(ByVal Value As Double)
            _PIPE_STEEL_e.Value = Value
        End Set
    End Property

    Public Property DENSITY() As Double
        Get
            DENSITY = _DENSITY.Value
        End Get
        Set(ByVal Value As Double)
            _DENSITY.Value = Value
        End Set
    End Property

    Public Property Water_v_sizing() As Elements.Sizing
        Get
            Water_v_sizing = CType(_Water_v_sizing.Value, Elements.Sizing)
        End Get
        Set(ByVal Value As Elements.Sizing)
            _Water_v_sizing.Value = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' Water kinomatic viscosity in milimeters*milimeters per second
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Water_v As Double
        Get
            ' Any sizing value other than ByUser, including unexpected integers, falls through to
            ' the calculated viscosity.
            If Water_v_sizing = Elements.Sizing.ByUser Then
                Return Water_v_ByUser
            Else
                Return Water_v_calculated
            End If
        End Get
    End Property

    Public Property Water_v_ByUser() As Double
        Get
            Water_v_ByUser = _Water_v_ByUser.Value
        End Get
        Set(ByVal Value As Double)
            _Water_v_ByUser.Value = Value
        End Set
    End Property

    Public Property Water_mean_T() As Double
        Get
            Water_mean_T = _Water_mean_T.Value
        End Get
        Set(ByVal Value As Double)
            _Water_mean_T.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Water kinomatic viscosity in milimeters*milimeters per second
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Water_v_calculated As Double
        Get
            ' T is taken in Celsius and converted to Kelvin inside each term.
            Dim T As Double = Water_mean_T
            Dim v_laplace, v As Double
            ' A cubic in absolute temperature, divided by a quadratic on the next line, yields
            ' viscosity in m²/s. For T = 80 (Tk = 353.15), the numerator is about 0.000366 and the
            ' denominator about 972, giving about 3.77e-7.
            v_laplace = 0.1016859 - 0.00086224 * (T + 273.15) + 0.0000024574 * (T + 273.15) ^ 2 - 0.0000000023453 * (T + 273.15) ^ 3
            v_laplace /= 758.1536 + 1.855018 * (T + 273.15) - 0.0035391 * (T + 273.15) ^ 2
            ' Scaling by 1e6 turns m²/s into mm²/s; the 80 °C example becomes about 0.377, close
            ' to the 0.37 default of _Water_v_ByUser.
            v = (v_laplace * 1000000.0)
            Return v
        End Get
    End Property

    Public Property Dmin() As Double
        Get
            Return _Dmin.Value
        End Get
        Set(ByVal Value As Double)
            _Dmin.Value = Value
        End Set
    End Property

    Public Property DminFlex() As Double
        Get
            Return _DminFlex.Value
        End Get
        Set(ByVal Value As Double)
            _DminFlex.Value = Value
        End Set
    End Property

    Public Property DminCol() As Double
        Get
            Return _DminCol.Value
        End Get
        Set(ByVal Value As Double)
            _DminCol.Value = Value
        End Set
    End Property

    Public Property DminGen() As Double
        Get
            Return _DminGen.Value
        End Get
        Set(ByVal Value As Double)
            _DminGen.Value = Value
        End Set
    End Property

    Public Property DminMan() As Double
        Get
            Return _DminMan.Value
        End Get
        Set(ByVal Value As Double)
            _DminMan.Value = Value
        End Set
    End Property

    Public Function GetFluidColor(ByVal nFluid As PipeRunningFluid) As Color
        ' The dictionary is rebuilt on every call, so it always reflects the current colour
        ' properties. Undefined and HeatingWaterMix share the heating supply colour, and the two
        ' air fluids reuse the spigot colours.
        Dim rtn As New Dictionary(Of PipeRunningFluid, Color) From {{PipeRunningFluid.Undefined, HeatingWaterSupplyFluidColor},
    {PipeRunningFluid.HeatingWaterMix, HeatingWaterSupplyFluidColor},
    {PipeRunningFluid.HeatingWaterSupply, HeatingWaterSupplyFluidColor},
    {PipeRunningFluid.HeatingWaterReturn, HeatingWaterReturnFluidColor},
    {PipeRunningFluid.DomesticHotWater, DomesticHotWaterFluidColor},
    {PipeRunningFluid.DomesticColdWater, DomesticColdWaterFluidColor},
    {PipeRunningFluid.SolarSystemMedium, SolarSystemFluidColor},
    {PipeRunningFluid.WasteWater, WasteWaterFluidColor},
    {PipeRunningFluid.RainWater, RainWaterFluidColor},
    {PipeRunningFluid.SupplyAir, SpigotOutletColor},
    {PipeRunningFluid.ReturnAir, SpigotInletColor}}
        ' A fluid value that is not one of the keys above makes the dictionary indexer throw
        ' KeyNotFoundException.
        Return rtn(nFluid)
    End Function

    Public Property RigidPipe3DColor() As ColorOfRigid3DPipes
        Get
            Return CType(_RigidPipe3DColor.Value, ColorOfRigid3DPipes)
        End Get
        Set(ByVal Value As ColorOfRigid3DPipes)
            _RigidPipe3DColor.Value = CInt(Value)
        End Set
    End Property

    Public Property RigidPipe3DGeometry() As GeometryOf3DRigidPipe
        Get
            Return CType(_RigidPipe3DGeometry.Value, GeometryOf3DRigidPipe)
        End Get
        Set(ByVal Value As GeometryOf3DRigidPipe)
            _RigidPipe3DGeometry.Value = CInt(Value)
        End Set
    End Property

    Public Property PipeFitting3DColor() As ColorOf3DPipeFittings
        Get
            Return CType(_PipeFitting3DColor.Value, ColorOf3DPipeFittings)
        End Get
        Set(ByVal Value As ColorOf3DPipeFittings)
            _PipeFitting3DColor.Value = CInt(Value)
        End Set
    End Property

    Public Property HeatingWaterSupplyFluidColor() As Color
        Get
            Return _HeatingWaterSupplyFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _HeatingWaterSupplyFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property HeatingWaterReturnFluidColor() As Color
        Get
            Return _HeatingWaterReturnFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _HeatingWaterReturnFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property DomesticColdWaterFluidColor() As Color
        Get
            Return _DomesticColdWaterFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _DomesticColdWaterFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property DomesticHotWaterFluidColor() As Color
        Get
            Return _DomesticHotWaterFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _DomesticHotWaterFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property WasteWaterFluidColor() As Color
        Get
            Return _WasteWaterFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _WasteWaterFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property RainWaterFluidColor() As Color
        Get
            Return _RainWaterFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _RainWaterFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property SolarSystemFluidColor() As Color
        Get
            Return _SolarSystemFluidColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _SolarSystemFluidColor.SystemColor = Value
        End Set
    End Property

    Public Property PipeRouteTagEnum() As ProjectShowPipeRouteTag
        Get
            Return CType(_PipeRouteTagEnum.Value, ProjectShowPipeRouteTag)
        End Get
        Set(ByVal Value As ProjectShowPipeRouteTag)
            _PipeRouteTagEnum.Value = CInt(Value)
        End Set
    End Property

    Public Property AddPipeRouteNameToPipeTag() As Boolean
        Get
            Return _AddPipeRouteNameToPipeTag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddPipeRouteNameToPipeTag.Value = Value
        End Set
    End Property

    Public Property AddMaterialAndDiameterToPipeTag() As Boolean
        Get
            Return _AddMaterialAndDiameterToPipeTag.Value
        End Get
        Set(ByVal Value As Boolean)
            _AddMaterialAndDiameterToPipeTag.Value = Value
        End Set
    End Property

    Public Property AddLengthToPipeTag() As Boolean
        Get
            Return Me._AddLengthToPipeTag.Value
        End Get
        Set(ByVal Value As Boolean)
            Me._AddLengthToPipeTag.Value = Value
        End Set
    End Property

    Public Property TagTextHeight() As Decimal
        Get
            ' Converts the stored double to Decimal on each read; the setter passes the Decimal
            ' back to the double-based wrapper.
            Dim tmp = New Decimal(_TagTextHeight.Value)
            Return tmp
        End Get
        Set(ByVal Value As Decimal)
            _TagTextHeight.Value = Value
        End Set
    End Property

    Public Property TagTextColor() As Color
        Get
            Return _TagTextColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _TagTextColor.SystemColor = Value
        End Set
    End Property

    Public Property TagPipeMinLength() As Decimal
        Get
            ' Same double-to-Decimal conversion as TagTextHeight.
            Dim tmp = New Decimal(_TagPipeMinLength.Value)
            Return tmp
        End Get
        Set(ByVal Value As Decimal)
            _TagPipeMinLength.Value = Value
        End Set
    End Property
    Public Property PipeSketchType() As Global.VelmeMex.Piping.PipeSketchType
        Get
            Return CType(_PipeSketchType.Value, Global.VelmeMex.Piping.PipeSketchType)
        End Get
        Set(ByVal Value As Global.VelmeMex.Piping.PipeSketchType)
            ' The enum is assigned directly to the integer wrapper, relying on implicit
            ' conversion.
            _PipeSketchType.Value = Value
        End Set
    End Property

    Public Property FlexibleDuctAirFrictionLoss() As Double
        Get
            Return _FlexibleDuctAirFrictionLoss.Value
        End Get
        Set(ByVal Value As Double)
            _FlexibleDuctAirFrictionLoss.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Water_v_calculated has no wrapper field of its own; this public SchemaInfo, named after it,
    ''' carries its "v" label and "N2" format.
    ''' </summary>
    Public _Water_v_calculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "v", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Project, False, "")

    Public Property PlenumBoxInletColor() As Color
        Get
            Return _PlenumBoxInletColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _PlenumBoxInletColor.SystemColor = Value
        End Set
    End Property

    Public Property SpigotInletColor() As Color
        Get
            Return _SpigotInletColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _SpigotInletColor.SystemColor = Value
        End Set
    End Property

    Public Property PlenumBoxOutletColor() As Color
        Get
            Return _PlenumBoxOutletColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _PlenumBoxOutletColor.SystemColor = Value
        End Set
    End Property

    Public Property SpigotOutletColor() As Color
        Get
            Return _SpigotOutletColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _SpigotOutletColor.SystemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The diffuser colours are only read and written through these properties; GetFluidColor does
    ''' not use them.
    ''' </summary>
    Public Property DiffuserBladeColor() As Color
        Get
            Return _DiffuserBladeColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _DiffuserBladeColor.SystemColor = Value
        End Set
    End Property

    Public Property DiffuserFrameColor() As Color
        Get
            Return _DiffuserFrameColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _DiffuserFrameColor.SystemColor = Value
        End Set
    End Property

    Public Property DiffuserDumperBoxColor() As Color
        Get
            Return _DiffuserDumperBoxColor.SystemColor
        End Get
        Set(ByVal Value As Color)
            _DiffuserDumperBoxColor.SystemColor = Value
        End Set
    End Property

#End Region
End Class
