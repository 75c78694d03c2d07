' Models one face of a room: an outer polyline minus optional inner polylines, with classification
' values for heating, cooling and energy calculations, links to the element and rooms, orientation
' and shading factors. Most scalar state sits in wrapper objects (TString, TInteger, TDouble,
' ObjectReference), and the properties read and write their Value or Obj. Geometry feeds
' direction: the outer polyline's footprint gives an out vector and angle through SetRoomAndAngle,
' SetAngleAndOutVector or SetOutVector, and that angle then drives AngleDegrees, Orientation,
' Faces, edge rays and projections. Area, U and Gw branch on AddedBy: user-added surfaces read
' stored values and type data, while the others derive them from the polylines and the linked
' element. Room, Building and Owner must be assigned before the orientation, energy-colour and
' absorption queries, because those dereference them.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.PointGrouping.Orientation
Imports System.Drawing
Imports Point = VelmeMex.Geometry.Point
Imports VelmeMex.Graphs
Imports VelmeMex.TSystem.ComponentModel.Attributes
Imports VelmeMex.PointGrouping
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes.SchemaInfo
Namespace Elements
<DebuggerDisplay("{Label}, {Element.Name}")>
Public Class Surface
    Implements VelmeMex.DataTypes.ISerializable
    ''' <summary>
    ''' Each new instance gets a fresh guid, and Clone goes through the constructor, so copies never
    ''' share the original's guid.
    ''' </summary>
    Private _guid As Guid = System.Guid.NewGuid()
    Private _Label As New TString()
    Private _OuterPolyline As New Geometry.Polyline()
    Private _InnerPolylines As New TList(Of Geometry.Polyline)()
    ''' <summary>
    ''' Unlike the fields below it, this starts at a raw 0 rather than a named member, so whichever
    ''' SurfaceContactType has value 0 is the default.
    ''' </summary>
    Private _ContactType As New TInteger(0)
    Private _HeatingType As New TInteger(SurfaceHeatingType.Undefined)
    Private _CoolingType As New TInteger(SurfaceCoolingType.Undefined)
    ''' <summary>
    ''' Defaults to Opaque, while the three subtype fields start as Undefined;
    ''' ParticipatesInEnergyCalculations reads only the subtypes.
    ''' </summary>
    Private _EnergyType As New TInteger(SurfaceEnergyType.Opaque)
    Private _EnergyOpaqueType As New TInteger(SurfaceEnergyOpaqueType.Undefined)
    Private _EnergyGroundType As New TInteger(SurfaceEnergyGroundType.Undefined)
    Private _EnergyTransparentType As New TInteger(SurfaceEnergyTransparentType.Undefined)
    Private _InsulationCategory As TInteger = New TInteger(InsulationCategory.Undefined)
    Private _Tilt As New TDouble()
    Private _TiltType As New TInteger(SurfaceTiltType.Undefined)
    ''' <summary>
    ''' The four ObjectReference fields hold linked objects; their properties expose the held object
    ''' through Obj.
    ''' </summary>
    Private _ElementType As New ObjectReference()
    Private _Element As New ObjectReference()
    Private _AdjacentSpace As New ObjectReference()
    Private _LocalShading As New ObjectReference()
    ''' <summary>
    ''' Starts at 1.0, unlike the other TDouble fields, which use the parameterless constructor; the
    ''' extra arguments are metadata for the wrapper.
    ''' </summary>
    Private _ShadingCoefficient As New TDouble(1.0, "SC", "N2", 0, 1, 0.01)
    Private _ShadingCoefficientGlassType As New TString()
    Private _ShadingCoefficientShadeName As New TString()
    Private _Room As New ObjectReference()
    ''' <summary>
    ''' These two points are the out vector's ends. OutVector builds a new Line from them on every
    ''' read; the three Set… methods write them and Clone copies them.
    ''' </summary>
    Private _OutVectorFromPoint As New Point
    Private _OutVectorToPoint As New Point
    ''' <summary>
    ''' Stored in radians. AngleRad returns it as is, while AngleDegrees converts and rounds it.
    ''' </summary>
    Private _Angle As New TDouble()
    Private _DepthZ As New TDouble()
    Private _WallColor As TInteger = New TInteger(WallColor.UndefinedS, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "COLOR_FLAG")
    ''' <summary>
    ''' Defaults to User and can be changed only through the constructor; it decides how Area, U, Gw
    ''' and the Orientation setter behave.
    ''' </summary>
    Private _AddedBy As TInteger = New TInteger(AddedBy.User)
    ''' <summary>
    ''' Zero counts as unset for surfaces not added by the user: Area then falls back to the
    ''' polyline area.
    ''' </summary>
    Private _UserSpecifiedArea As New TDouble()
    Private _ExposedPerimeter As New TDouble()
    ''' <summary>
    ''' The six obsolete factors are read only by MigrateShading; the Fhor…, Fov… and Ffin…
    ''' properties go through the shading objects instead.
    ''' </summary>
    <Obsolete> Private _FhorH As New TDouble()
    <Obsolete> Private _FhorC As New TDouble()
    <Obsolete> Private _FovH As New TDouble()
    <Obsolete> Private _FovC As New TDouble()
    <Obsolete> Private _FfinH As New TDouble()
    <Obsolete> Private _FfinC As New TDouble()
    Private _BearingMinDepth As New TDouble()
    Private _BearingMaxDepth As New TDouble()
    ''' <summary>
    ''' Defaults to 1.0; SetPropertiesFrom copies it when settings.Bi is set.
    ''' </summary>
    Private _Bi As New TDouble(1.0)
    Private _Cost As New TDouble()
    ''' <summary>
    ''' These stay Nothing until MigrateShading, SetPropertiesFrom or a property setter assigns
    ''' them, and the factor properties dereference them; MustMigrateShading reports whether any is
    ''' still missing.
    ''' </summary>
    Private _HorizonShading As HorizonShading
    Private _OverhangShading As OverhangShading
    Private _FinShading As FinShading
    Private _ViewMatrix As New TString
    Public WallExtraSurface As Boolean = False ' Set to true when the surface comes from the editor window
    Public Const UUnit As String = "W/(m²·Κ)"
    ''' <summary>
    ''' Opening surfaces return these two values from Alpha_sc and Epsilon instead of reading a
    ''' construction type.
    ''' </summary>
    Private Const openingDefaultAlpha As Double = 0.6
    Private Const openingDefaultEpsilon As Double = 0.8
    ''' <summary>
    ''' Untyped links. Owner's runtime type name selects branches in GetColorForEnergy, Absorption
    ''' and Radiation; Building is cast to Building, with Room.Floor.Building as fallback.
    ''' </summary>
    Private _owner, _building As Object
    ''' <summary>
    ''' Leaves AddedBy at its User default, so Area and U take the user-specified path.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The only place AddedBy is written, so a surface keeps the origin it was built with.
    ''' </summary>
    Public Sub New(addedBy As AddedBy)
        _AddedBy.Value = addedBy
    End Sub
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property
    Public Property Label As String
        Get
            Return _Label.Value
        End Get
        Set(Value As String)
            _Label.Value = Value
        End Set
    End Property
    Public Property OuterPolyline As Geometry.Polyline
        Get
            Return _OuterPolyline
        End Get
        Set(Value As Geometry.Polyline)
            _OuterPolyline = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the owned list itself. The setter copies items into it after clearing,
    ''' so Value must not be this surface's own InnerPolylines, which Clear would empty before
    ''' AddRange reads it.
    ''' </summary>
    Public Property InnerPolylines As IEnumerable(Of Geometry.Polyline)
        Get
            Return _InnerPolylines
        End Get
        Set(Value As IEnumerable(Of Geometry.Polyline))
            _InnerPolylines.Clear()
            _InnerPolylines.AddRange(Value)
        End Set
    End Property
    ''' <summary>
    ''' Each enum property below stores its value as an integer inside a TInteger and casts it on
    ''' the way in and out.
    ''' </summary>
    Public Property ContactType As SurfaceContactType
        Get
            Return _ContactType.Value
        End Get
        Set(Value As SurfaceContactType)
            _ContactType.Value = Value
        End Set
    End Property
    Public Property HeatingType As SurfaceHeatingType
        Get
            Return _HeatingType.Value
        End Get
        Set(Value As SurfaceHeatingType)
            _HeatingType.Value = Value
        End Set
    End Property
    Public Property CoolingType As SurfaceCoolingType
        Get
            Return _CoolingType.Value
        End Get
        Set(Value As SurfaceCoolingType)
            _CoolingType.Value = Value
        End Set
    End Property
    Public Property EnergyType As SurfaceEnergyType
        Get
            Return _EnergyType.Value
        End Get
        Set(Value As SurfaceEnergyType)
            _EnergyType.Value = Value
        End Set
    End Property

    Public Property EnergyOpaqueType As SurfaceEnergyOpaqueType
        Get
            Return _EnergyOpaqueType.Value
        End Get
        Set(Value As SurfaceEnergyOpaqueType)
            _EnergyOpaqueType.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' The three …TypeName properties turn the current enum value into display text through
    ''' NameAttribute.
    ''' </summary>
    Public ReadOnly Property EnergyOpaqueTypeName As String
        Get
            Return NameAttribute.GetName(Me.EnergyOpaqueType)
        End Get
    End Property

    Public Property EnergyGroundType As SurfaceEnergyGroundType
        Get
            Return _EnergyGroundType.Value
        End Get
        Set(Value As SurfaceEnergyGroundType)
            _EnergyGroundType.Value = Value
        End Set
    End Property

    Public Property EnergyTransparentType As SurfaceEnergyTransparentType
        Get
            Return _EnergyTransparentType.Value
        End Get
        Set(Value As SurfaceEnergyTransparentType)
            _EnergyTransparentType.Value = Value
        End Set
    End Property
    Public ReadOnly Property EnergyTransparentTypeName As String
        Get
            Return NameAttribute.GetName(Me.EnergyTransparentType)
        End Get
    End Property

    Public ReadOnly Property EnergyGroundTypeName As String
        Get
            Return NameAttribute.GetName(Me.EnergyGroundType)
        End Get
    End Property
    Public Property Tilt As Double
        Get
            Return _Tilt.Value
        End Get
        Set(Value As Double)
            _Tilt.Value = Value
        End Set
    End Property
    Public Property TiltType As SurfaceTiltType
        Get
            Return _TiltType.Value
        End Get
        Set(Value As SurfaceTiltType)
            _TiltType.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Untyped: ConstructionType, OpeningType and IsOpening test its runtime type, and U casts it.
    ''' </summary>
    Public Property ElementType() As Object
        Get
            Return _ElementType.Obj
        End Get
        Set(Value As Object)
            _ElementType.Obj = Value
        End Set
    End Property

    ''' <summary>
    ''' The Element of the surface
    ''' </summary>
    Public Property Element() As Element
        Get
            Return _Element.Obj
        End Get
        Set(Value As Element)
            _Element.Obj = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by GetHeatingType and GetCoolingType only when ContactType is ToAdjacentSpace; those
    ''' paths dereference it, so it must be set for that contact type.
    ''' </summary>
    Public Property AdjacentSpace() As Room
        Get
            Return _AdjacentSpace.Obj
        End Get
        Set(Value As Room)
            _AdjacentSpace.Obj = Value
        End Set
    End Property
    ''' <summary>
    ''' A Decimal view over a TDouble; values are converted on each get and set.
    ''' </summary>
    Public Property UserSpecifiedArea As Decimal
        Get
            Return (_UserSpecifiedArea.Value)
        End Get
        Set(Value As Decimal)
            _UserSpecifiedArea.Value = Value
        End Set
    End Property
    Public Property ExposedPerimeter As Double
        Get
            Return _ExposedPerimeter.Value
        End Get
        Set(Value As Double)
            _ExposedPerimeter.Value = Value
        End Set
    End Property

#Region "Getters&Setters"

#Region "Setters"
    ''' <summary>
    ''' Read-only here: it is written only by SetRoomAndAngle and Clone.
    ''' </summary>
    Public ReadOnly Property Room() As Room
        Get
            Return _Room.Obj
        End Get
    End Property
    ''' <summary>
    ''' Built fresh on every read, so changing the returned Line has no effect on the surface.
    ''' </summary>
    Public ReadOnly Property OutVector As Line
        Get
            Return New Line(_OutVectorFromPoint, _OutVectorToPoint)
        End Get
    End Property
#End Region 'Setters
#Region "color"

    ''' <summary>
    ''' GetColorForHeating indexes this table directly, so a HeatingType with no entry makes it
    ''' throw KeyNotFoundException. Several types share Gray.
    ''' </summary>
    Public Shared ColorsForHeating As New Dictionary(Of SurfaceHeatingType, Color) From {
        {SurfaceHeatingType.Undefined, Color.Gray},
        {SurfaceHeatingType.ToExterior, Color.Blue},
        {SurfaceHeatingType.ToHeatedSpace, Color.Red},
        {SurfaceHeatingType.ToUnheatedSpace, Color.Cyan},
        {SurfaceHeatingType.ToHeatedSpace_DifferentTemperature, Color.Green},
        {SurfaceHeatingType.ToGround, Color.Brown},
       {SurfaceHeatingType.OtherElement, Color.Gray},
       {SurfaceHeatingType.UnheatedSpace, Color.Gray}
    }
    ''' <summary>
    ''' GetColorForCooling indexes this table the same way, so any SurfaceCoolingType used must have
    ''' an entry.
    ''' </summary>
    Public Shared ColorsForCooling As New Dictionary(Of SurfaceCoolingType, Color) From {
        {SurfaceCoolingType.ExposedFloor, Color.Brown},
        {SurfaceCoolingType.ExteriorWall, Color.Blue},
        {SurfaceCoolingType.Glass, Color.Cyan},
        {SurfaceCoolingType.NonAirConditionedRoom, Color.Gray},
        {SurfaceCoolingType.NonParticipating, Color.Gray},
        {SurfaceCoolingType.Partition, Color.Green},
        {SurfaceCoolingType.Roof, Color.Red},
        {SurfaceCoolingType.Skylite, Color.Magenta},
        {SurfaceCoolingType.Undefined, Color.Gray}
       }
    ''' <summary>
    ''' One colour for each of the three energy types.
    ''' </summary>
    Public Shared ColorsForEnergy As New Dictionary(Of SurfaceEnergyType, Color) From {
        {SurfaceEnergyType.Opaque, Color.LightGray},
        {SurfaceEnergyType.Transparent, Color.Blue},
        {SurfaceEnergyType.Ground, Color.Brown}
       }

    Public Function GetColorForHeating() As Color
        Return ColorsForHeating(HeatingType)
    End Function
    Public Function GetColorForCooling() As Color
        Return ColorsForCooling(CoolingType)
    End Function

    ''' <summary>
    ''' The checks run in a fixed order: non-participating returns Yellow first, then ToUnheated
    ''' contact returns Green, then the owner's type name decides. For a ZonePerimeter owner the
    ''' Ground check comes before the wall check, so a ground-typed wall surface returns Brown even
    ''' when its wall is set to unheated. Without an owner, or with an unlisted owner type, the
    ''' result is Gray.
    ''' </summary>
    Public Function GetColorForEnergy() As Color
        If Not ParticipatesInEnergyCalculations Then Return Color.Yellow
        If ContactType = SurfaceContactType.ToUnheated Then Return Color.Green
        If Owner IsNot Nothing Then
            Select Case Owner.GetType().Name
                Case "ZonePerimeter"
                    If TypeOf Element Is Slab AndAlso DirectCast(Element, Slab).EnergySetting = Slab.SlabEnergySetting.ToUnheated Then Return Color.Green
                    If (EnergyType = SurfaceEnergyType.Ground) Then Return Color.Brown
                    If TypeOf Element Is Wall AndAlso DirectCast(Element, Wall).EnergySetting = Wall.WallEnergySetting.ToUnheated Then Return Color.Green
                    If TypeOf Element Is Opening AndAlso DirectCast(Element, Opening).Wall.EnergySetting = Wall.WallEnergySetting.ToUnheated Then Return Color.Green
                    If TypeOf Element Is Roof AndAlso DirectCast(Element, Roof).State = "Closed" Then Return Color.Green
                    Return Color.Blue
                Case "UnheatedSpacePerimeter"
                    Return Color.Gray
                Case "DividingFacade"
                    Return Color.Green
            End Select
        End If
        Return Color.Gray
    End Function

    ' Use negation of flags to make new options not added by default
    Public ReadOnly Property ParticipatesInEnergyCalculations As Boolean
        Get
            ' False when EnergyOpaqueType is Partition or NotParticipating, or when either the
            ' ground or transparent subtype is NotParticipating. All three subtypes are checked
            ' whatever EnergyType is, so a Transparent surface whose opaque subtype is Partition
            ' still returns False.
            If Not (EnergyOpaqueType <> SurfaceEnergyOpaqueType.Partition AndAlso EnergyGroundType <> SurfaceEnergyGroundType.NotParticipating AndAlso EnergyTransparentType <> SurfaceEnergyTransparentType.NotParticipating) OrElse
           EnergyOpaqueType = SurfaceEnergyOpaqueType.NotParticipating Then Return False
            Return True
        End Get
    End Property


    ''' <summary>
    ''' The lookup table is rebuilt on every call; a domain other than the three listed throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public Function GetColor(domain As SurfaceDomain) As Color
        Dim dict As New Dictionary(Of SurfaceDomain, Func(Of Color))
        dict.Add(SurfaceDomain.Heating, Function() As Color
                                            Return GetColorForHeating()
                                        End Function)
        dict.Add(SurfaceDomain.Cooling, Function() As Color
                                            Return GetColorForCooling()
                                        End Function)
        dict.Add(SurfaceDomain.EnergyPerformance, Function() As Color
                                                      Return GetColorForEnergy()
                                                  End Function)
        Return dict(domain)()
    End Function

#End Region
    'refreshing out vector if added by model discoverer
    Public Sub SetRoomAndAngle(room As Room)
        ' Assigns the room first because GetOutVectorFromPolylineFootprint tests against
        ' Room.Polyline. Only vertical surfaces with vertices get a new angle; horizontal ones
        ' keep their previous out vector and angle.
        _Room.Obj = room
        If TiltType = SurfaceTiltType.Vertical Then
            If OuterPolyline.Vertexes.Any Then
                SetAngleFromPolyline()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Points straight up or down by one unit from the polyline centre. It leaves _Angle unchanged,
    ''' and with fewer than two vertices the previous vector stays.
    ''' </summary>
    Public Sub SetOutVector(directionUp As Boolean)
        Dim b As Integer = If(directionUp = True, 1, -1)
        If OuterPolyline.Vertexes.Count < 2 Then Return
        _OutVectorFromPoint = OuterPolyline.Center
        _OutVectorToPoint = OuterPolyline.Center.WithExtraZ(b)
    End Sub

    ''' <summary>
    ''' Starts at the footprint midpoint, goes one unit along angleRad, then lifts both ends to half
    ''' height so the vector stays horizontal. For vertex Z values from 0 to 3, both ends get Z = 0
    ''' + (3 − 0) / 2 = 1.5. With no vertices, Max has nothing to read and throws.
    ''' </summary>
    Public Sub SetAngleAndOutVector(angleRad As Double)
        _Angle.Value = angleRad
        _OutVectorFromPoint = OuterPolyline.GetFootprint().MidPoint
        _OutVectorToPoint = _OutVectorFromPoint.Polar(angleRad, 1)
        Dim maxZ = OuterPolyline.Vertexes.Max(Function(v) CType(v, Point).Z)
        Dim minZ = OuterPolyline.Vertexes.Min(Function(v) CType(v, Point).Z)
        _OutVectorFromPoint.Z = minZ + (maxZ - minZ) / 2
        _OutVectorToPoint.Z = minZ + (maxZ - minZ) / 2
    End Sub
    ' To marked vertex upper and lower mid point
    Private Sub SetAngleFromPolyline()
        Dim rayWithAngle As Line = GetOutVectorFromPolylineFootprint()
        _OutVectorFromPoint = rayWithAngle.FromPoint
        _OutVectorToPoint = rayWithAngle.ToPoint
        _Angle.Value = rayWithAngle.Angle
    End Sub
    ''' <summary>
    ''' Builds a mid-height point on the footprint midpoint and two probes 0.1 to either side,
    ''' perpendicular to the footprint. If the front probe lies inside the room polyline, the ray
    ''' goes to the back probe, so the out vector points away from the room. Room and its Polyline
    ''' must be set.
    ''' </summary>
    Private Function GetOutVectorFromPolylineFootprint() As Line
        Dim footprintLine As Line = OuterPolyline.GetFootprint()
        Dim topZ = OuterPolyline.Vertexes.Max(Function(v) CType(v, Point).Z)
        Dim bottomZ = OuterPolyline.Vertexes.Min(Function(v) CType(v, Point).Z)
        Dim middlePoint As Point = footprintLine.MidPoint.WithZ(bottomZ + (topZ - bottomZ) / 2)
        Dim frontPoint As Point = middlePoint.Polar(footprintLine.Angle + Math.PI / 2, 0.1)
        Dim backPoint As Point = middlePoint.Polar(footprintLine.Angle - Math.PI / 2, 0.1)
        If Room.Polyline.Includes(frontPoint) Then Return New Line(middlePoint, backPoint) Else Return New Line(middlePoint, frontPoint)
    End Function
    ''' <summary>
    ''' This property it used only for internal calculations that need it in radians
    ''' </summary>
    Public ReadOnly Property AngleRad As Double
        Get
            Return _Angle.Value
        End Get
    End Property
    ''' <summary>
    ''' The getter rounds to two decimals, while the setter stores the converted radians without
    ''' rounding, so reading back may differ slightly from what was written.
    ''' </summary>
    Public Property AngleDegrees As Double
        Get
            Return Math.Round(RToD(AngleRad, False), 2)
        End Get
        Set(Value As Double)
            _Angle.Value = DToR(Value, False)
        End Set
    End Property
    ''' <summary>
    ''' The outer area minus the sum of the hole areas, rounded to two places: an outer area of
    ''' 10.00 with one hole of 1.50 gives 8.50. Holes are not checked to lie inside the outer
    ''' polyline.
    ''' </summary>
    Public ReadOnly Property AreaFromPolyline As Decimal
        Get
            Return Math.Round(OuterPolyline.Area - InnerPolylines.Sum(Function(i) i.Area), 2)
        End Get
    End Property

    ''' <summary>
    ''' The area of the surface, either user specified or calculated from the polylines depending on how it was added to the room 
    ''' </summary>
    Public Property Area As Decimal
        Get
            ' User-added surfaces return UserSpecifiedArea even when it is 0. Other surfaces use
            ' it only when it is positive and otherwise fall back to the polyline. The setter
            ' writes UserSpecifiedArea, so setting Area = 15 on a discovered surface makes it
            ' report 15 from then on.
            If AddedBy = AddedBy.User OrElse UserSpecifiedArea > 0 Then Return Math.Round(UserSpecifiedArea, 2) Else Return Math.Round(AreaFromPolyline, 2)
        End Get
        Set(Value As Decimal)
            UserSpecifiedArea = Value
        End Set
    End Property
#End Region 'Getters && Setters

#Region "Utility Instance Methods"
    ''' <summary>
    ''' A Color parameter equal to its default counts as not given and is replaced by the heating
    ''' colour; the Label is drawn at the out vector's tip.
    ''' </summary>
    Public Sub DebugDraw(Optional color As Color = Nothing)
        If color = Nothing Then color = GetColorForHeating()
        OuterPolyline.DebugDraw(color)
        InnerPolylines.ToList.ForEach(Sub(i) i.DebugDraw(color))
        OutVector.DebugDraw(color)
        OutVector.ToPoint.DebugDraw(color, Point.MarkTypes.Dot, 0.1, Label)
    End Sub
    ''' <summary>
    ''' Vertical surfaces only: a wall element is returned itself, and an opening returns its host
    ''' wall.
    ''' </summary>
    Public Function GetWall() As Wall
        If TiltType <> SurfaceTiltType.Vertical Then Return Nothing
        If TypeOf Me.Element Is Wall Then Return Me.Element
        If TypeOf Me.Element Is Opening Then Return DirectCast(Me.Element, Opening).Wall
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the element only for vertical surfaces whose element is a Column; everything else
    ''' gives Nothing.
    ''' </summary>
    Public Function GetColumn() As Column
        If TiltType <> SurfaceTiltType.Vertical Then Return Nothing
        If TypeOf Me.Element Is Column Then Return Me.Element
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the element only for horizontal surfaces whose element is a Slab.
    ''' </summary>
    Public Function GetSlab() As Slab
        If TiltType <> SurfaceTiltType.Horizontal Then Return Nothing
        If TypeOf Me.Element Is Slab Then Return Me.Element
        Return Nothing
    End Function

    ''' <summary>
    ''' Two tests must both pass. The angles must differ by 180 ± 0.5 degrees, so 90 against 270
    ''' passes and 10 against 350 (a difference of 340) fails. The other surface's footprint
    ''' midpoint must also lie on the same side of this footprint as the out vector's tip.
    ''' </summary>
    Public Function Faces(other As Surface) As Boolean
        If Me.Equals(other) Then Return False
        Dim d As Double = Math.Abs(AngleDegrees - other.AngleDegrees)
        Dim oppositeAngles As Boolean = TSystem.Double.AreEqual(180, d, 0.5)
        If Not oppositeAngles Then Return False

        Dim outVectorSide As Line.PointSide = FootPrint.GetPointSide(OutVector.ToPoint)
        Dim otherMidPointSide As Line.PointSide = FootPrint.GetPointSide(other.FootPrint.MidPoint)
        Dim facing As Boolean = (outVectorSide = otherMidPointSide)
        Return facing
    End Function

    ''' <summary>
    ''' One ray per outer vertex, 3 units long, along the out vector's direction. The Select is
    ''' lazy, so OutVector is rebuilt for each vertex each time the result is enumerated.
    ''' </summary>
    Public Function GetEdgeRays() As IEnumerable(Of Line)
        Return OuterPolyline.Vertexes.Select(Function(v)
                                                 Dim p As Point = CType(v, Point).Polar(OutVector.Angle, 3)
                                                 Return New Line(v, p)
                                             End Function)
    End Function

    ''' <summary>
    ''' Both surfaces must have the same tilt type, and only Vertical and Horizontal are handled;
    ''' any other case throws.
    ''' </summary>
    Public Function GetProjectionOn(other As Surface) As Geometry.Polyline
        If Not TiltType = other.TiltType Then Throw New Exception("Can't project incompatible tilt surfaces")
        If TiltType = SurfaceTiltType.Vertical Then Return GetVerticalProjectionOn(other)
        If TiltType = SurfaceTiltType.Horizontal Then Return GetHorizontalProjectionOn(other)
        Throw New Exception("Unsupported tilt type")
    End Function
    ''' <summary>
    ''' Intersects each edge ray with the other surface's plane and keeps only the hits; Nothing is
    ''' returned when no ray hits.
    ''' </summary>
    Private Function GetVerticalProjectionOn(other As Surface) As Geometry.Polyline
        Dim otherPlane As Plane = other.OuterPolyline.GetPlane()
        Dim projections As List(Of Point) = GetEdgeRays.Select(Function(er) otherPlane.GetIntersection(er)).Where(Function(p) p Is Nothing = False).ToList()
        If Not projections.Any Then Return Nothing
        Return New Geometry.Polyline(projections, True)
    End Function
    ''' <summary>
    ''' A vertical drop: the outer vertices are copied and moved to the other surface's Z, then the
    ''' result is marked closed.
    ''' </summary>
    Private Function GetHorizontalProjectionOn(other As Surface) As Geometry.Polyline
        Dim projection = New Geometry.Polyline(OuterPolyline.Vertexes).WithZ(other.OuterPolyline.Z)
        projection.IsClosed = True
        Return projection
    End Function
    ''' <summary>
    ''' Clone leaves Owner unset, so both ClonedWith overloads copy it over after changing the one
    ''' field.
    ''' </summary>
    Public Function ClonedWith(contactType As SurfaceContactType) As Surface
        Dim s As Surface = Clone()
        s.ContactType = contactType
        s.Owner = Owner
        Return s
    End Function
    Public Function ClonedWith(outerPolyline As Geometry.Polyline) As Surface
        Dim s As Surface = Clone()
        s.OuterPolyline = outerPolyline
        s.Owner = Owner
        Return s
    End Function
    ''' <summary>
    ''' The copy gets a new guid and keeps the AddedBy of the surface it copies, so a surface the
    ''' discoverer cut keeps its Area and U from the model. UserSpecifiedArea is not copied.
    ''' HeatingType, CoolingType, Tilt, WallColor, Bi, InsulationCategory, the three shading objects
    ''' and Owner are not copied either.
    ''' </summary>
    Public Function Clone() As Surface
        Dim s As New Surface(AddedBy)
        s.ElementType = ElementType
        s.ContactType = ContactType
        ' Element, LocalShading and the room links are shared references, while the polylines and
        ' out-vector points are copied so that geometry edits on the copy do not reach this
        ' surface.
        s.Element = Me.Element
        s.LocalShading = Me.LocalShading
        s.ShadingCoefficient = ShadingCoefficient
        s.ShadingCoefficientGlassType = ShadingCoefficientGlassType
        s.ShadingCoefficientShadeName = ShadingCoefficientShadeName
        s.InnerPolylines = Me.InnerPolylines.Select(Function(i) i.Copy()).ToArray
        s.Label = Label
        s.OuterPolyline = OuterPolyline.Copy
        s.TiltType = TiltType
        s.EnergyType = EnergyType

        s.EnergyGroundType = EnergyGroundType
        s.EnergyOpaqueType = EnergyOpaqueType
        s.EnergyTransparentType = EnergyTransparentType
        s._OutVectorFromPoint = _OutVectorFromPoint.Copy
        s._OutVectorToPoint = _OutVectorToPoint.Copy
        s._Angle.Value = _Angle.Value
        ' Assigned directly rather than through SetRoomAndAngle, so the copied angle and vector
        ' are kept instead of recomputed.
        s._Room.Obj = _Room.Obj
        s._AdjacentSpace.Obj = _AdjacentSpace.Obj
        Return s
    End Function

    ''' <summary>
    ''' The vertical range spanned by the outer vertices' Z values.
    ''' </summary>
    Public ReadOnly Property AbsoluteHeightSpan As HeightSpan
        Get
            Return HeightSpan.From(OuterPolyline.Vertexes.Select(Function(v) CType(v, Point).Z))
        End Get
    End Property
    Public ReadOnly Property Orientation8Points() As Geometry.Orientation8Points
        Get
            ' Horizontal surfaces have no compass orientation, so this throws instead of returning
            ' HOR as Orientation does.
            If IsHorizontal Then Throw New Exception("Can't find orientation of horizontal surface")
            Return GetOrientation8Points(OrientationAngleDegrees)
        End Get
    End Property
    Public ReadOnly Property OrientationName As String
        Get
            Return orienToStr(Orientation, VelmeMex.Applications.Application.Current.Language)
        End Get
    End Property
    Public Property Orientation As Coordinates.Orientations
        'Returns Orientations.Horizontal if Surface is Horizontal 
        Get
            ' The getter returns HOR for horizontal surfaces. Otherwise it normalises AngleDegrees
            ' against the building's north angle, using the assigned Building or else
            ' Room.Floor.Building, so one of the two must be reachable.
            If IsHorizontal Then Return Coordinates.Orientations.HOR
            Dim b As Building = CType(Building, Building)
            If b Is Nothing Then b = Room.Floor.Building
            Return GetNormalizedOrientation(AngleDegrees, b.NorthAngleDegrees)
        End Get
        Set(value As Coordinates.Orientations)
            ' Discovered surfaces get their direction from geometry, so setting it throws. HOR
            ' only switches the tilt and leaves the angle alone. Other values change only _Angle:
            ' the out-vector points stay as they were, so Faces and GetEdgeRays keep using the
            ' previous direction.
            If AddedBy = AddedBy.SurfaceDiscoverer Then Throw New Exception("Setter of Surface.Orientation called for surface added by discoverer")
            If value = Coordinates.Orientations.HOR Then
                TiltType = SurfaceTiltType.Horizontal
            Else
                TiltType = SurfaceTiltType.Vertical
                Dim b As Building = CType(Building, Building)
                If b Is Nothing Then b = Room.Floor.Building
                Dim a As Double = Coordinates.GetOrientationAngle(b.NorthAngleDegrees, value)
                _Angle.Value = DToR(a)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Converts between the drawing angle and a north-relative angle through the building, with the
    ''' same Building or Room.Floor.Building fallback as Orientation; the setter also leaves the out
    ''' vector unchanged.
    ''' </summary>
    Public Property OrientationAngleDegrees As Double
        Get
            Dim b As Building = CType(Building, Building)
            If b Is Nothing Then b = Room.Floor.Building
            Return b.GetElementOrientationAngle(AngleDegrees)
        End Get
        Set(value As Double)
            Dim b As Building = CType(Building, Building)
            If b Is Nothing Then b = Me.Room.Floor.Building
            _Angle.Value = DToR(NorthAngle.GetAngleDegreesOnDrawing(b.NorthAngleDegrees, value))
        End Set
    End Property
    ''' <summary>
    ''' A shorter alias that reads ShadingCoefficient.
    ''' </summary>
    Public ReadOnly Property SC As Double
        Get
            Return ShadingCoefficient
        End Get
    End Property
    Public Property ShadingCoefficient As Double
        Get
            Return _ShadingCoefficient.Value
        End Get
        Set(Value As Double)
            _ShadingCoefficient.Value = Value
        End Set
    End Property
    Public Property ShadingCoefficientGlassType As String
        Get
            Return _ShadingCoefficientGlassType.Value
        End Get
        Set(Value As String)
            _ShadingCoefficientGlassType.Value = Value
        End Set
    End Property
    Public Property ShadingCoefficientShadeName As String
        Get
            Return _ShadingCoefficientShadeName.Value
        End Get
        Set(Value As String)
            _ShadingCoefficientShadeName.Value = Value
        End Set
    End Property
    Public Property DepthZ As Double
        Get
            Return _DepthZ.Value
        End Get
        Set(Value As Double)
            _DepthZ.Value = Value
        End Set
    End Property


    ''' <summary>
    ''' Only the Horizontal tilt type counts; Undefined is treated as not horizontal.
    ''' </summary>
    ReadOnly Property IsHorizontal As Boolean
        Get
            Return (TiltType = SurfaceTiltType.Horizontal)
        End Get
    End Property
    ''' <summary>
    ''' The whole outer polyline length; ExposedPerimeter is a separate stored value.
    ''' </summary>
    Public ReadOnly Property Perimeter As Double
        Get
            Return _OuterPolyline.Length
        End Get
    End Property
    Public ReadOnly Property ExposedPerimeterAsString As String
        Get
            ' Walls show "-" instead of a number, since BValue ignores walls.
            If TypeOf Element Is Wall Then Return "-"
            Return ExposedPerimeter.ToString("N2")
        End Get
    End Property
    ''' <summary>
    ''' Nothing when ElementType is unset or is an OpeningType.
    ''' </summary>
    Public ReadOnly Property ConstructionType As ConstructionType
        Get
            If TypeOf ElementType Is ConstructionType Then Return CType(ElementType, ConstructionType)
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Depends only on ElementType being an OpeningType, not on what Element is.
    ''' </summary>
    Public ReadOnly Property IsOpening As Boolean
        Get
            Return OpeningType IsNot Nothing
        End Get
    End Property
    ReadOnly Property OpeningType As OpeningType
        Get
            If TypeOf ElementType Is OpeningType Then Return CType(ElementType, OpeningType)
            Return Nothing
        End Get
    End Property
    Public Property LocalShading() As LocalShading
        Get
            Return _LocalShading.Obj
        End Get
        Set(Value As LocalShading)
            _LocalShading.Obj = Value
        End Set
    End Property
    Public Property WallColor As WallColor
        Get
            Return _WallColor.Value
        End Get
        Set(Value As WallColor)
            _WallColor.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' User-added surfaces take U from the type and need ElementType to be a ConstructionType or an
    ''' OpeningType. Other surfaces take U from an opening or skylight element, or from a
    ''' construction type. A wall or slab set to unheated scales the result by its SurfaceBU, and a
    ''' closed roof halves it: a construction U of 0.8 on an unheated wall with SurfaceBU 0.5 gives
    ''' 0.4.
    ''' </summary>
    Public ReadOnly Property U As Double
        Get
            Dim _U As Double = 0.0
            If AddedBy = AddedBy.User Then
                _U = If(TypeOf Me.ElementType Is ConstructionType, CType(Me.ElementType, ConstructionType).U, CType(Me.ElementType, OpeningType).U)
            Else
                If TypeOf Me.ElementType Is OpeningType AndAlso TypeOf Element Is Opening Then _U = DirectCast(Element, Opening).U
                If TypeOf Me.ElementType Is OpeningType AndAlso TypeOf Element Is Skylight Then _U = DirectCast(Element, Skylight).U
                If TypeOf Me.ElementType Is ConstructionType Then _U = CType(Me.ElementType, ConstructionType).U
            End If

            Dim wal As Wall = GetWall()
            If wal IsNot Nothing AndAlso wal.EnergySetting = Wall.WallEnergySetting.ToUnheated Then _U *= wal.SurfaceBU
            Dim sla As Slab = GetSlab()
            If sla IsNot Nothing AndAlso sla.EnergySetting = Slab.SlabEnergySetting.ToUnheated Then _U *= sla.SurfaceBU

            If TypeOf (Element) Is Roof AndAlso CType(Element, Roof).State = "Closed" Then _U *= 0.5
            Return _U
        End Get
    End Property
    ''' <summary>
    ''' Prefers the opening type; otherwise it reads the construction type, so one of the two must
    ''' be set. The two code properties below follow the same rule.
    ''' </summary>
    Public ReadOnly Property ElementTypeCodeAndDescription As String
        Get
            If OpeningType IsNot Nothing Then
                Return String.Format("{0} ({1})", OpeningType.Code, OpeningType.Name)
            End If
            Return String.Format("{0} ({1})", ConstructionType.Code, ConstructionType.Name)
        End Get
    End Property
    Public ReadOnly Property ElementTypeCode As String
        Get
            If OpeningType IsNot Nothing Then
                Return OpeningType.Code
            End If
            Return ConstructionType.Code
        End Get
    End Property
    Public ReadOnly Property ElementTypeDescription As String
        Get
            If OpeningType IsNot Nothing Then
                Return String.Format("{0}, {1}", OpeningType.Code, OpeningType.Name)
            End If
            Return String.Format("{0}, {1}", ConstructionType.Code, ConstructionType.Name)
        End Get
    End Property
    ''' <summary>
    ''' No setter; the value comes from the constructor.
    ''' </summary>
    Public ReadOnly Property AddedBy As AddedBy
        Get
            Return _AddedBy.Value
        End Get
    End Property
    ''' <summary>
    ''' Recomputed from the outer polyline on every read.
    ''' </summary>
    Public ReadOnly Property FootPrint As Line
        Get
            Return OuterPolyline.GetFootprint()
        End Get
    End Property
    ''' <summary>
    ''' Area divided by half the exposed perimeter: an area of 100 with a perimeter of 40 gives 100
    ''' / 20 = 5. Walls and a non-positive perimeter give 0.
    ''' </summary>
    Public ReadOnly Property BValue As Double
        Get
            If TypeOf Element Is Wall Then Return 0
            If ExposedPerimeter <= 0 Then Return 0
            Return Area / (0.5 * ExposedPerimeter)
        End Get
    End Property
    Public ReadOnly Property ConstrainedBValue As Double
        Get
            ' Clamped to the range 2 to 50, so a BValue of 0 reports 2 and 80 reports 50.
            Dim bVal = BValue
            If bVal < 2.0 Then Return 2.0
            If bVal > 50.0 Then Return 50.0
            Return bVal
        End Get
    End Property
    Public ReadOnly Property RoomName As String
        Get
            ' Throws when Room is not set.
            Return Me.Room.Name
        End Get
    End Property
    Public Shared ReadOnly Property DebugProperties As String()
        Get
            ' Property names for debug listings; each must match a property of this class.
            Return {"Label", "RoomName", "ContactType", "Area", "U"}
        End Get
    End Property
    Public Shared ReadOnly Property DebugPropertiesHeating As String()
        Get
            Return {"Label", "RoomName", "HeatingType", "Area", "U"}
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Label
    End Function
#End Region 'Utility Functions

#Region "Shared Functions"
    ''' <summary>
    ''' Merge surfaces of room into a bigger surface
    ''' </summary>
    ''' <param name="surfaces"></param>
    ''' <returns>The merged surface without inner polylines. Inner polylines should be merged after the actual merging operation is completed.</returns>
    Public Shared Function Merge(surfaces As IEnumerable(Of Surface)) As Surface
        ' The three checks compare distinct values, so all surfaces must share one element,
        ' contact type and room. The result is a clone of the first surface, which gets a new guid
        ' and no Owner. The inner polylines of all inputs are concatenated onto it unchanged.
        If surfaces.Select(Function(s) s.Element).Distinct.Count > 1 Then Throw New Exception("Can't merge surfaces that don't have the same element")
        If surfaces.Select(Function(s) s.ContactType).Distinct.Count > 1 Then Throw New Exception("Can't merge surfaces that don't have the same contact type")
        If surfaces.Select(Function(s) s.Room).Distinct.Count > 1 Then Throw New Exception("Can't merge surfaces that don't belong to the save room")
        Dim outerPolylines As List(Of Geometry.Polyline) = surfaces.Select(Function(s) s.OuterPolyline).ToList
        ' Debug drawing of the inputs in yellow and the merged outline in red.
        outerPolylines.ForEach(Sub(pm) pm.DebugDraw(Color.Yellow))
        Dim mergedPolyline = Geometry.Polyline.Merge(outerPolylines)
        mergedPolyline.DebugDraw(Color.Red)
        Dim mergedSurface = surfaces.First.Clone
        mergedSurface.OuterPolyline = mergedPolyline
        Dim allInnerPolylines = surfaces.SelectMany(Function(o) o.InnerPolylines).ToList
        mergedSurface.InnerPolylines = allInnerPolylines
        Return mergedSurface
    End Function
    ''' <summary>
    ''' Surfaces can merge only when their contact types match and their footprints merge within a
    ''' tolerance of 0.01.
    ''' </summary>
    Public Function CanBeMergedWith(other As Surface) As Boolean
        If ContactType <> other.ContactType Then Return False
        Return FootPrint.CanBeMergedWith(other.FootPrint, 0.01)
    End Function
    ''' <summary>
    ''' Replaces the outline with a face raised on the merged footprint, between this surface's own
    ''' bottom and top. The other surface's heights and its inner polylines play no part.
    ''' </summary>
    Public Sub Merge(other As Surface)
        Dim footprintMerged As Line = FootPrint.MergeWith(other.FootPrint)
        Dim faceMerged As Geometry.Polyline = Geometry.Polyline.GetFaceFromBaseLine(footprintMerged, OuterPolyline.HeightSpan.Bottom, OuterPolyline.HeightSpan.Top)
        OuterPolyline = faceMerged
    End Sub
    ''' <summary>
    ''' Perimeter length times the opening type's Alpha; non-openings give 0.
    ''' </summary>
    Public Function GetAirSupply() As Decimal
        If Not IsOpening Then Return 0
        Return OuterPolyline.PerimeterLength * OpeningType.Alpha
    End Function


    ''' <summary>
    ''' Uses the raw outer polyline area, holes and user area included, rather than Area.
    ''' </summary>
    Public Function GetAirSupplyFromOpeningArea() As Decimal
        If Not IsOpening Then Return 0
        Return OuterPolyline.Area * OpeningType.Alpha
    End Function

    ''' <summary>
    ''' The four heating types that take part in heating calculations; Undefined, ToHeatedSpace,
    ''' OtherElement and UnheatedSpace are left out.
    ''' </summary>
    Public Shared Function GetHeatingCalculationsParticipatingTypes() As IEnumerable(Of SurfaceHeatingType)
        Return {SurfaceHeatingType.ToExterior, SurfaceHeatingType.ToGround, SurfaceHeatingType.ToUnheatedSpace, SurfaceHeatingType.ToHeatedSpace_DifferentTemperature}
    End Function

    Public Shared Function GetHeatingType(surface As Surface) As SurfaceHeatingType
        ' An unheated room wins before any contact check. For adjacent heated spaces, temperatures
        ' more than 0.99 apart count as different: 20 against 18 (a difference of 2) gives
        ' ToHeatedSpace_DifferentTemperature, while 20 against 19.5 gives ToHeatedSpace.
        If Not surface.Room.IsHeated Then Return SurfaceHeatingType.UnheatedSpace
        Select Case surface.ContactType
            Case SurfaceContactType.ToArchElement
                Return SurfaceHeatingType.OtherElement
            Case SurfaceContactType.ToAdjacentSpace
                If Not surface.AdjacentSpace.IsHeated Then Return SurfaceHeatingType.ToUnheatedSpace
                If (Math.Abs(surface.AdjacentSpace.Thita_i - surface.Room.Thita_i) > 0.99) Then Return SurfaceHeatingType.ToHeatedSpace_DifferentTemperature Else Return SurfaceHeatingType.ToHeatedSpace
            Case SurfaceContactType.ToExterior
                Return SurfaceHeatingType.ToExterior
            Case SurfaceContactType.ToGround
                Return SurfaceHeatingType.ToGround
        End Select
        ' Contact types not listed fall through to Undefined.
        Return SurfaceHeatingType.Undefined
    End Function




    Public Shared Function GetCoolingType(surface As Surface) As SurfaceCoolingType
        ' Rooms without air conditioning return first. For exterior contact the order matters: a
        ' Window element gives Glass before the slab test, and horizontal Slab elements split into
        ' ExposedFloor or Roof by the construction's Umax category, which needs a
        ' ConstructionType. Skylight and the wall default come after.
        If Not surface.Room.IsAirConditioned Then Return SurfaceCoolingType.NonAirConditionedRoom
        Select Case surface.ContactType
            Case SurfaceContactType.ToGround
                Return SurfaceCoolingType.NonParticipating
            Case SurfaceContactType.ToArchElement
                Return SurfaceCoolingType.NonParticipating
            Case SurfaceContactType.ToAdjacentSpace
                If surface.AdjacentSpace.IsAirConditioned Then Return SurfaceCoolingType.NonParticipating
                Return SurfaceCoolingType.Partition
            Case SurfaceContactType.ToExterior
                If TypeOf surface.Element Is Window Then Return SurfaceCoolingType.Glass
                Dim s As Slab = surface.GetSlab()
                If s IsNot Nothing Then
                    If surface.ConstructionType.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.ExposedFloor_UFA_max Then Return SurfaceCoolingType.ExposedFloor Else Return SurfaceCoolingType.Roof
                End If
                If TypeOf surface.Element Is Skylight Then Return SurfaceCoolingType.Skylite
                Return SurfaceCoolingType.ExteriorWall
        End Select
        Return SurfaceCoolingType.Undefined
    End Function
#End Region 'Shared Functions
    Public ReadOnly Property ExternalShadingName As String
        Get
            ' Empty text when no local shading is linked.
            If Me.LocalShading Is Nothing Then Return String.Empty
            Return Me.LocalShading.Name
        End Get
    End Property

    Public ReadOnly Property Width As Double
        Get
            ' Zero for horizontal surfaces and when no footprint can be built; otherwise the
            ' footprint length.
            If IsHorizontal Then Return 0
            Dim footprintLine As Line = _OuterPolyline.GetFootprint
            If footprintLine Is Nothing Then Return 0.0F
            Return footprintLine.Length()
        End Get
    End Property
    Public ReadOnly Property Height As Double
        Get
            ' The vertical extent of the outer polyline; zero for horizontal surfaces or a missing
            ' height span.
            If IsHorizontal Then Return 0
            Dim hs As HeightSpan = _OuterPolyline.HeightSpan
            If hs Is Nothing Then Return 0.0F
            Return hs.Length
        End Get

    End Property
    Public ReadOnly Property SubtractedFrom As Wall
        Get
            ' The host wall when the element is an opening; Nothing for every other element.
            If TypeOf (Element) IsNot Opening Then Return Nothing
            Dim opening As Opening = CType(Element, Opening)
            Return opening.Wall
        End Get
    End Property

    Public ReadOnly Property SubtractedOpeningNames As String
        Get
            ' Names of the wall's openings, joined with ", "; empty for elements that are not
            ' walls.
            If TypeOf (Element) IsNot Wall Then Return String.Empty
            Const Sep = ", "
            Dim openings = CType(Element, Wall).GetOpenings
            Return String.Join(Sep, openings.Select(Function(o) o.Name))
        End Get
    End Property
    Public ReadOnly Property GrossArea As Double?
        Get
            ' Only walls with openings get a value: the bounding width times height, before the
            ' openings are cut, so a 5 by 3 wall gives 15.
            If TypeOf (Element) IsNot Wall Then Return Nothing
            Dim openings = CType(Element, Wall).GetOpenings
            If Not openings.Any Then Return Nothing
            Return Me.Width * Me.Height
        End Get
    End Property
    Public ReadOnly Property Rse As Double

        Get
            ' The construction's Alpha_sc, or 0 without a construction type.
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.Alpha_sc
        End Get
    End Property

    Public ReadOnly Property Absorption As Double
        Get
            ' Owner must be set, since its type is read before anything else; a DividingFacade
            ' owner gives 0 here and in Radiation.
            If Owner.GetType().Name = "DividingFacade" Then Return 0
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.Alpha_sc
        End Get
    End Property

    Public ReadOnly Property Radiation As Double
        Get
            If Owner.GetType().Name = "DividingFacade" Then Return 0
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.Epsilon
        End Get
    End Property
    ''' <summary>
    ''' The six factor properties read and write the shading objects, which must exist first;
    ''' ValueRange declares the 0 to 1 range but the setters themselves do not enforce it.
    ''' </summary>
    <ValueRange(0, 1)>
    Public Property FhorH As Double
        Get
            Return _HorizonShading.FactorHeating
        End Get
        Set(Value As Double)
            _HorizonShading.FactorHeating = Value
        End Set
    End Property
    <ValueRange(0, 1)>
    Public Property FhorC As Double
        Get
            Return _HorizonShading.FactorCooling
        End Get
        Set(Value As Double)
            _HorizonShading.FactorCooling = Value
        End Set
    End Property
    <ValueRange(0, 1)>
    Public Property FovH As Double
        Get
            Return _OverhangShading.FactorHeating
        End Get
        Set(Value As Double)
            _OverhangShading.FactorHeating = Value
        End Set
    End Property
    <ValueRange(0, 1)>
    Public Property FovC As Double
        Get
            Return _OverhangShading.FactorCooling
        End Get
        Set(Value As Double)
            _OverhangShading.FactorCooling = Value
        End Set
    End Property
    <ValueRange(0, 1)>
    Public Property FfinH As Double
        Get
            Return _FinShading.FactorHeating
        End Get
        Set(Value As Double)
            _FinShading.FactorHeating = Value
        End Set
    End Property
    <ValueRange(0, 1)>
    Public Property FfinC As Double
        Get
            Return _FinShading.FactorCooling
        End Get
        Set(Value As Double)
            _FinShading.FactorCooling = Value
        End Set
    End Property
    ''' <summary>
    ''' The point must lie on the out-vector side of the footprint and inside the view fan; the
    ''' default fan is 160 degrees wide.
    ''' </summary>
    Public Function Faces(point As Geometry.Point, Optional viewAngleDegrees As Integer = 160) As Boolean
        Dim footprintLine As Geometry.Line = OuterPolyline.GetFootprint
        Dim outvectorSide As Geometry.Line.PointSide = footprintLine.GetPointSide(OutVector.ToPoint)
        Dim pointSide As Geometry.Line.PointSide = footprintLine.GetPointSide(point)
        If outvectorSide <> pointSide Then Return False
        Dim viewPolyline As Geometry.Polyline = GetVerticalViewArcPolyline(viewAngleDegrees)
        Return viewPolyline.Includes(point)
    End Function
    ''' <summary>
    ''' The fan is the midpoint plus 17 rim points. Rim point k (k = 0 to 16) sits at the out-vector
    ''' angle, minus half the view angle, plus k × view/16 degrees. For 160 that runs from −80° to
    ''' +80° in 10° steps.
    ''' </summary>
    Private Function GetVerticalViewArcPolyline(viewAngleDegrees As Integer) As Geometry.Polyline
        ' The fan radius is 100, so points farther than 100 from the footprint midpoint fall
        ' outside it.
        Dim viewAngleF As Double = CDbl(viewAngleDegrees)
        Dim startAngle As Double = OutVector.Angle - (viewAngleF / 2).DToR
        Dim angle As Double = startAngle
        ' The step is kept in degrees and converted on each pass, so 17 rim points span exactly
        ' the view angle.
        Dim angleIncrement As Double = CDbl(viewAngleF / 16)
        Dim vertexes As New List(Of Geometry.Point)() From {
            FootPrint.MidPoint
        }
        For number = 0 To 16
            Dim p As Geometry.Point = FootPrint.MidPoint.Polar(angle, 100)
            vertexes.Add(p)
            angle += angleIncrement.DToR
        Next
        ' The closed fan starts and ends at the footprint midpoint, so its outline includes both
        ' straight edges.
        Dim arcPolyline As New Geometry.Polyline(True, vertexes.ToArray)
        Return arcPolyline
    End Function


    Public Property BearingMinDepth As Double
        Get
            Return _BearingMinDepth.Value
        End Get
        Set(Value As Double)
            _BearingMinDepth.Value = Value
        End Set
    End Property
    Public Property BearingMaxDepth As Double
        Get
            Return _BearingMaxDepth.Value
        End Get
        Set(Value As Double)
            _BearingMaxDepth.Value = Value
        End Set
    End Property
    Public ReadOnly Property BearingMaxDepthAsString As String
        Get
            ' Slabs show "-" instead of a number.
            If TypeOf Element Is Slab Then Return "-"
            Return BearingMaxDepth.ToString("N2")
        End Get
    End Property


    Public ReadOnly Property AirInfiltration As Double
        Get
            ' Uses Area, so a user-specified area counts here, unlike GetAirSupplyFromOpeningArea.
            If Not IsOpening Then Return 0
            Return (Area * OpeningType.Alpha)
        End Get
    End Property

    Public Function Validate() As IEnumerable(Of VelmeMex.TSystem.ComponentModel.Validations.ValidationResult)
        ' Each near-zero check (below 0.001) adds a Fail result labelled with Label; an empty list
        ' means the surface passed. Reading U can throw for a user-added surface without a type.
        Dim validationResults As New List(Of VelmeMex.TSystem.ComponentModel.Validations.ValidationResult)
        If Math.Abs(Me.U) < 0.001 Then
            validationResults.Add(New VelmeMex.TSystem.ComponentModel.Validations.ValidationResult(Label, VelmeMex.TSystem.ComponentModel.Validations.ValidationResultStatus.Fail, "Η επιφάνεια έχει μηδενικό U"))
        End If

        If Math.Abs(Me.Area) < 0.001 Then
            validationResults.Add(New VelmeMex.TSystem.ComponentModel.Validations.ValidationResult(Label, VelmeMex.TSystem.ComponentModel.Validations.ValidationResultStatus.Fail, "Η επιφάνεια έχει μηδενικό εμβαδό"))
        End If
        Return validationResults
    End Function
    Public ReadOnly Property Alpha_sc As Double
        Get
            ' Openings use the 0.6 default; any other surface needs a ConstructionType, or reading
            ' it throws.
            If IsOpening Then Return openingDefaultAlpha
            Return ConstructionType.Alpha_sc
        End Get
    End Property

    Public ReadOnly Property Epsilon As Double
        Get
            ' Openings use the 0.8 default; other surfaces read the construction's Epsilon.
            If IsOpening Then Return openingDefaultEpsilon
            Return ConstructionType.Epsilon
        End Get
    End Property


    ''' <summary>
    ''' The insulation category of a surface
    ''' </summary>
    ''' <returns>value of Insulation category (older than 1984, between 1984-1998 or after 1998)</returns>
    Public Property InsulationCategory() As InsulationCategory
        Get
            Return _InsulationCategory.Value
        End Get
        Set(Value As InsulationCategory)
            _InsulationCategory.Value = Value
        End Set
    End Property
    Public Property Bi As Double
        Get
            ' Stored per surface and copied by SetPropertiesFrom, not by Clone.
            Return _Bi.Value
        End Get
        Set(Value As Double)
            _Bi.Value = Value
        End Set
    End Property


    Public Property Cost As Double
        Get
            Return _Cost.Value
        End Get
        Set(value As Double)
            _Cost.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Untyped; code here compares its runtime type name, and OwnerAndElement casts it to Element.
    ''' </summary>
    Public Property Owner As Object
        Get
            Return _owner
        End Get
        Set(value As Object)
            _owner = value
        End Set
    End Property

    Public Property Building As Object
        Get
            Return _building
        End Get
        Set(value As Object)
            _building = value
        End Set
    End Property
    Private Function GetAllShadingFactors() As Double()
        ' Reads all three shading objects, so each must exist. HasShading is true when any factor
        ' is below 1: all factors at 1 except FovC at 0.8 gives True.
        Return {FhorC, FhorH, FovC, FovH, FfinC, FfinH}
    End Function
    Public ReadOnly Property HasShading As Boolean
        Get
            Return GetAllShadingFactors().Any(Function(f) f < 1)
        End Get
    End Property

    Public ReadOnly Property Gw As Double
        Get
            ' User-added surfaces need an OpeningType; other surfaces read Gw from an opening or
            ' skylight element, and anything else gives 0.
            If AddedBy = AddedBy.User Then
                Return OpeningType.gw
            Else
                If TypeOf Me.Element Is Opening Then Return DirectCast(Me.Element, Opening).Gw
                If TypeOf Me.Element Is Skylight Then Return DirectCast(Me.Element, Skylight).Gw
            End If
            Return 0
        End Get
    End Property

    Public Sub SetPropertiesFrom(other As Surface, settings As SurfaceSettingsToKeep)
        ' Each flag copies one group. The ElementType group also copies contact, heating and
        ' cooling types, and the later ContactType group writes ContactType again along with the
        ' energy types. For shading, a missing object on this surface is created first, so after
        ' the call this surface has all three even when the other surface had none.
        If settings.SurfaceArea Then UserSpecifiedArea = other.UserSpecifiedArea
        If settings.Bi Then Bi = other.Bi
        If settings.InsulationCategory Then InsulationCategory = other.InsulationCategory
        If settings.ElementType Then
            ElementType = other.ElementType
            ContactType = other.ContactType
            HeatingType = other.HeatingType
            CoolingType = other.CoolingType
        End If
        If settings.Shading Then
            LocalShading = other.LocalShading
            ShadingCoefficient = other.ShadingCoefficient
            ShadingCoefficientGlassType = other.ShadingCoefficientGlassType
            ShadingCoefficientShadeName = other.ShadingCoefficientShadeName
            If HorizonShading Is Nothing Then HorizonShading = New HorizonShading(Me)
            If other.HorizonShading IsNot Nothing Then other.HorizonShading.SetValuesTo(HorizonShading)
            If OverhangShading Is Nothing Then OverhangShading = New OverhangShading(Me)
            If other.OverhangShading IsNot Nothing Then other.OverhangShading.SetValuesTo(OverhangShading)
            If FinShading Is Nothing Then FinShading = New FinShading(Me)
            If other.FinShading IsNot Nothing Then other.FinShading.SetValuesTo(FinShading)
        End If
        If settings.WallColor Then
            WallColor = other.WallColor
        End If
        If settings.ContactType Then
            ContactType = other.ContactType
            EnergyType = other.EnergyType
            EnergyGroundType = other.EnergyGroundType
            EnergyOpaqueType = other.EnergyOpaqueType
            EnergyTransparentType = other.EnergyTransparentType
        End If
    End Sub


    Public Property HorizonShading As HorizonShading
        Get
            Return _HorizonShading
        End Get
        Set(value As HorizonShading)
            _HorizonShading = value
        End Set
    End Property

    Public Property OverhangShading As OverhangShading
        Get
            Return _OverhangShading
        End Get
        Set(value As OverhangShading)
            _OverhangShading = value
        End Set
    End Property

    Public Property FinShading As FinShading
        Get
            Return _FinShading
        End Get
        Set(value As FinShading)
            _FinShading = value
        End Set
    End Property


    Public Property ViewMatrix As String
        Get
            Return _ViewMatrix.Value
        End Get
        Set(value As String)
            _ViewMatrix.Value = value
        End Set
    End Property

    ''' <summary>
    ''' True when any of the three shading objects is missing, the condition MigrateShading is built
    ''' for.
    ''' </summary>
    Public ReadOnly Property MustMigrateShading As Boolean
        Get
            Return _HorizonShading Is Nothing OrElse _OverhangShading Is Nothing OrElse _FinShading Is Nothing
        End Get
    End Property


    Public Sub MigrateShading()
        ' Replaces all three objects with direct-value shading filled from the obsolete fields and
        ' adds a fixed note to each, so any values already in existing objects are lost.
        _HorizonShading = New HorizonShading(Me)
        _HorizonShading.Type = Enums.ShadingType.DirectValues
        _HorizonShading.FactorHeating = _FhorH.Value
        _HorizonShading.FactorCooling = _FhorC.Value
        _HorizonShading.Notes = "Οι τιμές μεταφέρθηκαν από προηγούμενη έκδοση"
        _OverhangShading = New OverhangShading(Me)
        _OverhangShading.WinterType = Enums.ShadingType.DirectValues
        _OverhangShading.SummerType = Enums.ShadingType.DirectValues
        _OverhangShading.FactorHeating = _FovH.Value
        _OverhangShading.FactorCooling = _FovC.Value
        _OverhangShading.WinterNotes = "Οι τιμές μεταφέρθηκαν από προηγούμενη έκδοση"
        _OverhangShading.SummerNotes = "Οι τιμές μεταφέρθηκαν από προηγούμενη έκδοση"
        _FinShading = New FinShading(Me)
        _FinShading.LeftType = Enums.ShadingType.DirectValues
        _FinShading.RightType = Enums.ShadingType.DirectValues
        _FinShading.FactorHeating = _FfinH.Value
        _FinShading.FactorCooling = _FfinC.Value
        _FinShading.LeftNotes = "Οι τιμές μεταφέρθηκαν από προηγούμενη έκδοση"
        _FinShading.RightNotes = "Οι τιμές μεταφέρθηκαν από προηγούμενη έκδοση"
    End Sub

    Public ReadOnly Property IsVerticallyTriangular As Boolean
        Get
            ' Sorts Z values from high to low as three-decimal text and compares the top two. Z
            ' values {3, 3, 0, 0} give False, while {4, 0, 0} give True. Values that agree to
            ' three decimals, such as 3.0001 and 3.0004, count as equal.
            Dim zStrings As List(Of String) = OuterPolyline.Vertexes.Select(Function(v) CType(v, Point).Z).OrderByDescending(Function(z) z).Select(Function(z) z.ToString("N3", Globalization.CultureInfo.InvariantCulture)).ToList
            If zStrings.Count < 2 Then Return False
            Return Not (zStrings(0) = zStrings(1))
        End Get
    End Property
    Public Function GetExposedPerimeter() As Double
        Dim adjacentLines = GetExposedSegments()
        ' Sums the 2D length of the outline segments that do not border another heated room on the
        ' same floor.
        Return adjacentLines.Sum(Function(l) l.Length2D)
    End Function
    Public Function GetAdjacentSegments() As IEnumerable(Of Line)
        ' Without an element there are no neighbours. Other heated rooms on the element's floor
        ' are matched against the outline with a tolerance of 0.5; this surface's own Room is
        ' excluded.
        If Element Is Nothing Then Return {}
        Dim participatingRooms = Element.Floor.Building.Rooms.Where(Function(r) r.Floor Is Element.Floor AndAlso r.IsHeated).Except({Room}).ToList
        If Not participatingRooms.Any Then Return {}
        Return OuterPolyline.GetAdjacentLineSegments(participatingRooms.Select(Function(r) r.Polyline), 0.5).ToList
    End Function
    Public Function GetExposedSegments() As IEnumerable(Of Line)
        Dim adjacentLines = GetAdjacentSegments()
        ' Removes the adjacent parts from the outline segments, leaving the exposed pieces.
        Dim exposedLinesList = Line.Subtract(OuterPolyline.LineSegments, adjacentLines).ToList
        Return exposedLinesList
    End Function

    Public Sub AddInnerPolylines(ParamArray polylines() As Geometry.Polyline)
        ' Appends copies moved to the outer polyline's Z; unlike the InnerPolylines setter,
        ' existing holes are kept.
        _InnerPolylines.AddRange(polylines.Select(Function(p) p.Copy.WithZ(OuterPolyline.Z)))
    End Sub
    Public Sub ClearInnerPolylines()
        _InnerPolylines.Clear()
    End Sub
    Public ReadOnly Property OwnerAndElement As String
        Get
            ' Owner must be an Element and Element must be set, or building the key throws.
            Return CType(Owner, Element).guid.ToString & "-" & Element.guid.ToString
        End Get
    End Property
End Class

End Namespace
