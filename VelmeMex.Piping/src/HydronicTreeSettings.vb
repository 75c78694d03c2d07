' Holds the options for drawing a hydronic tree diagram: the range it covers, an optional root
' flat or manifold, layout spacings, text heights, and on/off switches grouped under fixture and
' heat-emitter categories. Every option lives in a private wrapper object (TInteger, TDouble,
' TBoolean or ObjectReference) built with a category string. Each public property only forwards to
' that wrapper's Value or Obj. No property checks or changes another, so callers must keep the
' range and the root node consistent themselves.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Public Class HydronicTreeSettings
    Implements ISerializable
    Implements IHasResources
    ''' <summary>
    ''' Each new instance gets a fresh Guid. The setter replaces it outright, so assigning one
    ''' object's guid to another leaves both with the same id.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As System.Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' The enum is held as its integer in a TInteger seeded with WholeProject and tagged Cat_Range.
    ''' DiagramRange converts both ways: setting OneFlat stores 2, and reading 2 gives back OneFlat.
    ''' </summary>
    Protected _DiagramRange As New TInteger(HydronicTreeDiagramRange.WholeProject, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Cat_Range")
    Public Property DiagramRange As HydronicTreeDiagramRange
        Get
            Return CType(_DiagramRange.Value, HydronicTreeDiagramRange)
        End Get
        Set(Value As HydronicTreeDiagramRange)
            _DiagramRange.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other Boolean wrappers here, this one also passes True as its second constructor
    ''' argument. It shares the Cat_Range category with DiagramRange.
    ''' </summary>
    Private _ShowFittingTypeStopEnd As New TBoolean(True, True, , , "Cat_Range")
    Public Property ShowFittingTypeStopEnd As Boolean
        Get
            Return _ShowFittingTypeStopEnd.Value
        End Get
        Set(value As Boolean)
            _ShowFittingTypeStopEnd.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The root flat and the root manifold sit in separate ObjectReference holders, and neither is
    ''' cleared when DiagramRange changes. With the range at OneManifold, a previously set
    ''' FlatAsRootNode is still returned.
    ''' </summary>
    Protected _FlatAsRootNode As New ObjectReference
    Public Property FlatAsRootNode As Flat
        Get
            Return _FlatAsRootNode.Obj
        End Get
        Set(Value As Flat)
            _FlatAsRootNode.Obj = Value
        End Set
    End Property

    Protected _ManifoldAsRootNode As New ObjectReference
    Public Property ManifoldAsRootNode As Elements.Manifold
        Get
            Return _ManifoldAsRootNode.Obj
        End Get
        Set(Value As Elements.Manifold)
            _ManifoldAsRootNode.Obj = Value
        End Set
    End Property

    ''' <summary>
    ''' The five layout sizes pass 15, 25, 5, 20 and 5 as their first argument. Apart from that they
    ''' use identical wrapper arguments, all under Cat_Sizes.
    ''' </summary>
    Private _ElementHeight As New TDouble(15, , , Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Sizes")
    Public Property ElementHeight As Double
        Get
            Return _ElementHeight.Value
        End Get
        Set(Value As Double)
            _ElementHeight.Value = Value
        End Set
    End Property

    Private _VerticalPadding As New TDouble(25, , , Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Sizes")

    Public Property VerticalPadding As Double
        Get
            Return _VerticalPadding.Value
        End Get
        Set(Value As Double)
            _VerticalPadding.Value = Value
        End Set
    End Property
    Private _HorizontalPadding As New TDouble(5, , , Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Sizes")

    Public Property HorizontalPadding As Double
        Get
            Return _HorizontalPadding.Value
        End Get
        Set(Value As Double)
            _HorizontalPadding.Value = Value
        End Set
    End Property
    Private _EmitterWidth As New TDouble(20, , , Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Sizes")

    Public Property EmitterWidth As Double
        Get
            Return _EmitterWidth.Value
        End Get
        Set(Value As Double)
            _EmitterWidth.Value = Value
        End Set
    End Property
    Private _JunctionVerticalDistance As New TDouble(5, , , Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Sizes")

    Public Property JunctionVerticalDistance As Double
        Get
            Return _JunctionVerticalDistance.Value
        End Get
        Set(Value As Double)
            _JunctionVerticalDistance.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' For the fixture switches, flow rate and Pmf are built with True, and Hgeod, SumDpTA and
    ''' DpTotal with False, all under Cat_FixtureProperties.
    ''' </summary>
    Private _AddFixtureFlowRate As New TBoolean(True, , , , "Cat_FixtureProperties")
    Public Property AddFixtureFlowRate As Boolean
        Get
            Return _AddFixtureFlowRate.Value
        End Get
        Set(value As Boolean)
            _AddFixtureFlowRate.Value = value
        End Set
    End Property
    Private _AddFixturePmf As New TBoolean(True, , , , "Cat_FixtureProperties")
    Public Property AddFixturePmf As Boolean
        Get
            Return _AddFixturePmf.Value
        End Get
        Set(value As Boolean)
            _AddFixturePmf.Value = value
        End Set
    End Property

    Private _AddFixtureHgeod As New TBoolean(False, , , , "Cat_FixtureProperties")
    Public Property AddFixtureHgeod As Boolean
        Get
            Return _AddFixtureHgeod.Value
        End Get
        Set(value As Boolean)
            _AddFixtureHgeod.Value = value
        End Set
    End Property
    Private _AddFixtureSumDpTA As New TBoolean(False, , , , "Cat_FixtureProperties")
    Public Property AddFixtureSumDpTA As Boolean
        Get
            Return _AddFixtureSumDpTA.Value
        End Get
        Set(value As Boolean)
            _AddFixtureSumDpTA.Value = value
        End Set
    End Property
    Private _AddFixtureDpTotal As New TBoolean(False, , , , "Cat_FixtureProperties")
    Public Property AddFixtureDpTotal As Boolean
        Get
            Return _AddFixtureDpTotal.Value
        End Get
        Set(value As Boolean)
            _AddFixtureDpTotal.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The heat-emitter switches mirror the fixture ones: flow rate and Dpemit are built with True,
    ''' SumDpTA and DpTotal with False, under Cat_HeatEmitterProperties.
    ''' </summary>
    Private _AddHeatEmitterFlowRate As New TBoolean(True, , , , "Cat_HeatEmitterProperties")
    Public Property AddHeatEmitterFlowRate As Boolean
        Get
            Return _AddHeatEmitterFlowRate.Value
        End Get
        Set(value As Boolean)
            _AddHeatEmitterFlowRate.Value = value
        End Set
    End Property
    Private _AddHeatEmitterDpemit As New TBoolean(True, , , , "Cat_HeatEmitterProperties")
    Public Property AddHeatEmitterDpemit As Boolean
        Get
            Return _AddHeatEmitterDpemit.Value
        End Get
        Set(value As Boolean)
            _AddHeatEmitterDpemit.Value = value
        End Set
    End Property

    Private _AddHeatEmitterSumDpTA As New TBoolean(False, , , , "Cat_HeatEmitterProperties")
    Public Property AddHeatemitterSumDpTA As Boolean
        Get
            Return _AddHeatEmitterSumDpTA.Value
        End Get
        Set(value As Boolean)
            _AddHeatEmitterSumDpTA.Value = value
        End Set
    End Property

    Private _AddHeatEmitterDpTotal As New TBoolean(False, , , , "Cat_HeatEmitterProperties")
    Public Property AddHeatemitterDpTotal As Boolean
        Get
            Return _AddHeatEmitterDpTotal.Value
        End Get
        Set(value As Boolean)
            _AddHeatEmitterDpTotal.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The text heights differ from the layout sizes in their wrapper arguments: 0.01 and 0.1 stand
    ''' where the sizes pass Decimal.MinValue and 1, and the category is Cat_TextSizes.
    ''' </summary>
    Private _NodeTextHeight As New TDouble(2.5, , , 0.01, Decimal.MaxValue, 0.1, "", "", True, "Cat_TextSizes")

    Public Property NodeTextHeight As Double
        Get
            Return _NodeTextHeight.Value
        End Get
        Set(Value As Double)
            _NodeTextHeight.Value = Value
        End Set
    End Property
    Private _PipeRouteTextHeight As New TDouble(1.6, , , 0.01, Decimal.MaxValue, 0.1, "", "", True, "Cat_TextSizes")

    Public Property PipeRouteTextHeight As Double
        Get
            Return _PipeRouteTextHeight.Value
        End Get
        Set(Value As Double)
            _PipeRouteTextHeight.Value = Value
        End Set
    End Property

    Private _ManifoldValveTextHeight As New TDouble(1.6, , , 0.01, Decimal.MaxValue, 0.1, "", "", True, "Cat_TextSizes")

    Public Property ManifoldValveTextHeight As Double
        Get
            Return _ManifoldValveTextHeight.Value
        End Get
        Set(Value As Double)
            _ManifoldValveTextHeight.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The auto-property is initialised once with this key and has no setter, so every instance
    ''' reports the same resource file.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String = "Heating.HydronicTreeSettings" Implements IHasResources.ResourceFile

    ''' <summary>
    ''' Numbering starts at 1, and the CType in DiagramRange does not check membership. An integer
    ''' outside 1 to 3 held by _DiagramRange therefore reads back as an unnamed enum value.
    ''' </summary>
    Public Enum HydronicTreeDiagramRange As Integer
        WholeProject = 1
        OneFlat = 2
        OneManifold = 3
    End Enum

End Class
