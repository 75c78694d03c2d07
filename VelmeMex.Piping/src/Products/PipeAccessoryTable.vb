' Describes one family of pipe accessories as a ModelTable. Each setting is kept as an integer in
' a TInteger wrapper and exposed through a property typed by one of the nested enums or a
' ModelConnection enum. The code is a TString and the body colour a TColor. Every integer wrapper
' starts at 0, which is None in each nested enum that has that member and Zeta for the flow-loss
' kind. PipeAccessoriesLibrary.FindAccessories matches families on Function exactly and treats
' None in its other arguments as "any value", so None is the usual way to leave a property open.
' The class also lists the properties the table grid shows and supplies the panel that edits the
' family.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products

    ''' <summary>
    ''' A family of pipe accessories (fittings, valves, meters, manifold parts): what they are
    ''' for, how many ways, the body material, the handle, the connections of each port and the
    ''' 3D modeler that draws them and gives their connection ports.
    ''' </summary>
    Public Class PipeAccessoryTable
        Inherits ModelTable

#Region "Declarations"
        ''' <summary>
        ''' Number of ways and the shape of the fitting or valve body.
        ''' </summary>
        Enum NoOfWaysAndShape
            ''' <summary>
            ''' Members after None take the next integer in order: FOUR_WAY_67deg is 1 and
            ''' TWO_WAY_STRAIGHT_REDUCER is 17. The family keeps that integer, so inserting or
            ''' reordering members changes which shape an existing integer reads back as; the same
            ''' holds for every enum here without explicit values.
            ''' </summary>
            None = 0
            FOUR_WAY_67deg
            FOUR_WAY_CORNER_67deg
            ONE_WAY
            THREE_WAY
            THREE_WAY_135deg
            THREE_WAY_157deg
            THREE_WAY_87deg
            TWO_WAY_ELBOW_105deg
            TWO_WAY_ELBOW_120deg
            TWO_WAY_ELBOW_135deg
            TWO_WAY_ELBOW_157deg
            TWO_WAY_ELBOW_87deg
            TWO_WAY_ELBOW_90deg
            TWO_WAY_ELBOW_90deg_ADAPTER
            TWO_WAY_STRAIGHT_ADAPTER
            TWO_WAY_STRAIGHT_EQUAL
            TWO_WAY_STRAIGHT_REDUCER
        End Enum

        ''' <summary>
        ''' What the accessory is for.
        ''' </summary>
        Enum PrimaryFunction
            ''' <summary>
            ''' None is 0 and the rest count up to VelmeMexValve at 51. FindAccessories compares
            ''' Function directly, so passing None there finds only families whose function is None,
            ''' unlike its other arguments where None means any.
            ''' </summary>
            None = 0
            AutomaticAirVentValve
            AutomaticFillUnit
            BallValve
            CheckValve
            CirculatingPump
            CompressionFittings_ALUPEX_pipes
            CompressionFittings_Cu_St_pipes
            CompressionFittings_PEX_pipes
            DynamicBalancingValve
            EnergyMeter
            Filter
            Flowmeter
            GateValve
            GlobalValve
            HydraulicSeparator
            KitAccessory
            KitAccessory2
            KitInlet
            KitOutlet
            ManifoldAccessories
            Manometer
            PipeFittings
            PipeUnions
            ReturnManifold
            SafetyValve
            SinglePipeSystemBathroomValveFloorConnection
            SinglePipeSystemBathroomValveWallConnection
            SinglePipeSystemDoubleValveFloorConnection
            SinglePipeSystemDoubleValveWallConnection
            SinglePipeSystemValveKitFloorConnection
            SinglePipeSystemValveKitWallConnection
            StaticBalancingValve
            SupplyManifold
            SystemDraining
            TemperatureRegulationValve
            Thermometer
            ThermostaticHead
            ThermostaticHeads
            ThreeWay
            TUV
            TwoPipeSystemBathroomValveFloorConnection
            TwoPipeSystemBathroomValvewallConnection
            TwoPipeSystemDoubleValveFloorConnection
            TwoPipeSystemDoubleValveWallConnection
            TwoPipeSystemInletValveAngle
            TwoPipeSystemInletValveStraight
            TwoPipeSystemOutletValveAngle
            TwoPipeSystemOutletValveStraight
            TwoPipeSystemValveKitFloorConnection
            TwoPipeSystemValveKitWallConnection
            VelmeMexValve
        End Enum

        ''' <summary>
        ''' An extra function built into the accessory.
        ''' </summary>
        Enum SecondaryFunction
            ''' <summary>
            ''' Only two extra functions exist, numbered 1 and 2; a new family starts at None.
            ''' </summary>
            None = 0
            BallValveWithDrainTap
            BallValveWithProbeHolder
        End Enum

        ''' <summary>
        ''' Which 3D modeler draws the accessory and gives its connection ports.
        ''' </summary>
        Enum Modeler3D
            ''' <summary>
            ''' The modeler is chosen per family rather than derived from its function or ways; the
            ''' members count up to UnionNutMale at 76.
            ''' </summary>
            None = 0
            AdapterElbowScrewFemale
            AdapterElbowScrewFemaleWithWallPlate
            AdapterElbowScrewMale
            AdapterFlangeFemale
            AdapterFlangeXLFemale
            AdapterStraightScrewFemale
            AdapterStraightScrewMale
            AdapterUShapeScrewFemaleWithWallPlate
            Air_Vent_Valve_Automatic
            Air_Vent_Valve_Manual
            Balancing_Valve_BrandName_Cimberio
            Balancing_Valve_BrandName_Comap
            Balancing_Valve_BrandName_Danfoss
            Balancing_Valve_BrandName_Giacomini
            Balancing_Valve_BrandName_IMI
            Ball_Valve_2_Way_Motor
            Ball_Valve_Compressed
            Ball_Valve_GargenTap
            Ball_Valve_Pressed
            Ball_Valve_Soldered
            Ball_Valve_Threaded_Non_Symetrical_Body
            Ball_Valve_Threaded_Symetrical_Body
            Ball_Valve_Threaded_With_Thermometers
            Check_Valve
            CouplingStraight_Male_x_Male
            CouplingStraight_Reducer_Male_x_Female
            CouplingStraight_Reducer_Male_x_Male
            CouplingStraightEqual_Female_x_Female
            CouplingStraightEqual_Female_x_Female_Conical_Sealing
            CouplingStraightEqual_XL_Female_x_Female
            CouplingStraightReducer_Female_x_Female
            CouplingStraightReducer_Male_x_Female
            CouplingStraightReducer_XL_Female_x_Female
            CouplingStraightReducer_XL_Male_x_Female
            CouplingStraightStopEnd_Female
            CouplingStraightStopEnd_XL_Female
            CouplingTeePiece
            CouplingTeePiece_XL
            CrossCornerDrainagePolypropylene
            CrossDrainagePolypropylene
            DrainCock
            DynamicBalancing_Valve_BrandName_Giacomini
            Elbow45DegFemale
            Elbow45DegXLFemale
            Elbow90DegFemale
            Elbow90DegXLFemale
            ElbowDrainagePolypropylene
            Energy_Meter
            Filter_Magnetic
            Filter_Y
            FlangePipeUnion
            Gate_Valve
            Gauge_Radial_Connection
            Gauge_Rear_Connection
            Manifold_Cylinder
            Manifold_End_Piece
            Manifold_Plug_Male
            Multi_Function_Valve_For_manifolds
            PipeUnionForThreadedCirculators
            RadiatorBathroomValveFloorConnection
            RadiatorBathroomValveWallConnection
            RadiatorBuiltInThermostaticValve
            RadiatorDoubleConnectionValveAngle
            RadiatorDoubleConnectionValveStraight
            RadiatorKITAngleValveFloorConnection
            RadiatorKITAngleValveWallConnection
            RadiatorLockShieldValveAngle
            RadiatorLockShieldValveStraight
            RadiatorThermostaticHead
            RadiatorValveAngle
            RadiatorValveCompact
            RadiatorValveStraight
            Safety_Valve
            TeeDrainagePolypropylene
            UnionNutFemale
            UnionNutMale
        End Enum

        ''' <summary>
        ''' Colour of the operating handle. None (also named ByElement) gives the handle no colour of
        ''' its own: the element's colour is used.
        ''' </summary>
        Enum ColorOfHandle
            ''' <summary>
            ''' The values are set explicitly, so reordering these members does not change what an
            ''' existing integer means.
            ''' </summary>
            None = 0
            Black = 1
            Blue = 2
            ''' <summary>
            ''' ByElement takes None's value, 0, so the two names compare equal and a family whose
            ''' handle colour is ByElement also matches a filter of None.
            ''' </summary>
            ByElement = None
            Red = 4
            Undefined = 5
            Yellow = 6
        End Enum

        ''' <summary>
        ''' Shape of the operating handle.
        ''' </summary>
        Enum OperationHandleShape
            ''' <summary>
            ''' Passing None to FindAccessories leaves the handle shape free; the shapes count from
            ''' 1 to 7.
            ''' </summary>
            None = 0
            Aluminium_Butterfly_Handle_Type1
            Aluminium_Butterfly_Handle_Type2
            Aluminium_Butterfly_Handle_Type3
            Aluminium_Butterfly_Handle_Type4
            Aluminium_Lever_Handle
            Extended_Plastic_Handle
            Steel_Lever_Handle
        End Enum

        ''' <summary>
        ''' Body material.
        ''' </summary>
        Enum AccessoryMaterial
            ''' <summary>
            ''' Passing None to FindAccessories leaves the material free; Stainless_Steel is 7.
            ''' </summary>
            None = 0
            Brass
            Copper
            Galvanised_Non_Alloyed_Steel
            GunMetal
            Polypropylene_PP_R
            Polypropylene_PP_R_And_Brass
            Stainless_Steel
        End Enum

        ''' <summary>
        ''' How the accessory is operated.
        ''' </summary>
        Enum ModeOfOperation
            ''' <summary>
            ''' Manual, 1, is the only mode besides None, so a filter on mode of operation can only
            ''' narrow to manual families.
            ''' </summary>
            None = 0
            Manual
        End Enum

        ''' <summary>
        ''' Field of use of the accessory.
        ''' </summary>
        Enum UseField
            ''' <summary>
            ''' FindAccessories takes no argument for the field of use, so this setting never
            ''' narrows its results.
            ''' </summary>
            None = 0
            Drainage_Systems
        End Enum

        ''' <summary>
        ''' How the flow loss of the models is given: a loss coefficient ζ or a kv value in m³/h.
        ''' </summary>
        Enum CoefficientOfFlowLoss
            ''' <summary>
            ''' Zeta is the member with 0, so a new family, whose field starts at 0, reads as giving
            ''' its loss as ζ until set to kv_m3_per_h.
            ''' </summary>
            Zeta = 0
            kv_m3_per_h
        End Enum
#End Region

#Region "Fields"
        ''' <summary>
        ''' All integer wrappers start at 0, so a new family reads as None for each nested enum that
        ''' has a None member; each takes the same "Cat_Specific" string.
        ''' </summary>
        Private ReadOnly _Ways As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Function As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _FunctionSecond As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Modeler As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _HandleColor As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _OperationHandle As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Material As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Operation As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' The code is the only text setting and starts as an empty string.
        ''' </summary>
        Private ReadOnly _Code As New TString("", True, "", "", "Cat_Specific")
        Private ReadOnly _Use As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' The flow-loss kind starts at 0, which reads back as Zeta.
        ''' </summary>
        Private ReadOnly _FlowLossCoefficient As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' Four ports each carry a connection kind, a thread standard and a thread type.
        ''' FindAccessories can filter on the first two ports only, and only ports 1 and 2 are
        ''' listed in TableVisibleProperties.
        ''' </summary>
        Private ReadOnly _Connection1 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Thread1 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _ThreadType1 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Connection2 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Thread2 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _ThreadType2 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Connection3 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Thread3 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _ThreadType3 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Connection4 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Thread4 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _ThreadType4 As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' The body colour starts as Goldenrod and is read and written as System.Drawing.Color
        ''' through the wrapper.
        ''' </summary>
        Private ReadOnly _Color As New TColor(Drawing.Color.Goldenrod)
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sets Function and Ways through their properties so they land in the wrappers. Leaving
        ''' ways out keeps None, which FindAccessories treats as any shape.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal [function] As PrimaryFunction, Optional ways As NoOfWaysAndShape = NoOfWaysAndShape.None)
            MyBase.New(Name)
            Me.Function = [function]
            Me.Ways = ways
        End Sub
#End Region

#Region "Properties"

        Public Property Ways As NoOfWaysAndShape
            Get
                ' CType does not check the stored integer, so a number no member has comes back as
                ' that number rather than as None; the same holds for every enum getter in this
                ' class.
                Return CType(_Ways.Value, NoOfWaysAndShape)
            End Get
            Set(value As NoOfWaysAndShape)
                _Ways.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Brackets let the keyword Function be used as the property name; code in this class must
        ''' write [Function] to read it.
        ''' </summary>
        Public Property [Function] As PrimaryFunction
            Get
                Return CType(_Function.Value, PrimaryFunction)
            End Get
            Set(value As PrimaryFunction)
                _Function.Value = value
            End Set
        End Property

        Public Property FunctionSecond As SecondaryFunction
            Get
                Return CType(_FunctionSecond.Value, SecondaryFunction)
            End Get
            Set(value As SecondaryFunction)
                _FunctionSecond.Value = value
            End Set
        End Property

        Public Property Modeler As Modeler3D
            Get
                Return CType(_Modeler.Value, Modeler3D)
            End Get
            Set(value As Modeler3D)
                _Modeler.Value = value
            End Set
        End Property

        ''' <summary>
        ''' A stored 0 reads back equal to both None and ByElement.
        ''' </summary>
        Public Property HandleColor As ColorOfHandle
            Get
                Return CType(_HandleColor.Value, ColorOfHandle)
            End Get
            Set(value As ColorOfHandle)
                _HandleColor.Value = value
            End Set
        End Property

        Public Property OperationHandle As OperationHandleShape
            Get
                Return CType(_OperationHandle.Value, OperationHandleShape)
            End Get
            Set(value As OperationHandleShape)
                _OperationHandle.Value = value
            End Set
        End Property

        Public Property Material As AccessoryMaterial
            Get
                Return CType(_Material.Value, AccessoryMaterial)
            End Get
            Set(value As AccessoryMaterial)
                _Material.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The family's catalogue code.
        ''' </summary>
        Public Property Code As String
            Get
                ' Returns the TString's value as it is; nothing here trims or checks it.
                Return _Code.Value
            End Get
            Set(value As String)
                _Code.Value = value
            End Set
        End Property

        Public Property OperationMode As ModeOfOperation
            Get
                Return CType(_Operation.Value, ModeOfOperation)
            End Get
            Set(value As ModeOfOperation)
                _Operation.Value = value
            End Set
        End Property

        Public Property Use As UseField
            Get
                Return CType(_Use.Value, UseField)
            End Get
            Set(value As UseField)
                _Use.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Only says which kind of flow-loss value the family gives; the number itself is not held
        ''' here.
        ''' </summary>
        Public Property FlowLossCoefficient As CoefficientOfFlowLoss
            Get
                Return CType(_FlowLossCoefficient.Value, CoefficientOfFlowLoss)
            End Get
            Set(value As CoefficientOfFlowLoss)
                _FlowLossCoefficient.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The ModelConnection enums are stored as their integers too, so the library filter
        ''' compares against whatever integer was last set.
        ''' </summary>
        Public Property Connection1 As ModelConnection.Connections
            Get
                Return CType(_Connection1.Value, ModelConnection.Connections)
            End Get
            Set(value As ModelConnection.Connections)
                _Connection1.Value = value
            End Set
        End Property

        Public Property Thread1 As ModelConnection.ThreadStandard
            Get
                Return CType(_Thread1.Value, ModelConnection.ThreadStandard)
            End Get
            Set(value As ModelConnection.ThreadStandard)
                _Thread1.Value = value
            End Set
        End Property

        Public Property ThreadType1 As ModelConnection.TypeOfThread
            Get
                Return CType(_ThreadType1.Value, ModelConnection.TypeOfThread)
            End Get
            Set(value As ModelConnection.TypeOfThread)
                _ThreadType1.Value = value
            End Set
        End Property

        Public Property Connection2 As ModelConnection.Connections
            Get
                Return CType(_Connection2.Value, ModelConnection.Connections)
            End Get
            Set(value As ModelConnection.Connections)
                _Connection2.Value = value
            End Set
        End Property

        Public Property Thread2 As ModelConnection.ThreadStandard
            Get
                Return CType(_Thread2.Value, ModelConnection.ThreadStandard)
            End Get
            Set(value As ModelConnection.ThreadStandard)
                _Thread2.Value = value
            End Set
        End Property

        Public Property ThreadType2 As ModelConnection.TypeOfThread
            Get
                Return CType(_ThreadType2.Value, ModelConnection.TypeOfThread)
            End Get
            Set(value As ModelConnection.TypeOfThread)
                _ThreadType2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Ports 3 and 4 are kept here but are not searchable through FindAccessories.
        ''' </summary>
        Public Property Connection3 As ModelConnection.Connections
            Get
                Return CType(_Connection3.Value, ModelConnection.Connections)
            End Get
            Set(value As ModelConnection.Connections)
                _Connection3.Value = value
            End Set
        End Property

        Public Property Thread3 As ModelConnection.ThreadStandard
            Get
                Return CType(_Thread3.Value, ModelConnection.ThreadStandard)
            End Get
            Set(value As ModelConnection.ThreadStandard)
                _Thread3.Value = value
            End Set
        End Property

        Public Property ThreadType3 As ModelConnection.TypeOfThread
            Get
                Return CType(_ThreadType3.Value, ModelConnection.TypeOfThread)
            End Get
            Set(value As ModelConnection.TypeOfThread)
                _ThreadType3.Value = value
            End Set
        End Property

        Public Property Connection4 As ModelConnection.Connections
            Get
                Return CType(_Connection4.Value, ModelConnection.Connections)
            End Get
            Set(value As ModelConnection.Connections)
                _Connection4.Value = value
            End Set
        End Property

        Public Property Thread4 As ModelConnection.ThreadStandard
            Get
                Return CType(_Thread4.Value, ModelConnection.ThreadStandard)
            End Get
            Set(value As ModelConnection.ThreadStandard)
                _Thread4.Value = value
            End Set
        End Property

        Public Property ThreadType4 As ModelConnection.TypeOfThread
            Get
                Return CType(_ThreadType4.Value, ModelConnection.TypeOfThread)
            End Get
            Set(value As ModelConnection.TypeOfThread)
                _ThreadType4.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Body colour of the 3D model.
        ''' </summary>
        Public Property Color As Drawing.Color
            Get
                ' Returns the body colour through the wrapper's SystemColor, so the getter gives
                ' back whatever the setter last stored.
                Return _Color.SystemColor
            End Get
            Set(value As Drawing.Color)
                _Color.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' True only when Function is StaticBalancingValve or DynamicBalancingValve; any other
        ''' function, None included, gives False.
        ''' </summary>
        Public ReadOnly Property IsBalancing As Boolean
            Get
                Return [Function] = PrimaryFunction.StaticBalancingValve OrElse [Function] = PrimaryFunction.DynamicBalancingValve
            End Get
        End Property

        ''' <summary>
        ''' Returns the same value as the Ways property.
        ''' </summary>
        Public Function GetWaysAndShape() As NoOfWaysAndShape
            Return Ways
        End Function

        ''' <summary>
        ''' Builds a new list each call: the base names first, then these property names. Renaming a
        ''' property means changing its string here. Code, Color and the third and fourth port
        ''' settings are not listed, so the grid does not show them.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As Generic.List(Of String)
            Get
                Dim res = New List(Of String)
                res.AddRange(MyBase.TableVisibleProperties)
                res.AddRange({"Function", "FunctionSecond", "Ways", "Material", "OperationMode", "OperationHandle", "HandleColor", "Use", "Modeler",
                              "Connection1", "Thread1", "ThreadType1", "Connection2", "Thread2", "ThreadType2", "FlowLossCoefficient"})
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Uses the same panel type as ManifoldTable, so both kinds of family open in
        ''' pnlPipingModels.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(UI.pnlPipingModels).Name
            End Get
        End Property

        ''' <summary>
        ''' Returns a new panel bound to the given container on each call; its type matches
        ''' ModelMainPanelKey.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New UI.pnlPipingModels(pnl)
        End Function
#End Region

    End Class

End Namespace
