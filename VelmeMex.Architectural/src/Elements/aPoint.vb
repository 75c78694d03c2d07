' aPoint extends Point with the data a snap or grip point needs: the element it belongs to, its
' role as a PointType, a priority, a tag, and whether it was snapped to the grid, a ruler or
' guidelines. The constructors store the incoming coordinates as an unsnapped point. SnapToGrid,
' TestSnapOrtho and TestSnapToRuler then move X and Y, so the first position stays readable
' through UnsnappedPoint. The Type drives the wall-end logic (Polarity, OppositeTo, CanConnectTo),
' the grip test and the localized Description. Description reads the shared strings that
' LoadResourceStrings sets up. Shared helpers pick the nearest point within an offset and look for
' coordinate duplicates in lists.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports VelmeMex.Localization


Namespace Elements
Public Class aPoint
    Inherits Point

    ''' <summary>
    ''' The element that owns this point. When it is Nothing, IsEmpty is True, and Name fails
    ''' because it reads the element's Name without a check.
    ''' </summary>
    Private _TopMostElement As Element
    ''' <summary>
    ''' The copy constructor fills this with the same element references, so the two lists share the
    ''' Element objects.
    ''' </summary>
    Public Elements As New List(Of Element)
    ''' <summary>
    ''' The value and coordinate constructors default this to -1; the gPoint constructor leaves it
    ''' at 0.
    ''' </summary>
    Private _Priority As Integer
    Private _Type As PointType = PointType.Undefined
    Private _SnappedToRuler As Boolean
    Private _SnappedToGrid As Boolean
    Private _SnappedRulerAngle As Double
    Private _Tag As String = ""
    ''' <summary>
    ''' The position before any snapping. The value and coordinate constructors store it with Z set
    ''' to 0, whatever Z the point has.
    ''' </summary>
    Private _Unsnapped As Point
    Public OnWallLine As String = ""
    Public WallLine As Line
    Public Property SnappedToGuideline As Boolean
    Public Property SnappedGuidelines As New List(Of Line)
    Public OffsetPolyline As Geometry.Polyline
    Public AdditionalFigures As New List(Of vdFigure)
    Public ExtraProperties As Object
    ''' <summary>
    ''' Shared by every aPoint instance, so one LoadResourceStrings call changes the language for
    ''' all of them.
    ''' </summary>
    Private Shared _Strings As LocalizedStrings


#Region "Construction"

    ''' <summary>
    ''' Builds the resource path from the language, so "en" opens "Architectural\aPoint_en"; it must
    ''' run before Description is asked for a type that has a resource key.
    ''' </summary>
    Shared Sub LoadResourceStrings(Language As String)
        _Strings = New LocalizedStrings("Architectural\aPoint_" & Language)
    End Sub
    ''' <summary>
    ''' Gives the copy its own new unsnapped point, WallLine and OffsetPolyline, but TopMostElement,
    ''' ExtraProperties and the list entries stay shared references. The UnsnappedPoint getter
    ''' supplies a fallback point when none was stored, so the copy always gets one.
    ''' </summary>
    Sub New(ap As aPoint)
        MyBase.New(CType(ap, Point))
        _TopMostElement = ap.TopMostElement
        Me.Elements.AddRange(ap.Elements)
        _Priority = ap.Priority
        _Type = ap.Type
        _SnappedToRuler = ap.SnappedToRuler
        _SnappedToGrid = ap.SnappedToGrid
        _SnappedRulerAngle = ap.SnappedRulerAngle
        _Tag = ap.Tag
        If ap.UnsnappedPoint IsNot Nothing Then _Unsnapped = New Point(ap.UnsnappedPoint)
        OnWallLine = ap.OnWallLine
        If ap.WallLine IsNot Nothing Then WallLine = New Line(ap.WallLine)
        SnappedToGuideline = ap.SnappedToGuideline
        SnappedGuidelines.AddRange(ap.SnappedGuidelines)
        If ap.OffsetPolyline IsNot Nothing Then OffsetPolyline = New Geometry.Polyline(ap.OffsetPolyline)
        AdditionalFigures.AddRange(ap.AdditionalFigures)
        ExtraProperties = ap.ExtraProperties
        HelperDistance = ap.HelperDistance
    End Sub

    ''' <summary>
    ''' The sTag default is Nothing, so this constructor can leave Tag as Nothing even though the
    ''' field starts as an empty string. The unsnapped point keeps nX and nY with view unit -1.
    ''' </summary>
    Public Sub New(nX As Double, nY As Double, Optional nZ As Double = 0, Optional nUnit As Integer = 801, Optional Element As Element = Nothing,
                   Optional Type As PointType = PointType.Undefined, Optional Priority As Integer = -1, Optional sTag As String = Nothing)
        _Unsnapped = New Point(nX, nY, 0, nUnit, -1)
        Unit = nUnit
        MyBase.X = nX
        MyBase.Y = nY
        MyBase.Z = nZ
        _TopMostElement = Element
        _Priority = Priority
        _Type = Type
        _Tag = sTag
    End Sub
    ''' <summary>
    ''' Works like the coordinate constructor but takes the unit and view unit from p, for both this
    ''' point and its unsnapped copy.
    ''' </summary>
    Public Sub New(p As Point,
                   Optional Element As Element = Nothing,
                   Optional Type As PointType = PointType.Undefined, Optional Priority As Integer = -1, Optional sTag As String = Nothing)
        _Unsnapped = New Point(p.X, p.Y, 0, p.Unit, p.ViewUnit)
        Unit = p.Unit
        ViewUnit = p.ViewUnit
        MyBase.X = p.X
        MyBase.Y = p.Y
        MyBase.Z = p.Z
        _TopMostElement = Element
        _Priority = Priority
        _Type = Type
        _Tag = sTag
    End Sub

    ''' <summary>
    ''' Sets only the geometry, so Type stays Undefined, Priority is 0, no element is set and
    ''' UnsnappedPoint falls back to the current X and Y.
    ''' </summary>
    Public Sub New(point As gPoint, Optional unit As Integer = 801)
        MyBase.New(point, unit, -1)
    End Sub
    ''' <summary>
    ''' Moves the coordinates and units only; the unsnapped point, snap flags and metadata stay as
    ''' they were.
    ''' </summary>
    Public Sub SetPoint(p As Point)
        Unit = p.Unit
        ViewUnit = p.ViewUnit
        MyBase.X = p.X
        MyBase.Y = p.Y
        MyBase.Z = p.Z
    End Sub
#End Region

#Region "Basic"
    ''' <summary>
    ''' Values are grouped by element kind. Several members are aliases of others (MoveAlongXY,
    ''' Grip, ResizeGrip, Tag, Caption, SuggestedPath, SymbolConnectionPoint), so a Select Case on
    ''' one alias also matches its twin, and TypeComparer treats them as equal.
    ''' </summary>
    Enum PointType
        WallFromPoint = 1
        WallToPoint = 2
        WallRightFromPoint = 4
        WallRightToPoint = 5
        WallLeftFromPoint = 501
        WallLeftToPoint = 502
        WallMiddleFromPoint = 503
        WallMiddleToPoint = 504
        WallIntersectionPoint = 6

        DoorFromPoint = 10
        DoorToPoint = 11
        DoorEdge = 16
        DoorEdgeOutRight = 12
        DoorEdgeOutLeft = 13
        DoorEdgeInRight = 14
        DoorEdgeInLeft = 15

        WindowFromPoint = 20
        WindowToPoint = 21

        ColumnEdge = 35
        ColumnLineMidPoint = 36

        BeamFromPoint = 40
        BeamToPoint = 41

        SlabOuterPolylinePoint = 50
        SlabHolePoint = 51

        RoofInputPolylinePoint = 61
        RoofSkeletonPoint = 62

        NorthAngleCenter = 70
        NorthAngleArrowTip = 71
        NorthAngleArrowBack = 75
        TextAngle = 72
        TextBoxGrip = 73
        FloorLegendCenter = 77
        FloorLegendCorner = 78

        ObstaclePolylinePoint = 80
        RoomPolylineVertexPoint = 90
        RoomTextPoint = 91
        RoomInnerZonePolylinePoint = 92

        PolylinePoint = 1050
        PolylineEdgePoint = 1051
        PolylineBulgePoint = 1052

        ArbitraryPointInside = 200
        FloorPlan = 300
        FloorBelow = 301
        ZonePerimeterPoint = 400
        ZoneHolePoint = 401

        Undefined = 1000

        SymbolAnchorPoint = 2001
        ''' <summary>An extra snap point a tool offers besides the element points (the floor heating tool's layout, wall and tile anchors).</summary>
        AdditionalAnchor = 2003
        SuggestedRoutePoint = 2002
        ''' <summary>The floor heating tools' own points: a point of a circuit cut, a point placed on a circuit, and a wall's free From and To ends offered as layout anchors.</summary>
        CutCircuit = 2004
        PlottedPoint = 2005
        LeftOffset = 2006
        RightOffset = 2007

        DimensionFromPoint = 2100
        DimensionToPoint = 2101
        DimensionExtensionFromPoint = 2102
        DimensionExtensionToPoimt = 2103

        RectangleBottomLeft = 2200
        RectangleBottomRight = 2201
        RectangleTopRight = 2202
        RectangleTopLeft = 2203
        RectangleBottomMiddle = 2204
        RectangleRightMiddle = 2205
        RectangleTopMiddle = 2206
        RectangleLeftMiddle = 2207
        RectangleCenter = 2208

        SnappedToGuideline = 2300

        SymbolCenterPoint = 2400

        RainAreaPolylineVertexPoint = 2500

        ThermalBridgeToLineFromPoint = 2501
        ThermalBridgeToLineToPoint = 2502
        ThermalBridgeFromLineFromPoint = 2503
        ThermalBridgeFromLineToPoint = 2504
        UnderfloorCircuitPipeEntryPoint = 2505
        ''' <summary>The circuit's entry grip, which the user moves in X and Y along the perimeter.</summary>
        MoveAlongXY = UnderfloorCircuitPipeEntryPoint


        ''' <summary>Points of the piping elements, their tags and legends.</summary>
        Pipe = 2601
        PIPE_CONNECTION = 2602
        CriticalPipe = 2603
        OnConnectionPipe = 2604
        CenterOfFlexiblePipe = 2605
        ConnectionPoint = 2606
        Pump = 2610
        Pump_HVAC = 2611
        GripPoint = 2620
        LineSegmentGrip = 2621
        BulgeGrip = 2622
        HorizontalExtremities = 2623
        VerticalExtremities = 2624
        TagText = 2630
        TextInsertion = 2631
        LabelRelativeTextInputPoint = 2632
        Legend = 2640
        LegendPoint = 2641
        ''' <summary>Points of the electrical elements: cable lines, their routes, symbols and PV arrays.</summary>
        CableLine = 2701
        CableLineVertex = 2702
        StibadaVertex = 2703
        PhotoVoltaicsConnection = 2704
        LS_TopRight = 2705
        aMidPoint = 2706
        FLOORPLAN_VERTEX = 2707
        Grip = GripPoint
        ResizeGrip = LineSegmentGrip
        Tag = TagText
        Caption = TagText
        SuggestedPath = SuggestedRoutePoint
        SymbolConnectionPoint = SymbolAnchorPoint
    End Enum
    ''' <summary>
    ''' Keeps the point whose 2D distance is smallest and strictly below offset; ties go to the
    ''' earlier point. For example, with offset 5 and candidates at 3 and 7, it returns the one at
    ''' 3. An empty list, or no candidate closer than offset, returns Nothing.
    ''' </summary>
    Overloads Shared Function GetClosest(Points As IList(Of aPoint), point As aPoint, offset As Double) As aPoint
        Dim dist As Double = 99999999.0
        Dim nearest As aPoint = Nothing
        For Each p As aPoint In Points
            Dim dd = point.Distance2D(p)
            If dd < dist Then
                If dd < offset Then
                    nearest = p
                    dist = dd
                End If
            End If
        Next
        Return nearest
    End Function

    ''' <summary>
    ''' Maps each side-line end to a wall end. Left and Middle From points and the Right To point
    ''' give From_, and the swapped three give To_, so the right line runs opposite to the wall. Any
    ''' other type gives Undefined.
    ''' </summary>
    Public ReadOnly Property Polarity() As Wall.PointPolarity
        Get
            Select Case Type
                Case PointType.WallLeftFromPoint, PointType.WallRightToPoint, PointType.WallMiddleFromPoint
                    Return Wall.PointPolarity.From_
                Case PointType.WallLeftToPoint, PointType.WallRightFromPoint, PointType.WallMiddleToPoint
                    Return Wall.PointPolarity.To_
                Case Else
            End Select
            Return Wall.PointPolarity.Undefined
        End Get
    End Property
    ''' <summary>
    ''' True only when other is the opposite end of the same side line, for example LeftFrom against
    ''' LeftTo. It looks only at types, not at which wall either point belongs to.
    ''' </summary>
    Public Function OppositeTo(other As aPoint) As Boolean
        Select Case Type
            Case PointType.WallLeftFromPoint
                Return other.Type = PointType.WallLeftToPoint
            Case PointType.WallLeftToPoint
                Return other.Type = PointType.WallLeftFromPoint
            Case PointType.WallMiddleFromPoint
                Return other.Type = PointType.WallMiddleToPoint
            Case PointType.WallMiddleToPoint
                Return other.Type = PointType.WallMiddleFromPoint
            Case PointType.WallRightFromPoint
                Return other.Type = PointType.WallRightToPoint
            Case PointType.WallRightToPoint
                Return other.Type = PointType.WallRightFromPoint
            Case Else
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Both points must belong to Wall elements. The other point must be the opposite end of the
    ''' same side line, and the wall ends involved must both be free. The right side checks ends
    ''' crossed over, the same way Polarity does: a RightFromPoint needs this wall's To end and the
    ''' other wall's From end to be unconnected. Every other case returns False.
    ''' </summary>
    Public Function CanConnectTo(Other As aPoint) As Boolean
        If TypeOf Me.TopMostElement Is Wall AndAlso TypeOf Other.TopMostElement Is Wall Then
            Dim tme As Wall = CType(Me.TopMostElement, Wall)
            Dim ome As Wall = CType(Other.TopMostElement, Wall)
            Select Case Type
                Case PointType.WallLeftFromPoint
                    Return Other.Type = PointType.WallLeftToPoint AndAlso Not tme.IsConnectedFrom AndAlso Not ome.IsConnectedTo
                Case PointType.WallLeftToPoint
                    Return Other.Type = PointType.WallLeftFromPoint AndAlso Not tme.IsConnectedTo AndAlso Not ome.IsConnectedFrom
                Case PointType.WallMiddleFromPoint
                    Return Other.Type = PointType.WallMiddleToPoint AndAlso Not tme.IsConnectedFrom AndAlso Not ome.IsConnectedTo
                Case PointType.WallMiddleToPoint
                    Return Other.Type = PointType.WallMiddleFromPoint AndAlso Not tme.IsConnectedTo AndAlso Not ome.IsConnectedFrom
                Case PointType.WallRightFromPoint
                    Return Other.Type = PointType.WallRightToPoint AndAlso Not tme.IsConnectedTo AndAlso Not ome.IsConnectedFrom
                Case PointType.WallRightToPoint
                    Return Other.Type = PointType.WallRightFromPoint AndAlso Not tme.IsConnectedFrom AndAlso Not ome.IsConnectedTo
            End Select
        End If
        Return False
    End Function

    ''' <summary>
    ''' Orders by the numeric enum value, so WallFromPoint (1) sorts before Undefined (1000).
    ''' </summary>
    Class TypeComparer : Implements IComparer(Of aPoint)

        Function Compare(x As aPoint, y As aPoint) As Integer Implements IComparer(Of aPoint).Compare
            Return x.Type.CompareTo(y.Type)
        End Function
    End Class

    ''' <summary>
    ''' Orders by HelperDistance, which this class never sets except when copying; callers must fill
    ''' it before sorting.
    ''' </summary>
    Class HelperDistanceComparer : Implements IComparer(Of aPoint)

        Function Compare(x As aPoint, y As aPoint) As Integer Implements IComparer(Of aPoint).Compare
            Return x.HelperDistance.CompareTo(y.HelperDistance)
        End Function
    End Class

    Public Property TopMostElement() As Element
        Get
            Return _TopMostElement
        End Get
        Set(ByVal value As Element)
            _TopMostElement = value
        End Set

    End Property

    Public Property Type() As PointType
        Get
            Return _Type
        End Get
        Set(ByVal value As PointType)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' Needs TopMostElement to be set; on an empty point, reading _TopMostElement.Name raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Overridable ReadOnly Property Name As String

        Get
            Return _TopMostElement.Name
        End Get
    End Property

    Public ReadOnly Property Priority As Integer
        Get
            Return _Priority
        End Get
    End Property

    ''' <summary>
    ''' Every type except Undefined, ArbitraryPointInside and FloorPlan counts as a grip, so
    ''' FloorBelow and all the newer types do.
    ''' </summary>
    Public ReadOnly Property IsGrip As Boolean

        Get
            Select Case _Type
                Case PointType.Undefined, PointType.ArbitraryPointInside, PointType.FloorPlan
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    Public ReadOnly Property SnappedToGrid() As Boolean
        Get
            Return _SnappedToGrid
        End Get

    End Property


    Public ReadOnly Property SnappedToRuler() As Boolean
        Get
            Return _SnappedToRuler
        End Get

    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            If TopMostElement Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

    End Property

    Public Property Tag() As String
        Get
            Return _Tag
        End Get
        Set(value As String)
            _Tag = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the base coordinate text, adds the element name in parentheses, then adds the
    ''' localized label for the type if one exists. North-arrow points return only their label and
    ''' drop the coordinates. A type with no key, such as DoorEdge, gets no label.
    ''' </summary>
    Public Overrides Function Description(Optional DecimalPlaces As Integer = 3, Optional ShowZ As Boolean = False) As String
        Dim s As String = MyBase.Description(DecimalPlaces, ShowZ)
        If _TopMostElement IsNot Nothing Then
            s &= " (" & _TopMostElement.Name & ") "
        End If
        Dim k As String = GetDescription_ResourceKey(_Type)
        If k <> "" Then s &= _Strings.LocalizedString(k)
        Select Case Type
            Case PointType.NorthAngleArrowBack, PointType.NorthAngleArrowTip
                Return _Strings.LocalizedString(k)
        End Select
        Return s
    End Function

    ''' <summary>
    ''' Shadows rather than overrides, so this version runs only when the call goes through an
    ''' aPoint-typed reference; through Point or Object the base ToString runs. It always shows Z
    ''' with 3 decimals.
    ''' </summary>
    Shadows Function ToString() As String
        Return Description(3, True)
    End Function
    ''' <summary>
    ''' Only the listed types have a label key; every other type returns an empty string, which
    ''' Description skips.
    ''' </summary>
    Public Overloads Shared Function GetDescription_ResourceKey(g As PointType) As String
        Select Case g
            Case PointType.NorthAngleArrowBack : Return "NorthAngleArrowBack"
            Case PointType.NorthAngleArrowTip : Return "NorthAngleArrowTip"
            Case PointType.WallFromPoint : Return "WallFirstPoint"
            Case PointType.WallToPoint : Return "WallSecondPoint"
            Case PointType.WallLeftFromPoint : Return "WallExternalStartPoint"
            Case PointType.WallRightFromPoint : Return "WallInternalEndPoint"
            Case PointType.WallLeftToPoint : Return "WallExternalEndPoint"
            Case PointType.WallRightToPoint : Return "WallInternalStartPoint"
            Case PointType.WallMiddleFromPoint : Return "WallMiddleStartPoint"
            Case PointType.WallMiddleToPoint : Return "WallMiddleEndPoint"
            Case PointType.WindowFromPoint : Return "WindowFirstPoint"
            Case PointType.WindowToPoint : Return "WindowSecondPoint"
            Case PointType.RoofSkeletonPoint : Return "RoofSkeletonPoint"
            Case PointType.RoofInputPolylinePoint : Return "RoofEdgePoint"
            Case PointType.SlabOuterPolylinePoint : Return "SlabPerimeterPoint"
            Case PointType.SlabHolePoint : Return "SlabHolePoint"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' When nothing was stored, each read returns a new point at the current X and Y with units -1,
    ''' so changes made to that result are not kept.
    ''' </summary>
    Public Property UnsnappedPoint() As Point
        Get
            If _Unsnapped Is Nothing Then Return New Point(X, Y, 0, -1, -1)
            Return _Unsnapped
        End Get
        Set(ByVal value As Point)
            _Unsnapped = value
        End Set
    End Property
#End Region
#Region "Aiding"
    ''' <summary>
    ''' CInt rounds to the nearest whole number, with halves going to the even one. With a GridStep
    ''' of 0.5, X 1.3 gives 2.6, which rounds to 3, so X becomes 1.5, while X 1.25 gives 2.5, which
    ''' rounds to 2, so X becomes 1.0. A GridStep of zero makes the division infinite or NaN, and
    ''' CInt then throws. The ruler flag is left untouched.
    ''' </summary>
    Public Sub SnapToGrid(GridStep As Double)
        Dim ix As Integer = CInt(Me.X / GridStep)
        X = ix * GridStep
        Dim iy As Integer = CInt(Me.Y / GridStep)
        Y = iy * GridStep
        _SnappedToGrid = True
    End Sub
    ''' <summary>
    ''' Projects this point onto a horizontal and a vertical line through DownPoint, each extended
    ''' by 1000, and moves to the nearer of the two projections. When either projection is Nothing,
    ''' the coordinates stay the same and the method returns False.
    ''' </summary>
    Public Function TestSnapOrtho(DownPoint As Point) As Boolean
        Dim hLine As New Line(DownPoint, DownPoint.Polar(0, 1), "") : hLine = hLine.GetExtended(1000)
        Dim vLine As New Line(DownPoint, DownPoint.Polar(Math.PI / 2, 1), "") : vLine = vLine.GetExtended(1000)
        Dim prjH As Point = GetProjection(hLine, False)
        Dim prjV As Point = GetProjection(vLine, False)

        If prjH IsNot Nothing AndAlso prjV IsNot Nothing Then
            Dim closest As Point = MyBase.GetClosest({prjH, prjV})
            X = closest.X
            Y = closest.Y
            _SnappedToRuler = False 'because it can connect with others in undefined angles
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Tries the eight normalized angles in order, each as a 1000-long ray from RefPoint. The first
    ''' projection closer than ProximityThreshold wins, even if a later angle would be closer. It
    ''' records that angle and clears the grid flag.
    ''' </summary>
    Public Function TestSnapToRuler(RefPoint As Point, ProximityThreshold As Double) As Boolean
        If RefPoint Is Nothing Then Return False
        For Each a In Angle.NormalizedAngles8()
            Dim l As New Line(RefPoint, RefPoint.Polar(a, 1000), "")
            Dim prj As Point = GetProjection(l, False)
            If prj IsNot Nothing Then
                If prj.Distance2D(Me) < ProximityThreshold Then
                    X = prj.X
                    Y = prj.Y
                    _SnappedToRuler = True
                    _SnappedRulerAngle = a
                    _SnappedToGrid = False
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    Public ReadOnly Property SnappedRulerAngle() As Double
        Get
            Return _SnappedRulerAngle
        End Get
    End Property
    ''' <summary>
    ''' Compares coordinates with a 0.001 tolerance; an empty list gives False.
    ''' </summary>
    Public Shared Function ListContainsSame(List As IList(Of aPoint), p As aPoint) As Boolean
        For Each i In List
            If i.SameCoords(p, 0.001, True) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same tolerance test, for a plain Point probe.
    ''' </summary>
    Public Shared Function ListContainsSame(List As IList(Of aPoint), p As Point) As Boolean
        For Each i In List
            If i.SameCoords(p, 0.001, True) Then Return True
        Next
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Copied by the copy constructor and used only as the sort key for HelperDistanceComparer.
    ''' </summary>
    Public HelperDistance As Double
    Public TooltipMessage As String = String.Empty
    Public Allowed As Boolean = True
End Class
End Namespace
