' Holds the starting values that new walls, columns, beams, slabs, roofs, windows, doors and
' obstacles take, plus editor settings such as pixel thresholds, grip radius and highlight
' colours. Each value sits in a wrapper field (TDoubleU, TInteger, TColor, TString or
' ObjectReference), and a typed property reads or writes the wrapper's Value, SystemColor or Obj
' without replacing the wrapper. Type properties return the explicitly chosen type if one is set,
' otherwise the first matching entry of the shared construction or opening type lists. Those lists
' come from the constructor or SetLists, or else are fetched on first need by raising
' RequestConTypes or RequestOpenTypes.
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Elements.Wall

Namespace Elements
Public NotInheritable Class DefaultValues
    Implements ISerializable

    ''' <summary>
    ''' Raised only while the construction type list is still Nothing; the private field is passed
    ''' ByRef, so a handler that assigns the parameter stores the list here and later lookups skip
    ''' the event. A handler must supply a non-null list before the filter loop enumerates it.
    ''' </summary>
    Public Event RequestConTypes(ByRef ConstructionTypes As IList(Of ConstructionType))
    ''' <summary>
    ''' Works like RequestConTypes but for the opening type list used by the window and door
    ''' fallbacks.
    ''' </summary>
    Public Event RequestOpenTypes(ByRef OpeningTypes As IList(Of OpeningType))

    ''' <summary>
    ''' Each instance starts with its own random identifier; the setter lets a stored identifier
    ''' replace it.
    ''' </summary>
    Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

    ''' <summary>
    ''' While its Obj is Nothing, WallConstructionType falls back to the first wall type in the
    ''' list, so this empty reference means "no explicit choice".
    ''' </summary>
    Private _WallConstructionType As New ObjectReference
    Private _WallElevation As New TDoubleU(0.0)
    Private _WallHeight As New TDoubleU(2.8)
    Private _WallThickness As New TDoubleU(0.25)
    ''' <summary>
    ''' Kept as an integer and converted to and from WallContactType in the property, so the stored
    ''' number must match a member of that enum.
    ''' </summary>
    Private _WallContactType As New TInteger(1)
    ''' <summary>
    ''' Holds the numeric value of a WallStablePoints member; 0 corresponds to Middle.
    ''' </summary>
    Private _WallStablePoint As New TInteger(0)

    'columns
    Private _ColumnConstructionType As New ObjectReference
    Private _ColumnElevation As New TDoubleU(0.0)
    Private _ColumnHeight As New TDoubleU(2.8)

    'beams
    Private _BeamConstructionType As New ObjectReference
    Private _BeamElevation As New TDoubleU(2.5)
    Private _BeamHeight As New TDoubleU(0.3)

    'floors
    Private _SlabConstructionType As New ObjectReference
    Private _SlabElevation As New TDoubleU(0.0)
    Private _SlabHeight As New TDoubleU(0.2)

    'roof
    Private _RoofConstructionType As New ObjectReference
    Private _RoofElevation As New TDoubleU(2.8)
    ''' <summary>
    ''' Unlike the other length defaults, the slope uses the two-argument TDoubleU constructor.
    ''' </summary>
    Private _RoofSlope As New TDoubleU(50, -1)
    Private _RoofOffset As New TDoubleU(0.3)

    'windows
    Private _WindowOpeningType As New ObjectReference
    Private _WindowElevation As New TDoubleU(1.0)
    Private _WindowHeight As New TDoubleU(1.2)
    Private _WindowWidth As New TDoubleU(0.8)

    'doors
    Private _DoorOpeningType As New ObjectReference
    Private _DoorElevation As New TDoubleU(0.0)
    Private _DoorHeight As New TDoubleU(2.2)
    Private _DoorWidth As New TDoubleU(0.8)

    'obstacles
    Private _ObstacleElevation As New TDoubleU(0.0)
    Private _ObstacleHeight As New TDoubleU(6.0)

    'internal
    Private _PointProximityThreshold As New TInteger(10)
    Private _RulerProximityThreshold As New TInteger(10)
    Private _MoveDistanceThreshold As New TInteger(5)
    Private _GripRadius As New TInteger(10)
    Private _SelectedColor As New TColor(Drawing.Color.LightGreen)
    Private _OtherFloorColor As New TColor(Drawing.Color.LightGray)
    ''' <summary>
    ''' Nothing until the constructor, SetLists or a RequestConTypes handler assigns it; only the
    ''' reference is stored, so changes the owner makes to the list are seen by later lookups.
    ''' </summary>
    Private _ConstructionTypes As IList(Of ConstructionType)
    Private _OpeningTypes As IList(Of OpeningType)
    ''' <summary>
    ''' Kept as a plain Guid rather than in a wrapper, so ThermalBridgeID reads and writes it
    ''' directly.
    ''' </summary>
    Private _ThermalBridgeID As New Guid
    Private _FloorPlansFolder As New TString("")
    ''' <summary>
    ''' Leaves both type lists Nothing, so the first type fallback raises the request events to
    ''' obtain them.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Stores the caller's lists by reference; no request event is raised later unless these
    ''' arguments were Nothing.
    ''' </summary>
    Sub New(ConstructionTypes As TList(Of ConstructionType), OpeningTypes As TList(Of OpeningType))
        _ConstructionTypes = ConstructionTypes
        _OpeningTypes = OpeningTypes
    End Sub
    ''' <summary>
    ''' Selects which wall point stays fixed; values are stored as integers in _WallStablePoint.
    ''' </summary>
    Public Enum WallStablePoints
        Middle = 0
        FromPoint = 1
        ToPoint = 2
    End Enum

    ''' <summary>
    ''' Like the other value properties, this writes into the existing wrapper instead of swapping
    ''' it, so the wrapper created at field initialization stays in place.
    ''' </summary>
    Property MoveDistanceThresholdPixels As Integer
        Get
            Return _MoveDistanceThreshold.Value
        End Get
        Set(value As Integer)
            _MoveDistanceThreshold.Value = value
        End Set
    End Property
    Property PointProximityThresholdPixels As Integer
        Get
            Return _PointProximityThreshold.Value
        End Get
        Set(value As Integer)
            _PointProximityThreshold.Value = value
        End Set
    End Property
    Property RulerProximityThresholdPixels As Integer
        Get
            Return _RulerProximityThreshold.Value
        End Get
        Set(value As Integer)
            _RulerProximityThreshold.Value = value
        End Set
    End Property
    Property GripRadiusPixels As Integer
        Get
            Return _GripRadius.Value
        End Get
        Set(value As Integer)
            _GripRadius.Value = value
        End Set
    End Property
    Property OtherFloorColor As Drawing.Color
        Get
            Return _OtherFloorColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _OtherFloorColor.SystemColor = value
        End Set
    End Property
    Property SelectedColor As Drawing.Color
        Get
            Return _SelectedColor.SystemColor
        End Get
        Set(value As Drawing.Color)
            _SelectedColor.SystemColor = value
        End Set
    End Property
    'cons types
    Property WallConstructionType As ConstructionType
        Get
            ' An explicit choice wins; otherwise the first wall type is used. For a list of A
            ' (Walls), B (Slabs), C (Walls) the result is A. The fallback is not stored, so every
            ' read repeats the search until a type is set.
            If _WallConstructionType.Obj IsNot Nothing Then Return _WallConstructionType.Obj
            Dim c = GetWallConstructionTypes()
            If c.Count > 0 Then Return c(0)
            ' Reached when no wall type exists, so callers must handle Nothing.
            Return Nothing
        End Get
        Set(value As ConstructionType)
            _WallConstructionType.Obj = value
        End Set
    End Property
    Property WallElevation As Double
        Get
            Return _WallElevation.Value
        End Get
        Set(value As Double)
            _WallElevation.Value = value
        End Set
    End Property
    Property WallHeight As Double
        Get
            Return _WallHeight.Value
        End Get
        Set(value As Double)
            _WallHeight.Value = value
        End Set
    End Property
    Property WallThickness As Double
        Get
            Return _WallThickness.Value
        End Get
        Set(value As Double)
            _WallThickness.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Converts between the stored integer and WallContactType on each access.
    ''' </summary>
    Property WallContactType As WallContactType
        Get
            Return _WallContactType.Value
        End Get
        Set(value As WallContactType)
            _WallContactType.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Converts between the stored integer and WallStablePoints; for example, a stored 2 reads back
    ''' as ToPoint.
    ''' </summary>
    Property WallStablePoint As WallStablePoints
        Get
            Return _WallStablePoint.Value
        End Get
        Set(value As WallStablePoints)
            _WallStablePoint.Value = value
        End Set
    End Property

    Property WindowOpeningType As OpeningType
        Get
            ' Falls back to the first opening whose subtype is Window, keeping the list order.
            If _WindowOpeningType.Obj IsNot Nothing Then Return _WindowOpeningType.Obj
            Dim c = GetOpeningTypes(OpeningType.SubType.Window)
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As OpeningType)
            _WindowOpeningType.Obj = value
        End Set
    End Property
    Property WindowElevation As Double
        Get
            Return _WindowElevation.Value
        End Get
        Set(value As Double)
            _WindowElevation.Value = value
        End Set
    End Property
    Property WindowHeight As Double
        Get
            Return _WindowHeight.Value
        End Get
        Set(value As Double)
            _WindowHeight.Value = value
        End Set
    End Property
    Property WindowWidth As Double
        Get
            Return _WindowWidth.Value
        End Get
        Set(value As Double)
            _WindowWidth.Value = value
        End Set
    End Property

    Property DoorOpeningType As OpeningType
        Get
            ' Uses the same fallback as windows but filters for the Door subtype.
            If _DoorOpeningType.Obj IsNot Nothing Then Return _DoorOpeningType.Obj
            Dim c = GetOpeningTypes(OpeningType.SubType.Door)
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As OpeningType)
            _DoorOpeningType.Obj = value
        End Set
    End Property
    Property DoorElevation As Double
        Get
            Return _DoorElevation.Value
        End Get
        Set(value As Double)
            _DoorElevation.Value = value
        End Set
    End Property
    Property DoorHeight As Double
        Get
            Return _DoorHeight.Value
        End Get
        Set(value As Double)
            _DoorHeight.Value = value
        End Set
    End Property
    Property DoorWidth As Double
        Get
            Return _DoorWidth.Value
        End Get
        Set(value As Double)
            _DoorWidth.Value = value
        End Set
    End Property

    Property ColumnConstructionType As ConstructionType
        Get
            ' Falls back to the first Columns type; with no such type the property returns
            ' Nothing.
            If _ColumnConstructionType.Obj IsNot Nothing Then Return _ColumnConstructionType.Obj
            Dim c = GetColumnConstructionTypes()
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As ConstructionType)
            _ColumnConstructionType.Obj = value
        End Set
    End Property
    Property ColumnElevation As Double
        Get
            Return _ColumnElevation.Value
        End Get
        Set(value As Double)
            _ColumnElevation.Value = value
        End Set
    End Property
    Property ColumnHeight As Double
        Get
            Return _ColumnHeight.Value
        End Get
        Set(value As Double)
            _ColumnHeight.Value = value
        End Set
    End Property
    Property SlabConstructionType As ConstructionType
        Get
            ' Falls back to the first Slabs type in list order.
            If _SlabConstructionType.Obj IsNot Nothing Then Return _SlabConstructionType.Obj
            Dim c = GetSlabConstructionTypes()
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As ConstructionType)
            _SlabConstructionType.Obj = value
        End Set
    End Property
    Property SlabElevation As Double
        Get
            Return _SlabElevation.Value
        End Get
        Set(value As Double)
            _SlabElevation.Value = value
        End Set
    End Property
    Property SlabHeight As Double
        Get
            Return _SlabHeight.Value
        End Get
        Set(value As Double)
            _SlabHeight.Value = value
        End Set
    End Property
    Property RoofConstructionType As ConstructionType
        Get
            ' Falls back to the first Roofs type in list order.
            If _RoofConstructionType.Obj IsNot Nothing Then Return _RoofConstructionType.Obj
            Dim c = GetRoofConstructionTypes()
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As ConstructionType)
            _RoofConstructionType.Obj = value
        End Set
    End Property
    Property RoofElevation As Double
        Get
            Return _RoofElevation.Value
        End Get
        Set(value As Double)
            _RoofElevation.Value = value
        End Set
    End Property
    Property RoofSlope As Double
        Get
            Return _RoofSlope.Value
        End Get
        Set(value As Double)
            _RoofSlope.Value = value
        End Set
    End Property
    Property RoofOffset As Double
        Get
            Return _RoofOffset.Value
        End Get
        Set(value As Double)
            _RoofOffset.Value = value
        End Set
    End Property
    Property BeamConstructionType As ConstructionType
        Get
            ' Falls back to the first Beams type in list order.
            If _BeamConstructionType.Obj IsNot Nothing Then Return _BeamConstructionType.Obj
            Dim c = GetBeamConstructionTypes()
            If c.Count > 0 Then Return c(0)
            Return Nothing
        End Get
        Set(value As ConstructionType)
            _BeamConstructionType.Obj = value
        End Set
    End Property
    Property BeamElevation As Double
        Get
            Return _BeamElevation.Value
        End Get
        Set(value As Double)
            _BeamElevation.Value = value
        End Set
    End Property
    Property BeamHeight As Double
        Get
            Return _BeamHeight.Value
        End Get
        Set(value As Double)
            _BeamHeight.Value = value
        End Set
    End Property

    Property ObstacleElevation As Double
        Get
            Return _ObstacleElevation.Value
        End Get
        Set(value As Double)
            _ObstacleElevation.Value = value
        End Set
    End Property
    Property ObstacleHeight As Double
        Get
            Return _ObstacleHeight.Value
        End Get
        Set(value As Double)
            _ObstacleHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in a TString wrapper, so the path is read and written through its Value.
    ''' </summary>
    Property FloorPlansFolder As String
        Get
            Return _FloorPlansFolder.Value
        End Get
        Set(value As String)
            _FloorPlansFolder.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the unwrapped field, with no fallback or conversion.
    ''' </summary>
    Property ThermalBridgeID As Guid
        Get
            Return _ThermalBridgeID
        End Get
        Set(value As Guid)
            _ThermalBridgeID = value
        End Set
    End Property
    ''' <summary>
    ''' Fetches the shared list on first need, then copies out the Columns entries in original
    ''' order. A new list is built on every call, so callers may change it freely; an empty result
    ''' makes the property return Nothing.
    ''' </summary>
    Private Function GetColumnConstructionTypes() As List(Of ConstructionType)
        If _ConstructionTypes Is Nothing Then RaiseEvent RequestConTypes(_ConstructionTypes)
        Dim l As New List(Of ConstructionType)
        For Each t In _ConstructionTypes
            If t.ElementType = ConstructionType.ElementTypes.Columns Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Same lazy fetch and filter as the column lookup, keeping only Beams entries.
    ''' </summary>
    Private Function GetBeamConstructionTypes() As List(Of ConstructionType)
        If _ConstructionTypes Is Nothing Then RaiseEvent RequestConTypes(_ConstructionTypes)
        Dim l As New List(Of ConstructionType)
        For Each t In _ConstructionTypes
            If t.ElementType = ConstructionType.ElementTypes.Beams Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Same lazy fetch and filter, keeping only Slabs entries.
    ''' </summary>
    Private Function GetSlabConstructionTypes() As List(Of ConstructionType)
        If _ConstructionTypes Is Nothing Then RaiseEvent RequestConTypes(_ConstructionTypes)
        Dim l As New List(Of ConstructionType)
        For Each t In _ConstructionTypes
            If t.ElementType = ConstructionType.ElementTypes.Slabs Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Same lazy fetch and filter, keeping only Walls entries; WallConstructionType relies on its
    ''' first element.
    ''' </summary>
    Private Function GetWallConstructionTypes() As List(Of ConstructionType)
        If _ConstructionTypes Is Nothing Then RaiseEvent RequestConTypes(_ConstructionTypes)
        Dim l As New List(Of ConstructionType)
        For Each t In _ConstructionTypes
            If t.ElementType = ConstructionType.ElementTypes.Walls Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Same lazy fetch and filter, keeping only Roofs entries.
    ''' </summary>
    Private Function GetRoofConstructionTypes() As List(Of ConstructionType)
        If _ConstructionTypes Is Nothing Then RaiseEvent RequestConTypes(_ConstructionTypes)
        Dim l As New List(Of ConstructionType)
        For Each t In _ConstructionTypes
            If t.ElementType = ConstructionType.ElementTypes.Roofs Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Filters the opening list by the given subtype, so windows and doors share one routine; the
    ''' opening list is requested lazily like the construction list.
    ''' </summary>
    Private Function GetOpeningTypes(type As OpeningType.SubType) As List(Of OpeningType)
        If _OpeningTypes Is Nothing Then RaiseEvent RequestOpenTypes(_OpeningTypes)
        Dim l As New List(Of OpeningType)
        For Each t In _OpeningTypes
            If t.Type = type Then l.Add(t)
        Next
        Return l
    End Function
    ''' <summary>
    ''' Replaces both lists at once; later fallbacks use the new lists, while type choices already
    ''' set in the ObjectReference fields are left as they are.
    ''' </summary>
    Sub SetLists(ConstructionTypes As IList(Of ConstructionType), OpeningTypes As IList(Of OpeningType))
        _ConstructionTypes = ConstructionTypes
        _OpeningTypes = OpeningTypes
    End Sub
End Class
End Namespace
