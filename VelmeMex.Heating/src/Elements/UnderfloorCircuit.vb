' Models one underfloor heating loop as a drawing element. It keeps its design inputs in typed
' property wrappers, lays the pipe path inside a room outline, computes heat output and flow and
' return temperatures, and exposes supply and return connections to the piping network. In Auto
' mode the user edits a perimeter polygon, and CalculateReturnAndSupplyPolylines lays pipes inside
' it as a counter-flow spiral or a single or double serpentine, using the private polygon-offset
' and intersection helpers at the end of the class; in FreeHand mode the user draws the pipe path
' and the perimeter is derived from it. UpdateGeometry turns the resulting path into bounding
' boxes and two pipe-link ports, and CalculateHeatOutput turns area, spacing and temperatures into
' heat figures. Project, settings and units are all reached through PipeRoute, so the route, floor
' and floor heating system have to be assigned before geometry or heat calculations run.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.TSystem.ComponentModel

Namespace Elements

    ''' <summary>
    ''' Represents an underfloor heating circuit element with functionality to manage pipeline patterns, areas, and layouts.
    ''' </summary>
    ''' <remarks>
    ''' This class provides the proper functionality to define geometrical properties, define connections, calculate and manage heat outputs.
    ''' It also supports validation, spatial positioning, and synchronization with its related components.
    ''' </remarks>
    <DebuggerDisplay("{Name}")>
    Public Class UnderfloorCircuit
        Inherits Element
        Implements IPipeConnectableElement, IHasResources, INeedsInitialization, IValidatableObject, IHasCategoryHelp


#Region "Enumerations"

        ''' <summary>
        ''' Stored as an integer in _CIRCUIT_STARTS_INDEX. When ReturnPipe is chosen,
        ''' CalculateReturnAndSupplyPolylines swaps the two computed polylines, so the run laid
        ''' first carries the return water; CreateSingleSerpentinePipes also reverses both of its
        ''' polylines in that case.
        ''' </summary>
        Public Enum CircuitStartsWith As Integer
            SupplyPipe = 0
            ReturnPipe = 1
        End Enum

        ''' <summary>
        ''' Auto lets GetCounterFlowPipe pick the turning vertices of the two innermost rings from
        ''' the lengths of the ring's first edges and use 30 percent turn depths. Manual takes
        ''' CounterFlow_N1, CounterFlow_N2 and the two CounterFlow percentages instead.
        ''' </summary>
        Public Enum CounterFlowTurnMode As Integer
            Auto = 0
            Manual = 1
        End Enum

        ''' <summary>
        ''' Auto derives the pipe path from PerimeterPolyline. FreeHand takes the user-drawn
        ''' CircuitPolyline as the pipe path and derives the perimeter from it. Most geometry
        ''' getters, Area, the grips and Displace branch on this value.
        ''' </summary>
        Public Enum PipeLineDefinitions As Integer
            Auto = 0
            FreeHand = 1
        End Enum

        ''' <summary>
        ''' The value doubles as a ring index in GetCounterFlowPipe. Supply (0) starts on the
        ''' outermost offset ring and Return_ (1) on the next one, and each pipe then steps two
        ''' rings at a time, so the two pipes occupy alternating rings.
        ''' </summary>
        Public Enum PipeType As Integer
            Supply = 0
            Return_ = 1
        End Enum

        ''' <summary>
        ''' Selects the branch of CalculateReturnAndSupplyPolylines that builds the pipe path. It
        ''' also decides whether CircuitPolyline reverses the return polyline and which end of it
        ''' ReturnConnectionPoint uses.
        ''' </summary>
        Public Enum PipesPattern As Integer
            CounterFlow = 0
            SingleSerpentine = 1
            DoubleSerpentine = 2
        End Enum

        ''' <summary>
        ''' The side of the room toward which a spacing change moves the rings. Right and Left act
        ''' on X only, Up and Down on Y only, and the diagonals on both. VA_CHANGE_OFFSETS and
        ''' VA_CHANGE_OFFSETS2 turn it into signed X and Y shifts.
        ''' </summary>
        Public Enum VAChangeDirection As Integer
            Right = 0
            RightUp = 1
            Up = 2
            LeftUp = 3
            Left = 4
            LeftDown = 5
            Down = 6
            RightDown = 7
        End Enum

        ''' <summary>
        ''' DecreaseAndIncrease shifts whole rings, so spacing shrinks on one side and grows on the
        ''' opposite side. Any other value, DecreaseOnly included, moves only the vertices on the
        ''' chosen side, so that side gets VA2 spacing while the rest keeps VA.
        ''' </summary>
        Public Enum VAChangePipeSpacingMode As Integer
            DecreaseAndIncrease = 0
            DecreaseOnly = 1
        End Enum

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Default constructor retained in order to support the generic
        ''' Serialization/Deserialization algorithm inspecting by proper constructor
        ''' for creating an instance of the class
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Used to create a new object programmatically of this type.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal pipeRoute As PipeRoute, ByVal system As Libraries.FloorHeatingSystem,
                         ByVal pLine As Geometry.Polyline, ByVal va As Double, ByVal pipesPattern As UnderfloorCircuit.PipesPattern,
                         ByVal room As Room, ByVal floor As Floor, ByVal elevation As Double)
            ' The route is assigned first because Project, and through it the settings, units and
            ' legend mode, is reached only via PipeRoute. The perimeter, spacing, pattern, room
            ' and floor must also be in place before UpdateGeometry lays out the pipes.
            Me.Name = name
            _PipeRoute.Obj = pipeRoute
            ' The backing references are written directly rather than through the
            ' FloorHeatingSystem setter, so that setter's heat recalculation and
            ' PipeRoute.Calculate do not run during construction.
            _FloorHeatingSystem.Obj = system
            PerimeterPolyline = pLine
            _VA.Value = va
            Me.Room = room
            Me.Floor = floor
            PipePattern = pipesPattern
            _Elevation.Value = elevation
            ' PipeDefinition is still at its default of Auto and no pipe polylines are cached yet,
            ' so this call runs CalculateReturnAndSupplyPolylines and then builds the bounding box
            ' and the two pipe links.
            UpdateGeometry()
            ' The legend starts at the outline box's top-left corner, moved straight up (angle
            ' π/2) by half the legend width. With a legend text height of 0.1 the width is 2.0, so
            ' the point sits 1.0 above the corner.
            LegendPoint = New Box(PerimeterPolyline).TopLeft.Polar(Math.PI / 2, LegendWidth / 2.0)
            LegendPoint.Unit = Project.Building.LengthUnit
            LegendPoint.ViewUnit = Project.Building.LengthUnit
            ' Here the legend box is always added to the element's bounding box. UpdateGeometry
            ' adds it only while IsLegendVisible is true.
            _LegendBoundingBox = GetLegendBoundingBox()
            _BoundingBox.ExpandToInclude(_LegendBoundingBox)
            ' Runs after the geometry exists because the heat figures read Area and the lengths of
            ' the connection pipes.
            CalculateHeatOutput()
            pipeRoute.ModelSizing = Piping.Elements.Sizing.QQ_Sizing
        End Sub

#End Region

        ''' <summary>
        ''' Initializes the circuit component by setting up its required properties or states.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
        End Sub

#Region "ToString"

        ''' <summary>
        ''' Retrieves the help topic associated with a specific category.
        ''' </summary>
        ''' <param name="category">The category for which to retrieve the associated help topic.</param>
        ''' <returns>A string representing the help topic identifier if the category exists; otherwise, returns an empty string.</returns>
        Public ReadOnly Property CategoryHelpTopic(ByVal category As String) As String Implements IHasCategoryHelp.CategoryHelpTopic
            Get
                ' The table is rebuilt on every read. Its keys are property-grid category names of
                ' the kind passed to the property wrappers declared in this class.
                Dim categoryHelpTopics As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
                    {"Cat_General", "basic-data"}, {"Cat_PipeRoute", "pipe-branch"},
                    {"Cat_DesignTemperatures", "design-temperatures"}, {"Cat_PipesLayout", "pipe-layout"},
                    {"Cat_HeatOutput", "heating-output"}, {"Cat_PipeRouteHydraulics", "hydronic-calculations"},
                    {"Cat_PD_BeforeBalancing", "pressure-drop-before-balancing"}, {"Cat_PD_AfterBalancing", "pressure-drop-before-balancing"},
                    {"Cat_CounterFlow", "outlet_plenum_box"}, {"Cat_Layout", "floorplan"}, {"Cat_LegendBox", "legend-box"}
                }
                ' An unknown category gives an empty string. A Nothing category makes
                ' Dictionary.ContainsKey throw ArgumentNullException.
                Return If(categoryHelpTopics.ContainsKey(category), categoryHelpTopics(category), String.Empty)
            End Get
        End Property

        ''' <summary>
        ''' Overrides implementation in order to return the Name of the Element.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Overrides implementation in order to return the appropriate <see cref="Domains"/> flag.
        ''' </summary>
        Public Overrides ReadOnly Property Domain() As Domains
            Get
                Return Domains.HeatingDomain
            End Get
        End Property

#End Region


#Region "Project"
        ''' <summary>
        ''' Gets the resource file name for the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return "Heating.Elements.UnderfloorCircuit"
            End Get
        End Property


        ''' <summary>
        ''' Gets the heating project associated with the underfloor circuit.
        ''' </summary>
        ''' <remarks>
        ''' This property retrieves the associated heating project if a pipe route is defined; 
        ''' otherwise, it returns Nothing.
        ''' </remarks>
        Public ReadOnly Property Project() As HeatingProject
            Get
                ' Settings, units, legend mode, rooms and buildings are all reached through this
                ' property. With no PipeRoute it returns Nothing, and members that dereference it
                ' then throw NullReferenceException.
                Return If(PipeRoute IsNot Nothing, PipeRoute.Project, Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Retrieves the floor heating settings associated with the project.
        ''' </summary>
        Public ReadOnly Property FloorHeattingSettings() As FloorHeatingSettings
            Get
                ' Reads through Project with no check, so it needs a pipe route that has a
                ' project.
                Return Project.FloorHeatingSettings
            End Get
        End Property


#End Region
#Region "Properties"

#Region "Strong - Categ:Cat_PiperRout - Displayed First"

        ''' <summary>
        ''' Gets the name of the room associated with the underfloor circuit.
        ''' </summary>
        ''' <remarks>
        ''' If no room or room name is available, it returns "-".
        ''' </remarks>
        Public ReadOnly Property RoomName() As String
            Get
                ' The null-conditional stops only at Room. Gives "-" when Room is Nothing or when
                ' its arch room's Name is Nothing; ArchRoom itself is dereferenced directly.
                Return If(Room?.ArchRoom.Name, "-")
            End Get
        End Property

#End Region

#Region "Strong - Categ:Cat_PiperRout - Displayed First"

        ''' <summary>
        ''' Represents the room associated with the underfloor circuit.
        ''' </summary>
        Public Property Room() As Room
            Get
                Return _Room.Obj
            End Get
            Set(ByVal value As Room)
                _Room.Obj = value
            End Set
        End Property
        ''' <summary>
        ''' Room, FloorHeatingSystem and PipeRoute are held in ObjectReference wrappers. The
        ''' properties only read and write their Obj member.
        ''' </summary>
        Private ReadOnly _Room As New ObjectReference

#End Region

#Region "Strong - Categ:Cat_PiperRout - Displayed First"

        ''' <summary>
        ''' Represents the floor heating system associated with the underfloor circuit.
        ''' </summary>
        ''' <remarks>
        ''' It calculates the heat output and initiates the pipe route calculations whenever the system is assigned.
        ''' </remarks>
        Public Property FloorHeatingSystem() As Libraries.FloorHeatingSystem
            Get
                Return _FloorHeatingSystem.Obj
            End Get
            Set(ByVal value As Libraries.FloorHeatingSystem)
                ' Order matters. Heat output is recomputed with the new system before the route
                ' recalculates, and PipeRoute must already be set or the second call dereferences
                ' Nothing.
                _FloorHeatingSystem.Obj = value
                CalculateHeatOutput()
                PipeRoute.Calculate()
            End Set
        End Property
        Private ReadOnly _FloorHeatingSystem As New ObjectReference

        ''' <summary>
        ''' Represents the pipe route associated with the underfloor circuit.
        ''' </summary>
        Public Property PipeRoute() As PipeRoute
            Get
                Return _PipeRoute.Obj
            End Get
            Set(ByVal value As PipeRoute)
                _PipeRoute.Obj = value
            End Set
        End Property
        ''' <summary>
        ''' Backing reference for PipeRoute. Project, the hydraulic values in the grid and the
        ''' temperature chain of thita_V all go through the object held here.
        ''' </summary>
        Private ReadOnly _PipeRoute As New ObjectReference


        ''' <summary>
        ''' Retrieves the name of the associated pipe route.
        ''' </summary>
        ''' <remarks>
        ''' If no pipe route or name is available, this property returns '-'.
        ''' </remarks>
        Public ReadOnly Property PipeRouteName() As String
            Get
                Return If(PipeRoute?.Name, "-")
            End Get
        End Property


        ''' <summary>
        ''' Gets the name of the floor heating system referenced.
        ''' </summary>
        ''' <remarks>
        ''' Returns "-" if the floor heating system or its name is not assigned.
        ''' </remarks>
        Public ReadOnly Property FloorHeatingSystemName() As String
            Get
                Return If(FloorHeatingSystem?.Name, "-")
            End Get
        End Property

        ''' <summary>
        ''' Backing integer for the Auto/FreeHand switch. It starts at 0, so a new circuit is in
        ''' Auto mode.
        ''' </summary>
        Private ReadOnly _PipeDefinition As TInteger =
            New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                         True, "", PropType.DecimalQuantity, "")

        Public Property PipeDefinition() As PipeLineDefinitions
            Get
                ' CType does no range check. A stored integer other than 0 or 1 comes back as an
                ' undefined enum value, and the If tests on Auto elsewhere then treat the circuit
                ' as FreeHand.
                Return CType(_PipeDefinition.Value, PipeLineDefinitions)
            End Get
            Set(ByVal value As PipeLineDefinitions)
                _PipeDefinition.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0, which is CounterFlow. The setter below only stores the value; the pipes
        ''' change only when CalculateReturnAndSupplyPolylines runs again.
        ''' </summary>
        Private ReadOnly _PipePattern As TInteger =
            New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "SHAPE_INDEX", "",
                         True, "Cat_PipesLayout", PropType.EnumeratedDecimalBrowseString, "")
        ''' <summary>
        ''' Represents the choosen pipe pattern of the UnderfloorCircuit as an Enumeration
        ''' </summary>
        Public Property PipePattern() As PipesPattern
            Get
                Return CType(_PipePattern.Value, PipesPattern)
            End Get
            Set(ByVal value As PipesPattern)
                _PipePattern.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Represents the supply-pipe of the UnderfloorCircuit
        ''' </summary>
        Public ReadOnly Property SupplyPipe As ConnectionPipe
            Get
                ' Scans every pipe on this circuit's floor on each read and returns the first pipe
                ' whose ToUnderfloorCircuit is this instance, or Nothing. It needs Floor and
                ' Floor.Building to be set. Callers such as GetDistinctPipeRoutes and
                ' GetIncomingPipes read it more than once and repeat the scan each time.
                For Each pipe As ConnectionPipe In Piping.PipeExtensionMethods.GetPipes(Floor.Building, Floor)
                    If pipe.ToUnderfloorCircuit Is Me Then Return pipe
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Represents the return-pipe of the UnderfloorCircuit
        ''' </summary>
        Public ReadOnly Property ReturnPipe As ConnectionPipe
            Get
                ' Mirror of SupplyPipe: the pipe leaving the circuit is the one that names this
                ' instance as its FromUnderfloorCircuit.
                For Each pipe As ConnectionPipe In Piping.PipeExtensionMethods.GetPipes(Floor.Building, Floor)
                    If pipe.FromUnderfloorCircuit Is Me Then Return pipe
                Next
                Return Nothing
            End Get
        End Property

#End Region

#Region "Grid - Categ: XXXX"

        ''' <summary>
        ''' Get an Array of Strings for Properties to be Visible in Grid
        ''' </summary>
        Public Shared ReadOnly Property GridVisibleColumns() As String()
            Get

                ' Column names are property paths, and the dotted ones reach into PipeRoute.
                ' GridGroupProperties splits the same names into coloured groups, so a new column
                ' has to be added in both places.
                Return New String() {"Name", "RoomName", "FloorHeatingSystemName", "Elevation", "Area", "VA", "CircuitPipeLength", "TotalPipeLength", "PD_BAL", "thita_V",
                                     "thita_R", "PipeRoute.Sigma", "D_THITA_H", "HeatedAreaUse", "thita_Fmax", "thita_Fm", "q0t", "Q_OT", "Q_U", "Q_A", "Q_HK",
                                     "PipeRoute.G_loop", "PipeRoute.V", "PipeRoute.Vmax", "PipeRoute.R", "PipeRoute.Rmax", "PipeRoute.Extra_Zeta", "PipeRoute.Z1",
                                     "PipeRoute.Extra_kv", "PipeRoute.Z2", "PipeRoute.TubeR", "PipeRoute.Valve_kv_FO", "PipeRoute.Z3_FO", "PipeRoute.PD_FO",
                                     "PipeRoute.Valve_kv_Balanced", "PipeRoute.Valve_Turns_Balanced", "PipeRoute.Z3_BAL", "PipeRoute.PD_BAL"}
            End Get
        End Property

        ''' <summary>
        ''' Get a List of Triples of Strings and Color, representing respectively the Name of the Column Group, and the Columns in each Group and the Color of the Group
        ''' </summary>
        Public Shared ReadOnly Property GridGroupProperties() As List(Of Triple(Of String, String(), System.Drawing.Color))
            Get

                ' Every group name used below must be a key of this dictionary, or the Dictionary
                ' indexer throws KeyNotFoundException.
                Dim gridGroupColors As Dictionary(Of String, System.Drawing.Color) = VelmeMex.WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary

                ' Each triple holds a group name, the property paths of its columns and the group
                ' colour. Group order and column order follow GridVisibleColumns.
                Dim L As New List(Of Triple(Of String, String(), System.Drawing.Color))

                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupBasicData", {"Name", "RoomName", "FloorHeatingSystemName", "Elevation", "Area", "VA", "CircuitPipeLength", "TotalPipeLength", "PD_BAL"}, gridGroupColors("GridGroupBasicData")))
                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupDesignTemperatures", {"thita_V", "thita_R", "PipeRoute.Sigma", "D_THITA_H", "HeatedAreaUse", "thita_Fmax", "thita_Fm"}, gridGroupColors("GridGroupDesignTemperatures")))
                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupHeatOutput", {"q0t", "Q_OT", "Q_U", "Q_A", "Q_HK"}, gridGroupColors("GridGroupHeatOutput")))
                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupHydraulicSolution", {"PipeRoute.G_loop", "PipeRoute.V", "PipeRoute.Vmax", "PipeRoute.R", "PipeRoute.Rmax"}, gridGroupColors("GridGroupHydraulicSolution")))
                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupPressureDropValveFullyOpen", {"PipeRoute.Extra_Zeta", "PipeRoute.Z1", "PipeRoute.Extra_kv", "PipeRoute.Z2", "PipeRoute.TubeR", "PipeRoute.Valve_kv_FO", "PipeRoute.Z3_FO", "PipeRoute.PD_FO"}, gridGroupColors("GridGroupPressureDropValveFullyOpen")))
                L.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupPressureDropValveBalanced", {"PipeRoute.Valve_kv_Balanced", "PipeRoute.Valve_Turns_Balanced", "PipeRoute.Z3_BAL", "PipeRoute.PD_BAL"}, gridGroupColors("GridGroupPressureDropValveBalanced")))

                Return L
            End Get
        End Property

#End Region

#Region "Legend"

        ' Legend Related Flags
        ''' <summary>
        ''' Indicates whether the legend is visible in the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property IsLegendVisible() As Boolean
            Get
                ' The project-wide legend mode overrides the per-circuit flag. NoneObject hides
                ' every legend, ToAllObjects shows every legend, and any other mode falls back to
                ' this circuit's LegendVisible.
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        Return False
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return True
                    Case Else
                        Return LegendVisible
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Represents a flag that indicates the visibility of the legend component.
        ''' </summary>
        Public Property LegendVisible() As Boolean
            Get
                Return _LegendVisible.Value
            End Get
            Set(ByVal value As Boolean)
                _LegendVisible.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Per-circuit legend switch, on by default. It takes effect only when the project mode is
        ''' neither NoneObject nor ToAllObjects.
        ''' </summary>
        Private ReadOnly _LegendVisible As New TBoolean(True, True, "", "", "Cat_LegendBox", PropType.BooleanYesNoString, "YesNo", "")


        ''' <summary>
        ''' Represents the insertion point of the legend box in the user's drawing board.
        ''' </summary>
        Public Property LegendPoint() As Point = New Point

        ''' <summary>
        ''' Represents the rotation angle of the legend box.
        ''' </summary>
        Public Property LegendAngle() As Double
            Get
                Return _LegendAngle.Value
            End Get
            Set(ByVal value As Double)
                _LegendAngle.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Legend rotation in degrees. The wrapper is declared with 0 to 360 and
        ''' GetLegendBoundingBox converts the value with Angle.DToR.
        ''' </summary>
        Private ReadOnly _LegendAngle As TDouble =
            New TDouble(0.0, "°", "N1", 0D, 360D, 1D, "", "", True, "Cat_LegendBox", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents a property that contains the BoundingBox of the Underfloor Circuit's Legend
        ''' </summary>
        Public ReadOnly Property LegendBoundingBox As Box
            Get
                Return _LegendBoundingBox
            End Get
        End Property

        'Contains the BoundingBox of the Legend
        Private _LegendBoundingBox As New Box

        ''' <summary>
        ''' Builds the legend rectangle from LegendPoint. One side runs LegendWidth along
        ''' LegendAngle, the other runs LegendHeight at a right angle to it, and the axis-aligned
        ''' box of the four corners is returned. Each line takes 1.7 text heights: with text height
        ''' 0.1, eight lines and angle 0, the box is 2.0 wide and 1.36 high and extends upward from
        ''' LegendPoint.
        ''' </summary>
        Protected Function GetLegendBoundingBox() As Box
            Dim Lines As Double = LegendTextHeightFinal * 1.7
            Dim LegendHeight As Double = LegendLines * Lines
            Dim P1 As Point = LegendPoint.Polar(Angle.DToR(LegendAngle), LegendWidth)
            Dim P2 As Point = P1.Polar(Angle.DToR(LegendAngle) + Math.PI / 2, LegendHeight)
            Dim P3 As Point = LegendPoint.Polar(Angle.DToR(LegendAngle) + Math.PI / 2, LegendHeight)
            Return Box.FromPoints(P1, P2, P3, LegendPoint)
        End Function

        ''' <summary>
        ''' Represents the final height of the legend text.
        ''' </summary>
        Public ReadOnly Property LegendTextHeightFinal() As Double
            Get
                ' With ToAllObjects every legend uses the project's common text height. In every
                ' other mode the circuit's own LegendTextHeight applies, including when legends
                ' are hidden.
                Select Case Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        Return Project.HeatingSettings.LegendTextHeight
                End Select
                Return LegendTextHeight
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the height of the legend text for the underfloor circuit.
        ''' </summary>
        Public Property LegendTextHeight() As Double
            Get
                Return _LegendTextHeight.Value
            End Get
            Set(ByVal value As Double)
                _LegendTextHeight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Per-circuit legend text height, default 0.1. It applies unless the project forces one
        ''' height for all objects.
        ''' </summary>
        Private ReadOnly _LegendTextHeight As TDoubleU =
        New TDoubleU(0.1, 801, "", "", 0.05, 1, 0.01, "", "",
                         True, "Cat_LegendBox", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the width of the legend.
        ''' </summary>
        Public Overridable ReadOnly Property LegendWidth() As Double
            Get
                ' The width is a fixed 20 text heights, so a text height of 0.1 gives a width of
                ' 2.0 regardless of how long the legend lines are.
                Return LegendTextHeightFinal * 20
            End Get
        End Property

        ''' <summary>
        ''' Gets the total number of lines used in the legend.
        ''' </summary>
        Public ReadOnly Property LegendLines() As Integer
            Get
                ' Starts at one line and adds one for each enabled optional entry. With all seven
                ' options on the legend is 8 lines high. LegendContents returns only the optional
                ' lines, so it always holds one line fewer than this count.
                Dim result As Integer = 1
                If Project.HeatingSettings.UFHLegendAddArea Then result += 1
                If Project.HeatingSettings.UFHLegendAddPipeSpacing Then result += 1
                If Project.HeatingSettings.UFHLegendAddWaterFlowRate Then result += 1
                If Project.HeatingSettings.UFHLegendAddPipeLength Then result += 1
                If Project.HeatingSettings.UFHLegendAddMeanFloorTemperature Then result += 1
                If Project.HeatingSettings.UFHLegendAddHeatOutput Then result += 1
                If Project.HeatingSettings.UFHLegendAddHeatedAreaUse Then result += 1
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Gets the list of legend contents to display.
        ''' </summary>
        Public ReadOnly Property LegendContents() As List(Of String)
            Get
                ' Builds the optional legend lines in the same order as the flags counted in
                ' LegendLines. The heat-output line uses the project's power unit text and the
                ' flow line comes from PipeRoute.GText, so PipeRoute must be set whenever that
                ' option is on.
                Dim result As New List(Of String)

                If Project.HeatingSettings.UFHLegendAddArea Then _
                    result.Add(String.Format("Af = {0:N2} m²", Area))

                If Project.HeatingSettings.UFHLegendAddPipeSpacing Then _
                    result.Add(String.Format("VA = {0}", VAText))

                If Project.HeatingSettings.UFHLegendAddWaterFlowRate Then _
                     result.Add(PipeRoute.GText)

                If Project.HeatingSettings.UFHLegendAddPipeLength Then _
                     result.Add(String.Format("L = {0}", CircuitPipeLengthtext))

                If Project.HeatingSettings.UFHLegendAddMeanFloorTemperature Then _
                    result.Add(String.Format("θF,m = {0:N2}°C", thita_Fm))

                If Project.HeatingSettings.UFHLegendAddHeatOutput Then _
                     result.Add(String.Format("Qot = {0:N1}{1}", Q_OT, Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Power, False)))

                If Project.HeatingSettings.UFHLegendAddHeatedAreaUse Then
                    result.Add(HeatedAreaUseName)
                End If

                Return result

            End Get
        End Property

        ' ------------------------------------------------------------
        ' Underfloor Pipe-Layout Related Calculations
        ' ------------------------------------------------------------


        ''' <summary>
        ''' Gets or sets the distance between adjacent pipes in the underfloor heating system.
        ''' </summary>
        Public Property VA() As Double
            Get
                ' Pipe spacing. It is the step between counter-flow rings, the gap between
                ' serpentine sweeps, the width used by the FreeHand Area, and twice the outward
                ' offset of the FreeHand perimeter.
                Return _VA.Value
            End Get
            Set(ByVal value As Double)
                _VA.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Spacing backing value with a default of 0.1. The constructor writes it directly through
        ''' _VA.Value.
        ''' </summary>
        Private ReadOnly _VA As TDoubleU =
            New TDoubleU(0.1, 801, "VA", "N3", 0.05, 1, 0.005, "", "",
                         True, "Cat_General", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Gets or sets the alternate distance between adjacent pipes in the underfloor heating system.
        ''' </summary>
        Public Property VA2() As Double
            Get
                Return _VA2.Value
            End Get
            Set(ByVal value As Double)
                _VA2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Second spacing, default 0.1. Only the non-DecreaseAndIncrease spacing change reads it,
        ''' through VA_CHANGE_OFFSETS2 and VAText.
        ''' </summary>
        Private ReadOnly _VA2 As TDoubleU =
            New TDoubleU(0.1, 801, "VA2", "N3", 0.05, 1, 0.005, "", "",
                         True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Gets the VA value as a formatted string.
        ''' </summary>
        ''' <remarks>
        ''' This property returns the VA value possibly accompanied by additional information if a change is applied.
        ''' </remarks>
        Public ReadOnly Property VAText() As String
            Get
                ' With no spacing change the text is VA to three decimals. DecreaseAndIncrease
                ' shows the widest and the narrowest spacing around VA: VA 0.150 at 50 percent
                ' gives "0.225/0.075". Any other mode shows VA and VA2, for example "0.150/0.100".
                ' The VA wrapper's unit text is appended in every case.
                Dim temp As String = String.Format("{0:N3}", VA)

                If VA_CHANGE_FLAG Then
                    Select Case VA_CHANGE_MODE
                        Case UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease
                            Dim percent As Double = VA_CHANGE_PERCENT / 100.0
                            Dim min As Double = VA * (1 - percent)
                            Dim max As Double = VA * (1 + percent)
                            temp = String.Format("{0:N3}/{1:N3}", max, min)
                        Case Else
                            temp = String.Format("{0:N3}/{1:N3}", VA, VA2)
                    End Select
                End If

                Return String.Format("{0} {1}", temp, _VA.UnitText(False, True))
            End Get
        End Property

        ''' <summary>
        ''' Represents a flag that indicates whether the spacing change of a VA-line is enabled or disabled
        ''' </summary>
        Public Property VA_CHANGE_FLAG() As Boolean
            Get
                Return _VA_CHANGE_FLAG.Value
            End Get
            Set(ByVal value As Boolean)
                _VA_CHANGE_FLAG.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Represents a Boolean flag that indicates whether the feature to modify the spacing of a designated VA-line should be enabled or not.
        ''' </summary>
        Private ReadOnly _VA_CHANGE_FLAG As TBoolean =
            New TBoolean(False, True, "", "", "Cat_PipesLayout", PropType.BooleanYesNoString, "YesNo", "")

        ''' <summary>
        ''' Represents the mode of spacing change for the VA-line.
        ''' </summary>
        Public Property VA_CHANGE_MODE() As VAChangePipeSpacingMode
            Get
                Return CType(_VA_CHANGE_MODE.Value, VAChangePipeSpacingMode)
            End Get
            Set(ByVal value As VAChangePipeSpacingMode)
                _VA_CHANGE_MODE.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Represents a property that indicates the mode of spacing change for the VA-line.
        ''' </summary>
        Private ReadOnly _VA_CHANGE_MODE As TInteger =
            New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True,
                         "Cat_PipesLayout", PropType.EnumeratedDecimalBrowseString, "")

        ''' <summary>
        '''  Represents a Tuple of offsets in X and Y direction for the VA-line if the spacing change is enabled.
        ''' </summary>
        Public ReadOnly Property VA_CHANGE_OFFSETS() As TSystem.Tuple(Of Double, Double)
            Get
                ' Returns (0, 0) while the change flag is off. Otherwise each ring is shifted by
                ' VA times the percentage in the chosen direction, with A as the X shift and B as
                ' the Y shift. VA 0.2 at 50 percent gives 0.1, so RightDown yields (0.1, −0.1) and
                ' Up yields (0, 0.1).
                Dim result As New TSystem.Tuple(Of Double, Double)(0, 0)

                If VA_CHANGE_FLAG Then
                    Dim percent As Double = VA_CHANGE_PERCENT / 100.0
                    Select Case VA_CHANGE_DIRECTION_INDEX
                        Case VAChangeDirection.Right
                            result.A = VA * percent
                        Case VAChangeDirection.RightUp
                            result.A = VA * percent
                            result.B = VA * percent
                        Case VAChangeDirection.RightDown
                            result.A = VA * percent
                            result.B = -VA * percent
                        Case VAChangeDirection.Left
                            result.A = -VA * percent
                        Case VAChangeDirection.LeftUp
                            result.A = -VA * percent
                            result.B = VA * percent
                        Case VAChangeDirection.LeftDown
                            result.A = -VA * percent
                            result.B = -VA * percent
                        Case VAChangeDirection.Up
                            result.B = VA * percent
                        Case VAChangeDirection.Down
                            result.B = -VA * percent
                    End Select
                End If

                Return result
            End Get
        End Property

        ''' <summary>
        ''' Represents a Tuple of offsets in X and Y direction for the VA2-line.
        ''' </summary>
        Public ReadOnly Property VA_CHANGE_OFFSETS2() As TSystem.Tuple(Of Double, Double)
            Get

                ' The shift size here is VA − VA2 rather than a percentage. It stays (0, 0) unless
                ' the flag is on and VA exceeds VA2 by more than 0.01: VA 0.20 and VA2 0.15 give
                ' 0.05, so Left yields (−0.05, 0). CalculateReturnAndSupplyPolylines applies it
                ' only to the vertices on the chosen side of the ring centre.
                Dim result As New TSystem.Tuple(Of Double, Double)(0, 0)

                If VA_CHANGE_FLAG AndAlso VA - VA2 > 0.01 Then

                    Select Case VA_CHANGE_DIRECTION_INDEX
                        Case VAChangeDirection.Right
                            result.A = VA - VA2
                        Case VAChangeDirection.RightUp
                            result.A = VA - VA2
                            result.B = VA - VA2
                        Case VAChangeDirection.RightDown
                            result.A = VA - VA2
                            result.B = -(VA - VA2)
                        Case VAChangeDirection.Left
                            result.A = -(VA - VA2)
                        Case VAChangeDirection.LeftUp
                            result.A = -(VA - VA2)
                            result.B = VA - VA2
                        Case VAChangeDirection.LeftDown
                            result.A = -(VA - VA2)
                            result.B = -(VA - VA2)
                        Case VAChangeDirection.Up
                            result.B = VA - VA2
                        Case VAChangeDirection.Down
                            result.B = -(VA - VA2)
                    End Select
                End If

                Return result

            End Get
        End Property

        ''' <summary>
        ''' Represents the heated area use of the underfloor circuit including 3 different Uses for evaluating the Ekt. (table 8.18 - ekdosh 2)
        ''' </summary>
        Public Property HeatedAreaUse() As Libraries.FloorHeatingSystem.HeatedAreaUses
            Get
                ' Stored as an integer and cast to HeatedAreaUses. The area use decides thita_Fmax
                ' and the legend label, and it is passed to the system object in
                ' CalculateHeatOutput.
                Return CType(_HeatedAreaUse.Value, Libraries.FloorHeatingSystem.HeatedAreaUses)
            End Get
            Set(ByVal value As Libraries.FloorHeatingSystem.HeatedAreaUses)
                ' Same order as the FloorHeatingSystem setter: heat output first, then the route's
                ' hydraulics, which need PipeRoute to be set.
                _HeatedAreaUse.Value = value
                CalculateHeatOutput()
                PipeRoute.Calculate()
            End Set
        End Property

        ''' <summary>
        ''' Gets the name of the heated area use.
        ''' </summary>
        Public ReadOnly Property HeatedAreaUseName() As String
            Get
                ' Maps each of the three uses to a fixed Greek display label used by the legend.
                ' Any other value gives "-".
                Select Case Me.HeatedAreaUse
                    Case Libraries.FloorHeatingSystem.HeatedAreaUses.BathroomAndSimilar
                        Return "Μπάνιο ή παρόμοιο"
                    Case Libraries.FloorHeatingSystem.HeatedAreaUses.OccupiedArea
                        Return "Ζώνη διαμονής"
                    Case Libraries.FloorHeatingSystem.HeatedAreaUses.PeripheralArea
                        Return "Ζώνη περιμετρική"
                    Case Else
                        Return "-"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Area-use backing value. It defaults to integer 1, and the property casts it to
        ''' HeatedAreaUses.
        ''' </summary>
        Private ReadOnly _HeatedAreaUse As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                True, "Cat_DesignTemperatures", PropType.EnumeratedDecimalBrowseString, "")


        ''' <summary>
        ''' Represents the index that defines the direction of a vaChange.
        ''' </summary>
        Public Property VA_CHANGE_DIRECTION_INDEX() As VAChangeDirection
            Get
                Return CType(_VA_CHANGE_DIRECTION_INDEX.Value, VAChangeDirection)
            End Get
            Set(ByVal value As VAChangeDirection)
                _VA_CHANGE_DIRECTION_INDEX.Value = value
            End Set
        End Property

        Private ReadOnly _VA_CHANGE_DIRECTION_INDEX As TInteger =
        New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True,
                     "Cat_PipesLayout", PropType.EnumeratedDecimalBrowseString, "")


        ''' <summary>
        ''' Gets or sets the percentage of the Spacing change of a designated VA-line.
        ''' </summary>
        Public Property VA_CHANGE_PERCENT() As Double
            Get
                Return _VA_CHANGE_PERCENT.Value
            End Get
            Set(ByVal value As Double)
                _VA_CHANGE_PERCENT.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Spacing-change percentage, declared with 0 to 90, step 5 and default 50. VAText,
        ''' VA_CHANGE_OFFSETS and the ring shifts divide it by 100.
        ''' </summary>
        Private ReadOnly _VA_CHANGE_PERCENT As TDouble =
            New TDouble(50.0, "", "N2", 0, 90, 5, "", "",
                         True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the radius of the pipe line in the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property PLineRadius() As Double
            Get
                ' With no project floor heating settings or no system, a fallback of 0.05 is
                ' converted from the base unit with length unit code 801. Otherwise the settings
                ' supply the radius for the system's tube model. The serpentine builders and
                ' ConnectSupplyAndReturnPolylines use this radius to decide when a turn or a pipe
                ' end is too tight.
                If FloorHeattingSettings Is Nothing OrElse FloorHeatingSystem Is Nothing Then
                    Return Units.ConvertFromBaseUnit(0.05, _ConnectionPipeLengthUnit)
                End If
                Return FloorHeattingSettings.PlineRadius(FloorHeatingSystem.TubeModel)
            End Get
        End Property


        ''' <summary>
        ''' Gap between the perimeter and the first pipe ring. Every Auto layout first offsets the
        ''' perimeter inward by this amount, and the return leg length DIM_DX2 − VA − DIM_DX1 also
        ''' subtracts it. Default 0.05.
        ''' </summary>
        Private ReadOnly _DIM_DX1 As TDouble =
        New TDouble(0.05, "", "N2", 0, 10, 0.01, "DIM_DX1", "",
                     True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")
        ''' <summary>
        ''' Represents the dim-dx1 variable in the pipes-layout.
        ''' </summary>
        Public Property DIM_DX1() As Double
            Get
                Return _DIM_DX1.Value
            End Get
            Set(ByVal value As Double)
                _DIM_DX1.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Sets where the pipes start. The first vertex is pushed this far along the first run from
        ''' the perimeter's closing edge, and when it exceeds VA the return pipe gets an extra leg
        ''' of length DIM_DX2 − VA − DIM_DX1 along the first ring edge. Default 0.
        ''' </summary>
        Private ReadOnly _DIM_DX2 As TDouble =
        New TDouble(0, "", "N2", 0, 10, 0.01, "DIM_DX2", "",
                         True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the dim-dx2 variable in the pipes-layout.
        ''' </summary>
        Public Property DIM_DX2() As Double
            Get
                Return _DIM_DX2.Value
            End Get
            Set(ByVal value As Double)
                _DIM_DX2.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Extra inset of the serpentine turning line inside the DIM_DX1 ring, default 0.1. The
        ''' serpentine builders replace it with 0.05 whenever it is not smaller than VA.
        ''' </summary>
        Private ReadOnly _DIM_DX3 As TDouble =
        New TDouble(0.1, "", "N2", 0, 10, 0.01, "DIM_DX3", "",
                         True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the dim-dx3 variable in the pipes-layout.
        ''' </summary>
        Public Property DIM_DX3() As Double
            Get
                Return _DIM_DX3.Value
            End Get
            Set(ByVal value As Double)
                _DIM_DX3.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Total separation applied when the two vertices just before a pipe's end lie closer than
        ''' twice the bend radius plus 0.02. Each of the two vertices is moved half of this
        ''' distance.
        ''' </summary>
        Private ReadOnly _DIM_DX4 As TDouble =
       New TDouble(0.05, "", "N2", 0, 10, 0.01, "DIM_DX4", "",
                        True, "Cat_PipesLayout", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the dim-dx4 variable in the pipes-layout.
        ''' </summary>
        Public Property DIM_DX4() As Double
            Get
                Return _DIM_DX4.Value
            End Get
            Set(ByVal value As Double)
                _DIM_DX4.Value = value
            End Set
        End Property

#End Region

#Region "Projektoutput"

        ''' <summary>
        ''' Represents the color used for the perimeter of the underfloor circuit.
        ''' </summary>
        Public Property PerimeterColor() As System.Drawing.Color
            Get
                Return _PerimeterColor.SystemColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _PerimeterColor.SystemColor = value
            End Set
        End Property
        ''' <summary>
        ''' Perimeter colour held as a named system colour, blue by default. It is exposed through
        ''' the property grid under Cat_PipesLayout.
        ''' </summary>
        Private ReadOnly _PerimeterColor As New TColor(System.Drawing.Color.Blue, True, "COLOR", "", "Cat_PipesLayout", PropType.ColorSystemNamed, "")


        ''' <summary>
        ''' Read when the pipes are laid out: CalculateReturnAndSupplyPolylines swaps supply and
        ''' return for ReturnPipe, and CreateSingleSerpentinePipes also reverses its paths.
        ''' </summary>
        Public Property CIRCUIT_STARTS_INDEX() As CircuitStartsWith
            Get
                Return CType(_CIRCUIT_STARTS_INDEX.Value, CircuitStartsWith)
            End Get
            Set(ByVal value As CircuitStartsWith)
                _CIRCUIT_STARTS_INDEX.Value = value
            End Set
        End Property

        Private ReadOnly _CIRCUIT_STARTS_INDEX As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "CIRCUIT_STARTS_INDEX", "", True, "Cat_PipesLayout", PropType.EnumeratedDecimalBrowseString, "")

        ''' <summary>
        ''' Represents the number of polylines to be rejected before proceeding with further calculations.
        ''' </summary>
        Public Property HOWMANY_PLINES_TO_REJECT() As Integer
            Get
                ' Reduces how many rings or sweeps are used. A value of 1 drops one of them when
                ' there are more than two, a value of 2 drops two when there are more than three,
                ' and any other value changes nothing.
                Return _HOWMANY_PLINES_TO_REJECT.Value
            End Get
            Set(ByVal value As Integer)
                _HOWMANY_PLINES_TO_REJECT.Value = value
            End Set
        End Property

        Private ReadOnly _HOWMANY_PLINES_TO_REJECT As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "HOWMANY_PLINES_TO_REJECT", "", True, "Cat_PipesLayout", PropType.DecimalQuantity, "")

        ''' <summary>
        ''' Represents the turnover-mode of a CounterFlowsPipeLayout
        ''' </summary>
        Public Property CounterFlow_TURNOVER_MODE_INDEX() As CounterFlowTurnMode
            Get
                ' Read only by GetCounterFlowPipe. In Manual mode the N and PERCENT settings below
                ' shape the turn in the two innermost rings.
                Return CType(_CounterFlow_TURNOVER_MODE_INDEX.Value, CounterFlowTurnMode)
            End Get
            Set(ByVal value As CounterFlowTurnMode)
                _CounterFlow_TURNOVER_MODE_INDEX.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Represents the turnover-mode of a CounterFlowsPipeLayout as an Enumeration
        ''' </summary>
        Private ReadOnly _CounterFlow_TURNOVER_MODE_INDEX As TInteger =
            New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "SALIGARI_TURNOVER_MODE_INDEX", "", True, "Cat_CounterFlow", PropType.EnumeratedDecimalBrowseString, "")

        ''' <summary>
        ''' Represents the first counterFlow Zone (Zone 1)
        ''' </summary>
        Public Property CounterFlow_N1() As Integer
            Get
                Return _CounterFlow_N1.Value
            End Get
            Set(ByVal value As Integer)
                _CounterFlow_N1.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Turning vertex of the innermost ring, entered 1-based and declared with 1 to 8 and
        ''' default 2. GetCounterFlowPipe subtracts one and clamps the result to the ring's last
        ''' vertex index.
        ''' </summary>
        Private ReadOnly _CounterFlow_N1 As New TInteger(2, "", "N0", 1, 8, 1, "SALIGARI_N1", "", True, "Cat_CounterFlow", PropType.DecimalQuantity, "")
        ''' <summary>
        ''' Represents the second counterFlow Zone (Zone 2)
        ''' </summary>
        Public Property CounterFlow_N2() As Integer
            Get
                Return _CounterFlow_N2.Value
            End Get
            Set(ByVal value As Integer)
                _CounterFlow_N2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Turning vertex of the second innermost ring, handled the same way as CounterFlow_N1 and
        ''' defaulting to 4, which is vertex index 3.
        ''' </summary>
        Private ReadOnly _CounterFlow_N2 As New TInteger(4, "", "N0", 1, 8, 1, "SALIGARI_N2", "", True, "Cat_CounterFlow", PropType.DecimalQuantity, "")


        ''' <summary>
        ''' Represents the depth of the dense pipe-layout of the first counterFlow Zone (Zone 1)
        ''' </summary>
        Public Property CounterFlow_PERCENT1() As Double
            Get
                Return _CounterFlow_PERCENT1.Value
            End Get
            Set(ByVal value As Double)
                _CounterFlow_PERCENT1.Value = value
            End Set
        End Property

        ''' <summary>
        ''' How far along the edge after the innermost ring's turning vertex the pipe stops, as a
        ''' percentage of that edge. The default of 30 stops 30 percent of the way to the next
        ''' vertex.
        ''' </summary>
        Private ReadOnly _CounterFlow_PERCENT1 As New TDouble(30, "%", "N0", 0, 100, 5, "SALIGARI_PERCENT1", "", True, "Cat_CounterFlow", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the depth of the dense pipe-layout of the second counterFlow Zone (Zone 2)
        ''' </summary>
        Public Property CounterFlow_PERCENT2() As Double
            Get
                Return _CounterFlow_PERCENT2.Value
            End Get
            Set(ByVal value As Double)
                _CounterFlow_PERCENT2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Same depth for the second innermost ring, with the same default of 30 percent.
        ''' </summary>
        Private ReadOnly _CounterFlow_PERCENT2 As New TDouble(30, "%", "N0", 0, 100, 5, "SALIGARI_PERCENT2", "", True, "Cat_CounterFlow", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Gets the water flow rate text of the pipe route.
        ''' </summary>
        Public ReadOnly Property GText() As String
            Get
                ' Flow text made from the route's loop flow, one decimal, followed by the
                ' project's circuit flow unit text. Empty when no route is set.
                If PipeRoute IsNot Nothing Then
                    Return "G=" & PipeRoute.G_loop.ToString("N1") & " " & Units.UnitConverter.GetUnitDescription(Project.Units.Unit_CircuitWaterFlowRate, False)
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the pressure drop text of the pipe route.
        ''' </summary>
        Public ReadOnly Property PDText() As String
            Get
                ' Pressure-drop text taken from the fully open value PD_FO, not the balanced
                ' value, with the project's pressure-drop unit text. Empty when no route is set.
                If PipeRoute IsNot Nothing Then
                    Return "Δp=" & PipeRoute.PD_FO.ToString("N2") & " " & Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterPressureDrop, False)
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the heated area of the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property Area() As Double
            Get
                ' In Auto the heated area is the perimeter polygon's area. In FreeHand it is the
                ' drawn path length times the spacing, so a 50 m path at VA 0.15 gives 7.5.
                Select Case PipeDefinition
                    Case PipeLineDefinitions.Auto
                        Return PerimeterPolyline.Area
                End Select
                Return _CircuitPolyline.Length * VA
            End Get
        End Property

        ''' <summary>
        ''' Gets the pipe length of the circuit as text.
        ''' </summary>
        Public ReadOnly Property CircuitPipeLengthtext() As String
            Get
                ' Shows the route length as well when it is longer than the circuit's own pipe,
                ' for example "45.20 / 60.00 m". Otherwise only the circuit length is shown. Needs
                ' PipeRoute to be set.
                Return If(PipeRoute.Length > CircuitPipeLength,
                          String.Format("{0:N2} / {1:N2} m", CircuitPipeLength, PipeRoute.Length),
                          String.Format("{0:N2} m", CircuitPipeLength))
            End Get
        End Property

        ''' <summary>
        ''' Gets the pipe length of the circuit itself.
        ''' </summary>
        Public ReadOnly Property CircuitPipeLength() As Double
            Get
                ' Only CalculateReturnAndSupplyPolylines and the FreeHand branch of UpdateGeometry
                ' write the backing value, so it lags behind the path until one of them runs.
                Return _CircuitPipeLength.Value
            End Get
        End Property

        Private ReadOnly _CircuitPipeLength As TDoubleU =
            New TDoubleU(0.0, 801, "L,AHR", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                         True, "Cat_General", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Gets the total length of the connection pipes of the circuit.
        ''' </summary>
        Public ReadOnly Property ConnectionPipeLength() As Double
            Get
                ' Adds the lengths of the pipes leaving and entering the circuit; a missing pipe
                ' adds nothing. Each property read repeats the floor scan done by ReturnPipe and
                ' SupplyPipe.
                Dim result As Double = 0.0
                Dim pipe As ConnectionPipe = ReturnPipe
                If pipe IsNot Nothing Then result += pipe.Length
                pipe = SupplyPipe
                If pipe IsNot Nothing Then result += pipe.Length
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Gets the total pipe length including the connection pipes.
        ''' </summary>
        Public ReadOnly Property TotalPipeLength() As Double
            Get
                ' The circuit's own pipe plus both connection pipes. Validate compares this total
                ' with the project's Lmax.
                Return CircuitPipeLength + ConnectionPipeLength
            End Get
        End Property

        ''' <summary>
        ''' Gets the pressure drop of the pipe route after balancing.
        ''' </summary>
        Public ReadOnly Property PD_BAL() As Double
            Get
                ' Balanced pressure drop read straight through PipeRoute, with no Nothing check.
                Return PipeRoute.PD_BAL
            End Get
        End Property

        ''' <summary>
        ''' Schema descriptors and unit codes for calculated values. The integers are unit
        ''' identifiers handed to the unit system. Within this class only _ConnectionPipeLengthUnit
        ''' is read, by the fallback in PLineRadius.
        ''' </summary>
        Private ReadOnly _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ab", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _AreaUnit As Integer = 2101
        Private ReadOnly _ConnectionPipeLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "L,HR", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PipeLength", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _ConnectionPipeLengthUnit As Integer = 801
        Private ReadOnly _TotalPipeLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "L,HK", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _TotalPipeLengthUnit As Integer = 801
        Private ReadOnly _PD_BALSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Δp,bal", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _PD_BALUnit As Integer = 701
        Private ReadOnly _q0tSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "q", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatOutput", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _q0tUnit As Integer = 2501
        Private ReadOnly _q0t_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "q,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatOutput", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _q0t_MAXUnit As Integer = 2501
        Private ReadOnly _thita_ISchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θint,i", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _thita_IUnit As Integer = 201
        Private ReadOnly _thita_FmSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θF,m", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _thita_FmUnit As Integer = 201
        Private ReadOnly _thita_FmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θF,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _thita_FmaxUnit As Integer = 201
        Private ReadOnly _qGSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θF,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _qGUnit As Integer = 2501
        Private ReadOnly _thita_VSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θV", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _thita_VUnit As Integer = 201
        Private ReadOnly _thita_RSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θR", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _thita_RUnit As Integer = 201
        Private ReadOnly _THITA_hmSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DesignTemperatures", PropType.CalculatedQuantity, False, "")
        Private ReadOnly _THITA_hmUnit As Integer = 201

        ''' <summary>
        ''' Mean floor temperature and the flow/return temperature difference. CalculateHeatOutput
        ''' is the only writer, so these keep their old values until it runs again.
        ''' </summary>
        Private ReadOnly _THITA_Fm As TDoubleU =
            New TDoubleU(0.0, 201, "θFm", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                         True, "Cat_DesignTemperatures", PropType.DecimalQuantity, False, "")

        Private ReadOnly _D_THITA_H As TDoubleU =
            New TDoubleU(0.0, 201, "ΔθH", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                         True, "Cat_DesignTemperatures", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Represents the Specific Heat output in W/m2
        ''' </summary>
        Private ReadOnly _q0t As New TDoubleU(0.0, 2501, "q", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                          True, "Cat_HeatOutput", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Cat_HeatOutput Outdoor Temperature
        ''' </summary>
        Private ReadOnly _Q_OT As New TDoubleU(0.0, 101, "Qot", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                        True, "Cat_HeatOutput", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Cat_HeatOutput Underfloor
        ''' </summary>
        Private ReadOnly _Q_U As New TDoubleU(0.0, 101, "Qu", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                        True, "Cat_HeatOutput", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Cat_HeatOutput On Surface of Water Tubes
        ''' </summary>
        Private ReadOnly _Q_A As New TDoubleU(0.0, 101, "Qa", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                        True, "Cat_HeatOutput", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' Cat_HeatOutput Underfloor Calculated Heat Output 
        ''' </summary>
        Private ReadOnly _Q_HK As New TDoubleU(0.0, 101, "Qhk", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "",
                         True, "Cat_HeatOutput", PropType.DecimalQuantity, False, "")

        ''' <summary>
        ''' It calculates the Heat Output for the underFloor Circuit.
        ''' </summary>
        Public Sub CalculateHeatOutput()

            'Set Temp
            Dim fhs As Libraries.FloorHeatingSystem = CopyUtil.GetCopy(FloorHeatingSystem)
            ' Loads this circuit's spacing, flow, return and room temperatures and area use into
            ' the object returned by CopyUtil.GetCopy rather than into FloorHeatingSystem itself,
            ' then reads its qH and THITA_Fm. FloorHeatingSystem must be assigned. thita_V depends
            ' on the circuits listed earlier on the route, so their pipe lengths should be current
            ' before this runs.
            fhs.VA = VA
            fhs.THITA_V = thita_V
            fhs.THITA_R = thita_R
            fhs.THITA_I = thita_I
            fhs.HeatedAreaUse = HeatedAreaUse

            ' Specific output and mean floor temperature are taken from the system object after
            ' the five inputs above have been set on it.
            _q0t.Value = fhs.qH
            _THITA_Fm.Value = fhs.THITA_Fm
            ' Logarithmic mean temperature difference. With flow 40, return 35 and room 20 this is
            ' 5 / ln(20 / 15) = 5 / 0.2877 ≈ 17.4. Equal flow and return temperatures make it 0/0,
            ' and a return temperature at or below room temperature makes the logarithm undefined.
            _D_THITA_H.Value = ((thita_V - thita_R) / Math.Log((thita_V - thita_I) / (thita_R - thita_I)))

            'Calculate Heat Output
            Dim Af_Real As Double = Project.Units.Convert(Area, 2101)
            ' Area, connection length and q0t are converted with unit codes 2101, 801 and 2501
            ' before multiplying. Qot is area times specific output, so 15 of area at 80 gives
            ' 1200.
            Dim L_Real As Double = Project.Units.Convert(ConnectionPipeLength, 801)
            Dim q0t_Real As Double = Project.Units.Convert(q0t, 2501)
            Dim Qot As Double = Af_Real * q0t_Real

            ' Heat from the connection pipes is their length times a fixed 10: 8 of length gives
            ' 80 before conversion from unit code 101 to the view unit.
            Dim Qa As Double = L_Real * 10

            _Q_OT.Value = Units.UnitConverter.Convert(Qot, 101, _Q_OT.ViewUnit)
            _Q_A.Value = Units.UnitConverter.Convert(Qa, 101, _Q_A.ViewUnit)

            ' Downward loss per unit area, using the stored q0t together with Ro, Ru and the
            ' temperature below. With Ro 0.1, q0t 80, room 20, below 10 and Ru 2 it is (8 + 20 −
            ' 10) / 2 = 9, and 15 of area gives Q_U = 135.
            Dim Q_Limiting As Double = (Ro * q0t + thita_I - TemperatureOfAreaUnderneath) / Ru
            ' Stored as the product, without the view-unit conversion applied to Q_OT and Q_A.
            _Q_U.Value = Q_Limiting * Af_Real

            ' Circuit total: upward output, downward loss and the contribution of the connection
            ' pipes, summed from the stored values.
            _Q_HK.Value = _Q_OT.Value + _Q_U.Value + _Q_A.Value

        End Sub

        ''' <summary>
        ''' Represents the Specific Heat output in W/m2
        ''' </summary>
        Public ReadOnly Property q0t() As Double
            Get
                Return _q0t.Value
            End Get
        End Property


        ''' <summary>
        ''' Cat_HeatOutput Outdoor Temperature
        ''' </summary>
        Public ReadOnly Property Q_OT() As Double
            Get
                Return _Q_OT.Value
            End Get
        End Property

        ''' <summary>
        ''' Cat_HeatOutput Underfloor 
        ''' </summary>
        Public ReadOnly Property Q_U() As Double
            Get
                Return _Q_U.Value
            End Get
        End Property

        ''' <summary>
        ''' Cat_HeatOutput Underfloor Calculated Heat Output 
        ''' </summary>
        Public ReadOnly Property Q_HK() As Double
            Get
                Return _Q_HK.Value
            End Get
        End Property

        ''' <summary>
        ''' Heat resistance of the connecting element between the thermal flow transformer (pipe, mesh ….) and 
        ''' the thermal supply level (m²xK/W).
        ''' </summary>
        Public ReadOnly Property Ro() As Double
            Get
                ' Resistance above the pipes: the system's Su divided by Lamda_E, plus its Rb.
                ' Needs FloorHeatingSystem to be set.
                Dim temp As Double = FloorHeatingSystem.Su / FloorHeatingSystem.Lamda_E
                Return temp + FloorHeatingSystem.Rb
            End Get
        End Property

        ''' <summary>
        ''' Total resistance of all layers insulations (m²xK/W) 
        ''' </summary>
        Public ReadOnly Property Ru() As Double
            Get
                ' Resistance below the pipes: the system's insulation thickness over its
                ' conductivity, plus the slab's thickness over its construction U. Without a slab
                ' underneath, thickness and U both fall back to 1, so that part adds exactly 1.
                ' With Sins 0.03 and Lamda_INS 0.035 the insulation part is about 0.857.
                Dim uTh As Double = If(SlabUnderneath IsNot Nothing, SlabUnderneath.Thickness, 1)
                Dim uU As Double = If(SlabUnderneath IsNot Nothing, SlabUnderneath.ConstructionType.U, 1)
                Dim temp As Double = FloorHeatingSystem.Sins / FloorHeatingSystem.Lamda_INS

                Dim Rm = uTh / uU
                Return temp + Rm
            End Get
        End Property


        ''' <summary>
        ''' Cat_HeatOutput On Surface of Water Tubes
        ''' </summary>
        Public ReadOnly Property Q_A() As Double
            Get
                Return _Q_A.Value
            End Get
        End Property


        ''' <summary>
        ''' Returns the Temperature of the Area under the Underfloor Circuit can either be a <see cref="Room"/> or the Ground or the Outdoors, in which case the respective <see cref="HeatingSettings"/> Temperature is returned
        ''' </summary>
        Public ReadOnly Property TemperatureOfAreaUnderneath() As Double
            Get
                ' Checked in priority order. A slab underneath that touches the ground gives the
                ' ground temperature, a room on the floor below gives that room's temperature, and
                ' anything else gives the outdoor temperature.
                If SlabUnderneath IsNot Nothing AndAlso SlabUnderneath.TouchesGround Then
                    Return Project.HeatingSettings.THITA_g
                ElseIf RoomUnderneath IsNot Nothing Then
                    Return RoomUnderneath.ArchRoom.Thita_i
                Else
                    Return Project.HeatingSettings.THITA_e
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the room located beneath the current floor, if any.
        ''' </summary>
        Public ReadOnly Property RoomUnderneath() As Room
            Get
                ' Rooms of the Floor below, whose polyline contains the centroid of this circuit's perimeter
                If Not Floor.HasFloorBelow Then
                    Return Nothing
                End If
                ' Nothing when the floor has no floor below. Otherwise the result is the first
                ' project room on the floor below whose outline contains the centroid of this
                ' perimeter. A circuit whose centre lies outside every room below gets Nothing
                ' even if it partly overlaps one.
                Return (From r In Project.Rooms Where r.ArchRoom.Floor Is Floor.FloorBelow AndAlso
                            r.ArchRoom.Polyline.Includes(PerimeterPolyline.Centroid())).FirstOrDefault()
            End Get
        End Property

        ''' <summary>
        ''' Retrieves the slab positioned directly underneath the floor where the heating circuit is located.
        ''' </summary>
        ''' <remarks>
        ''' This property identifies slabs on the current floor whose bottom is below or equal to the 
        ''' elevation of the heating circuit and whose outer polyline contains the centroid of the circuit's perimeter.
        ''' </remarks>
        Public ReadOnly Property SlabUnderneath() As Slab
            Get
                ' Only slabs on this circuit's own floor whose absolute bottom is at or below the
                ' circuit height (floor elevation plus Elevation) and whose outer outline contains
                ' the perimeter centroid are considered. The first match wins and Nothing means no
                ' slab.
                Dim result = (From s In Project.Building.Elements.OfType(Of Slab)()
                              Where s.Floor Is Floor
                              Where s.AbsoluteBottom <= Floor.Elevation + Elevation
                              Where s.OuterPolyline.Includes(PerimeterPolyline.Centroid())).FirstOrDefault()
                Return result
            End Get
        End Property

        Public Overrides ReadOnly Property HeightSpan As HeightSpan
            Get
                ' The circuit occupies a zero-height span at the floor's bottom plus its own
                ' Elevation, so with the default −0.05 it sits 0.05 below the floor bottom.
                Dim bottom As Double = Elevation + Floor.HeightSpan.Bottom
                Return New HeightSpan(bottom, bottom, True)
            End Get
        End Property


#End Region

#Region "Fußbodenheizung"

        ''' <summary>
        ''' Maximum allowable Q0t in W/m2 in relation to the Slab's floor covering (finish)
        ''' </summary>
        Public ReadOnly Property q0t_MAX() As Double
            Get
                Return 0.0
            End Get
        End Property


        ''' <summary>
        ''' Represents the internal temperature of the room.
        ''' </summary>
        ''' <remarks>
        ''' The internal temperature is obtained from the linked room object if it exists; otherwise, a project default value is used.
        ''' </remarks>
        Public ReadOnly Property thita_I() As Double
            Get
                ' The linked room's temperature when a room is set, otherwise the project-wide
                ' default room temperature.
                Return If(Room IsNot Nothing, Room.Thita_I, Project.HeatingSettings.THITA_i)
            End Get
        End Property


        ''' <summary>
        ''' Get the mean floor temperature θF,m in Degrees Celsius.
        ''' </summary>
        Public ReadOnly Property thita_Fm() As Double
            Get
                Return _THITA_Fm.Value
            End Get
        End Property

        ''' <summary>
        ''' Get the max allowable surface temperature in Degrees Celsius assigned to the UnderFloorCircuit, in relation to its HeatedAreaUse attribute.
        ''' </summary>
        Public ReadOnly Property thita_Fmax() As Double
            Get
                ' Maximum surface temperature by area use: 35 for peripheral areas, 29 for
                ' occupied areas and 33 for any other use. Validate fails when thita_Fm exceeds
                ' it.
                Select Case HeatedAreaUse
                    Case Libraries.FloorHeatingSystem.HeatedAreaUses.PeripheralArea
                        Return 35
                    Case Libraries.FloorHeatingSystem.HeatedAreaUses.OccupiedArea
                        Return 29
                    Case Else
                        Return 33
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Θα πρέπει να = 0 (εδώ)
        ''' </summary>
        Public ReadOnly Property qG() As Double
            Get
                Return 0.0
            End Get
        End Property


        ''' <summary>
        ''' Θερμοκρασία Ροής Κυκλώματος
        ''' </summary>
        Public ReadOnly Property thita_V() As Double
            Get
                ' Circuits on the same route are chained. Each circuit's flow temperature is the
                ' project supply temperature minus the drops of the circuits listed before it.
                ' With drops of 2 and 3 ahead of it and a supply of 45, a circuit starts at 40.
                Dim supplyTemperature As Double = Project.HeatingSettings.Thita_V_H_UF
                Dim temp As Double = PrecedingCircuits.Sum(Function(p) p.TemperatureDrop)
                Return supplyTemperature - temp
            End Get
        End Property


        ''' <summary>
        ''' Θερμοκρασία Επιστροφής Κυκλώματος
        ''' </summary>
        Public ReadOnly Property thita_R() As Double
            Get
                ' Return is flow minus this circuit's own drop. With flow 40 and a drop of 1 the
                ' return is 39.
                Return thita_V - TemperatureDrop
            End Get
        End Property


        ''' <summary>
        ''' Θερμοδιαφορά ροής επιστροφής
        ''' </summary>
        Public ReadOnly Property D_THITA_H() As Double
            Get
                Return _D_THITA_H.Value
            End Get
        End Property

        ''' <summary>
        ''' Υπολογιστική Θερμοκρασία Πρανούς Εδάφους
        ''' </summary>
        Public ReadOnly Property THITA_hm() As Double
            Get
                Return 34
            End Get
        End Property

#End Region

#End Region

#Region "Attributes"

#Region "Calculated Attributes"


        Private ReadOnly Property PipeLengthOfAllCircuits() As Double
            Get
                ' When the route lists no circuits, the circuit's own length is used, so
                ' TemperatureDrop then gives the whole route Sigma to this circuit.
                If Not PipeRoute.UnderFloorCircuits.Any() Then Return CircuitPipeLength
                Return PipeRoute.UnderFloorCircuits.Sum(Function(c) c.CircuitPipeLength)
            End Get
        End Property

        Private ReadOnly Property PrecedingCircuits() As IEnumerable(Of UnderfloorCircuit)
            Get
                ' The circuits listed before this one on the route, compared by reference. If this
                ' circuit is not in UnderFloorCircuits, every circuit on the route is returned.
                Return PipeRoute.UnderFloorCircuits.TakeWhile(Function(ufh) Not ufh Is Me)
            End Get
        End Property

        ''' <summary>
        ''' Pipe length of the circuits ahead of this one; the next property adds this circuit's own
        ''' length to the same sum.
        ''' </summary>
        Private ReadOnly Property PipeLengthOfPrecedingCircuits() As Double
            Get
                Return PrecedingCircuits.Sum(Function(u) u.CircuitPipeLength)
            End Get
        End Property

        Private ReadOnly Property PipeLengthOfAllCircuitsUpToThis() As Double
            Get
                Return PrecedingCircuits.Sum(Function(u) u.CircuitPipeLength) + CircuitPipeLength
            End Get
        End Property

        Private ReadOnly Property TemperatureDrop() As Double
            Get
                ' The route's total temperature drop is shared in proportion to pipe length. With
                ' Sigma 6, three circuits of 40, 60 and 20 of a 120 total drop 2, 3 and 1.
                Return PipeRoute.Sigma * CircuitPipeLength / PipeLengthOfAllCircuits
            End Get
        End Property


#End Region

#End Region

#Region "Interface Implementations"


#Region "IPipeConnectableElement"

        ''' <summary>
        ''' Returns the Underfloor Circuit's connection points.
        ''' </summary>
        ''' <param name="status">The optional <see cref="ConnectionPoint.Status"/> filter</param>
        ''' <param name="pairing">The optional <see cref="ConnectionPoint.Pairing"/> filter</param>
        Public Function GetConnectionPoints(ByVal status As ConnectionPoint.Status, ByVal pairing As ConnectionPoint.Pairing) _
            As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableElement.GetConnectionPoints

            ' The resulting List of ConnectionPoints
            Dim list = New ExtendedList(Of ConnectionPoint)

            ' Create the supply connection point
            Dim supplyPoint As ConnectionPoint = Nothing
            ' A Free request only offers an end whose pipe is not yet attached. Any other status
            ' offers both ends regardless of their pipes. An end without a computed connection
            ' point is skipped.
            If status <> ConnectionPoint.Status.Free OrElse SupplyPipe Is Nothing Then
                If SupplyConnectionPoint IsNot Nothing Then
                    ' The point's Z is set to Elevation only, while SupplyConnectionPoint has
                    ' already added Elevation to the vertex Z.
                    supplyPoint = New ConnectionPoint(SupplyConnectionPoint, Me, Piping.Elements.PipeRunningFluid.HotInputSupply,
                        Piping.Products.ModelConnection.Directions.Directional_Up, Nothing, Piping.Products.ConnectionPort.ConnectionTypes.FlowMeter) With {.Z = Elevation}
                End If
            End If

            ' Create the return connection point
            Dim returnPoint As ConnectionPoint = Nothing
            If status <> ConnectionPoint.Status.Free OrElse ReturnPipe Is Nothing Then
                If ReturnConnectionPoint IsNot Nothing Then
                    returnPoint = New ConnectionPoint(ReturnConnectionPoint, Me, Piping.Elements.PipeRunningFluid.HotOutputReturn,
                        Piping.Products.ModelConnection.Directions.Directional_Down, Nothing, Piping.Products.ConnectionPort.ConnectionTypes.FlowMeter) With {.Z = Elevation}
                End If
            End If

            ' Link the two connection points, if both exist
            If supplyPoint IsNot Nothing AndAlso returnPoint IsNot Nothing Then
                ' When both ends are offered they are linked to each other and returned as one
                ' combined point at their midpoint, carrying both; otherwise each offered end is
                ' returned on its own.
                supplyPoint.RefPoint = returnPoint
                returnPoint.RefPoint = supplyPoint
                ' Add 1 ConnectionPoint in the middle of the 2 connection points
                list.Add(New ConnectionPoint(supplyPoint.Middle(returnPoint), Me, supplyPoint,
                        returnPoint, Piping.Products.ConnectionPort.ConnectionTypes.FlowMeter))
                'Add each connection point seperately
            Else
                ' At most one of the two ends exists here, so the list holds zero or one point.
                If supplyPoint IsNot Nothing Then list.Add(supplyPoint)
                If returnPoint IsNot Nothing Then list.Add(returnPoint)
            End If

            ' The result holds at most two points, and never more than one when both ends exist.
            Return list
        End Function

        ''' <summary>
        ''' Rebuilt by UpdateGeometry on every call: it is cleared and then receives one link for
        ''' each end of the pipe path.
        ''' </summary>
        Private ReadOnly _PipeLinks As New Piping.Elements.PipeLinkCollection()


        ''' <summary>
        ''' Provides a link between the underfloor circuit's elements and the associated pipe routing logic.
        ''' </summary>
        Public ReadOnly Property PipeLinks() As Piping.Elements.PipeLinkCollection Implements IPipeConnectableElement.PipeLinks
            Get
                Return _PipeLinks
            End Get
        End Property

        ''' <summary>
        ''' Matches on the exact port object, not on port equality. Returns Nothing when no link
        ''' owns the port.
        ''' </summary>
        Public Function GetPipeLink(elementPort As Piping.Products.ConnectionPort) As PipeLink Implements IPipeConnectableElement.GetPipeLink
            For Each p In PipeLinks
                If p.PortOnElement Is elementPort Then
                    Return p
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the CircuitElement's Connection ports.
        ''' </summary>
        Public Function GetConnectionPorts() As IEnumerable(Of Piping.Products.ConnectionPort) Implements IPipeConnectableElement.GetConnectionPorts
            ' The ports are whatever UpdateGeometry last created. Before geometry has been built,
            ' and when the path has no segments, there are none.
            Return _PipeLinks.GetPorts
        End Function


        ''' <summary>
        ''' Returns a List of ConnectionPipe's that are entering the IPipeConnectableElement.
        ''' </summary>
        Public Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetIncomingPipes
            Dim list = New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If SupplyPipe IsNot Nothing Then list.Add(SupplyPipe)
            Return list
        End Function


        ''' <summary>
        ''' Returns a List of ConnectionPipe's that are exiting the IPipeConnectableElement.
        ''' </summary>
        Public Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetOutgoingPipes
            Dim list = New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If ReturnPipe IsNot Nothing Then list.Add(ReturnPipe)
            Return list
        End Function


        ''' <summary>
        ''' Returns a List of ConnectionPipe's that are connecting the IPipeConnectableElement.
        ''' </summary>
        ''' <param name="ExcludedPipes">Optional List of Pipes to Ignore</param>
        Public Function GetConnectedPipes(Optional ByVal ExcludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) _
        As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableElement.GetConnectedPipes
            ' Incoming pipes are listed before outgoing ones, and any pipe found in ExcludedPipes
            ' is left out. A Nothing exclusion list is treated as empty.
            Dim Pipes = New ExtendedList(Of Piping.Elements.ConnectionPipe)
            If ExcludedPipes Is Nothing Then ExcludedPipes = New List(Of Piping.Elements.ConnectionPipe)
            ' If we're adding a incoming or outgoing connection pipe
            For Each cp In GetIncomingPipes()
                If Not ExcludedPipes.Contains(cp) Then _
                Pipes.Add(cp)
            Next
            For Each cp In GetOutgoingPipes()
                If Not ExcludedPipes.Contains(cp) Then _
                Pipes.Add(cp)
            Next
            Return Pipes
        End Function

        ''' <summary>
        ''' Returns <see cref="PipeRoute"/>'s of the connected connectionpipes
        ''' </summary>
        Public Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) Implements IPipeConnectableElement.GetDistinctPipeRoutes
            ' Yields at most one route. The supply pipe's route is preferred, and the return
            ' pipe's route is used only when there is no supply pipe.
            Dim List = New ExtendedList(Of Piping.Elements.PipeRoute)

            If SupplyPipe IsNot Nothing Then
                List.Add(SupplyPipe.PipeRoute)
            ElseIf ReturnPipe IsNot Nothing Then
                List.Add(ReturnPipe.PipeRoute)
            End If

            Return List
        End Function

        ''' <summary>
        ''' Gets the HydronicNodeType of the UnderFloorCircuit
        ''' </summary>
        Public Function GetHydronicNodeType(Optional ByVal fluidtype As PipeRunningFluid = Nothing) As HydronicNodeTypes Implements IPipeConnectableElement.GetHydronicNodeType
            Return HydronicNodeTypes.Source  'This special value accounts for a heater connected to the circuit consumer, as if we needed to balance
        End Function

        ''' <summary>
        ''' Gets the minimum diameter of the PipeRoute
        ''' </summary>
        Public ReadOnly Property PipeDmin() As Double Implements IPipeConnectableElement.PipeDmin
            Get
                ' Needs PipeRoute to be set; there is no Nothing check.
                Return PipeRoute.Dmin
            End Get
        End Property

#End Region

#End Region

        ''' <summary>
        ''' Gets a value indicating whether the underfloor circuit is connected to both a PipeRoute.FromElement
        ''' and a PipeRoute.ToElement.
        ''' </summary>
        Public ReadOnly Property IsConnected() As Boolean
            Get
                ' Needs PipeRoute to be set. True only when the route has elements at both of its
                ' ends.
                If PipeRoute.FromElement IsNot Nothing AndAlso PipeRoute.ToElement IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

#Region "Properties"

        ''' <summary>
        ''' Represents the elevation of the element with respect to its <see cref="Element.Floor"/>
        ''' </summary>
        Public Property Elevation() As Double

            Get
                Return _Elevation.Value
            End Get
            Set(ByVal value As Double)
                _Elevation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Height relative to the floor, default −0.05. It is added to the connection points' Z,
        ''' used in HeightSpan, and used in the slab search of SlabUnderneath.
        ''' </summary>
        Private ReadOnly _Elevation As TDoubleU =
          New TDoubleU(-0.05, 801, "", "N3", -100, 100, 0.1, "", "",
                       True, "Cat_General", PropType.DecimalQuantity, False, "")


        ''' <summary>
        ''' Cache for the FreeHand perimeter, Nothing until first needed and typed Object, so it is
        ''' cast on read. Displace clears it and UpdateGeometry recomputes it.
        ''' </summary>
        Private _CalculatedPerimPline As Object

        ''' <summary>
        ''' Get or sets the Perimeter Polyline
        ''' </summary>
        Public Property PerimeterPolyline() As Geometry.Polyline
            Get
                ' Auto returns the stored outline. FreeHand returns the outline derived from the
                ' drawn path and computes it on first use. In FreeHand the setter still writes the
                ' stored field, which this getter then ignores.
                If PipeDefinition = PipeLineDefinitions.Auto Then
                    Return _PerimeterPolyline
                Else
                    If _CalculatedPerimPline Is Nothing Then _CalculatedPerimPline = CalculateFreeHandPerimeterPolyline()
                    Return DirectCast(_CalculatedPerimPline, Geometry.Polyline)
                End If
            End Get
            Set(ByVal value As Geometry.Polyline)
                _PerimeterPolyline = value
            End Set
        End Property
        ''' <summary>
        ''' Stored outline; in Auto it is the source of every pipe layout.
        ''' </summary>
        Private _PerimeterPolyline As New Geometry.Polyline

        ''' <summary>
        ''' Get or sets the Polyline that represents the UnderFloorCircuit with the connection pipes.
        ''' </summary>
        Public Property CircuitPolyline() As Geometry.Polyline
            Get
                ' In Auto the path is rebuilt on every read from the supply vertices followed by
                ' the return vertices, so the setter's value is not what this branch returns. With
                ' neither polyline computed the result is an empty polyline.
                If PipeDefinition = PipeLineDefinitions.Auto Then
                    Dim temp As New Geometry.Polyline

                    If SupplyPolyline IsNot Nothing Then
                        For Each v As Vertex In SupplyPolyline.Vertexes
                            temp.Vertexes.Add(v)
                        Next
                    End If

                    If ReturnPolyline IsNot Nothing Then

                        Dim pL As Geometry.Polyline
                        ' Return polylines of counter-flow and double serpentine start at the
                        ' entry end, which is why ReturnConnectionPoint takes their first vertex.
                        ' Reversing them makes the joined path end back at the entry. The
                        ' single-serpentine return already runs toward its exit and is appended as
                        ' it is.
                        If PipePattern <> UnderfloorCircuit.PipesPattern.SingleSerpentine Then
                            pL = ReturnPolyline.GetReversed()
                        Else
                            pL = ReturnPolyline
                        End If

                        For Each v As Vertex In pL.Vertexes
                            temp.Vertexes.Add(v)
                        Next

                    End If
                    Return temp

                Else
                    ' In FreeHand the stored, user-drawn path is the circuit itself.
                    Return _CircuitPolyline
                End If
            End Get
            Set(ByVal value As Geometry.Polyline)
                _CircuitPolyline = value
            End Set
        End Property
        Private _CircuitPolyline As New Geometry.Polyline

        ''' <summary>
        ''' Filled by the counter-flow branch of CalculateReturnAndSupplyPolylines, outermost ring
        ''' first. GetCounterFlowPipe and ConnectSupplyAndReturnPolylines read it afterward; the
        ''' serpentine branches do not refresh it.
        ''' </summary>
        Private ReadOnly _PerimeterOffsets As New List(Of Geometry.Polyline)

        ''' <summary>
        ''' Represents the supply pipe of an underfloor circuit.
        ''' </summary>
        Public ReadOnly Property SupplyPolyline() As Geometry.Polyline
            Get
                ' Typed Object in the backing field and cast here, so Nothing means no layout has
                ' been computed yet.
                Return DirectCast(_SupplyPolyline, Geometry.Polyline)
            End Get
        End Property

        ''' <summary>
        ''' Nothing until a layout is computed. UpdateGeometry treats Nothing as the signal to
        ''' recompute in Auto mode.
        ''' </summary>
        Private _SupplyPolyline As Object

        ''' <summary>
        ''' Represents the supply connection point of the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property SupplyConnectionPoint() As Point
            Get
                ' The supply end is the first vertex of the supply polyline in Auto, or the first
                ' vertex of the drawn path in FreeHand, raised by Elevation. Nothing when there is
                ' no vertex to use.
                If PipeDefinition = PipeLineDefinitions.Auto Then
                    If SupplyPolyline IsNot Nothing AndAlso SupplyPolyline.Vertexes.Count > 0 Then

                        Dim temp As New Point(SupplyPolyline.Vertexes(0))
                        temp.Z += Elevation

                        Return temp
                    End If
                Else
                    If CircuitPolyline.Vertexes.Count > 0 Then
                        Dim temp As New Point(CircuitPolyline.Vertexes(0))
                        temp.Z += Elevation
                        Return temp
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Represents the return polyline for the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property ReturnPolyline() As Geometry.Polyline
            Get
                Return DirectCast(_ReturnPolyline, Geometry.Polyline)
            End Get
        End Property

        ''' <summary>
        ''' Same caching rule as _SupplyPolyline: Nothing triggers a recomputation in Auto mode.
        ''' </summary>
        Private _ReturnPolyline As Object

        ''' <summary>
        ''' Represents the return connection point of the underfloor circuit.
        ''' </summary>
        Public ReadOnly Property ReturnConnectionPoint() As Point
            Get
                If PipeDefinition = PipeLineDefinitions.Auto Then
                    If ReturnPolyline IsNot Nothing AndAlso ReturnPolyline.Vertexes.Count > 0 Then

                        Dim temp As Point = Nothing
                        ' The single-serpentine return ends at the exit, so its last vertex is
                        ' used; the other patterns start their return at the entry.
                        If PipePattern = PipesPattern.SingleSerpentine Then
                            temp = New Point(ReturnPolyline.Vertexes(ReturnPolyline.Vertexes.Count - 1))
                        Else
                            temp = New Point(ReturnPolyline.Vertexes(0))
                        End If
                        temp.Z += Elevation
                        Return temp
                    End If
                Else
                    ' In FreeHand the return end is the last vertex of the drawn path, so the
                    ' path's direction decides which end is supply.
                    If CircuitPolyline.Vertexes.Count > 0 Then
                        Dim temp = New Point(CircuitPolyline.Vertexes(CircuitPolyline.Vertexes.Count - 1))
                        temp.Z += Elevation
                        Return temp
                    End If
                End If
                Return Nothing
            End Get
        End Property


        ' Represents the List of successive offset Polylines of the perimeter, from the outermost inwards.
        Private ReadOnly Property PerimeterOffsets() As List(Of Geometry.Polyline)
            Get
                ' Same list as _PerimeterOffsets, exposed to the shared layout helpers through the
                ' circuit instance they receive.
                Return _PerimeterOffsets
            End Get
        End Property

#End Region

#Region "Inherited Methods"
        ''' <summary>
        ''' Displaces the underfloor circuit element by moving the perimeter polyline and legend point along the specified line.
        ''' </summary>
        Public Overrides Sub Displace(ByVal DisplacementVector As Line)
            ' In Auto mode only the perimeter and the legend point move, and the cached pipe
            ' polylines stay where they are until CalculateReturnAndSupplyPolylines runs again.
            ' In freehand mode the circuit path moves and its outline is derived again.
            If PipeDefinition = PipeLineDefinitions.Auto Then
                PerimeterPolyline = PerimeterPolyline.GetDisplaced(DisplacementVector)
            Else
                CircuitPolyline = CircuitPolyline.GetDisplaced(DisplacementVector)
                _CalculatedPerimPline = Nothing
            End If
            LegendPoint.Displace(DisplacementVector)
        End Sub

        ''' <summary>
        ''' Checks whether a given point is inside the underfloor circuit element, including its legend and perimeter bounds.
        ''' </summary>
        Public Overrides Function IsPointInside(ByVal p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean
            ' The bounding-box test is a quick rejection before the exact outline containment. A
            ' hit on a visible legend box also counts.
            Return (BoundingBox.IsPointInside(p, 0) AndAlso PerimeterPolyline.Includes(p)) OrElse
                   (IsLegendVisible AndAlso _LegendBoundingBox.IsPointInside(p, 0))
        End Function

        ''' <summary>
        ''' Determines whether the underfloor circuit element or its visible legend is inside the selection window.
        ''' </summary>
        Public Overrides Function IsInsideSelectionWindow(ByVal window As Box) As Boolean
            ' Selected when the whole outline box, or the visible legend box, lies inside the
            ' window.
            Return (New Box(PerimeterPolyline).IsInside(window) OrElse
                    (IsLegendVisible AndAlso _LegendBoundingBox.IsInside(window)))
        End Function


        ''' <summary>
        ''' Checks whether the current underfloor circuit overlaps with another element.
        ''' </summary>
        Public Overrides Function Overlaps(ByVal other As Element) As Geometry.Polyline
            Return Nothing
        End Function

        ''' <summary>
        ''' Calculates the pipe offsets and sets up the supply and return polylines based on the chosen pipe pattern and system specifications.
        ''' </summary>
        Public Sub CalculateReturnAndSupplyPolylines()

            ' Without project floor heating settings nothing is laid out, and only the length
            ' update at the end runs. Each pattern produces a supply and a return polyline, and
            ' the final step stores the length of the joined path.
            If FloorHeattingSettings IsNot Nothing Then

                Select Case PipePattern
                    Case PipesPattern.CounterFlow

                        ' The PerimeterOffsets are cleared and recalculated so that CalculateReturnAndSupplyPolylines can be called multiple times
                        ' (i.e. to update after VADirection changes)

                        _PerimeterOffsets.Clear()
                        ' Passes a new Polyline built from PerimeterPolyline rather than the
                        ' property itself, so the ByRef reassignment inside PolylineSpecialOffset
                        ' lands on that temporary.
                        Dim offset As Geometry.Polyline = PolylineSpecialOffset(New Geometry.Polyline(PerimeterPolyline), DIM_DX1)
                        ' A perimeter too small or too irregular to offset leaves the old pipe
                        ' polylines in place, empties the ring list, and skips the length update
                        ' at the end of this method.
                        If offset Is Nothing Then Exit Sub

                        ' The ring centre is the plain average of the first ring's vertices. It is
                        ' computed once and then used for every ring to decide which side a vertex
                        ' lies on.
                        Dim sumX, sumY As Double
                        For Each v As Vertex In offset.Vertexes
                            sumX += v.X
                            sumY += v.Y
                        Next
                        Dim min_X As Double = sumX / offset.Vertexes.Count
                        Dim min_Y As Double = sumY / offset.Vertexes.Count

                        ' Rings are produced until PolylineSpecialOffset returns Nothing, which it
                        ' does once fewer than four vertices survive.
                        Dim i As Integer = 0
                        While offset IsNot Nothing
                            ' The outermost ring is never shifted. Each later ring is shifted
                            ' before it is stored and offset again, so the shifts build up toward
                            ' the centre.
                            If VA_CHANGE_FLAG AndAlso i > 0 Then

                                Select Case VA_CHANGE_MODE
                                    Case VAChangePipeSpacingMode.DecreaseAndIncrease

                                        ' DecreaseAndIncrease moves every vertex of the ring. With
                                        ' VA 0.2 at 50 percent toward Right, each ring is laid 0.2
                                        ' inside the previous one and then moved 0.1 right, so
                                        ' spacing is 0.1 on the right side and 0.3 on the left,
                                        ' matching the "0.300/0.100" shown by VAText.
                                        Dim changeOffsets As TSystem.Tuple(Of Double, Double) = VA_CHANGE_OFFSETS

                                        For Each v As Vertex In offset.Vertexes
                                            v.X += changeOffsets.A
                                            v.Y += changeOffsets.B
                                        Next

                                    ' Other modes move only vertices on the chosen side of the
                                    ' ring centre, so that side ends at VA2 spacing while the rest
                                    ' keeps VA. For some diagonal directions the remaining
                                    ' vertices still take one of the two components.
                                    Case Else
                                        Dim changeOffsets2 As TSystem.Tuple(Of Double, Double) = VA_CHANGE_OFFSETS2
                                        For Each v As Vertex In offset.Vertexes
                                            Select Case VA_CHANGE_DIRECTION_INDEX
                                                Case VAChangeDirection.Up
                                                    If v.Y >= min_Y Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    End If
                                                Case VAChangeDirection.RightUp
                                                    If v.Y >= min_Y Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    Else
                                                        v.X += changeOffsets2.A
                                                    End If
                                                Case VAChangeDirection.Right
                                                    If v.X >= min_X Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    End If
                                                Case VAChangeDirection.RightDown
                                                    If v.Y <= min_Y Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    Else
                                                        v.X += changeOffsets2.A
                                                    End If
                                                Case VAChangeDirection.Down
                                                    If v.Y <= min_Y Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    End If
                                                Case VAChangeDirection.LeftDown
                                                    If v.Y <= min_Y Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    Else
                                                        v.X += changeOffsets2.A
                                                    End If
                                                Case VAChangeDirection.Left
                                                    If v.X <= min_X Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    End If
                                                Case VAChangeDirection.LeftUp
                                                    If v.X <= min_X Then
                                                        v.X += changeOffsets2.A
                                                        v.Y += changeOffsets2.B
                                                    Else
                                                        v.Y += changeOffsets2.B
                                                    End If
                                            End Select
                                        Next
                                End Select

                            End If

                            ' The ring is stored, and the next ring is offset from this shifted
                            ' version by VA.
                            PerimeterOffsets.Add(offset)
                            offset = PolylineSpecialOffset(offset, VA)
                            i += 1

                        End While

                        ' Cleared before rebuilding, so a ring list with no entries leaves both
                        ' pipes Nothing.
                        _SupplyPolyline = Nothing
                        _ReturnPolyline = Nothing

                        ' Supply takes rings 0, 2, 4… and return takes rings 1, 3, 5…. A single
                        ' ring gives Nothing for the return, because GetCounterFlowPipe needs at
                        ' least two rings for it.
                        If PerimeterOffsets.Count > 0 Then

                            If CIRCUIT_STARTS_INDEX = CircuitStartsWith.SupplyPipe Then
                                _SupplyPolyline = GetCounterFlowPipe(Me, PerimeterOffsets, PipeType.Supply)
                                _ReturnPolyline = GetCounterFlowPipe(Me, PerimeterOffsets, PipeType.Return_)
                            Else
                                _SupplyPolyline = GetCounterFlowPipe(Me, PerimeterOffsets, PipeType.Return_)
                                _ReturnPolyline = GetCounterFlowPipe(Me, PerimeterOffsets, PipeType.Supply)
                            End If

                            ' Trims the pipe starts to the perimeter's closing edge and joins both
                            ' pipe ends at one shared end point.
                            ConnectSupplyAndReturnPolylines(Me, _SupplyPolyline, _ReturnPolyline)

                        End If

                    ' The serpentine builders return both polylines through ByRef arguments, and
                    ' the swap below applies the chosen starting pipe.
                    Case PipesPattern.SingleSerpentine

                        Dim supplyPLine As Geometry.Polyline = Nothing
                        Dim returnPLine As Geometry.Polyline = Nothing

                        ' Both outputs start as empty polylines, so an early exit inside the
                        ' builder leaves empty pipes rather than Nothing.
                        CreateSingleSerpentinePipes(Me, supplyPLine, returnPLine)

                        If CIRCUIT_STARTS_INDEX = CircuitStartsWith.SupplyPipe Then
                            _SupplyPolyline = supplyPLine
                            _ReturnPolyline = returnPLine
                        Else
                            _SupplyPolyline = returnPLine
                            _ReturnPolyline = supplyPLine
                        End If

                    Case PipesPattern.DoubleSerpentine

                        Dim supplyPLine As Geometry.Polyline = Nothing
                        Dim returnPLine As Geometry.Polyline = Nothing

                        ' Only the return output is initialised by this builder, so an early exit
                        ' leaves the supply output as Nothing.
                        CreateDoubleSerpentinePipes(Me, supplyPLine, returnPLine)

                        If CIRCUIT_STARTS_INDEX = CircuitStartsWith.SupplyPipe Then
                            _SupplyPolyline = supplyPLine
                            _ReturnPolyline = returnPLine
                        Else
                            _SupplyPolyline = returnPLine
                            _ReturnPolyline = supplyPLine
                        End If

                End Select

                _CircuitPipeLength.Value = 0.0

            End If

            ' Runs whichever branch ran, so the stored length always ends as the length of the
            ' joined CircuitPolyline, which is 0 for an empty path.
            _CircuitPipeLength.Value = CircuitPolyline.Length()

        End Sub

        ''' <summary>
        ''' Updates the geometry information for the underfloor circuit object.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)

            ' In Auto, pipes are recomputed only while one of the cached polylines is missing. A
            ' changed perimeter, spacing or pattern needs an explicit
            ' CalculateReturnAndSupplyPolylines call to move the pipes.
            If PipeDefinition = PipeLineDefinitions.Auto Then

                ' If PerimeterPolyline Changes
                If _ReturnPolyline Is Nothing OrElse _SupplyPolyline Is Nothing Then
                    CalculateReturnAndSupplyPolylines()
                End If

            Else
                ' In FreeHand the drawn path gives the length directly, and the outline is
                ' recomputed so that it follows any edit to the path.
                _CircuitPipeLength.Value = CircuitPolyline.Length
                _CalculatedPerimPline = CalculateFreeHandPerimeterPolyline()
            End If

            ' Update the bounding box (add the legend here to not duplicate code)
            _BoundingBox = New Box(PerimeterPolyline)

            ' The legend box is refreshed only while the legend shows, so a hidden legend keeps
            ' its last box and adds nothing to the element bounds.
            If IsLegendVisible Then
                _LegendBoundingBox = GetLegendBoundingBox()
                _BoundingBox.ExpandToInclude(_LegendBoundingBox)
            End If

            ' Create the connection pipes (first clean the list)
            _PipeLinks.Clear()

            ' Both ports stay Nothing when the path has no segments, and no links are added in
            ' that case.
            Dim fromConnectionPort As Piping.Products.ConnectionPort = Nothing
            Dim toConnectionPort As Piping.Products.ConnectionPort = Nothing
            ' Reads CircuitPolyline once, because in Auto each read rebuilds the joined path.
            Dim pLine As Geometry.Polyline = CircuitPolyline
            Dim fromL As Line = pLine?.FirstSegment
            Dim toL As Line = pLine?.LastSegment

            If fromL IsNot Nothing AndAlso toL IsNot Nothing Then

                Dim fP As New Point(fromL.FromPoint)

                ' Each port is a very short line, 0.005 long, lying along the first segment at the
                ' path's start point. It gives the port a direction as well as a position.
                Dim tP As New Point(fP)
                tP.SetOffset(fromL, 0.005)
                Dim lineF As New Line(fP, tP)
                ' The port lines are raised by the floor's elevation, while the connection points
                ' in GetConnectionPoints carry the circuit's Elevation.
                lineF.AddZ(Floor.Elevation)

                ' The supply port uses the route model's Port1, points up, and carries hot supply
                ' water. It is drawn red.
                fromConnectionPort = New Piping.Products.ConnectionPort(lineF, PipeRoute.Model.Port1, Piping.Products.ModelConnection.Directions.Directional_Up,
                                                                                Piping.Products.ConnectionPort.ConnectionTypes.FlowMeter, Piping.Elements.PipeRunningFluid.HotInputSupply,
                                                                                System.Drawing.Color.Red, "", Nothing, Nothing, 0.08)

                ' The first link pairs the supply port with the pipe entering the circuit, which
                ' may be Nothing.
                _PipeLinks.Add(New PipeLink(Me, fromConnectionPort, Nothing, SupplyPipe, Nothing))


                fP = New Point(toL.ToPoint)

                tP = New Point(fP)
                tP.SetOffset(toL, 0.005)
                Dim lineT As New Line(fP, tP)
                lineT.AddZ(Floor.Elevation)

                ' The return port is built the same way at the last segment's end. It points down,
                ' carries return water, is drawn blue, and references the supply port as its
                ' partner.
                toConnectionPort = New Piping.Products.ConnectionPort(lineT, PipeRoute.Model.Port1, Piping.Products.ModelConnection.Directions.Directional_Down,
                                                                                Piping.Products.ConnectionPort.ConnectionTypes.FlowMeter, Piping.Elements.PipeRunningFluid.HotOutputReturn,
                                                                                System.Drawing.Color.Blue, "", fromConnectionPort, Nothing, 0.08)

                ' The list was cleared above, so FirstItem is the supply link, and the return link
                ' is tied to it.
                _PipeLinks.Add(New PipeLink(Me, toConnectionPort, Nothing, ReturnPipe, _PipeLinks.FirstItem))


            End If

        End Sub

        ''' <summary>
        ''' Offsets the circuit polyline outside to get the perimeter of a free hand circuit.
        ''' </summary>
        ''' <returns>A Polyline offset from the circuit Polyline to outside</returns>
        Public Function CalculateFreeHandPerimeterPolyline() As Geometry.Polyline

            ' The clipping box is the path's box expanded by VA. It bounds the result and is also
            ' returned as a polygon when no outward offset exists.
            Dim initialBox As New Box(CircuitPolyline)
            initialBox.Expand(VA)
            Dim PerimeterPls As Geometry.Polyline = New Geometry.Polyline(CircuitPolyline) With {.IsClosed = True}
            ' The drawn path is closed and offset outward by half the spacing, so the outline lies
            ' half a pipe gap outside the outermost run.
            Dim offsets As List(Of Geometry.Polyline) = PerimeterPls.GetOffsetOutside(VA / 2.0)

            ' Take the offset that is outside with the largest area
            If offsets IsNot Nothing AndAlso offsets.Count > 0 Then

                ' When the outward offset yields several polygons, the one with the largest area
                ' is taken.
                Dim offset As Geometry.Polyline = offsets(0)

                For i As Integer = 1 To offsets.Count - 1
                    If offsets(i).Area > offset.Area Then offset = offsets(i)
                Next
                'Keep the vertexes of the offset Polyline that are inside the initialBox
                Dim outBox As New Geometry.Polyline
                ' Vertices of that offset outside the expanded box are dropped, and the kept ones
                ' form a closed polygon.
                For Each v As Vertex In offset.Vertexes
                    If initialBox.IsPointInside(v, 0) Then
                        outBox.Vertexes.Add(v)
                    End If
                Next
                outBox.IsClosed = True
                Return outBox
            Else
                ' With no outward offset, the expanded bounding box itself becomes the perimeter.
                Return initialBox.ToPolyline
            End If

        End Function

        ''' <summary>
        ''' In Auto each perimeter vertex is a grip. In FreeHand each segment gives a start-vertex
        ''' grip and a midpoint edge grip that carries the segment. A legend grip is added when the
        ''' legend shows, and one entry-point grip is always added.
        ''' </summary>
        Public Overrides ReadOnly Property Grips() As List(Of aPoint)
            Get
                Dim List As List(Of aPoint) = New List(Of aPoint)
                If PipeDefinition = PipeLineDefinitions.Auto Then
                    For Each p As Point In PerimeterPolyline.Vertexes
                        List.Add(New aPoint(p, Me, aPoint.PointType.PolylinePoint))
                    Next
                Else
                    ' Ind counts segments, so after the loop it indexes the vertex after the last
                    ' segment.
                    Dim Ind As Integer = 0
                    For Each l As Line In CircuitPolyline.LineSegments
                        List.Add(New aPoint(l.FromPoint, Me, aPoint.PointType.PolylinePoint))
                        Dim midGrip As New aPoint(l.MidPoint, Me, aPoint.PointType.PolylineEdgePoint)
                        midGrip.ExtraProperties = New Line(l.FromPoint, l.ToPoint)
                        List.Add(midGrip)
                        Ind += 1
                    Next
                    ' Adds the end vertex that the loop never reached. For an open path this is
                    ' the last vertex.
                    List.Add(New aPoint(CircuitPolyline.Vertexes(Ind), Me, aPoint.PointType.PolylinePoint))
                End If
                If IsLegendVisible Then
                    List.Add(New aPoint(LegendPoint, Me, aPoint.PointType.Legend))
                End If

                ' The entry grip needs at least one vertex in CircuitPolyline.
                List.Add(GetEntryPointGrip())

                Return List
            End Get
        End Property

        Private Function GetEntryPointGrip() As aPoint
            ' The grip sits midway between the first and last vertices of the path, where the
            ' supply and return ends lie. First and Last throw InvalidOperationException on an
            ' empty path.
            Return New aPoint(New Line(CircuitPolyline.Vertexes.First(), CircuitPolyline.Vertexes.Last()).MidPoint, Me, aPoint.PointType.MoveAlongXY)
        End Function

        ''' <summary>
        ''' Calculates the layout of the given polyline pipes to connect Supply, Perimeter and Return Polylines
        ''' </summary>
        Private Shared Sub ConnectSupplyAndReturnPolylines(ByVal circuit As UnderfloorCircuit,
        ByVal supplyPLine As Geometry.Polyline, ByVal returnPLine As Geometry.Polyline)

            ' Finishes the counter-flow pipes in place. Each pipe start is moved onto the
            ' perimeter's closing edge and pushed DIM_DX2 inward along its run, both pipes get the
            ' same end point, and vertices crowded just before that end are spread apart.
            Dim VA = circuit.VA

            ' The end point of both the supply and return polylines is the middle of their last vertices.
            Dim endPointNorm As Point = Nothing
            ' The shared end point exists only when both polylines exist. It is the midpoint of
            ' their last vertices.
            If supplyPLine IsNot Nothing And returnPLine IsNot Nothing Then
                endPointNorm = New Point(supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 1)).Middle(New Point(returnPLine.Vertexes(returnPLine.Vertexes.Count - 1)))
            End If

            With circuit.PerimeterPolyline
                Dim pRadius As Double = circuit.PLineRadius
                ' The perimeter's closing edge runs from its last vertex back to its first. Pipe
                ' starts are trimmed against this edge.
                Dim PperimeterStartPoint As Point = New Point(.Vertexes(0))
                Dim PperimeterEndPoint As Point = New Point(.Vertexes(.Vertexes.Count - 1))

                If supplyPLine IsNot Nothing Then
                    Dim lp1 As Point = supplyPLine.Vertexes(0)
                    Dim lp2 As Point = supplyPLine.Vertexes(1)
                    Dim ip1 As Point = Nothing

                    ' When the supply's first run crosses the closing edge, its first vertex is
                    ' replaced by the crossing, kept at the pipe's Z and pushed DIM_DX2 along the
                    ' run.
                    If Line.Intersects(lp1, lp2, PperimeterStartPoint, PperimeterEndPoint, ip1, True, VelmeMex.Geometry.Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                        ip1.Z = lp1.Z
                        ip1 = ip1.Polar(lp1.GetAngle(lp2), circuit.DIM_DX2)
                        supplyPLine.Vertexes(0) = New Vertex(ip1)
                    End If
                    ' Both pipes finish at the shared end point.
                    If endPointNorm IsNot Nothing Then supplyPLine.Vertexes.Add(New Vertex(endPointNorm))
                    ' Move apart the vertices before the last one if they are very close to each other.
                    If supplyPLine.Vertexes.Count - 1 > 3 Then
                        Dim p4, p5, p6 As Point
                        p5 = supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 2)
                        p6 = supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 3)
                        p4 = supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 4)
                        ' With a bend radius of 0.05 the threshold is 0.12. Closer vertices are
                        ' each moved DIM_DX4 / 2 away from the other, so with DIM_DX4 at 0.05 each
                        ' moves 0.025.
                        If p6.Distance2D(p4) < 2 * pRadius + 0.02 Then
                            p6 = p6.Polar(p4.GetAngle(p6), circuit.DIM_DX4 / 2)
                            p4 = p4.Polar(p6.GetAngle(p4), circuit.DIM_DX4 / 2)
                            supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 3) = New Vertex(p6)
                            supplyPLine.Vertexes(supplyPLine.Vertexes.Count - 4) = New Vertex(p4)
                        End If
                    End If
                End If

                If returnPLine IsNot Nothing Then
                    ' When DIM_DX2 exceeds VA, the return start is rebuilt on the outermost ring.
                    ' Otherwise it is trimmed like the supply start.
                    If (circuit.DIM_DX2 - VA) > 0 Then
                        ' Needs at least one ring in PerimeterOffsets, which holds for
                        ' counter-flow because the supply already required a ring.
                        Dim pln1 As Geometry.Polyline = circuit.PerimeterOffsets(0)
                        ' PerimeterOffsets is a List of Polylines which are offsets of the perimeter at VA distances
                        Dim p1 As Point = New Point(pln1.Vertexes(0))
                        Dim p2 As Point = New Point(pln1.Vertexes(1))
                        Dim p3 As Point = New Point(pln1.Vertexes(pln1.Vertexes.Count - 1))
                        Dim ip2 As Point = Nothing

                        'special case with return Polyline's First and Last Point on the x-axis
                        If Line.Intersects(p1, p3, returnPLine.Vertexes(0), returnPLine.Vertexes(1), ip2, True, VelmeMex.Geometry.Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                            ' The return's first vertex becomes its crossing with the ring's
                            ' closing edge. Ring vertex 0 is put in front of it, and in front of
                            ' that a point DIM_DX2 − VA − DIM_DX1 along the ring's first edge:
                            ' DIM_DX2 0.3, VA 0.15 and DIM_DX1 0.05 give 0.1.
                            returnPLine.Vertexes(0) = New Vertex(ip2)
                            returnPLine.Vertexes.Insert(0, New Vertex(p1))
                            Dim p5 As Point
                            p5 = p1.Polar(p1.GetAngle(p2), circuit.DIM_DX2 - VA - circuit.DIM_DX1)
                            returnPLine.Vertexes.Insert(0, New Vertex(p5))
                        End If
                    Else
                        ' Same trimming as for the supply start: move onto the closing edge, then
                        ' DIM_DX2 along the run.
                        Dim lp1 As Point = returnPLine.Vertexes(0)
                        Dim lp2 As Point = returnPLine.Vertexes(1)
                        Dim ip1 As Point = Nothing

                        If Line.Intersects(lp1, lp2, PperimeterStartPoint, PperimeterEndPoint, ip1, True, VelmeMex.Geometry.Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                            ip1.Z = lp1.Z
                            ip1 = ip1.Polar(lp1.GetAngle(lp2), circuit.DIM_DX2)
                            returnPLine.Vertexes(0) = New Vertex(ip1)
                        End If
                    End If
                End If

                If returnPLine IsNot Nothing Then

                    ' Appends the shared end point, which is Nothing when no supply polyline
                    ' exists.
                    returnPLine.Vertexes.Add(New Vertex(endPointNorm))
                    ' Move apart the vertices before the last one if they are very close to each other.
                    If returnPLine.Vertexes.Count - 1 > 3 Then
                        Dim p4, p5, p6 As Point
                        p5 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 2)
                        p6 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 3)
                        p4 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 4)
                        ' Same crowding check and spreading as for the supply end.
                        If p6.Distance2D(p4) < 2 * pRadius + 0.02 Then
                            p6 = p6.Polar(p4.GetAngle(p6), circuit.DIM_DX4 / 2)
                            p4 = p4.Polar(p6.GetAngle(p4), circuit.DIM_DX4 / 2)
                            returnPLine.Vertexes(returnPLine.Vertexes.Count - 3) = New Vertex(p6)
                            returnPLine.Vertexes(returnPLine.Vertexes.Count - 4) = New Vertex(p4)
                        End If
                    End If
                End If
            End With

        End Sub

        ' Helper functions to calculate the pipes for each type.

        ''' <summary>
        ''' Calculate the supply or return-pipe-route for a counterFlow type based on the provided circuit and off-set polylines.
        ''' </summary>
        Private Shared Function GetCounterFlowPipe(ByVal circuit As UnderfloorCircuit,
        ByVal offPlines As List(Of Geometry.Polyline), ByVal kind As PipeType) As Geometry.Polyline

            ' Builds one pipe from the offset rings. Starting on ring R, it walks every second
            ' ring inward, bridges from each ring to the next, and in the two innermost rings it
            ' visited it stops partway round at the turning vertex.
            Dim Plinerval As New Geometry.Polyline

            ' The enum value is the starting ring: 0 for supply and 1 for return.
            Dim R As Integer = CInt(kind)

            ' Returns Nothing when the list lacks the starting ring.
            If offPlines Is Nothing OrElse offPlines.Count - 1 < R Then Return Nothing

            Dim n1, n2 As Integer
            Dim d1, d2 As Double
            Dim n As Integer
            Dim Point1, Point2 As Point

            Dim eCircuitTurnOverMode As CounterFlowTurnMode = circuit.CounterFlow_TURNOVER_MODE_INDEX

            ' In Auto mode the turning vertices depend on the starting ring's first two edges, and
            ' both turn depths are 30 percent.
            If eCircuitTurnOverMode = CounterFlowTurnMode.Auto Then
                Dim mOff As Geometry.Polyline = offPlines(R)
                Dim rP1 As Point = mOff.Vertexes(0)
                Dim rP2 As Point = mOff.Vertexes(1)
                Dim rp3 As Point = mOff.Vertexes(2)

                ' If the first edge is shorter than the second, the turns use vertex 1 (innermost)
                ' and 3 (second innermost); otherwise they use vertices 0 and 2.
                If rP1.Distance2D(rP2) < rP2.Distance2D(rp3) Then
                    n1 = 1
                    n2 = 3
                Else
                    n1 = 0
                    n2 = 2
                End If

                d1 = 30
                d2 = 30
            Else
                ' Manual settings are 1-based, so subtracting one makes them vertex indexes.
                n1 = circuit.CounterFlow_N1 - 1
                n2 = circuit.CounterFlow_N2 - 1
                d1 = circuit.CounterFlow_PERCENT1
                d2 = circuit.CounterFlow_PERCENT2
            End If

            ' n is the innermost ring used, after HOWMANY_PLINES_TO_REJECT drops up to two rings.
            ' With 6 rings and a setting of 1, n goes from 5 to 4.
            n = offPlines.Count - 1
            ' Number Offset for Circulating Polyline...     Origin: 0
            Select Case circuit.HOWMANY_PLINES_TO_REJECT
                Case 1
                    If n > 2 Then n -= 1
                Case 2
                    If n > 3 Then n -= 2
            End Select

            Point1 = Nothing
            ' Steps two rings at a time, so supply and return never share a ring.
            For i = R To n Step 2
                Dim miOff As Geometry.Polyline = offPlines(i)
                ' The first ring's vertices are taken as the start of the pipe. Point1 remembers
                ' where it starts, so the bridge to the next ring can be found.
                If i = R Then
                    Plinerval = miOff
                    Point1 = Plinerval.Vertexes(0)
                Else
                    ' The bridge is where the line from the previous ring's start to the pipe's
                    ' current end meets the next ring's first edge. If they do not meet, no bridge
                    ' vertex is added.
                    Point2 = Plinerval.Vertexes(Plinerval.Vertexes.Count - 1)
                    Dim P1, P2, P3 As Point
                    P1 = miOff.Vertexes(0)
                    P2 = miOff.Vertexes(1)
                    P3 = miOff.Vertexes(2)
                    Dim i3 As Point = Nothing
                    If Line.Intersects(Point1, Point2, P1, P2, i3, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                        i3.Z = P1.Z
                        Plinerval.Vertexes.Add(New Vertex(i3))
                    End If
                    ' The new ring's start becomes the reference for the following bridge.
                    Point1 = miOff.Vertexes(0)
                    Dim n3 As Integer
                    Dim d3 As Double
                    ' Only the two innermost rings of the whole list turn partway round. Ring n
                    ' uses the first turning vertex and depth, ring n − 1 uses the second, and
                    ' each pipe reaches just one of them.
                    If i = n Or i = n - 1 Then
                        If i = n Then
                            n3 = n1
                            d3 = d1
                        Else
                            n3 = n2
                            d3 = d2
                        End If
                        ' Turning vertex indexes beyond the ring's last vertex are clamped to it.
                        If n3 > miOff.Vertexes.Count - 1 Then n3 = miOff.Vertexes.Count - 1
                        For j = 1 To n3
                            Plinerval.Vertexes.Add(miOff.Vertexes(j))
                        Next
                        Dim turnPoint As Point = miOff.Vertexes(n3)
                        Dim nextPoint As Point
                        ' When the turning vertex is the last one, the next edge wraps to vertex
                        ' 0.
                        If n3 + 1 > miOff.Vertexes.Count - 1 Then
                            nextPoint = miOff.Vertexes(0)
                        Else
                            nextPoint = miOff.Vertexes(n3 + 1)
                        End If
                        ' For index 0 no vertices were added by the loop above. The turn point is
                        ' added and then moved along the next edge.
                        If n3 = 0 Then
                            Plinerval.Vertexes.Add(New Vertex(turnPoint))
                            Dim pp As Point = Plinerval.Vertexes(Plinerval.Vertexes.Count - 1)
                            pp = pp.Polar(turnPoint.GetAngle(nextPoint), turnPoint.Distance2D(nextPoint) * (d3 / 100))
                            Plinerval.Vertexes(Plinerval.Vertexes.Count - 1) = New Vertex(pp)
                        Else
                            ' The pipe stops d3 percent along the edge after the turning vertex:
                            ' with an edge of 2.0 and 30 percent it stops 0.6 past that vertex.
                            Dim pp As Point = turnPoint.Polar(turnPoint.GetAngle(nextPoint), turnPoint.Distance2D(nextPoint) * (d3 / 100))
                            Plinerval.Vertexes.Add(New Vertex(pp))
                        End If
                    Else
                        ' Outer rings are followed completely from vertex 1 onward, because vertex
                        ' 0 was replaced by the bridge point.
                        For j = 1 To miOff.Vertexes.Count - 1
                            Plinerval.Vertexes.Add(miOff.Vertexes(j))
                        Next
                    End If
                End If
            Next

            ' Returns an empty polyline if the loop never ran, which happens only when R exceeds
            ' the reduced n.
            Return Plinerval

        End Function

        ''' <summary>
        ''' Calculate a Single Serpentine supply and return-pipe-route
        ''' </summary>
        Private Shared Sub CreateSingleSerpentinePipes(ByVal circuit As UnderfloorCircuit, ByRef supplyPLine As Geometry.Polyline, ByRef returnPLine As Geometry.Polyline)

            ' Lays a single meander. A line parallel to the first inner edge sweeps across the
            ' room in VA steps, and each crossing adds a run that alternates direction. The runs
            ' are then cut into supply and return at the middle sweep, and the return follows the
            ' outline back.
            supplyPLine = New Geometry.Polyline()
            returnPLine = New Geometry.Polyline()

            Dim pL As New List(Of Point)
            Dim VA As Double = circuit.VA
            Dim Radius As Double = circuit.PLineRadius

            Dim DIM_DX1 As Double = circuit.DIM_DX1
            Dim DIM_DX2 As Double = circuit.DIM_DX2
            Dim DIM_DX3 As Double = circuit.DIM_DX3

            ' A turning inset not smaller than the spacing would cross the next run, so 0.05 is
            ' used instead.
            If DIM_DX3 >= VA Then
                DIM_DX3 = 0.05
            End If

            Dim myText As String = ""

            ' Two outlines are used. The run ends lie on the DIM_DX1 ring, and the turning points
            ' lie on a ring DIM_DX3 further in. If either cannot be built, the method exits with
            ' both outputs empty.
            Dim Perimeter_pLine As Geometry.Polyline = PolylineSpecialOffset(circuit.PerimeterPolyline, DIM_DX1, , myText) 'Offset PerimeterPolyline by DIM_DX1 
            If Perimeter_pLine Is Nothing OrElse Perimeter_pLine.Vertexes.Count = 0 Then Exit Sub
            Dim Perimeter_pLine_dx3 As Geometry.Polyline = PolylineSpecialOffset(Perimeter_pLine, DIM_DX3, , myText) 'Offset Perimeter_pLine by DIM_DX3 
            If Perimeter_pLine_dx3 Is Nothing OrElse Perimeter_pLine_dx3.Vertexes.Count = 0 Then Exit Sub

            ' Counts how many sweep lines at spacing VA cross the ring; this is the planned number
            ' of runs. The reject setting then removes up to two runs.
            Dim iSNum As Integer = HowManyTimesParallelIntersectsPolyline(Perimeter_pLine, VA)

            Select Case circuit.HOWMANY_PLINES_TO_REJECT
                Case 1
                    If iSNum > 2 Then iSNum = iSNum - 1
                Case 2
                    If iSNum > 3 Then iSNum = iSNum - 2
            End Select

            Dim i As Integer
            Dim iCross As Integer = 0
            Dim iCrossSupply As Integer = 0

            Dim p1 As Point = Nothing
            Dim p2 As Point = Nothing
            Dim p3 As Point = Nothing
            Dim p4 As Point = Nothing

            ' The pipe starts along the ring's first edge. The sweep starts VA off that edge's
            ' midpoint, on whichever side lies inside the ring.
            Dim L_p1 As Point = Perimeter_pLine.Vertexes(0)
            Dim L_p2 As Point = Perimeter_pLine.Vertexes(1)
            Dim L_p3 As Point = L_p1.Middle(L_p2)

            pL.Add(L_p1)
            pL.Add(L_p2)

            Dim DP1 As Point = L_p3.Polar(L_p3.GetAngle(L_p1) + Math.PI / 2.0, VA)

            If Not Perimeter_pLine.Includes(DP1) Then DP1 = L_p3.Polar(L_p3.GetAngle(L_p1) - Math.PI / 2.0, VA)

            ' Sweep lines are 100 long, aimed along the first edge. They are treated as lines when
            ' intersected with the ring.
            Dim DP2 As Point = DP1.Polar(L_p1.GetAngle(L_p2), 100)

            Dim IntersectionPoint1 As Point = Nothing
            Dim IntersectionPoint2 As Point = Nothing

            Dim Int1 As Integer = Nothing
            Dim Int2 As Integer = Nothing

            ' Each pass takes the first two crossings of the sweep with the ring, in edge order,
            ' plus their edge indexes. The loop ends when fewer than two crossings exist.
            While IntersectionLineWithPolyline(DP1, DP2, Perimeter_pLine, IntersectionPoint1, IntersectionPoint2, Int1, Int2)
                iCross += 1
                If iCross = 1 Then
                    p3 = IntersectionPoint2
                End If
                Dim Pp1 As Point = Nothing
                Dim Pp2 As Point = Nothing

                ' The same sweep's crossings with the inner turning ring. On this pass they
                ' replace the far end of a run, so the run turns DIM_DX3 inside the outline.
                IntersectionLineWithPolyline(DP1, DP2, Perimeter_pLine_dx3, Pp1, Pp2)

                Select Case iCross Mod 2
                    Case 1
                        ' Odd sweeps go outward: they keep their far end on the DIM_DX1 ring only
                        ' when they are among the last two planned runs, and otherwise turn on the
                        ' inner ring.
                        If iCross = iSNum Or iCross = iSNum - 1 Then
                        Else
                            IntersectionPoint2 = Pp2
                        End If
                        If IntersectionPoint1 IsNot Nothing Then pL.Add(IntersectionPoint1)
                        If IntersectionPoint2 IsNot Nothing Then pL.Add(IntersectionPoint2)

                        ' p4 to p2 are the four newest points, two per run.
                        ' CorrectSharpVerticesOfPolyline squares the turn so that the turning edge
                        ' is perpendicular to the run.
                        p2 = pL(pL.Count - 1)
                        p1 = pL(pL.Count - 2)
                        p3 = pL(pL.Count - 3)
                        p4 = pL(pL.Count - 4)

                        CorrectSharpVerticesOfPolyline(p4, p3, p1, p2)

                        pL(pL.Count - 2) = New Point(p1)
                        pL(pL.Count - 3) = New Point(p3)

                        ' When the spacing is narrower than twice the bend radius, the U-turn is
                        ' replaced by six points that widen it enough for the bend. The last three
                        ' points are dropped, the widened turn is inserted, and the run's end
                        ' point is added back.
                        If VA < 2 * Radius Then
                            Dim c1 As Point = Nothing, c2 As Point = Nothing, c3 As Point = Nothing, c4 As Point = Nothing, c5 As Point = Nothing, c6 As Point = Nothing
                            p2 = pL(pL.Count - 1) : p1 = pL(pL.Count - 2) : p3 = pL(pL.Count - 3) : p4 = pL(pL.Count - 4)
                            AppendVerticesToPolylineForOffset(Radius, VA, p4, p3, p1, p2, c1, c2, c3, c4, c5, c6)
                            pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1)
                            pL.Add(c3) : pL.Add(c2) : pL.Add(c1)
                            pL.Add(c4) : pL.Add(c5) : pL.Add(c6)
                            pL.Add(p2)
                        End If
                        ' After the last or second-to-last planned run the sweep stops.
                        If iCross = iSNum Or iCross = iSNum - 1 Then
                            Exit While
                        End If
                    ' Even sweeps run back: first the inner-ring point, then the near crossing.
                    ' They get the same squaring and widening as the odd sweeps.
                    Case 0
                        If iCross = iSNum Then
                            Exit While
                        End If
                        If Pp2 IsNot Nothing Then pL.Add(Pp2)
                        If IntersectionPoint1 IsNot Nothing Then pL.Add(IntersectionPoint1)
                        p2 = pL(pL.Count - 1)
                        p1 = pL(pL.Count - 2)
                        p3 = pL(pL.Count - 3)
                        p4 = pL(pL.Count - 4)

                        CorrectSharpVerticesOfPolyline(p4, p3, p1, p2)

                        pL(pL.Count - 2) = New Point(p1)
                        pL(pL.Count - 3) = New Point(p3)

                        If VA < 2 * Radius Then
                            Dim c1 As Point = Nothing, c2 As Point = Nothing, c3 As Point = Nothing, c4 As Point = Nothing, c5 As Point = Nothing, c6 As Point = Nothing
                            p2 = pL(pL.Count - 1) : p1 = pL(pL.Count - 2) : p3 = pL(pL.Count - 3) : p4 = pL(pL.Count - 4)
                            AppendVerticesToPolylineForOffset(Radius, VA, p4, p3, p1, p2, c1, c2, c3, c4, c5, c6)
                            pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1)
                            pL.Add(c3) : pL.Add(c2) : pL.Add(c1)
                            pL.Add(c4) : pL.Add(c5) : pL.Add(c6)
                            pL.Add(p2)
                        End If

                End Select

                ' The next sweep moves VA further from the first edge's midpoint. It is aimed
                ' along the previous run, p4 to p3.
                DP1 = DP1.Polar(L_p3.GetAngle(DP1), VA)
                DP2 = DP1.Polar(p4.GetAngle(p3), 100)
                ' Marks the point where supply hands over to return. CInt rounds halves to even,
                ' so 5 planned runs split after sweep 2 and 7 after sweep 4.
                If iCross = CInt(iSNum / 2) Then
                    iCrossSupply = pL.Count
                End If
            End While

            p1 = pL(0)
            p2 = pL(1)
            p3 = circuit.PerimeterPolyline.Vertexes(0)
            p4 = circuit.PerimeterPolyline.Vertexes(circuit.PerimeterPolyline.Vertexes.Count - 1)
            Dim IP As Point = Nothing

            ' The pipe's first point is moved to where its first run crosses the perimeter's
            ' closing edge, then pushed DIM_DX2 inward along it.
            If Line.Intersects(p1, p2, p3, p4, IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                IP = IP.Polar(p1.GetAngle(p2), DIM_DX2)
                pL(0) = New Point(IP)
            End If


            ' From the last sweep's second crossing, the pipe follows the ring's vertices to its
            ' final vertex, which brings the return back along the outline.
            While Int2 <> Perimeter_pLine.Vertexes.Count - 1
                Int2 += 1
                pL.Add(Perimeter_pLine.Vertexes(Int2))
            End While

            p1 = Perimeter_pLine.Vertexes(0)
            p2 = Perimeter_pLine.Vertexes(1)
            p3 = Perimeter_pLine.Vertexes(Perimeter_pLine.Vertexes.Count - 1)

            ' When DIM_DX2 exceeds VA, the return ends at ring vertex 0 plus a leg of DIM_DX2 − VA
            ' − DIM_DX1 along the first edge. Otherwise it ends VA from vertex 0 toward the ring's
            ' last vertex.
            If DIM_DX2 - VA > 0 Then
                pL.Add(p1)
                pL.Add(p1.Polar(p1.GetAngle(p2), DIM_DX2 - VA - DIM_DX1))
            Else
                pL.Add(p1.Polar(p1.GetAngle(p3), VA))
            End If

            ' Points before the handover index go to supply and points after it to return. The
            ' handover point itself goes to both, so the two pipes touch there.
            For i = 0 To pL.Count - 1
                If i > iCrossSupply Then
                    returnPLine.Vertexes.Add(New Vertex(pL(i)))
                ElseIf i < iCrossSupply Then
                    supplyPLine.Vertexes.Add(New Vertex(pL(i)))
                Else
                    returnPLine.Vertexes.Add(New Vertex(pL(i)))
                    supplyPLine.Vertexes.Add(New Vertex(pL(i)))
                End If
            Next

            'Reverse if Needed
            If circuit.CIRCUIT_STARTS_INDEX = CircuitStartsWith.ReturnPipe Then
                ' Reversed here and then swapped by the caller, so a circuit that starts with the
                ' return gets both effects.
                returnPLine.Reverse()
                supplyPLine.Reverse()
            End If

        End Sub

        ''' <summary>
        ''' Calculate a Double Serpentine supply and return-pipe-route
        ''' </summary>
        Private Shared Sub CreateDoubleSerpentinePipes(ByVal circuit As UnderfloorCircuit, ByRef supplyPLine As Geometry.Polyline, ByRef returnPLine As Geometry.Polyline)

            ' Lays two interleaved meanders. Sweeps are dealt out in a cycle of four: the first
            ' two extend the return and the next two extend the supply, and between visits each
            ' pipe follows the outline from where it last turned.
            returnPLine = New Geometry.Polyline()

            Dim pL As New List(Of Point)
            Dim VA As Double = circuit.VA
            Dim Radius As Double = circuit.PLineRadius

            Dim DIM_DX1 As Double = circuit.DIM_DX1
            Dim DIM_DX2 As Double = circuit.DIM_DX2
            Dim DIM_DX3 As Double = circuit.DIM_DX3

            ' Same inset limit as the single serpentine.
            If DIM_DX3 >= VA Then
                DIM_DX3 = 0.05
            End If

            Dim myText As String = ""

            Dim Perimeter_pLine As Geometry.Polyline = PolylineSpecialOffset(circuit.PerimeterPolyline, DIM_DX1, , myText) 'Offset PerimeterPolyline by DIM_DX1 
            If Perimeter_pLine Is Nothing OrElse Perimeter_pLine.Vertexes.Count = 0 Then Exit Sub
            Dim Perimeter_pLine_dx3 As Geometry.Polyline = PolylineSpecialOffset(Perimeter_pLine, DIM_DX3, , myText) 'Offset Perimeter_pLine by DIM_DX3 
            If Perimeter_pLine_dx3 Is Nothing OrElse Perimeter_pLine_dx3.Vertexes.Count = 0 Then Exit Sub

            ' The planned number of sweeps and the reject setting work as in the single
            ' serpentine.
            Dim iSNum As Integer = HowManyTimesParallelIntersectsPolyline(Perimeter_pLine, VA)

            Select Case circuit.HOWMANY_PLINES_TO_REJECT
                Case 1
                    If iSNum > 2 Then iSNum = iSNum - 1
                Case 2
                    If iSNum > 3 Then iSNum = iSNum - 2
            End Select

            Dim iCross As Integer = 0

            ' The supply list starts along the ring's first edge. The return list starts empty and
            ' is completed at its start after the loop.
            Dim p1 As Point = Perimeter_pLine.Vertexes(0)
            Dim p2 As Point = Perimeter_pLine.Vertexes(1)
            Dim p3 As Point = p1.Middle(p2)

            pL.Add(p1)
            pL.Add(p2)

            Dim DP1 As Point = p3.Polar(p3.GetAngle(p1) + Math.PI / 2.0, VA)

            If Not Perimeter_pLine.Includes(DP1) Then DP1 = p3.Polar(p3.GetAngle(p1) - Math.PI / 2.0, VA)

            Dim DP2 As Point = DP1.Polar(p1.GetAngle(p2), 100)

            Dim IntersectionPoint1 As Point = Nothing
            Dim IntersectionPoint2 As Point = Nothing

            Dim Int1 As Integer = Nothing
            Dim Int2 As Integer = Nothing

            ' Indexes of the perimeter vertex where the supply and the return pipe last turned
            Dim supplyTurnIndex As Integer = 0
            ' Hold the ring edge index where each pipe last turned. Zero means the pipe has not
            ' turned yet, so no outline walk is needed.
            Dim returnTurnIndex As Integer = 0

            While IntersectionLineWithPolyline(DP1, DP2, Perimeter_pLine, IntersectionPoint1, IntersectionPoint2, Int1, Int2)
                iCross += 1
                Dim Pp1 As Point = Nothing
                Dim Pp2 As Point = Nothing

                IntersectionLineWithPolyline(DP1, DP2, Perimeter_pLine_dx3, Pp1, Pp2)

                ' Remainders 1 and 2 extend the return, while 3 and 0 extend the supply.
                Select Case iCross Mod 4
                    Case 1
                        ' The return walks forward along the ring from the current crossing edge
                        ' to its last turn, adding each vertex it passes.
                        If returnTurnIndex > 0 Then
                            Do Until Int2 = returnTurnIndex
                                Int2 += 1
                                returnPLine.Vertexes.Add(Perimeter_pLine.Vertexes(Int2))
                            Loop
                        End If
                        returnPLine.Vertexes.Add(New Vertex(IntersectionPoint2))
                        ' The last or second-to-last planned sweep closes the return with its near
                        ' crossing and ends the layout.
                        If iCross = iSNum Or iCross = iSNum - 1 Then
                            If IntersectionPoint1 IsNot Nothing Then returnPLine.Vertexes.Add(New Vertex(IntersectionPoint1))
                            Exit While
                        End If
                        If Pp1 IsNot Nothing Then returnPLine.Vertexes.Add(New Vertex(Pp1))
                    ' The return's second sweep adds its turning points, records the turn edge,
                    ' and squares and widens the U-turn as the single serpentine does.
                    Case 2
                        If iCross = iSNum Then
                            Exit While
                        End If
                        If Pp1 IsNot Nothing Then returnPLine.Vertexes.Add(New Vertex(Pp1))
                        If IntersectionPoint2 IsNot Nothing Then returnPLine.Vertexes.Add(New Vertex(IntersectionPoint2))
                        returnTurnIndex = Int2
                        IntersectionPoint2 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 1)
                        IntersectionPoint1 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 2)
                        p2 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 3)
                        p1 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 4)

                        CorrectSharpVerticesOfPolyline(p1, p2, IntersectionPoint1, IntersectionPoint2)

                        returnPLine.Vertexes(returnPLine.Vertexes.Count - 2) = New Vertex(IntersectionPoint1)
                        returnPLine.Vertexes(returnPLine.Vertexes.Count - 3) = New Vertex(p2)

                        If VA < 2 * Radius Then
                            IntersectionPoint2 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 1)
                            IntersectionPoint1 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 2)
                            p2 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 3)
                            p1 = returnPLine.Vertexes(returnPLine.Vertexes.Count - 4)
                            Dim c1 As Point = Nothing, c2 As Point = Nothing, c3 As Point = Nothing, c4 As Point = Nothing, c5 As Point = Nothing, c6 As Point = Nothing
                            AppendVerticesToPolylineForOffset(Radius, VA, p1, p2, IntersectionPoint1, IntersectionPoint2, c1, c2, c3, c4, c5, c6)
                            returnPLine.Vertexes.RemoveAt(returnPLine.Vertexes.Count - 1)
                            returnPLine.Vertexes.RemoveAt(returnPLine.Vertexes.Count - 1)
                            returnPLine.Vertexes.RemoveAt(returnPLine.Vertexes.Count - 1)
                            returnPLine.Vertexes.Add(New Vertex(c3))
                            returnPLine.Vertexes.Add(New Vertex(c2))
                            returnPLine.Vertexes.Add(New Vertex(c1))
                            returnPLine.Vertexes.Add(New Vertex(c4))
                            returnPLine.Vertexes.Add(New Vertex(c5))
                            returnPLine.Vertexes.Add(New Vertex(c6))
                            returnPLine.Vertexes.Add(New Vertex(IntersectionPoint2))
                        End If
                    Case 3
                        ' The supply walks backward along the ring, from the current crossing edge
                        ' down to its last turn.
                        If supplyTurnIndex > 0 Then
                            Do Until Int1 = supplyTurnIndex
                                pL.Add(Perimeter_pLine.Vertexes(Int1))
                                Int1 -= 1
                            Loop
                        End If
                        ' The supply takes the near crossing, and on the last planned sweeps also
                        ' the far one, after which the loop ends.
                        pL.Add(IntersectionPoint1)
                        If iCross = iSNum Or iCross = iSNum - 1 Then
                            pL.Add(IntersectionPoint2)
                            Exit While
                        End If
                        pL.Add(Pp2)
                    Case 0
                        If iCross = iSNum Then
                            Exit While
                        End If
                        If Pp2 IsNot Nothing Then pL.Add(Pp2)
                        pL.Add(IntersectionPoint1)
                        ' The supply's turn edge is recorded before the corner correction, just as
                        ' the return records its own.
                        supplyTurnIndex = Int1
                        IntersectionPoint2 = pL(pL.Count - 1)
                        IntersectionPoint1 = pL(pL.Count - 2)
                        p2 = pL(pL.Count - 3)
                        p1 = pL(pL.Count - 4)

                        CorrectSharpVerticesOfPolyline(p1, p2, IntersectionPoint1, IntersectionPoint2)

                        pL(pL.Count - 2) = New Vertex(IntersectionPoint1)
                        pL(pL.Count - 3) = New Vertex(p2)

                        If VA < 2 * Radius Then
                            IntersectionPoint2 = pL(pL.Count - 1)
                            IntersectionPoint1 = pL(pL.Count - 2)
                            p2 = pL(pL.Count - 3)
                            p1 = pL(pL.Count - 4)
                            Dim c1 As Point = Nothing, c2 As Point = Nothing, c3 As Point = Nothing, c4 As Point = Nothing, c5 As Point = Nothing, c6 As Point = Nothing
                            AppendVerticesToPolylineForOffset(Radius, VA, p1, p2, IntersectionPoint1, IntersectionPoint2, c1, c2, c3, c4, c5, c6)
                            pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1) : pL.RemoveAt(pL.Count - 1)
                            pL.Add(c3) : pL.Add(c2) : pL.Add(c1)
                            pL.Add(c4) : pL.Add(c5) : pL.Add(c6)
                            pL.Add(IntersectionPoint2)
                        End If
                End Select

                ' The next sweep moves VA further from the first edge's midpoint. DP2 is aimed
                ' along p1 to p2, whichever pair was assigned last.
                DP1 = DP1.Polar(p3.GetAngle(DP1), VA)
                DP2 = DP1.Polar(p1.GetAngle(p2), 100)
            End While

            Dim q1 As Point = pL(0)
            Dim q2 As Point = pL(1)
            Dim perimStart As Point = circuit.PerimeterPolyline.Vertexes(0)
            Dim perimEnd As Point = circuit.PerimeterPolyline.Vertexes(circuit.PerimeterPolyline.Vertexes.Count - 1)
            Dim IP As Point = Nothing

            ' The supply start is moved onto the perimeter's closing edge and pushed DIM_DX2 along
            ' its first run.
            If Line.Intersects(q1, q2, perimStart, perimEnd, IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                IP = IP.Polar(q1.GetAngle(q2), DIM_DX2)
                pL(0) = New Vertex(IP)
            End If

            ' With DIM_DX2 larger than VA the return gets the same extra start leg as in the other
            ' patterns. Otherwise its first vertex is only moved onto the closing edge, without
            ' the DIM_DX2 push.
            If DIM_DX2 - VA > 0 Then
                q1 = Perimeter_pLine.Vertexes(0)
                q2 = Perimeter_pLine.Vertexes(1)
                IP = q1.Polar(q1.GetAngle(q2), DIM_DX2 - VA - DIM_DX1)
                returnPLine.Vertexes.Insert(0, New Vertex(q1))
                returnPLine.Vertexes.Insert(0, New Vertex(IP))
            Else
                q1 = returnPLine.Vertexes(0)
                q2 = returnPLine.Vertexes(1)
                If Line.Intersects(q1, q2, perimStart, perimEnd, IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then returnPLine.Vertexes(0) = New Vertex(IP)
            End If

            ' The supply becomes an open polyline made from the collected points.
            supplyPLine = New Geometry.Polyline(pL, False)

        End Sub

        ''' <summary>
        ''' Offsets a closed polygon inward by d_Offset. It first simplifies corners that cannot be
        ''' offset, then moves each vertex to its inside bisector point and drops points that would
        ''' fold or cross the outline, and finally removes short sharp edges. The result is returned
        ''' only with four or more vertices, so a triangle always gives Nothing. Polyline is ByRef
        ''' and is reassigned by the simplification steps, so the caller's variable, or a property
        ''' argument through VB's copy-back, ends up holding the simplified input.
        ''' </summary>
        Private Shared Function PolylineSpecialOffset(ByRef Polyline As Geometry.Polyline, ByVal d_Offset As Double,
                Optional ByVal lDebuggingmode As Boolean = False, Optional ByRef myText As String = "") As Geometry.Polyline

            ' Δεν μπορούν να υπάρχουν μοναδικές κορυφές...
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return Nothing

            ' Δεν μπορεί να υπάρχει μηδενικό Offset
            If d_Offset = 0 Then
                ' A zero offset returns the input unchanged and only logs it.
                myText &= vbCr & "d_offset = 0 ,  Vertices = " & Polyline.Vertexes.Count
                Return Polyline
            End If

            ' With five or more vertices, the first pair of neighbouring vertices whose bisector
            ' points both fall outside is merged into one.
            If Polyline IsNot Nothing AndAlso Polyline.Vertexes.Count >= 5 Then
                Polyline = ReplaceTwoSequentialVertices_with_dichotomus_outside_polyline(Polyline, d_Offset, lDebuggingmode, myText)
            End If

            If Polyline Is Nothing Then Return Nothing

            'STEP 1 Calculate Dichotomus Vertices
            Dim dichotomusVertices As List(Of Point) = PolylineDichotomusVertexes(Polyline, 0.99 * d_Offset)

            ' Check if exists Intersection with 2 Sequential Vertices
            Dim i_found As Integer = -1
            ' Finds the first vertex whose bisector point could not be placed inside the outline.
            If Polyline.Vertexes.Count >= 3 Then
                For i As Integer = 0 To Polyline.Vertexes.Count - 1
                    If dichotomusVertices(i).cTag = "invalid" Then
                        i_found = i
                        Exit For
                    End If
                Next
            End If
            If i_found >= 0 Then
                myText &= vbCr & "STEP 2  ,  i_found = " & i_found
                ' Neighbour indexes wrap around because the polygon is closed.
                Dim j1 As Integer = i_found - 1 : If j1 < 0 Then j1 += Polyline.Vertexes.Count
                Dim j2 As Integer = i_found + 1 : If j2 > Polyline.Vertexes.Count - 1 Then j2 -= Polyline.Vertexes.Count
                Dim j3 As Integer = i_found + 2 : If j3 > Polyline.Vertexes.Count - 1 Then j3 -= Polyline.Vertexes.Count
                Dim Ip As Point = Nothing
                ' That vertex is replaced by the crossing of the edge before it with the edge
                ' after the next vertex, and the next vertex is dropped. The bisector points are
                ' then recomputed for the new shape.
                If Line.Intersects(Polyline.Vertexes(j1), Polyline.Vertexes(i_found), Polyline.Vertexes(j2), Polyline.Vertexes(j3), Ip, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                    Dim myPLine As New List(Of Vertex)
                    For i As Integer = 0 To Polyline.Vertexes.Count - 1
                        Select Case i
                            Case j2
                            Case i_found
                                myPLine.Add(New Vertex(Ip))
                            Case Else
                                myPLine.Add(Polyline.Vertexes(i))
                        End Select
                    Next
                    Polyline = New Geometry.Polyline(myPLine)
                    dichotomusVertices = PolylineDichotomusVertexes(Polyline, 0.99 * d_Offset)
                End If
            End If

            ' Short edges whose end bisectors cross too close to the edge are collapsed, once, and
            ' a second time when six or more vertices remain.
            Polyline = Polyline_ReplaceTwoSequentialVertices_checking_dichotomus_intersection(Polyline, d_Offset, lDebuggingmode, myText)
            If Polyline IsNot Nothing AndAlso Polyline.Vertexes.Count >= 6 Then
                Polyline = Polyline_ReplaceTwoSequentialVertices_checking_dichotomus_intersection(Polyline, d_Offset, lDebuggingmode, myText)
            End If

            If Polyline Is Nothing Then Return Nothing

            ' STEP 3
            dichotomusVertices = PolylineDichotomusVertexes(Polyline, 0.99 * d_Offset)
            Dim offsetPolyline As New Geometry.Polyline
            Dim dp1 As Point = Nothing
            Dim dp1c As Point = Nothing

            ' Each vertex with a valid bisector point contributes at most one vertex to the
            ' offset, at its inside bisector point taken at 0.99 of the offset.
            For i As Integer = 0 To Polyline.Vertexes.Count - 1
                If dichotomusVertices(i).cTag <> "invalid" Then
                    Dim j2 As Integer = i + 1 : If j2 > Polyline.Vertexes.Count - 1 Then j2 -= Polyline.Vertexes.Count  'Next Index 
                    Dim j3 As Integer = i + 2 : If j3 > Polyline.Vertexes.Count - 1 Then j3 -= Polyline.Vertexes.Count  'Next Index 
                    Dim j1 As Integer = i - 1 : If j1 < 0 Then j1 = Polyline.Vertexes.Count - 1
                    Dim p_1 As Point = Polyline.Vertexes(j1)
                    Dim p0 As Point = Polyline.Vertexes(i)
                    Dim p1 As Point = Polyline.Vertexes(j2)
                    Dim p2 As Point = Polyline.Vertexes(j3)

                    Dim np0 As Point = dichotomusVertices(i)
                    Dim np1 As Point = dichotomusVertices(j2)
                    Dim AveragedDistances As Double = 0

                    Dim ip As Point = Nothing
                    ' When the bisector rays of this vertex and the next do not meet, the edge is
                    ' long enough. The point is accepted if the segment from the previous accepted
                    ' point crosses no outline edge; the first point is always accepted.
                    If Not Line.Intersects(p0, np0, p1, np1, ip, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                        If offsetPolyline.Vertexes.Count > 0 Then
                            Dim L1 As New Line(np0, offsetPolyline.Vertexes(offsetPolyline.Vertexes.Count - 1))
                            Dim Ips As List(Of Point) = Polyline.LineIntersections(L1)
                            ' if isn't Found a Point that Intersects
                            If Ips Is Nothing OrElse Ips.Count = 0 Then
                                ' If the minimum Distance of Polyline from Point is Greater than Offset (check Sharpness of this Vertex...)
                                If Polyline.GetMinDistanceFromPoint(np0, True) >= 0.95 * d_Offset Then
                                    ' A point whose link would cross the outline is still accepted
                                    ' when it keeps at least 0.95 of the offset from every edge.
                                    offsetPolyline.Vertexes.Add(New Vertex(np0))
                                Else
                                    ' else connect the previous side with its next sequential sides and check the dichotomus.
                                    For j4 As Integer = i + 1 To Polyline.Vertexes.Count - 1
                                        Dim ja As Integer = j4
                                        Dim jb As Integer = j4 + 1
                                        If ja = Polyline.Vertexes.Count - 1 Then jb = 0
                                        If ja <= Polyline.Vertexes.Count - 1 And jb <= Polyline.Vertexes.Count - 1 Then
                                            Dim IPs_Dich As Point = Nothing
                                            ' Otherwise the edge before this vertex is extended to
                                            ' meet a later edge, and the bisector point of that
                                            ' new corner is tried. The first candidate inside the
                                            ' outline and at least 0.9 of the offset from it is
                                            ' used.
                                            If Line.Intersects(p0, p_1, Polyline.Vertexes(ja), Polyline.Vertexes(jb), IPs_Dich, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                                dp1 = Angle.Dichotomus(IPs_Dich, p0, Polyline.Vertexes(jb), 0.99 * d_Offset, dp1c) ' θεωρείται η διχοτόμος
                                                If dp1 IsNot Nothing Then
                                                    If Polyline.Includes(dp1) Then
                                                        If Polyline.GetMinDistanceFromPoint(dp1, True) >= 0.9 * d_Offset Then
                                                            offsetPolyline.Vertexes.Add(New Vertex(dp1)) : Exit For
                                                        End If
                                                    Else
                                                        If Polyline.Includes(dp1c) Then
                                                            If Polyline.GetMinDistanceFromPoint(dp1c, True) >= 0.9 * d_Offset Then
                                                                offsetPolyline.Vertexes.Add(New Vertex(dp1c)) : Exit For
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Else
                            offsetPolyline.Vertexes.Add(New Vertex(np0))
                        End If
                    Else
                        ' When the rays meet, the point is kept only if the meeting point lies
                        ' more than one offset from the edge. A nearer meeting means the edge
                        ' would vanish in the offset, so the vertex is skipped.
                        AveragedDistances = ip.DistanceFromLine(p0, p1)
                        If AveragedDistances > d_Offset Then
                            If offsetPolyline.Vertexes.Count > 0 Then
                                Dim L1 As New Line(np0, offsetPolyline.Vertexes(offsetPolyline.Vertexes.Count - 1))
                                Dim Ips As List(Of Point) = Polyline.LineIntersections(L1)
                                ' if isn't Found a Point that Intersects
                                If Ips Is Nothing OrElse Ips.Count = 0 Then
                                    offsetPolyline.Vertexes.Add(New Vertex(np0))
                                End If
                            Else
                                offsetPolyline.Vertexes.Add(New Vertex(np0))
                            End If
                        End If
                    End If
                End If
            Next

            ' Edges shorter than the fixed 0.15 are removed where their neighbours are nearly
            ' parallel or do not meet. This is done once, and again when six or more vertices
            ' remain.
            Dim mRad As Single = 0.15F
            'STEP 4
            offsetPolyline = Polyline_RejectTwoSequentialVertices_checking_sharpness(offsetPolyline, mRad, lDebuggingmode, myText)

            If offsetPolyline IsNot Nothing AndAlso offsetPolyline.Vertexes.Count >= 6 Then
                offsetPolyline = Polyline_RejectTwoSequentialVertices_checking_sharpness(offsetPolyline, mRad, lDebuggingmode, myText)
            End If

            ' Fewer than four surviving vertices return Nothing. CalculateReturnAndSupplyPolylines
            ' relies on this to stop adding rings.
            If offsetPolyline IsNot Nothing AndAlso offsetPolyline.Vertexes.Count > 3 Then
                myText &= vbCr & "Vertices to return = " & offsetPolyline.Vertexes.Count
                Return offsetPolyline
            Else
                myText &= vbCr & "Return Nothing"
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Removes at most one short edge. For the first valid vertex whose bisector ray meets the
        ''' next vertex's ray closer than d_Offset to their edge, the edge is collapsed by extending
        ''' its neighbours, with three fallbacks depending on which neighbouring edges meet. The new
        ''' shape is returned only when it keeps four or more vertices; otherwise the input comes
        ''' back.
        ''' </summary>
        Private Shared Function Polyline_ReplaceTwoSequentialVertices_checking_dichotomus_intersection(ByRef Polyline As Geometry.Polyline, ByVal d_Offset As Double,
                Optional ByVal lDebuggingmode As Boolean = False, Optional ByRef myText As String = "") As Geometry.Polyline

            ' Δεν μπορούν να υπάρχουν μοναδικές κορυφές...
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return Nothing

            ' Δεν μπορεί να υπάρχει μηδενικό Offset
            If d_Offset = 0 Then Return Polyline

            ' STEP 1 Calculate Dichotomus Vertices
            Dim dichotomusVertices As List(Of Point) = PolylineDichotomusVertexes(Polyline, 0.99 * d_Offset)

            Dim IP As Point = Nothing   ' Intersection point of perpendiculars of two sequential vertices
            Dim OutPled As New Geometry.Polyline
            ' Shapes with fewer than six vertices are returned unchanged.
            If Polyline.Vertexes.Count >= 6 Then
                For i As Integer = 0 To Polyline.Vertexes.Count - 1
                    If dichotomusVertices(i).cTag <> "invalid" Then
                        Dim i0 As Integer = i
                        Dim i1 As Integer = i + 1 : If i1 > Polyline.Vertexes.Count - 1 Then i1 -= Polyline.Vertexes.Count 'Next Index 
                        Dim i2 As Integer = i + 2 : If i2 > Polyline.Vertexes.Count - 1 Then i2 -= Polyline.Vertexes.Count 'Next Index 
                        Dim i3 As Integer = i + 3 : If i3 > Polyline.Vertexes.Count - 1 Then i3 -= Polyline.Vertexes.Count 'Next Index 
                        Dim i_1 As Integer = i - 1 : If i_1 < 0 Then i_1 = Polyline.Vertexes.Count - 1 'Previous Index 
                        Dim i_2 As Integer = i_1 - 1 : If i_2 < 0 Then i_2 = Polyline.Vertexes.Count - 1 'Previous Index 
                        Dim p_2 As Point = Polyline.Vertexes(i_2)
                        Dim p_1 As Point = Polyline.Vertexes(i_1)
                        Dim p0 As Point = Polyline.Vertexes(i0)
                        Dim p1 As Point = Polyline.Vertexes(i1)
                        Dim p2 As Point = Polyline.Vertexes(i2)
                        Dim p3 As Point = Polyline.Vertexes(i3)
                        Dim np0 As Point = dichotomusVertices(i0)
                        Dim np1 As Point = dichotomusVertices(i1)
                        Dim AveragedDistances As Double = 0
                        If Line.Intersects(p0, np0, p1, np1, IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                            AveragedDistances = IP.DistanceFromLine(p0, p1)
                            If AveragedDistances < d_Offset Then
                                Dim mIP As Point = Nothing  'Intersection Point of two perpendiculars (on end point of each line)
                                ' First choice: the edges on both sides of the short edge are
                                ' extended to meet, and that point replaces its first vertex while
                                ' the second is dropped.
                                If Line.Intersects(p0, p_1, p1, p2, mIP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                    For j As Integer = 0 To Polyline.Vertexes.Count - 1
                                        Select Case j
                                            Case i 'First Vertex
                                                OutPled.Vertexes.Add(New Vertex(mIP))
                                            Case i1
                                            Case Else
                                                OutPled.Vertexes.Add(Polyline.Vertexes(j))
                                        End Select
                                    Next
                                    Exit For
                                Else
                                    ' If those do not meet, the longer side decides. When the
                                    ' previous edge is longer it is extended to the edge after
                                    ' next, and the two vertices in between are dropped.
                                    If p0.Distance2D(p_1) > p1.Distance2D(p2) Then
                                        If Line.Intersects(p0, p_1, p2, p3, mIP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                            For j As Integer = 0 To Polyline.Vertexes.Count - 1
                                                Select Case j
                                                    Case i1, i2
                                                    Case i 'First Vertex
                                                        OutPled.Vertexes.Add(New Vertex(mIP))
                                                    Case Else
                                                        OutPled.Vertexes.Add(Polyline.Vertexes(j))
                                                End Select
                                            Next
                                            Exit For
                                        End If
                                    Else
                                        ' Otherwise the edge two back is extended to meet the next
                                        ' edge, and the two vertices before the short edge's end
                                        ' are dropped.
                                        If Line.Intersects(p_2, p_1, p1, p2, mIP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                            For j As Integer = 0 To Polyline.Vertexes.Count - 1
                                                Select Case j
                                                    Case i0, i_1
                                                    Case i1 'Second Vertex
                                                        OutPled.Vertexes.Add(New Vertex(mIP))
                                                    Case Else
                                                        OutPled.Vertexes.Add(Polyline.Vertexes(j))
                                                End Select
                                            Next
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' A collapse that leaves three or fewer vertices is discarded.
            If OutPled IsNot Nothing AndAlso OutPled.Vertexes.Count > 3 Then
                Return OutPled
            Else
                Return Polyline
            End If

        End Function

        ''' <summary>
        ''' Merges the first pair of neighbouring vertices whose bisector points were both tagged
        ''' "invalid". The edge before the pair and the edge after it are extended to meet, and that
        ''' point replaces the pair. If they do not meet, nothing changes.
        ''' </summary>
        Private Shared Function ReplaceTwoSequentialVertices_with_dichotomus_outside_polyline(ByRef Polyline As Geometry.Polyline, ByVal d_Offset As Double,
                Optional ByVal lDebuggingmode As Boolean = False, Optional ByRef myText As String = "") As Geometry.Polyline

            ' Δεν μπορούν να υπάρχουν μοναδικές κορυφές...
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return Nothing

            ' Δεν μπορεί να υπάρχει μηδενικό Offset
            If d_Offset = 0 Then Return Polyline

            ' STEP 1 Calculate Dichotomus Vertices
            Dim dichotomusVertices As List(Of Point) = PolylineDichotomusVertexes(Polyline, 0.99 * d_Offset)

            Dim OutPled As New Geometry.Polyline
            If Polyline.Vertexes.Count >= 5 Then
                For i As Integer = 0 To Polyline.Vertexes.Count - 1
                    ' Index of Current Vertex
                    Dim iStart As Integer = i
                    ' The end index wraps to 0 after the last vertex, so the pair made of the last
                    ' and first vertices is also checked.
                    Dim iEnd As Integer = iStart + 1 : If iEnd > Polyline.Vertexes.Count - 1 Then iEnd -= Polyline.Vertexes.Count

                    ' If two sequential dichotomus Vertices where outside the polyline
                    If dichotomusVertices(iStart).cTag = "invalid" And dichotomusVertices(iEnd).cTag = "invalid" Then
                        ' Sequential Vertex of Polyline    
                        Dim iCurrentVertexTemp As Integer = iStart - 1 : If iCurrentVertexTemp < 0 Then iCurrentVertexTemp += Polyline.Vertexes.Count
                        Dim iNextVertexTemp As Integer = iEnd + 1 : If iNextVertexTemp > Polyline.Vertexes.Count - 1 Then iNextVertexTemp -= Polyline.Vertexes.Count

                        ' Try to find Intersection of line that partitioned outside two Vertices and the Polyline..
                        Dim IP As Point = Nothing   ' Intersection point of the line and the polyline
                        ' Edges iStart−1→iStart and iEnd→iEnd+1 are the ones extended to meet.
                        If Line.Intersects(Polyline.Vertexes(iStart), Polyline.Vertexes(iCurrentVertexTemp), Polyline.Vertexes(iEnd), Polyline.Vertexes(iNextVertexTemp), IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                            For k As Integer = 0 To Polyline.Vertexes.Count - 1
                                Select Case k
                                    Case iEnd 'Second Vertex
                                    Case iStart 'First Vertex
                                        OutPled.Vertexes.Add(New Vertex(IP))
                                    Case Else
                                        OutPled.Vertexes.Add(Polyline.Vertexes(k))
                                End Select
                            Next
                            Exit For
                        Else
                            ' If didn't find an intersection in the polyline
                            ' we didn't delete the two vertices that their's dichotomus where outside the Polyline
                        End If
                    End If
                Next
            End If

            ' As in the other simplifiers, a result of three or fewer vertices falls back to the
            ' input.
            If OutPled IsNot Nothing AndAlso OutPled.Vertexes.Count > 3 Then
                Return OutPled
            Else
                Return Polyline
            End If

        End Function

        ''' <summary>
        ''' Removes at most one edge shorter than Radius whose neighbouring edges are nearly
        ''' parallel (meeting more than 10 away) or do not meet. The longer neighbour is extended
        ''' over it, and the input is returned unchanged when nothing qualifies or the result would
        ''' keep three or fewer vertices.
        ''' </summary>
        Private Shared Function Polyline_RejectTwoSequentialVertices_checking_sharpness(ByVal Polyline As Geometry.Polyline, ByVal Radius As Double,
                Optional ByVal lDebuggingmode As Boolean = False, Optional ByRef myText As String = "") As Geometry.Polyline

            ' SAFFETY CONDITIONS
            ' -----------------------------------------------------
            ' Can't exist Null Polylines
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return Nothing
            ' There is no need to reject two sequential vertices :
            If Radius = 0 Then Return Polyline
            ' Fewer than six vertices leave too few to spare, so the input is returned unchanged.
            If Polyline.Vertexes.Count < 6 Then Return Polyline

            Dim IP As Point = Nothing   ' Intersection point of perpendiculars of two sequential vertices
            Dim OutPled As New Geometry.Polyline
            For i As Integer = 0 To Polyline.Vertexes.Count - 1
                ' Εξάλειψη κορυφών σε αιχμηρά σημεία
                ' Εξέταζω πρώτα δύο σημεία
                ' Index of Current Vertex
                Dim i1 As Integer = i + 1 : If i1 > Polyline.Vertexes.Count - 1 Then i1 -= Polyline.Vertexes.Count 'Next Index 
                Dim i2 As Integer = i + 2 : If i2 > Polyline.Vertexes.Count - 1 Then i2 -= Polyline.Vertexes.Count 'Next Index 
                Dim i3 As Integer = i + 3 : If i3 > Polyline.Vertexes.Count - 1 Then i3 -= Polyline.Vertexes.Count 'Next Index 
                Dim i_1 As Integer = i - 1 : If i_1 < 0 Then i_1 = Polyline.Vertexes.Count - 1                    'Previous Index 
                Dim i_2 As Integer = i_1 - 1 : If i_2 < 0 Then i_2 = Polyline.Vertexes.Count - 1                    'Previous Index 
                Dim p_2 As Point = Polyline.Vertexes(i_2)
                Dim p_1 As Point = Polyline.Vertexes(i_1)
                Dim p0 As Point = Polyline.Vertexes(i)
                Dim p1 As Point = Polyline.Vertexes(i1)
                Dim p2 As Point = Polyline.Vertexes(i2)
                Dim p3 As Point = Polyline.Vertexes(i3)

                Dim AveragedDistances As Double = 0
                ' Neighbours meeting within 10 of the vertex form a real corner, and that edge is
                ' left alone.
                If Not Line.Intersects(p0, p_1, p1, p2, IP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) OrElse p0.Distance2D(IP) > 10 Then
                    ' No refreshing while not intersects
                    If p0.Distance2D(p1) < Radius Then
                        ' Decide of three points that specific point
                        Dim mIP As Point = Nothing  'Intersection Point of two perpendiculars (on end point of each line of first two Points)
                        ' When the edge before is longer, it is extended to meet the edge two
                        ' ahead. Vertex i is replaced by that point and the next two vertices are
                        ' dropped.
                        If p0.Distance2D(p_1) > p1.Distance2D(p2) Then
                            If Line.Intersects(p0, p_1, p2, p3, mIP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                For j As Integer = 0 To Polyline.Vertexes.Count - 1
                                    Select Case j
                                        Case i1, i2
                                        Case i
                                            ' This Point (i) after Intersection Point with mIP...
                                            OutPled.Vertexes.Add(New Vertex(mIP))
                                        Case Else
                                            OutPled.Vertexes.Add(Polyline.Vertexes(j))
                                    End Select
                                Next
                                Exit For
                            End If
                        Else
                            ' Otherwise the edge two back is extended to meet the edge after, and
                            ' vertices i−1 and i are dropped in favour of that point.
                            If Line.Intersects(p_2, p_1, p1, p2, mIP, True, Line.IntersectionType.Segment_Segment_Sub_LineIntersect) Then
                                For j As Integer = 0 To Polyline.Vertexes.Count - 1
                                    Select Case j
                                        Case i, i_1
                                        Case i1
                                            ' This Point (i1) after Intersection Point with mIP...
                                            OutPled.Vertexes.Add(New Vertex(mIP))
                                        Case Else
                                            OutPled.Vertexes.Add(Polyline.Vertexes(j))
                                    End Select
                                Next
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            If OutPled IsNot Nothing AndAlso OutPled.Vertexes.Count > 3 Then
                Return OutPled
            Else
                Return Polyline
            End If

        End Function

        ''' <summary>
        ''' Returns one point per vertex, at the same index. Each point is the vertex's bisector
        ''' point or its mirror, whichever lies inside the polygon, or a point tagged "invalid" when
        ''' neither does or none can be built. The tagged point is how the callers recognise
        ''' vertices that cannot be offset.
        ''' </summary>
        Private Shared Function PolylineDichotomusVertexes(ByVal Polyline As Geometry.Polyline, ByVal d_Offset As Double) As List(Of Point)

            Dim dichotomusVertices As New List(Of Point)
            ' Returns Nothing for a missing or empty polygon, not an empty list.
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return Nothing
            ' A zero offset returns the vertices themselves, so every entry stays valid.
            If d_Offset = 0.0 Then ' No Offset on dichotomus Points must return the same Vertices 
                ' So there is no Offset to create parallel Polyline...
                For Each v As Vertex In Polyline.Vertexes
                    dichotomusVertices.Add(v)
                Next
                Return dichotomusVertices
            End If

            Dim dichotomusVertices_temp As New List(Of Point)
            For i As Integer = 0 To Polyline.Vertexes.Count - 1
                Dim i1 As Integer = i + 1 : If i1 > Polyline.Vertexes.Count - 1 Then i1 -= Polyline.Vertexes.Count 'Next Index 
                Dim i_1 As Integer = i - 1 : If i_1 < 0 Then i_1 = Polyline.Vertexes.Count - 1                    'Previous Index 

                Dim p0 As Point = Polyline.Vertexes(i)    ' Current Vertex
                Dim p1 As Point = Polyline.Vertexes(i1)   ' Next Vertex
                Dim p_1 As Point = Polyline.Vertexes(i_1) ' Previous Vertex

                ' Get the dichotomous point of the angle at the current vertex, at d_offset from it
                ' pcp takes the symmetric point relatively to the dichotomus
                Dim pcp As Point = Nothing
                ' The bisector is taken at this vertex between its next and previous neighbours,
                ' at the given offset. pcp receives the mirror point on the other side.
                Dim dichotomusVertex As Point = Angle.Dichotomus(p0, p1, p_1, d_Offset, pcp)
                If dichotomusVertex Is Nothing Then
                    ' Dichotomus can't be Calculated ...
                    Dim mPoint As New Point With {.cTag = "invalid"}
                    dichotomusVertices_temp.Add(mPoint)
                Else
                    ' Check if Dichotomus Vertex or its symmetric (opposite to dichotomus) is included in Polyline
                    If Polyline.Includes(dichotomusVertex) Then
                        dichotomusVertices_temp.Add(dichotomusVertex)
                    Else
                        If Polyline.Includes(pcp) Then
                            dichotomusVertices_temp.Add(pcp)
                        Else
                            ' Dichotomus can't be Calculated ...
                            Dim mPoint As New Point With {.cTag = "invalid"}
                            dichotomusVertices_temp.Add(mPoint)
                        End If
                    End If
                End If
            Next

            Return dichotomusVertices_temp

        End Function


        ''' <summary>
        ''' Counts how many sweep lines, spaced d1 apart and parallel to the first edge, still cross
        ''' the polygon. A rectangle 1.1 deep swept at 0.2 is crossed at 0.2, 0.4, 0.6, 0.8 and 1.0,
        ''' giving 5.
        ''' </summary>
        Private Shared Function HowManyTimesParallelIntersectsPolyline(ByVal Polyline As Geometry.Polyline, ByVal d1 As Double) As Integer

            ' SAFFETY CONDITIONS
            ' -----------------------------------------------------
            ' Can't exist Null Polylines
            If Polyline Is Nothing OrElse Polyline.Vertexes.Count = 0 Then Return 0

            Dim iSNum As Integer = 0
            Dim p1 As Point = Polyline.Vertexes(0)
            Dim p2 As Point = Polyline.Vertexes(1)
            Dim p3 As Point = p1.Middle(p2)
            ' The first line starts d1 from the first edge's midpoint, on the side inside the
            ' polygon. This matches the start used by the serpentine builders, so the count equals
            ' their number of sweeps.
            Dim DP1 As Point = p3.Polar(p3.GetAngle(p1) + Math.PI / 2.0, d1)
            If Not Polyline.Includes(DP1) Then DP1 = p3.Polar(p3.GetAngle(p1) - Math.PI / 2.0, d1)
            Dim Dp2 = DP1.Polar(p1.GetAngle(p2), 100)

            Dim Ips As List(Of Point) = Polyline.LineIntersections(New Line(DP1, Dp2))
            While Ips IsNot Nothing AndAlso Ips.Count > 0
                iSNum += 1
                ' Each step moves the start a further d1 away from the midpoint along the same
                ' perpendicular. The line runs 100 along the first edge's direction.
                DP1 = DP1.Polar(p3.GetAngle(DP1), d1)
                Dp2 = DP1.Polar(p1.GetAngle(p2), 100)
                Ips = Polyline.LineIntersections(New Line(DP1, Dp2))
            End While

            Return iSNum

        End Function

        ''' <summary>
        ''' Squares a turn between the runs p1→p2 and p3→p4. A long perpendicular at p2, tried on
        ''' each side, is cut with the line through p3 and p4 and moves p3 there. Failing that, a
        ''' perpendicular at p3 is cut with the line through p1 and p2 and moves p2. The first
        ''' success ends the method.
        ''' </summary>
        Private Shared Sub CorrectSharpVerticesOfPolyline(ByRef p1 As Point, ByRef p2 As Point, ByRef p3 As Point, ByRef p4 As Point)
            ' For Sharp vertexes
            Dim p5 As Point = p2.Polar(p1.GetAngle(p2) - Math.PI / 2.0, 10000)
            Dim IP As Point = Nothing
            ' The 10000-long perpendicular stands in for a ray, so the cut is found wherever the
            ' other run's line lies.
            If Line.Intersects(p2, p5, p3, p4, IP, True, Line.IntersectionType.LinexLine) Then
                p3 = IP : Exit Sub
            Else
                p5 = p2.Polar(p1.GetAngle(p2) + Math.PI / 2.0, 10000)
                IP = Nothing
                If Line.Intersects(p2, p5, p3, p4, IP, True, Line.IntersectionType.LinexLine) Then
                    p3 = IP : Exit Sub
                Else
                    p5 = p3.Polar(p4.GetAngle(p3) - Math.PI / 2.0, 10000)
                    IP = Nothing
                    If Line.Intersects(p3, p5, p1, p2, IP, True, Line.IntersectionType.LinexLine) Then
                        p2 = IP : Exit Sub
                    Else
                        p5 = p3.Polar(p4.GetAngle(p3) + Math.PI / 2.0, 10000)
                        IP = Nothing
                        If Line.Intersects(p3, p5, p1, p2, IP, True, Line.IntersectionType.LinexLine) Then
                            p2 = IP : Exit Sub
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Widens a U-turn so a bend of radius nR fits between runs VA apart. The two turning
        ''' points p2 and p3 are each pushed dx outward. The outputs are p7, p6, p5 on p2's side and
        ''' p8, p9, p10 on p3's side, set back A and B toward the run. The callers insert them as
        ''' c3, c2, c1, c4, c5, c6.
        ''' </summary>
        Private Shared Sub AppendVerticesToPolylineForOffset(ByVal nR As Double, ByVal VA As Double, ByVal p1 As Point, ByVal p2 As Point, ByVal p3 As Point, ByVal p4 As Point, ByRef p5 As Point, ByRef p6 As Point, ByRef p7 As Point, ByRef p8 As Point, ByRef p9 As Point, ByRef p10 As Point)

            ' With a radius under half the spacing no widening is needed and the outputs stay
            ' unset. The callers call this only when VA < 2 × radius, so the check passes there.
            If nR - VA / 2 < 0 Then Exit Sub
            ' The turn widens to VA + 2·dx, just over twice the radius. With radius 0.05 and VA
            ' 0.08, dx = 0.011 and the turn becomes 0.102 wide.
            Dim dx As Double = CSng(nR - VA / 2 + 0.001)
            Dim db As Double = VA / 2 + dx / 2
            Dim da As Double = CSng(Math.Sqrt((nR ^ 2 - db ^ 2)))
            If da = 0 Then Exit Sub
            Dim dh As Double = dx / 2
            Dim dg As Double = (dh * db) / da
            ' Continuing that example: db = 0.0455, da ≈ 0.0207 and dg ≈ 0.0121, so A ≈ 0.173 and
            ' B ≈ 0.149. These are the set-backs from the turn along the run for the outer and the
            ' shifted points.
            Dim A As Double = CSng(nR + da + dg + 0.01 + VA)
            Dim B As Double = CSng(nR + da - dg + 0.01 + VA)

            ' p5 and p8 sit dx beyond the two turning points, widening the turn sideways. The
            ' set-back points are measured toward p1, back along the run.
            p5 = p2.Polar(p3.GetAngle(p2), dx)
            p6 = p5.Polar(p2.GetAngle(p1), B)
            p7 = p2.Polar(p2.GetAngle(p1), A)
            p8 = p3.Polar(p2.GetAngle(p3), dx)
            p9 = p8.Polar(p2.GetAngle(p1), B)
            p10 = p3.Polar(p2.GetAngle(p1), A)

        End Sub

        ''' <summary>
        ''' Returns True with the first two crossings of the line p1–p2 with the closed polygon, in
        ''' edge order. p3 is the first and p4 the second, and i3 and i4 are the edge indexes where
        ''' they fall. The closing edge from the last vertex to the first is included. Polygons with
        ''' fewer than three vertices, or lines with fewer than two crossings, give False, though p3
        ''' may still hold a single crossing.
        ''' </summary>
        Public Shared Function IntersectionLineWithPolyline(ByVal p1 As Point, ByVal p2 As Point, ByVal aVertices As Geometry.Polyline, ByRef p3 As Point, ByRef p4 As Point, Optional ByRef i3 As Integer = -1, Optional ByRef i4 As Integer = -1) As Boolean

            Dim lP2 As Point, lP1 As Point
            Dim IP As Point = Nothing
            IntersectionLineWithPolyline = False
            p3 = Nothing
            p4 = Nothing
            ' Takes 2 Points and aVertices and Returns the two first
            ' Intersection Points between a Line and a Polyline. Returns boolean True if found.
            If aVertices Is Nothing OrElse aVertices.Vertexes.Count - 1 < 2 Then Exit Function

            For i As Integer = 0 To aVertices.Vertexes.Count - 1
                ' From end Point of Previous line at Polyline
                lP1 = aVertices.Vertexes(i)
                If i = aVertices.Vertexes.Count - 1 Then lP2 = aVertices.Vertexes(0) Else lP2 = aVertices.Vertexes(i + 1)
                ' The polygon edge is intersected as a segment and p1–p2 as a line, so the sweep's
                ' 100 length does not limit where a crossing is found.
                If Line.Intersects(lP1, lP2, p1, p2, IP, True, Line.IntersectionType.Segment_Line_LineIntersect) Then
                    If p3 Is Nothing Then
                        p3 = IP : i3 = i
                    Else
                        p4 = IP : i4 = i : Return True
                    End If
                End If
            Next

        End Function

#End Region

#Region "Sketching"


        ''' <summary>
        ''' Represents the path to the riser block DWG template.
        ''' </summary>
        Public ReadOnly Property RiserBlockDWG() As String
            Get
                Return "_undefloor_snail.dwg"
            End Get
        End Property


        ''' <summary>
        ''' Riser attributes Array
        ''' </summary>
        Public ReadOnly Property RiserAttributes() As String(,)
            Get
                ' Alternating attribute tags and values, handed to Att to build the attribute
                ' array. The values use the project's area, length and power unit texts, and the
                ' length is the total including the connection pipes.
                Dim list As String() = New String() {"ROOM", RoomName, "NO", Name, "Af", String.Format("Af = {0:N2} {1}", Area, Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Area, False)),
                  "VA", String.Format("VA = {0}", VAText),
                  "L", String.Format("Lhk = {0:N2} {1}", TotalPipeLength, Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Length, False)),
                  "Qo", String.Format("Qot = {0:N0} {1}", Q_OT, Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Power, False)),
                  "Qhk", String.Format("Qhk = {0:N0} {1}", Q_HK, Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Power, False))}
                Return VelmeMex.Drawings.General.Att(list)
            End Get
        End Property

        Public Overrides Function GetSketch(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument,
                ByVal selected As Boolean, ByVal sketchType As VelmeMex.Architectural.Sketches.Sketcher2D.SketchType,
                Optional ByVal forFloor As Floor = Nothing) As VelmeMex.Architectural.Sketches.Sketch

            ' Drawing is delegated to UnderFloorSketcher, which receives this circuit and reads
            ' its geometry.
            Return New VelmeMex.Heating.Sketches.UnderFloorSketcher(Document).GetSketch2D(Document, Me, selected, sketchType)
        End Function

        Public Overrides Function GetSketch3D(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument,
                       ByVal selected As Boolean) As VelmeMex.Architectural.Sketches.Sketch

            Return New VelmeMex.Heating.Sketches.UnderFloorSketcher(Document).GetSketch3D(Document, Me, selected)

        End Function

#End Region


        ''' <summary>
        ''' Gets the list of common properties shared by all instances of the underfloor circuit.
        ''' </summary>
        Public Overrides ReadOnly Property CommonProperties() As List(Of String)
            Get
                ' The legend settings listed here are the ones treated as shared across circuits.
                Return New List(Of String)(New String() {"LegendVisible", "LegendAngle", "LegendTextHeight"})
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets a value indicating whether the underfloor circuit elements are visible in the 3D view.
        ''' </summary>
        ''' <remarks>
        ''' This property checks both the base 3D visibility and the project view setting for the underfloor circuit
        ''' to determine its overall visibility. Changes to this property adjust the 3D visibility state.
        ''' </remarks>
        Public Overrides Property Visible3D() As Boolean
            Get
                ' Shown in 3D only when both the element's own flag and the project's
                ' floor-heating view setting are on. Setting the value changes only the element's
                ' own flag.
                Return MyBase.Visible3D AndAlso Project.ViewSettings.ViewFloorHeatingCircuits
            End Get
            Set(ByVal value As Boolean)
                MyBase.Visible3D = value
            End Set
        End Property

        ''' <summary>
        ''' Creates a list of outline figures used for visually outlining the underfloor circuit element.
        ''' </summary>
        Public Overrides Function GetOutline(ByVal document As VectorDraw.Professional.vdObjects.vdDocument,
                       ByVal color As System.Drawing.Color, ByVal mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)


            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' A mouse-down inside the legend box outlines the legend; any other point outlines the
            ' perimeter.
            If LegendBoundingBox.IsPointInside(mouseDownPoint, 0) Then
                figures.Add(LegendBoundingBox.ToPolyline.ToVdPolyline(document, color, VectorDraw.Professional.Constants.VdConstLineWeight.VD_LW_0, Geometry.Polyline.ClosedFlagArgument.Closed))
            Else
                figures.Add(PerimeterPolyline.ToVdPolyline(document, color, VectorDraw.Professional.Constants.VdConstLineWeight.VD_LW_0, Geometry.Polyline.ClosedFlagArgument.Closed))
            End If

            Return figures

        End Function

#Region "IValidatable"


        ''' <summary>
        ''' Validates the underfloor circuit object and returns a <see cref="ValidationResultGroup"/> indicating the validation results.
        ''' </summary>
        ''' <remarks>
        ''' This function checks if the total pipe length exceeds project thresholds, verifies pressure drops after balancing, 
        ''' and validates mean floor temperatures against predefined maximum limits.
        ''' </remarks>
        Public Function Validate() As ValidationResultGroup Implements IValidatableObject.Validate

            ' Three checks, each reported on pass as well as on failure: total pipe length against
            ' the project's Lmax, balanced pressure drop against the circuit maximum, and mean
            ' floor temperature against thita_Fmax for the area use.
            Return New ValidationResultGroup(Me, Nothing) _
            .With(ValidationResult.Validation("TotalPipeLength").FailWhen(Function() TotalPipeLength > Project.FloorHeatingSettings.Lmax).WithFailMessage("L > Lmax").NotifyOnPass,
                  ValidationResult.Validation("PD_BAL").FailWhen(Function() PD_BAL > Project.FloorHeatingSettings.Circuit_DP_max).WithFailMessage("Δp > Δpmax").NotifyOnPass,
                  ValidationResult.Validation("thita_Fm").FailWhen(Function() thita_Fm > thita_Fmax).WithFailMessage("θFm > θFm,max").NotifyOnPass)

        End Function


#End Region


        Public Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectableElement.GetPointTooltip
            Return String.Empty
        End Function

        Public Function GetHotInletPoint() As Point
            ' Takes the first free flow-pipe connection point and returns its RefPointA. When no
            ' free end exists, First throws InvalidOperationException.
            Dim cpoints = GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.FlowPipe).ToList()
            Return cpoints.First().RefPointA
        End Function

        ''' <summary>
        ''' Builds two candidate click points per outline edge, so a four-edge room gives eight.
        ''' </summary>
        Public Shared Function GetAllPossibleInputClickPoints(polyline As Geometry.Polyline) As IEnumerable(Of Point)
            Dim res As New List(Of Point)
            For Each seg As Line In polyline.LineSegments
                ' A perpendicular of length 1 at each edge midpoint. Whichever of its ends lies
                ' outside the outline is used as the base point.
                Dim norm = seg.GetPerpendicularAt(seg.MidPoint, 1.0, Line.Side.Right)
                Dim p = If(polyline.Includes(norm.FromPoint), norm.ToPoint, norm.FromPoint)
                ' The two points lie 0.5 either side of that base, along the edge direction.
                res.AddRange(New Point() {p.Polar(seg.Angle, 0.5), p.Polar(seg.Angle + Math.PI, 0.5)})
            Next
            Return res
        End Function

        ''' <summary>
        ''' Either element can be Nothing when that pipe has not been laid out.
        ''' </summary>
        Public Function GetConnectionSnapLines() As Line()
            Return {GetSupplyConnectionSnapLine(), GetReturnConnectionSnapLine()}
        End Function

        Public Function GetSupplyConnectionSnapLine() As Line
            ' Needs two vertices to define the pipe's first direction. The snap line is built from
            ' the first vertex with PolarOppositeFrom against the second vertex and a length of
            ' 10.
            If SupplyPolyline Is Nothing OrElse SupplyPolyline.Vertexes.Count < 2 Then Return Nothing
            Return New Line(SupplyPolyline.Vertexes.First(), SupplyPolyline.Vertexes.First().PolarOppositeFrom(SupplyPolyline.Vertexes(1), 10))
        End Function

        Public Function GetReturnConnectionSnapLine() As Line
            If ReturnPolyline Is Nothing OrElse ReturnPolyline.Vertexes.Count < 2 Then Return Nothing
            Return New Line(ReturnPolyline.Vertexes.First(), ReturnPolyline.Vertexes.First().PolarOppositeFrom(ReturnPolyline.Vertexes(1), 10))
        End Function

        ''' <summary>
        ''' Walks upstream from this circuit's route through manifolds, buffer tanks and fittings
        ''' until it reaches a heat generator, a route with no start element, or an element of
        ''' another type.
        ''' </summary>
        Public Function GetPipeRoutesFromHeatGenerator() As List(Of PipeRoute)
            Dim lst As New List(Of PipeRoute)
            Dim pr = PipeRoute
            While pr IsNot Nothing
                If pr IsNot Nothing Then lst.Add(pr)
                ' A route whose start element is a heat generator is included and ends the walk.
                If pr.FromElement Is Nothing Then
                    Exit While
                ElseIf TypeOf (pr.FromElement) Is HeatGenerator Then
                    Exit While
                ElseIf TypeOf (pr.FromElement) Is Manifold Then
                    Dim man = CType(pr.FromElement, Manifold)
                    pr = man.IncomingPipeRoute
                ElseIf TypeOf (pr.FromElement) Is BufferTank Then
                    Dim bt = CType(pr.FromElement, BufferTank)
                    pr = bt.IncomingPipeRoute
                ElseIf TypeOf (pr.FromElement) Is PipeFitting Then
                    Dim fitting = CType(pr.FromElement, PipeFitting)
                    ' From a fitting, the walk continues on the route that ends at that fitting.
                    ' SingleOrDefault gives Nothing when there is none, which ends the loop, and
                    ' throws when more than one exists.
                    pr = fitting.ConnectedPipeRoutes.SingleOrDefault(Function(x) x.ToElement Is fitting)
                Else
                    Exit While
                End If
            End While
            ' The list was collected from this circuit outward, so it is reversed to run from the
            ' generator end down to this circuit's route.
            lst.Reverse()
            Return lst
        End Function

    End Class

End Namespace
