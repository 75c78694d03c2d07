#Region "Imports"

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Piping.Products
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Imaging
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Localization.Attributes

#End Region

Namespace Elements

    ''' <summary>
    ''' Τερματική μονάδα θέρμανσης: a heat emitter fed with hot water by one pipe route, such as a
    ''' radiator, a fan coil unit or a domestic hot water boiler. It holds what they share: the
    ''' placement, the product model, the room it heats, the water flow and temperatures, the
    ''' inlet and outlet accessories with their pipe links, and the legend box.
    ''' </summary>
    Public MustInherit Class HeatEmitter
        Inherits Element
        Implements IHasResources
        Implements INeedsInitialization
        Implements IPipeConnectableWithAccessories
        Implements IHasProductReferences
        Implements ICountable

#Region "Fields"

        Protected _Project As Object 'HeatingProject

        Protected _Building As New ObjectReference
        Protected _Room As New ObjectReference

        Protected _ModelTable As New ObjectReference
        Protected _Model As New ObjectReference

        Protected _ModelSizing As New TInteger(0, "", , , , , , , , "Cat_Model")

        Protected _Point As New Point
        Protected _Angle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_Layout")
        Protected _Elevation As New TDoubleU(0, 801, "", "N3", -100, 100, 0.1, , , , "Cat_Layout")

        ''' <summary>
        ''' The design water flow, in the project's circuit water flow unit.
        ''' </summary>
        Protected _G As New TDouble(0, "G", "N2", 0, Decimal.MaxValue, 1, , , True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent)
        ''' <summary>
        ''' The flow the user typed in; read instead of _G by emitters whose flow mode is ByUser.
        ''' </summary>
        Protected _G_User As New TDouble(0, "G", "N2", 0, Decimal.MaxValue, 1, , , True, "Cat_FinalWaterFlow", SchemaInfo.PropType.LocStrPermanent)

        Protected _thita_V As New TDoubleU(70.0, 201, "θV", "N1", Decimal.MinValue, , , , , True, "Cat_DesignTemperatures", SchemaInfo.PropType.LocStrPermanent)
        Protected _thita_R As New TDoubleU(60.0, 201, "θR", "N1", Decimal.MinValue, , , , , True, "Cat_DesignTemperatures", SchemaInfo.PropType.LocStrPermanent)

        ''' <summary>
        ''' Σ Δp of the accessories with a KVs value, in kPa; set by Calculate_Sum_Dp_TA.
        ''' </summary>
        Protected _Sum_Dp_TA As Double

        Protected _LegendVisible As New TBoolean(True, True, , , "Cat_LegendBox", SchemaInfo.PropType.DropDown, "YesNo")
        Protected _LegendPoint As New Point
        Protected _LegendAngle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_LegendBox")
        Protected _LegendTextHeight As New TDoubleU(0.1, 801, "", "", 0.05, 1, 0.01, , , , "Cat_LegendBox", , False)
        Protected _LegendTextColor As New TColor(Color.Black, True, "", "", "Cat_LegendBox")

        Protected _ElementBoundingBox As New Box
        Protected _LegendBoundingBox As New Box

        Protected _InletAccessories As New PipeAccessoryCollection
        Protected _OutletAccessories As New PipeAccessoryCollection

        Protected _PipeLinks As New PipeLinkCollection

        Private ReadOnly _ModelDimensionsSchema As SchemaInfo =
            SchemaInfo.GetSchemaInfo(0, , , Decimal.MinValue, Decimal.MaxValue, 1, , , False, "Cat_Model", SchemaInfo.PropType.Dependent, False)

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Places an emitter of the given model. The legend starts 0.4 m (converted to the
        ''' building's length unit) from the element in the +90° direction.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double,
                       ByVal elevation As Double, ByVal ModelTable As ModelTable, ByVal Model As Model,
                       ByVal fFloor As Floor, ByVal Project As HeatingProject)
            Me.Name = Name
            Me.Point = New Point(point)
            Me.Angle = angle
            Me.Elevation = elevation
            Dim LegendOffset = Units.UnitConverter.Convert(0.4, 801, fFloor.Building.LengthUnit)
            LegendPoint = point.Polar(AngularUnits.HalfPI, LegendOffset)
            Floor = fFloor
            _Project = Project
            ' The fields are set directly, so the table does not reset the model to its first
            ' entry here.
            _ModelTable.Obj = If(ModelTable, Model?.Table)
            _Model.Obj = Model
            Me.Building = Project.Building
            If Project IsNot Nothing Then
                _thita_V.Value = Project.HeatingSettings.Thita_V_RAD
                _thita_R.Value = Project.HeatingSettings.Thita_R_RAD
            End If
        End Sub

        ''' <summary>
        ''' For the serializer. Project and building are assigned when the project loads.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize

        End Sub

#End Region

#Region "Project, building, room"

        Public Overridable ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return $"Heating.Elements.{Me.GetType.Name}"
            End Get
        End Property

        Public Shadows Property Building As Building
            Get
                Return If(CType(_Building.Obj, Building), MyBase.Building)
            End Get
            Set(value As Building)
                _Building.Obj = value
            End Set
        End Property

        Public Property Project As HeatingProject
            Get
                Return _Project
            End Get
            Set(value As HeatingProject)
                _Project = value
            End Set
        End Property

        ''' <summary>
        ''' The heated room the emitter stands in and covers a share of the heat load of.
        ''' </summary>
        Public Property Room As Room
            Get
                Return CType(_Room.Obj, Room)
            End Get
            Set(value As Room)
                _Room.Obj = value
            End Set
        End Property

        ''' <summary>
        ''' "-" for an emitter outside any room.
        ''' </summary>
        Public ReadOnly Property RoomName As String
            Get
                Return If(Room?.Name, "-")
            End Get
        End Property

        ''' <summary>
        ''' The heat load of the room [W]; 0 outside any room.
        ''' </summary>
        <PropertyCategory("General")>
        Public ReadOnly Property RoomQN As Double
            Get
                Return If(Room?.QN, 0)
            End Get
        End Property

        ''' <summary>
        ''' The indoor design temperature of the room; 20 °C outside any room.
        ''' </summary>
        Public ReadOnly Property RoomThita_i As Double
            Get
                If Room Is Nothing Then Return 20.0
                Return Room.Thita_i
            End Get
        End Property

        ''' <summary>
        ''' The flat of the room the emitter stands in; "-" when there is none.
        ''' </summary>
        <PropertyCategory("General")>
        Public Overridable ReadOnly Property FlatName As String
            Get
                Return If(Room?.ArchRoom?.Flat?.Name, "-")
            End Get
        End Property

        Public ReadOnly Property CentralHeatSettings As CentralHeating
            Get
                Return Project.HeatingSettings
            End Get
        End Property

#End Region

#Region "Model"

        Public Property ProductTable As ModelTable
            Get
                Return _ModelTable.Obj
            End Get
            Set(value As ModelTable)
                ' A table change replaces the model with the table's first model, or with Nothing
                ' when the table is missing or empty; a model of the table is kept (an Undo sets
                ' the table back after the model).
                _ModelTable.Obj = value
                If value Is Nothing OrElse value.Models.Count = 0 Then
                    _Model.Obj = Nothing
                ElseIf Not value.Models.Contains(_Model.Obj) Then
                    _Model.Obj = value.Models(0)
                End If
            End Set
        End Property

        Public Property ProductModel As Model
            Get
                Return _Model.Obj
            End Get
            Set(value As Model)
                ' Keeps the table in step with the model.
                _Model.Obj = value
                If value IsNot Nothing AndAlso Not (value.Table Is _ModelTable.Obj) Then _ModelTable.Obj = value.Table
            End Set
        End Property

        Public Property ModelSizing As Sizing
            Get
                Return CType(_ModelSizing.Value, Sizing)
            End Get
            Set(value As Sizing)
                ' Every assignment re-runs SizeModel.
                _ModelSizing.Value = value
                SizeModel()
            End Set
        End Property

        ''' <summary>
        ''' Picks the model of the table that covers the emitter's load, when sizing is automatic.
        ''' </summary>
        Public MustOverride Sub SizeModel()

        ''' <summary>
        ''' Recomputes the emitter's own results from its model and design values.
        ''' </summary>
        Public Overridable Sub Calculate()

        End Sub

        Public ReadOnly Property ModelName As String
            Get
                ' "!!!" marks a missing model.
                Return If(ProductModel?.Name, "!!!")
            End Get
        End Property

        <PropertyCategory("Model")>
        Public ReadOnly Property ModelBrandName As String
            Get
                Return ProductTable?.ManufacturerName
            End Get
        End Property

        <PropertyCategory("Model")>
        Public ReadOnly Property ModelSeriesName As String
            Get
                Return ProductTable?.CategoryName
            End Get
        End Property

        ''' <summary>
        ''' The model's data sheet link and web search text, shown in the property grid.
        ''' </summary>
        <PropertyCategory("Model")>
        Public ReadOnly Property ModelURL As String
            Get
                Return ProductModel?.ModelURL
            End Get
        End Property

        <PropertyCategory("Model")>
        Public ReadOnly Property ModelGSearch As String
            Get
                Return ProductModel?.ModelGSearch
            End Get
        End Property

        ''' <summary>
        ''' Length of the model [mm].
        ''' </summary>
        Public ReadOnly Property Length As Double
            Get
                Select Case True
                    Case TypeOf ProductModel Is RadiatorModel : Return DirectCast(ProductModel, RadiatorModel).Length
                    Case TypeOf ProductModel Is FCUModel : Return DirectCast(ProductModel, FCUModel).Length
                    Case TypeOf ProductModel Is DHWBoilerModel : Return DirectCast(ProductModel, DHWBoilerModel).Diameter
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Height of the model [mm].
        ''' </summary>
        Public ReadOnly Property Height As Double
            Get
                Select Case True
                    Case TypeOf ProductModel Is RadiatorModel : Return DirectCast(ProductModel, RadiatorModel).Height
                    Case TypeOf ProductModel Is FCUModel : Return DirectCast(ProductModel, FCUModel).Height
                    Case TypeOf ProductModel Is DHWBoilerModel : Return DirectCast(ProductModel, DHWBoilerModel).Height
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Depth of the model [mm]; a cylinder's depth is its diameter.
        ''' </summary>
        Public ReadOnly Property Depth As Double
            Get
                Select Case True
                    Case TypeOf ProductModel Is RadiatorModel : Return DirectCast(ProductModel, RadiatorModel).Depth
                    Case TypeOf ProductModel Is FCUModel : Return DirectCast(ProductModel, FCUModel).Depth
                    Case TypeOf ProductModel Is DHWBoilerModel : Return DirectCast(ProductModel, DHWBoilerModel).Diameter
                    Case Else : Return 0
                End Select
            End Get
        End Property

        Public ReadOnly Property LengthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Length, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property DepthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Depth, Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property HeightU As Double
            Get
                Return Units.ConvertDimensionsToLength(Height, Building.LengthUnit)
            End Get
        End Property

        ''' <summary>
        ''' The diameter of a cylindrical model (a DHW boiler) in the building's length unit.
        ''' </summary>
        Public ReadOnly Property DiameterU As Double
            Get
                Return Units.ConvertDimensionsToLength(Depth, Building.LengthUnit)
            End Get
        End Property

        ''' <summary>
        ''' Millimetres are shown as whole numbers, any other unit as inches with two decimals, in
        ''' the order length x height x depth.
        ''' </summary>
        <PropertyCategory("Model")>
        Public ReadOnly Property ModelDimensions As String
            Get
                If Project.Units.Unit_Dimensions = VelmeMex.Units.Dimensions.mm Then
                    Return String.Format("{0:N0}x{1:N0}x{2:N0} mm", Length, Height, Depth)
                Else
                    Return String.Format("{0:N2}x{1:N2}x{2:N2} in", Length, Height, Depth)
                End If
            End Get
        End Property

#End Region

#Region "Water flow and temperatures"

        ''' <summary>
        ''' The design water flow in the project's circuit water flow unit.
        ''' </summary>
        Public Overridable Property G As Double
            Get
                Return _G.Value
            End Get
            Set(value As Double)
                _G.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The supply (flow) water temperature [°C].
        ''' </summary>
        Public Property thita_V As Double
            Get
                Return _thita_V.Value
            End Get
            Set(value As Double)
                _thita_V.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The return water temperature [°C].
        ''' </summary>
        Public Property thita_R As Double
            Get
                Return _thita_R.Value
            End Get
            Set(value As Double)
                _thita_R.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The mean water temperature [°C].
        ''' </summary>
        <PropertyCategory("Model")>
        Public ReadOnly Property thita_m As Double
            Get
                Return (thita_V + thita_R) / 2
            End Get
        End Property

        ''' <summary>
        ''' The water temperature drop σ = θV - θR [K].
        ''' </summary>
        Public ReadOnly Property sigma As Double
            Get
                Return thita_V - thita_R
            End Get
        End Property

        ''' <summary>
        ''' The flow in l/h, the unit valve KVs values are rated in.
        ''' </summary>
        Protected ReadOnly Property G_lit_h As Double
            Get
                Return Units.UnitConverter.Convert(G, Project.Units.Unit_CircuitWaterFlowRate, VelmeMex.Units.CircuitWaterFlowRate.liters_per_hour)
            End Get
        End Property

        Public ReadOnly Property GText As String
            Get
                Return $"G={G:N1} {UnitCircuitG}"
            End Get
        End Property

        ''' <summary>
        ''' The flow once more in the project's water flow unit, for drawings that show both.
        ''' </summary>
        Public ReadOnly Property GTextSecondUnit As String
            Get
                Dim g2 = Units.UnitConverter.ChangeCircuitWaterFlowRateToWaterFlowRate(G, Project.Units.Unit_CircuitWaterFlowRate, Project.Units.Unit_WaterFlowRate)
                Return $"G={g2:N3} {Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate, False)}"
            End Get
        End Property

        ''' <summary>
        ''' The pressure drop of the emitter itself, without its valves, in the project's water
        ''' pressure drop unit.
        ''' </summary>
        <PropertyCategory("Calculations")>
        Public Overridable ReadOnly Property PD_without_valves As Double
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property PDText As String
            Get
                Return $"Δp={PD_without_valves:N2} {UnitDp}"
            End Get
        End Property

        ''' <summary>
        ''' The pressure drop of the valves and accessories that have a KVs value, Σ (G/KVs)², in
        ''' the project's water pressure drop unit.
        ''' </summary>
        <PropertyCategory("Calculations")>
        Public ReadOnly Property Sum_Dp_TA As Double
            Get
                Return Units.UnitConverter.Convert(_Sum_Dp_TA, VelmeMex.Units.WaterPressureDrop.kPa, Project.Units.Unit_WaterPressureDrop)
            End Get
        End Property

        Public ReadOnly Property Sum_Dp_TA_Text As String
            Get
                Return $"ΣΔpTA={Sum_Dp_TA:N2} {UnitDp}"
            End Get
        End Property

        ''' <summary>
        ''' The emitter's whole pressure drop: its own plus that of its valves.
        ''' </summary>
        <PropertyCategory("Calculations")>
        Public ReadOnly Property Dp_total As Double
            Get
                Return PD_without_valves + Sum_Dp_TA
            End Get
        End Property

        Public ReadOnly Property Dp_total_Text As String
            Get
                Return $"Δptot={Dp_total:N2} {UnitDp}"
            End Get
        End Property

        ''' <summary>
        ''' Sums Δp = (G/KVs)² over the inlet and outlet accessories that have a KVs value, at the
        ''' emitter's current flow. The pipe routes call it after every flow calculation.
        ''' </summary>
        Public Sub Calculate_Sum_Dp_TA()
            Dim sum As Double = 0
            Dim flow = G_lit_h
            For Each list In ListsWithAccessories
                For Each accessory In list
                    If accessory.Model Is Nothing OrElse accessory.Model.ValveKVs Is Nothing Then Continue For
                    sum += ValveKVs.FindValve_PD_kPa(accessory.Model.ValveKVs.KVs, flow)
                Next
            Next
            _Sum_Dp_TA = sum
        End Sub

        Public ReadOnly Property UnitW As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Power, False)
            End Get
        End Property

        Public ReadOnly Property UnitkW As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_KiloPower, False)
            End Get
        End Property

        Public ReadOnly Property UnitCircuitG As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_CircuitWaterFlowRate, False)
            End Get
        End Property

        Public ReadOnly Property UnitDp As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterPressureDrop, False)
            End Get
        End Property

        Public ReadOnly Property UnitDim As String
            Get
                Return Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Dimensions, False)
            End Get
        End Property

#End Region

#Region "Piping"

        ''' <summary>
        ''' The route that feeds the emitter: the first water route that ends at it (a ducted fan
        ''' coil unit's return air duct ends at it too), or the loop one of whose pipes ends at it.
        ''' Each read scans the project's routes again.
        ''' </summary>
        Public ReadOnly Property PipeRoute As PipeRoute
            Get
                If Project Is Nothing Then Return Nothing
                Return (From pr In Project.PipeRoutes Where (pr.ToElement Is Me OrElse pr.RouteType = Piping.Elements.PipeRoute.RouteTypes.LoopCircuit AndAlso pr.GetPipes.Any(Function(p) p.ToElement Is Me)) AndAlso pr.RouteType <> Piping.Elements.PipeRoute.RouteTypes.FlexibleAirDuct).FirstOrDefault
            End Get
        End Property

        <PropertyCategory("General")>
        Public ReadOnly Property PipeRouteName As String
            Get
                Return If(PipeRoute?.Name, "-")
            End Get
        End Property

        Public ReadOnly Property CONNECTION_PIPE As String
            Get
                If PipeRoute IsNot Nothing AndAlso PipeRoute.Model IsNot Nothing Then Return $"{PipeRoute.Name} {PipeRoute.Model.Name}"
                Return "Not connected yet !!"
            End Get
        End Property

        ''' <summary>
        ''' The routes from the heat generator down to this emitter's own route, nearest the
        ''' generator first. Empty when the emitter is not connected.
        ''' </summary>
        Public Function GetPipeRoutesFromHeatGenerator() As List(Of PipeRoute)
            Dim lst As New List(Of PipeRoute)
            Dim pr = PipeRoute
            Dim visited As New HashSet(Of PipeRoute)
            While pr IsNot Nothing AndAlso visited.Add(pr)
                lst.Add(pr)
                If pr.FromElement Is Nothing OrElse TypeOf pr.FromElement Is HeatGenerator Then
                    Exit While
                ElseIf TypeOf pr.FromElement Is Manifold Then
                    pr = CType(pr.FromElement, Manifold).IncomingPipeRoute
                ElseIf TypeOf pr.FromElement Is BufferTank Then
                    pr = CType(pr.FromElement, BufferTank).IncomingPipeRoute
                ElseIf TypeOf pr.FromElement Is PipeFitting Then
                    Dim fitting = CType(pr.FromElement, PipeFitting)
                    pr = fitting.ConnectedPipeRoutes.FirstOrDefault(Function(x) x.ToElement Is fitting)
                Else
                    Exit While
                End If
            End While
            lst.Reverse()
            Return lst
        End Function

        Public ReadOnly Property ConnectedPipes As ExtendedList(Of ConnectionPipe)
            Get
                Return Floor.Building.GetPipes(Floor, , , Me).Cast(Of ConnectionPipe).ToList.ToExtendedList
            End Get
        End Property

        Public ReadOnly Property InletAccessories As PipeAccessoryCollection
            Get
                Return _InletAccessories
            End Get
        End Property

        Public ReadOnly Property OutletAccessories As PipeAccessoryCollection
            Get
                Return _OutletAccessories
            End Get
        End Property

        Protected MustOverride ReadOnly Property ConnectionPortInletOnModel As ConnectionPort
        Protected MustOverride ReadOnly Property ConnectionPortOutletOnModel As ConnectionPort

        ''' <summary>
        ''' The port the supply pipe joins: the last unplugged port of the inlet accessories, as
        ''' for ConnectionPipe, also where a stop end closes them. Each read renames it and gives
        ''' it the supply water colour.
        ''' </summary>
        Public ReadOnly Property ConnectionPortInlet As ConnectionPort
            Get
                Dim inlet = _InletAccessories.LastUnpluggedPort
                inlet.Name = "InletPort"
                If Project IsNot Nothing Then inlet.VectorColor = Project.PipeSettings.HeatingWaterSupplyFluidColor
                Return inlet
            End Get
        End Property

        ''' <summary>
        ''' The port the return pipe joins, in the return water colour.
        ''' </summary>
        Public ReadOnly Property ConnectionPortOutlet As ConnectionPort
            Get
                Dim outlet = _OutletAccessories.LastUnpluggedPort
                outlet.Name = "OutletPort"
                If Project IsNot Nothing Then outlet.VectorColor = Project.PipeSettings.HeatingWaterReturnFluidColor
                Return outlet
            End Get
        End Property

        Public Overridable ReadOnly Property ListsWithAccessories As IEnumerable(Of PipeAccessoryCollection) _
            Implements IPipeConnectableWithAccessories.ListsWithAccessories
            Get
                Return New ExtendedList(Of PipeAccessoryCollection) From {InletAccessories, OutletAccessories}
            End Get
        End Property

        Public Overridable ReadOnly Property AccessoriesFilter As IPipeAccessoryFamilyFilter _
            Implements IPipeConnectableWithAccessories.AccessoriesFilter
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property PipeLinks As PipeLinkCollection Implements IPipeConnectableWithAccessories.PipeLinks
            Get
                Return _PipeLinks
            End Get
        End Property

        Public Function GetPipeLink(elementPort As ConnectionPort) As PipeLink Implements IPipeConnectableWithAccessories.GetPipeLink
            For Each pl In PipeLinks
                If pl.PortOnElement Is elementPort Then Return pl
            Next
            Return Nothing
        End Function

        Public Overridable Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPorts
            Return PipeLinks.GetPorts()
        End Function

        Public Overridable Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPortsOnModel
            Dim ports As New ExtendedList(Of ConnectionPort)
            If ConnectionPortInlet IsNot Nothing Then ports.Add(ConnectionPortInletOnModel)
            If ConnectionPortOutlet IsNot Nothing Then ports.Add(ConnectionPortOutletOnModel)
            Return ports
        End Function

        Public Overridable Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) _
            Implements IPipeConnectableWithAccessories.GetConnectionPoints
            Return PipeLinks.GetPoints(status, pairing, -Floor.Elevation)
        End Function

        ''' <summary>
        ''' The pipe of the emitter's route that ends here (its supply pipe, or on a loop the pipe
        ''' from the element before); at most one.
        ''' </summary>
        Public Overridable Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableWithAccessories.GetIncomingPipes
            Dim cnpis As New ExtendedList(Of ConnectionPipe)
            If PipeRoute IsNot Nothing Then
                For Each cnpi In PipeRoute.GetPipes()
                    If cnpi.ToElement Is Me Then cnpis.Add(cnpi) : Exit For
                Next
            End If
            Return cnpis
        End Function

        ''' <summary>
        ''' The pipe of the emitter's route that starts here (its return pipe, or on a loop the pipe
        ''' to the element after); at most one.
        ''' </summary>
        Public Overridable Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableWithAccessories.GetOutgoingPipes
            Dim cnpis As New ExtendedList(Of ConnectionPipe)
            If PipeRoute IsNot Nothing Then
                For Each cnpi In PipeRoute.GetPipes()
                    If cnpi.FromElement Is Me Then cnpis.Add(cnpi) : Exit For
                Next
            End If
            Return cnpis
        End Function

        Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) As IEnumerable(Of Piping.Elements.ConnectionPipe) _
            Implements IPipeConnectableWithAccessories.GetConnectedPipes
            Dim cnpis As New ExtendedList(Of ConnectionPipe)
            If excludedPipes Is Nothing Then excludedPipes = New List(Of ConnectionPipe)
            For Each cnpi In GetIncomingPipes().Concat(GetOutgoingPipes())
                If Not excludedPipes.Contains(cnpi) Then cnpis.Add(cnpi)
            Next
            Return cnpis
        End Function

        Public Overridable Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) Implements IPipeConnectableWithAccessories.GetDistinctPipeRoutes
            Dim prs As New ExtendedList(Of PipeRoute)
            If PipeRoute IsNot Nothing Then prs.Add(PipeRoute)
            Return prs
        End Function

        Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes _
            Implements IPipeConnectableWithAccessories.GetHydronicNodeType
            If PipeRoute?.RouteType = Piping.Elements.PipeRoute.RouteTypes.LoopCircuit Then Return HydronicNodeTypes.LoopEmitter
            Return HydronicNodeTypes.Normal
        End Function

        Public ReadOnly Property PipeDmin As Double Implements IPipeConnectableWithAccessories.PipeDmin
            Get
                Return Project.PipeSettings.Dmin
            End Get
        End Property

        Public Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectableWithAccessories.GetPointTooltip
            Return $"{Name}.{point.Port.Name}"
        End Function

        Public Function GetSketch3DWithoutPipeAccessories(Document As vdDocument, selected As Boolean, AddArrows As Boolean, lAssemblyView As Boolean) As Sketch _
            Implements IPipeConnectableWithAccessories.GetSketch3DWithoutPipeAccessories
            Return New Sketches.HeatEmitterSketcher(Document).GetSketch3DWithoutPipeAccessories(Document, Me, selected, lAssemblyView)
        End Function

#End Region

#Region "Legend"

        Public Overridable ReadOnly Property TextInfo As String
            Get
                Return $"{Name}{vbCrLf}{ModelName}"
            End Get
        End Property

        Public Overridable ReadOnly Property LegendContents As List(Of String)
            Get
                Return New List(Of String) From {ModelName, ModelDimensions}
            End Get
        End Property

        Public Overridable ReadOnly Property LegendLines As Integer
            Get
                Return 4
            End Get
        End Property

        Public Overridable ReadOnly Property LegendWidth As Double
            Get
                Return 20 * LegendTextHeightFinal
            End Get
        End Property

        ''' <summary>
        ''' The project setting NoneObject hides every legend and ToAllObjects shows every legend;
        ''' otherwise the element's own LegendVisible decides.
        ''' </summary>
        Public ReadOnly Property IsLegendVisible As Boolean
            Get
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        Return False
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return True
                End Select
                Return LegendVisible
            End Get
        End Property

        Public Property LegendVisible As Boolean
            Get
                Return _LegendVisible.Value
            End Get
            Set(value As Boolean)
                _LegendVisible.Value = value
            End Set
        End Property

        Public Property LegendPoint As Point
            Get
                Return _LegendPoint
            End Get
            Set(value As Point)
                _LegendPoint = value
            End Set
        End Property

        Public Property LegendAngle As Double
            Get
                Return _LegendAngle.Value
            End Get
            Set(value As Double)
                _LegendAngle.Value = value
            End Set
        End Property

        Public Property LegendTextHeight As Double
            Get
                Return _LegendTextHeight.Value
            End Get
            Set(value As Double)
                _LegendTextHeight.Value = value
            End Set
        End Property

        Public Property LegendTextColor As Color
            Get
                Return _LegendTextColor.SystemColor
            End Get
            Set(value As Color)
                _LegendTextColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' Under ToAllObjects the project-wide height is used, otherwise the element's own.
        ''' </summary>
        Public ReadOnly Property LegendTextHeightFinal As Double
            Get
                If Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then
                    Return Project.HeatingSettings.LegendTextHeight
                End If
                Return LegendTextHeight
            End Get
        End Property

        Public ReadOnly Property LegendBoundingBox As Box
            Get
                Return _LegendBoundingBox
            End Get
        End Property

        Public ReadOnly Property ElementBoundingBox As Box
            Get
                Return _ElementBoundingBox
            End Get
        End Property

        ''' <summary>
        ''' The legend rectangle anchored at LegendPoint and turned by LegendAngle degrees.
        ''' </summary>
        Protected Function GetLegendBoundingBox() As Box
            Dim LegendTextSeparation As Double = 1.7 * LegendTextHeightFinal
            Dim LegendHeight As Double = LegendLines * LegendTextSeparation
            Dim P1 As Point = LegendPoint.Polar(Geometry.Angle.DToR(LegendAngle), LegendWidth)
            Dim P2 As Point = P1.Polar(Geometry.Angle.DToR(LegendAngle) + AngularUnits.HalfPI, LegendHeight)
            Dim P3 As Point = LegendPoint.Polar(Geometry.Angle.DToR(LegendAngle) + AngularUnits.HalfPI, LegendHeight)
            Return Box.FromPoints({P1, P2, P3, LegendPoint})
        End Function

#End Region

#Region "Placement and geometry"

        Public Property Point As Point
            Get
                Return _Point
            End Get
            Set(value As Point)
                _Point = value
            End Set
        End Property

        Public Property Elevation As Double
            Get
                Return _Elevation.Value
            End Get
            Set(value As Double)
                _Elevation.Value = value
            End Set
        End Property

        Public Property Angle As Double
            Get
                Return _Angle.Value
            End Get
            Set(value As Double)
                _Angle.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Moves the model's local coordinates to the element: turned by -Angle about Point, and
        ''' in 3D lifted by the element and floor elevations.
        ''' </summary>
        Public Function GetMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Dim P1 As New Point(Point)
            If Not LimitOn2D Then P1.Z += (Elevation + If(Floor?.Elevation, 0))
            Dim l1 As New Line(P1, P1.Polar(Geometry.Angle.DToR(-Angle), 1))
            Dim v_Horizontal_East = New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(1, 0, 0))
            Return MatrixUtil.GetTransformationMatrixFromRotation(v_Horizontal_East, l1.ToVdVector, P1.TogPoint)
        End Function

        ''' <summary>
        ''' The same transform as GetMatrix, for the model's ports.
        ''' </summary>
        Public Function TransfMatr3D(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Return GetMatrix(LimitOn2D)
        End Function

        ''' <summary>
        ''' The model's outline (length by depth) centred on Point and turned about it, as the
        ''' model draws its symbol.
        ''' </summary>
        Protected Overridable Function GetElementBoundingBox() As Box
            Dim l = LengthU, d = DepthU
            Dim a = Geometry.Angle.DToR(-Angle)
            Dim p1 = Point.Polar(a, -l / 2).Polar(a + AngularUnits.HalfPI, d / 2)
            Dim p2 = Point.Polar(a, l / 2).Polar(a + AngularUnits.HalfPI, d / 2)
            Dim p3 = p2.Polar(a - AngularUnits.HalfPI, d)
            Dim p4 = p1.Polar(a - AngularUnits.HalfPI, d)
            Return Box.FromPoints({p1, p2, p3, p4})
        End Function

        Public Overrides ReadOnly Property Domain As Domains
            Get
                Return Domains.HeatSystem
            End Get
        End Property

        Public Overrides ReadOnly Property Grips As List(Of aPoint)
            Get
                Dim pts As New List(Of aPoint)
                pts.Add(New aPoint(Point, Me, aPoint.PointType.SymbolCenterPoint, -1, ""))
                If IsLegendVisible Then pts.Add(New aPoint(LegendPoint, Me, aPoint.PointType.Legend, -1, Nothing))
                Return pts
            End Get
        End Property

        Public Overrides Sub Displace(DisplacementVector As Line)
            Point.Displace(DisplacementVector)
            LegendPoint.Displace(DisplacementVector)
        End Sub

        Public Overrides Function IsPointInside(p As Point, Optional threshold As Double = 0.05) As Boolean
            Return ElementBoundingBox.IsPointInside(p, 0.0) OrElse (IsLegendVisible AndAlso LegendBoundingBox.IsPointInside(p, 0.0))
        End Function

        Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
            Return _ElementBoundingBox.IsInside(window) OrElse (IsLegendVisible AndAlso _LegendBoundingBox.IsInside(window))
        End Function

        ''' <summary>
        ''' Rebuilds the pipe links from the model ports and accessories, then the element, legend
        ''' and overall boxes. It must run again whenever the model, the accessories or the pipes
        ''' change.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            _PipeLinks.Clear()
            If ProductModel IsNot Nothing Then
                Dim pwp = New PipeLink(Me, ConnectionPortInletOnModel, InletAccessories, GetIncomingPipes.FirstOrDefault)
                Dim psp = New PipeLink(Me, ConnectionPortOutletOnModel, OutletAccessories, GetOutgoingPipes.FirstOrDefault)
                ' The inlet takes the heating water supply and the outlet gives back the return, whatever
                ' medium the model names its ports with (Water/Heating, H_IN/H_OUT), so the two pair up.
                pwp.PortOnElement.PipeFluid = PipeRunningFluid.HeatingWaterSupply : psp.PortOnElement.PipeFluid = PipeRunningFluid.HeatingWaterReturn
                If pwp.CanBePairedWith(psp) Then psp.Pair = pwp
                _PipeLinks.Add(pwp)
                _PipeLinks.Add(psp)
                _PipeLinks.UpdateGeometry()
            End If
            _ElementBoundingBox = GetElementBoundingBox()
            _LegendBoundingBox = GetLegendBoundingBox()
            _BoundingBox = Box.FromBoxes(_ElementBoundingBox)
            If IsLegendVisible Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)
        End Sub

        Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
            Dim Figures As New List(Of vdFigure)
            If IsLegendVisible AndAlso LegendBoundingBox.IsPointInside(mouseDownPoint, 0.0) Then
                Figures.Add(LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            Else
                Figures.Add(ElementBoundingBox.ToPolyline.ToVdPolyline(Document, color))
            End If
            Return Figures
        End Function

        Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
            Return New Sketches.HeatEmitterSketcher(Document).GetSketch2D(Document, Me, selected, sketchType)
        End Function

        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
            Return New Sketches.HeatEmitterSketcher(Document).GetSketch3D(Document, Me, selected)
        End Function

        ''' <summary>
        ''' Shown in 3D only while the project's radiator view setting allows it.
        ''' </summary>
        Public Overrides Property Visible3D As Boolean
            Get
                Return MyBase.Visible3D AndAlso (Project Is Nothing OrElse Project.ViewSettings.ViewRadiators)
            End Get
            Set(value As Boolean)
                MyBase.Visible3D = value
            End Set
        End Property

        Public Overrides ReadOnly Property CommonProperties As List(Of String)
            Get
                Return New List(Of String) From {"LegendVisible", "LegendAngle", "LegendTextHeight"}
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function

#End Region

#Region "Riser"

        Public Overridable ReadOnly Property RiserSupplyPoint As Point
            Get
                Return New Point(0, 0, 0, -1, -1)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserReturnPoint As Point
            Get
                Return New Point(0, 0, 0, -1, -1)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserAttributes As String(,)
            Get
                Return Drawings.General.Att("NO", Me.Name, "MODEL", Me.ModelName)
            End Get
        End Property

        Public Overridable ReadOnly Property RiserBlockDWG As String
            Get
                Return ""
            End Get
        End Property

#End Region

#Region "Products and quantities"

        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim references As New List(Of IProductReference)
            references.Add(New ProductReference(Me, _ModelTable, _Model))
            For Each AccessoryList In ListsWithAccessories
                references.AddRange(AccessoryList.GetProductReferences)
            Next
            Return references
        End Function

        ''' <summary>
        ''' One item per accessory with a table and model, then the emitter itself.
        ''' </summary>
        Public Overridable Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
            Dim li As New List(Of Item)
            Dim mgr As New Cache(Cache.CachingModes.LookForImagesOnly)
            For Each Al In ListsWithAccessories
                For Each AR In Al
                    If AR.Table IsNot Nothing AndAlso AR.Model IsNot Nothing Then li.Add(New Item(
                            AR.Model, mgr.GetCachedImage(IO.Path.Combine("Accessories", AR.Table.Image)), $"{Name} - {Al.ElementPort?.Name}",
                            AR.Table.Name, AR.Model.ToString, 1, -1, 0, AR.Model.CatalogueNo))
                Next
            Next
            If ProductModel IsNot Nothing Then
                li.Add(New Item(ProductModel, mgr.GetCachedImage(ProductModel.Table.Image), Name, ProductModel.Table.Name,
                                ProductModel.Name, 1, -1, 0, ProductModel.CatalogueNo))
            End If
            Return li
        End Function

#End Region

    End Class

End Namespace
