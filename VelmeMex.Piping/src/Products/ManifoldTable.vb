' Holds the settings of one manifold family on top of ModelTable, with every enum setting kept as
' an integer in a TInteger wrapper and read back through a typed property that casts it. The
' flow-meter flag and the two valve colours sit in TBoolean and TColor wrappers. The
' balancing-valve Kv curve is a plain ValveKVs object. The class also tells the products UI which
' properties the table grid lists, which panel edits the family, and which two connection
' properties a model of it carries. The constructor with a manifold type writes it through the
' property, so it lands in the same wrapper the getter reads.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products

    ''' <summary>
    ''' A family of manifolds: the kind (apartment, boiler room, sanitary, custom made), the body
    ''' material, where the primary ports sit, which way the secondary ports point, and the valves
    ''' and air vents the headers carry. ManifoldModel reads these to build its ports and figures.
    ''' </summary>
    Public Class ManifoldTable
        Inherits ModelTable
        Implements IModelWithConnections

#Region "Fields"
        ''' <summary>
        ''' Each enum setting is a TInteger built with the member a new family starts from and the
        ''' same "Cat_Specific" string; the wrappers are ReadOnly, so only their Value changes,
        ''' never the wrapper itself.
        ''' </summary>
        Private ReadOnly _ManifoldType As New TInteger(TypeOfManifold.ApartmentManifold, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Material As New TInteger(ManifoldMaterial.Brass_Yellow, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _PrimaryPortPosition As New TInteger(CustomManifoldPrimaryPortPosition.HeaderLeftSide, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _SecondaryPortDirection As New TInteger(CustomManifoldSecondaryPortDirection.DownWards, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _SupplyHeaderPosition As New TInteger(ManifoldSupplyHeaderPosition.Upper, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _ShutOffValves As New TInteger(ManifoldShutOffValve.None, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _AirVentValves As New TInteger(ManifoldAirVentValve.None, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' Starts false, so a new family has no flow meters until set.
        ''' </summary>
        Private ReadOnly _Has_Flow_Meters As New TBoolean(False, True, "", "", "Cat_Specific")
        ''' <summary>
        ''' The hand-wheel colour starts blue and the balancing-cup colour red; both are read and
        ''' written as System.Drawing.Color through the wrapper's SystemColor.
        ''' </summary>
        Private ReadOnly _ShutOffValvesHandWheelColor As New TColor(Drawing.Color.Blue)
        Private ReadOnly _BalancingValvesCupColor As New TColor(Drawing.Color.Red)
        ''' <summary>
        ''' Starts at None; unlike the other enum settings it is left out of TableVisibleProperties,
        ''' so the table grid does not list it.
        ''' </summary>
        Private ReadOnly _ShutOffValvePosition As New TInteger(SanitaryManifoldShutOffValvePosition.None, , , , , , "", "", True, "Cat_Specific")
        ''' <summary>
        ''' Not ReadOnly and not wrapped: the ValveKVs setter swaps the whole instance, so code that
        ''' kept the old curve object keeps editing one the family no longer holds.
        ''' </summary>
        Private _ValveKVs As New ValveKVs
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A call with no arguments binds to the parameterless constructor, which leaves
        ''' ManifoldType at the field's ApartmentManifold; this one sets the type through the
        ''' property, so it ends in the wrapper.
        ''' </summary>
        Public Sub New(Optional ByVal Name As String = "", Optional ByVal manifoldType As TypeOfManifold = TypeOfManifold.ApartmentManifold)
            MyBase.New(Name)
            Me.ManifoldType = manifoldType
        End Sub
#End Region

#Region "Properties"
        Public Property ManifoldType As TypeOfManifold
            Get
                ' CType does not check the stored integer, so a number that no TypeOfManifold
                ' member has comes back as that number, not as a default.
                Return CType(_ManifoldType.Value, TypeOfManifold)
            End Get
            Set(value As TypeOfManifold)
                _ManifoldType.Value = value
            End Set
        End Property

        Public Property Material As ManifoldMaterial
            Get
                Return CType(_Material.Value, ManifoldMaterial)
            End Get
            Set(value As ManifoldMaterial)
                _Material.Value = value
            End Set
        End Property

        Public Property PrimaryPortPosition As CustomManifoldPrimaryPortPosition
            Get
                Return CType(_PrimaryPortPosition.Value, CustomManifoldPrimaryPortPosition)
            End Get
            Set(value As CustomManifoldPrimaryPortPosition)
                _PrimaryPortPosition.Value = value
            End Set
        End Property

        Public Property SecondaryPortDirection As CustomManifoldSecondaryPortDirection
            Get
                Return CType(_SecondaryPortDirection.Value, CustomManifoldSecondaryPortDirection)
            End Get
            Set(value As CustomManifoldSecondaryPortDirection)
                _SecondaryPortDirection.Value = value
            End Set
        End Property

        Public Property SupplyHeaderPosition As ManifoldSupplyHeaderPosition
            Get
                Return CType(_SupplyHeaderPosition.Value, ManifoldSupplyHeaderPosition)
            End Get
            Set(value As ManifoldSupplyHeaderPosition)
                _SupplyHeaderPosition.Value = value
            End Set
        End Property

        Public Property ShutOffValves As ManifoldShutOffValve
            Get
                Return CType(_ShutOffValves.Value, ManifoldShutOffValve)
            End Get
            Set(value As ManifoldShutOffValve)
                _ShutOffValves.Value = value
            End Set
        End Property

        Public Property AirVentValves As ManifoldAirVentValve
            Get
                Return CType(_AirVentValves.Value, ManifoldAirVentValve)
            End Get
            Set(value As ManifoldAirVentValve)
                _AirVentValves.Value = value
            End Set
        End Property

        Public Property Has_Flow_Meters As Boolean
            Get
                Return _Has_Flow_Meters.Value
            End Get
            Set(value As Boolean)
                _Has_Flow_Meters.Value = value
            End Set
        End Property

        Public Property ShutOffValvesHandWheelColor As Drawing.Color
            Get
                ' The colour passes straight through the wrapper's SystemColor in both directions,
                ' so the getter returns whatever the setter last stored.
                Return _ShutOffValvesHandWheelColor.SystemColor
            End Get
            Set(value As Drawing.Color)
                _ShutOffValvesHandWheelColor.SystemColor = value
            End Set
        End Property

        Public Property BalancingValvesCupColor As Drawing.Color
            Get
                Return _BalancingValvesCupColor.SystemColor
            End Get
            Set(value As Drawing.Color)
                _BalancingValvesCupColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' How the shut-off valves of a sanitary manifold sit on its ports.
        ''' </summary>
        Public Property ShutOffValvePosition As SanitaryManifoldShutOffValvePosition
            Get
                Return CType(_ShutOffValvePosition.Value, SanitaryManifoldShutOffValvePosition)
            End Get
            Set(value As SanitaryManifoldShutOffValvePosition)
                _ShutOffValvePosition.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The curve of the family's balancing valves: Kv against turns of the valve.
        ''' </summary>
        Public Property ValveKVs As ValveKVs
            Get
                Return _ValveKVs
            End Get
            Set(value As ValveKVs)
                _ValveKVs = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list each call: the base class's names first, then these ten, which are the
        ''' names of this class's properties, so renaming a property means changing its string here
        ''' too; ShutOffValvePosition and ValveKVs are not listed.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As Generic.List(Of String)
            Get
                Dim res = New List(Of String)
                res.AddRange(MyBase.TableVisibleProperties)
                res.AddRange({"ManifoldType", "Material", "PrimaryPortPosition", "SecondaryPortDirection", "SupplyHeaderPosition",
                              "ShutOffValves", "AirVentValves", "Has_Flow_Meters", "ShutOffValvesHandWheelColor", "BalancingValvesCupColor"})
                Return res
            End Get
        End Property

        ''' <summary>
        ''' The key is the type name of pnlPipingModels, the same panel GetModelMainPanel creates,
        ''' so the key and the panel always agree.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(UI.pnlPipingModels).Name
            End Get
        End Property

        ''' <summary>
        ''' Returns a new panel bound to the given container on each call.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New UI.pnlPipingModels(pnl)
        End Function

        Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
            Get
                ' Returns a new two-element array on each call, so a caller that changes it does
                ' not change what the next caller gets.
                Return {"Port1", "Port2"}
            End Get
        End Property
#End Region

    End Class

End Namespace
