Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Localization.Attributes
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports System.Math

Namespace Elements
''' <summary>
''' A straight wall drawn from FromPoint to ToPoint, of the thickness of its construction type.
''' PointsMode says where the drawn line lies: Left makes it the exterior (left) face with the wall
''' to its right, Right makes it the interior (right) face, Middle puts half the thickness on each
''' side. LeftLine runs from the from-end to the to-end, RightLine runs against the wall direction.
''' A wall may be connected at each end to another wall; UpdateGeometry then trims or extends both
''' faces to meet the faces of the connected wall. Openings (doors, windows) refer to their wall.
''' </summary>
Public Class Wall
    Inherits Element
    Implements IHasConstructionType, INeedsInitialization, IHasResources

#Region "Enums and argument classes"
    ''' <summary>
    ''' Which face of the wall the drawn points lie on.
    ''' </summary>
    Public Enum PointModes
        Left = 0
        Middle = 1
        Right = 2
    End Enum

    ''' <summary>
    ''' Which end of a wall a point belongs to.
    ''' </summary>
    Public Enum PointPolarity
        Undefined = 0
        From_ = 1
        To_ = 2
    End Enum

    ''' <summary>
    ''' What the exterior (left) face of the wall touches.
    ''' </summary>
    Public Enum WallContactType
        ExteriorAir = 0
        Interior = 1
    End Enum

    ''' <summary>
    ''' Normal, or a wall towards an unheated space whose U is reduced by the factor b (SurfaceBU).
    ''' </summary>
    Public Enum WallEnergySetting
        Normal = 0
        ToUnheated = 1
    End Enum

    ''' <summary>
    ''' What UpdateGeometry of a wall rebuilds: its own faces and joints, its overlaps with other
    ''' walls of the floor, and its openings; Walls, when set, are other walls to update too.
    ''' </summary>
    Public Class UpdateWallGeometryArguments
        Public Property UpdateLines As Boolean
        Public Property UpdateOverlaps As Boolean
        Public Property UpdateOpenings As Boolean
        Public Property Walls As IEnumerable(Of Wall)

        Public Sub New(Optional updateLines As Boolean = True, Optional updateOverlaps As Boolean = False, Optional updateOpenings As Boolean = False, Optional walls As IEnumerable(Of Wall) = Nothing)
            Me.UpdateLines = updateLines
            Me.UpdateOverlaps = updateOverlaps
            Me.UpdateOpenings = updateOpenings
            Me.Walls = walls
        End Sub
    End Class
#End Region

#Region "Fields"
    Private _FromPoint As New Point
    Private _ToPoint As New Point
    Private _Height As New TDoubleU(3, 801, "h", "N3", 0, 1000, 0.1, "", "", True, "Cat_Dimensions")
    Private _Elevation As New TDoubleU(0, 801, "z", "N3", -1000, 1000, 0.1, "", "", True, "Cat_Dimensions")
    Private _ConstructionType As New ObjectReference
    Private _ConcreteConstructionType As New ObjectReference
    Private _ConcretePercentage As New TDouble(0, "", "N1", 0, 100, 1, , , True, "Cat_Energy")
    Private _GroundPercentage As New TDouble(0, "", "N1", 0, 100, 1, , , True, "Cat_Energy")
    Private _ContactType As New TInteger(WallContactType.ExteriorAir, , , , , , , , True, "Cat_Energy")
    Private _PointsMode As New TInteger(PointModes.Left, , , , , , , , True, "Cat_Geometry")
    Private _EnergySetting As New TInteger(WallEnergySetting.Normal, , , , , , , , True, "Cat_Energy")
    Private _SurfaceBU As New TDouble(1, "b", "N2", 0, 1, 0.05, , , True, "Cat_Energy")
    Private _ConnectedFrom As New ObjectReference
    Private _ConnectedTo As New ObjectReference
    Private _GroundElevationLeft As New TDoubleU(0, 801, "", "N3", -1000, 1000, 0.1, "", "", True, "Cat_Ground")
    Private _GroundElevationRight As New TDoubleU(0, 801, "", "N3", -1000, 1000, 0.1, "", "", True, "Cat_Ground")
    Private _TopBearingDepth As New TDoubleU(0, 801, "", "N3", 0, 1000, 0.1, "", "", True, "Cat_Ground")
    Private _BottomBearingDepth As New TDoubleU(0, 801, "", "N3", 0, 1000, 0.1, "", "", True, "Cat_Ground")
    Private _ExtraParts As New TList(Of WallExtraPart)

    ' Derived state, rebuilt by UpdateGeometry and not stored.
    Private _LeftLine As Line
    Private _RightLine As Line
    Private _Grips As New List(Of aPoint)
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The wall is not added to the building here; callers add it through an undoable change.
    ''' With updateGeometry the faces are built at once (without joints to other walls).
    ''' </summary>
    Public Sub New(name As String, fromPoint As Point, toPoint As Point, height As Double, elevation As Double,
                   constructionType As ConstructionType, floor As Floor, building As Building,
                   contactType As WallContactType, pointsMode As PointModes, Optional updateGeometry As Boolean = False)
        MyBase.New()
        Me.Name = name
        _FromPoint = New Point(fromPoint)
        _ToPoint = New Point(toPoint)
        _Height.Value = height
        _Elevation.Value = elevation
        _ConstructionType.Obj = constructionType
        Me.Floor = floor
        _ContactType.Value = contactType
        _PointsMode.Value = pointsMode
        If updateGeometry Then Me.UpdateGeometry(New UpdateWallGeometryArguments(True))
    End Sub

    ''' <summary>
    ''' The strings file (langres\ObjectInfo) of the wall's property names and categories.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Wall"
        End Get
    End Property

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry(New UpdateWallGeometryArguments(True))
    End Sub
#End Region

#Region "Properties: basic"
    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 5
        End Get
    End Property

    ''' <summary>
    ''' A click on a wall picks it before a room or a slab under it, an opening before it.
    ''' </summary>
    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 30
        End Get
    End Property

    Public Property FromPoint As Point
        Get
            Return _FromPoint
        End Get
        Set(value As Point)
            _FromPoint = New Point(value)
        End Set
    End Property

    Public Property ToPoint As Point
        Get
            Return _ToPoint
        End Get
        Set(value As Point)
            _ToPoint = New Point(value)
        End Set
    End Property

    ''' <summary>
    ''' The start of the drawn line, from which positions along the wall (of openings) are measured.
    ''' </summary>
    Public ReadOnly Property RefPoint As Point
        Get
            Return FromPoint
        End Get
    End Property

    <PropertyCategory(PropertyCategory.General)>
    <LocalizedNames("Height", "Ύψος")>
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The height of the bottom of the wall above its floor (openings and the wall updater add the
    ''' floor's elevation to it).
    ''' </summary>
    <PropertyCategory(PropertyCategory.General)>
    <LocalizedNames("Elevation", "Υψόμετρο")>
    Public Property Elevation As Double
        Get
            Return _Elevation.Value
        End Get
        Set(value As Double)
            _Elevation.Value = value
        End Set
    End Property

    <PropertyCategory("General")>
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return If(Floor Is Nothing, 0, Floor.Elevation) + Elevation
        End Get
    End Property

    <PropertyCategory("General")>
    Public ReadOnly Property AbsoluteTop As Double
        Get
            Return AbsoluteBottom + Height
        End Get
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(AbsoluteBottom, AbsoluteTop, True)
        End Get
    End Property

    Public Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
        Get
            Return CType(_ConstructionType.Obj, ConstructionType)
        End Get
        Set(value As ConstructionType)
            _ConstructionType.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' The construction type of the concrete (load-bearing) part of the wall height.
    ''' </summary>
    Public Property ConcreteConstructionType As ConstructionType
        Get
            Return CType(_ConcreteConstructionType.Obj, ConstructionType)
        End Get
        Set(value As ConstructionType)
            _ConcreteConstructionType.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Per cent of the height that is concrete (0 to 100).
    ''' </summary>
    Public Property ConcretePercentage As Double
        Get
            Return _ConcretePercentage.Value
        End Get
        Set(value As Double)
            _ConcretePercentage.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Per cent of the height, from the bottom, that is in the ground (0 to 100).
    ''' </summary>
    Public Property GroundPercentage As Double
        Get
            Return _GroundPercentage.Value
        End Get
        Set(value As Double)
            _GroundPercentage.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The thickness of the construction type; 0 while the wall has none.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Thickness As Double
        Get
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.Thickness
        End Get
    End Property

    <PropertyCategory("Energy")>
    Public ReadOnly Property U_mode_IndexName As String
        Get
            Return ConstructionType?.U_mode_IndexName
        End Get
    End Property

    <PropertyCategory("Energy")>
    Public ReadOnly Property UmaxCategoryName As String
        Get
            Return ConstructionType?.UmaxCategoryName
        End Get
    End Property

    ''' <summary>
    ''' The heat-loss coefficient of the wall's construction type, W/m²K; 0 while it has none.
    ''' </summary>
    <PropertyCategory("Energy")>
    Public ReadOnly Property U As Double
        Get
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.U
        End Get
    End Property

    ''' <summary>
    ''' The highest U the wall's construction type may have, W/m²K; 0 while it has none.
    ''' </summary>
    <PropertyCategory("Energy")>
    Public ReadOnly Property Umax As Double
        Get
            If ConstructionType Is Nothing Then Return 0
            Return ConstructionType.Umax
        End Get
    End Property

    ''' <summary>
    ''' The absolute height of the top of the wall (AbsoluteTop).
    ''' </summary>
    Public ReadOnly Property Top As Double
        Get
            Return AbsoluteTop
        End Get
    End Property

    Public Property ContactType As WallContactType
        Get
            Return CType(_ContactType.Value, WallContactType)
        End Get
        Set(value As WallContactType)
            _ContactType.Value = value
        End Set
    End Property

    Public Property PointsMode As PointModes
        Get
            Return CType(_PointsMode.Value, PointModes)
        End Get
        Set(value As PointModes)
            _PointsMode.Value = value
        End Set
    End Property

    Public Property EnergySetting As WallEnergySetting
        Get
            Return CType(_EnergySetting.Value, WallEnergySetting)
        End Get
        Set(value As WallEnergySetting)
            _EnergySetting.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The reduction factor b of the U of a wall towards an unheated space.
    ''' </summary>
    Public Property SurfaceBU As Double
        Get
            Return _SurfaceBU.Value
        End Get
        Set(value As Double)
            _SurfaceBU.Value = value
        End Set
    End Property

    Public Property GroundElevationLeft As Double
        Get
            Return _GroundElevationLeft.Value
        End Get
        Set(value As Double)
            _GroundElevationLeft.Value = value
        End Set
    End Property

    Public Property GroundElevationRight As Double
        Get
            Return _GroundElevationRight.Value
        End Get
        Set(value As Double)
            _GroundElevationRight.Value = value
        End Set
    End Property

    Public Property TopBearingDepth As Double
        Get
            Return _TopBearingDepth.Value
        End Get
        Set(value As Double)
            _TopBearingDepth.Value = value
        End Set
    End Property

    Public Property BottomBearingDepth As Double
        Get
            Return _BottomBearingDepth.Value
        End Get
        Set(value As Double)
            _BottomBearingDepth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Parts of other elements (a slab edge) drawn with the wall in plan.
    ''' </summary>
    Public ReadOnly Property ExtraParts As TList(Of WallExtraPart)
        Get
            Return _ExtraParts
        End Get
    End Property
#End Region

#Region "Properties: connections"
    Public Property ConnectedFrom As Wall
        Get
            Return CType(_ConnectedFrom.Obj, Wall)
        End Get
        Set(value As Wall)
            _ConnectedFrom.Obj = value
        End Set
    End Property

    Public Property ConnectedTo As Wall
        Get
            Return CType(_ConnectedTo.Obj, Wall)
        End Get
        Set(value As Wall)
            _ConnectedTo.Obj = value
        End Set
    End Property

    Public ReadOnly Property IsConnectedFrom As Boolean
        Get
            Return ConnectedFrom IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsConnectedTo As Boolean
        Get
            Return ConnectedTo IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsConnectedBothWays As Boolean
        Get
            Return IsConnectedFrom AndAlso IsConnectedTo
        End Get
    End Property

    Public ReadOnly Property IsConnectedWithAny As Boolean
        Get
            Return IsConnectedFrom OrElse IsConnectedTo
        End Get
    End Property

    ''' <summary>
    ''' The walls connected at either end, each once.
    ''' </summary>
    Public ReadOnly Property ConnectedWalls As List(Of Wall)
        Get
            Dim result As New List(Of Wall)
            If ConnectedFrom IsNot Nothing Then result.Add(ConnectedFrom)
            If ConnectedTo IsNot Nothing AndAlso Not result.Contains(ConnectedTo) Then result.Add(ConnectedTo)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' True when either wall is connected to the other at one of its ends.
    ''' </summary>
    Public Function ConnectedWith(other As Wall) As Boolean
        If other Is Nothing Then Return False
        Return ConnectedFrom Is other OrElse ConnectedTo Is other OrElse other.ConnectedFrom Is Me OrElse other.ConnectedTo Is Me
    End Function

    ''' <summary>
    ''' The walls of the floor whose outline overlaps this one (connected walls excluded).
    ''' </summary>
    Public ReadOnly Property Overlapping As List(Of Wall)
        Get
            If Floor Is Nothing Then Return New List(Of Wall)
            Return Floor.GetOverlaps(Me).Select(Function(o) o.OtherWall(Me)).Where(Function(w) w IsNot Nothing).Distinct.ToList
        End Get
    End Property

    Public Sub ClearOverlaps()
        If Floor IsNot Nothing Then Floor.RemoveOverlaps(Me)
    End Sub

    ''' <summary>
    ''' The walls met by following ConnectedTo from this wall until it returns here, in that order;
    ''' Nothing when the chain does not close.
    ''' </summary>
    Public Function GetPerimeter() As Wall()
        Dim result As New List(Of Wall) From {Me}
        Dim w = ConnectedTo
        While w IsNot Nothing
            If w Is Me Then Return result.ToArray
            If result.Contains(w) Then Return Nothing
            result.Add(w)
            w = w.ConnectedTo
        End While
        Return Nothing
    End Function
#End Region

#Region "Properties: geometry"
    ''' <summary>
    ''' Angle of the wall direction (from FromPoint to ToPoint) in radians.
    ''' </summary>
    Public ReadOnly Property Angle As Double
        Get
            Return FromPoint.GetAngle(ToPoint)
        End Get
    End Property

    Public ReadOnly Property IsHorizontal As Boolean
        Get
            Return System.Math.Abs(FromPoint.Y - ToPoint.Y) < 0.0001
        End Get
    End Property

    Public ReadOnly Property IsVertical As Boolean
        Get
            Return System.Math.Abs(FromPoint.X - ToPoint.X) < 0.0001
        End Get
    End Property

    ''' <summary>
    ''' The distance of the two faces from the drawn line: to the left and to the right.
    ''' </summary>
    Private Sub GetOffsets(ByRef left As Double, ByRef right As Double)
        Select Case PointsMode
            Case PointModes.Left
                left = 0 : right = Thickness
            Case PointModes.Right
                left = Thickness : right = 0
            Case Else
                left = Thickness / 2 : right = Thickness / 2
        End Select
    End Sub

    ''' <summary>
    ''' The left (exterior) face, from the from-end to the to-end, trimmed at the joints.
    ''' </summary>
    Public ReadOnly Property LeftLine As Line
        Get
            If _LeftLine Is Nothing Then UpdateLines()
            Return _LeftLine
        End Get
    End Property

    ''' <summary>
    ''' The right (interior) face, from the to-end back to the from-end, trimmed at the joints.
    ''' </summary>
    Public ReadOnly Property RightLine As Line
        Get
            If _RightLine Is Nothing Then UpdateLines()
            Return _RightLine
        End Get
    End Property

    ''' <summary>
    ''' The axis of the wall, midway between the faces, from the from-end to the to-end.
    ''' </summary>
    Public ReadOnly Property MiddleLine As Line
        Get
            Return New Line(LeftLine.FromPoint.Middle(RightLine.ToPoint), LeftLine.ToPoint.Middle(RightLine.FromPoint))
        End Get
    End Property

    Public ReadOnly Property ExteriorLine As Line
        Get
            Return LeftLine
        End Get
    End Property

    Public ReadOnly Property InteriorLine As Line
        Get
            Return RightLine
        End Get
    End Property

    ''' <summary>
    ''' The end face at the from-end, from the left face to the right face.
    ''' </summary>
    Public ReadOnly Property FromSideLine As Line
        Get
            Return New Line(LeftLine.FromPoint, RightLine.ToPoint)
        End Get
    End Property

    ''' <summary>
    ''' The end face at the to-end, from the right face to the left face.
    ''' </summary>
    Public ReadOnly Property ToSideLine As Line
        Get
            Return New Line(RightLine.FromPoint, LeftLine.ToPoint)
        End Get
    End Property

    Public ReadOnly Property LeftRightLines As List(Of Line)
        Get
            Return New List(Of Line) From {LeftLine, RightLine}
        End Get
    End Property

    Public ReadOnly Property SideLines As List(Of Line)
        Get
            Return New List(Of Line) From {FromSideLine, ToSideLine}
        End Get
    End Property

    ''' <summary>
    ''' The four edges of the outline in plan.
    ''' </summary>
    Public ReadOnly Property Lines2D As List(Of Line)
        Get
            Return New List(Of Line) From {LeftLine, ToSideLine, RightLine, FromSideLine}
        End Get
    End Property

    ''' <summary>
    ''' The closed outline in plan: left face, to-end, right face, from-end.
    ''' </summary>
    Public ReadOnly Property GrossPolyline As Geometry.Polyline
        Get
            Return New Geometry.Polyline(True, {LeftLine.FromPoint, LeftLine.ToPoint, RightLine.FromPoint, RightLine.ToPoint})
        End Get
    End Property

    ''' <summary>
    ''' The length of the axis in plan.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Return MiddleLine.Length2D
        End Get
    End Property

    ''' <summary>
    ''' The lengths in plan of the left face, the right face and the axis, as the property grid
    ''' shows them.
    ''' </summary>
    <PropertyCategory("Dimensions")>
    Public ReadOnly Property LeftLength As Double
        Get
            Return LeftLine.Length2D
        End Get
    End Property

    <PropertyCategory("Dimensions")>
    Public ReadOnly Property RightLength As Double
        Get
            Return RightLine.Length2D
        End Get
    End Property

    <PropertyCategory("Dimensions")>
    Public ReadOnly Property MiddleLength As Double
        Get
            Return Length
        End Get
    End Property

    ''' <summary>
    ''' The gross area of the exterior face (length of the left face times height), openings
    ''' included.
    ''' </summary>
    Public ReadOnly Property Area As Double
        Get
            Return LeftLine.Length2D * Height
        End Get
    End Property

    ''' <summary>
    ''' The drawing angle (degrees, anticlockwise from the X axis) of the outward normal, which
    ''' points away from the left (exterior) face.
    ''' </summary>
    Private ReadOnly Property OutwardDrawingAngleDegrees As Double
        Get
            Dim a = (Angle + PI / 2) * 180 / PI
            a = a Mod 360
            If a < 0 Then a += 360
            Return a
        End Get
    End Property

    Private ReadOnly Property NorthAngleDegrees As Double
        Get
            If Building Is Nothing Then Return 90
            Return Building.NorthAngleDegrees
        End Get
    End Property

    ''' <summary>
    ''' The azimuth of the exterior face, in degrees clockwise from north.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property OrientationAngle As Double
        Get
            Dim a = NorthAngleDegrees - OutwardDrawingAngleDegrees
            a = a Mod 360
            If a < 0 Then a += 360
            Return a
        End Get
    End Property

    Public ReadOnly Property NormalizedOrientation As Coordinates.Orientations
        Get
            Return Coordinates.GetNormalizedOrientation(OrientationAngle)
        End Get
    End Property

    ''' <summary>
    ''' The X of the vertical guidelines through the wall's corners.
    ''' </summary>
    Public ReadOnly Property VerticalGuidelines_X As List(Of Double)
        Get
            Return GrossPolyline.Points.Select(Function(p) p.X).Distinct.ToList
        End Get
    End Property

    ''' <summary>
    ''' The Y of the horizontal guidelines through the wall's corners.
    ''' </summary>
    Public ReadOnly Property HorizontalGuidelines_Y As List(Of Double)
        Get
            Return GrossPolyline.Points.Select(Function(p) p.Y).Distinct.ToList
        End Get
    End Property

    ''' <summary>
    ''' The corner of the wall on the horizontal guideline through the point (the same Y).
    ''' </summary>
    Public Function GetHorizontalGuidelineOtherPoint(p As Point) As Point
        Return GrossPolyline.Points.OrderBy(Function(c) System.Math.Abs(c.Y - p.Y)).First
    End Function

    ''' <summary>
    ''' The corner of the wall on the vertical guideline through the point (the same X).
    ''' </summary>
    Public Function GetVerticalGuidelineOtherPoint(p As Point) As Point
        Return GrossPolyline.Points.OrderBy(Function(c) System.Math.Abs(c.X - p.X)).First
    End Function

    ''' <summary>
    ''' Points along the axis, one every 0.1 m, used to find the rooms on either side.
    ''' </summary>
    Public Function MidLineDots() As List(Of Point)
        Return MiddleLine.GetDotPoints(0.1).ToList
    End Function

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Return _Grips
        End Get
    End Property
#End Region

#Region "Methods: geometry"
    ''' <summary>
    ''' Rebuilds the faces (with joints), the grips and the bounding box; with the arguments also the
    ''' overlaps with other walls of the floor and the openings.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        Dim a = TryCast(Args, UpdateWallGeometryArguments)
        If a Is Nothing Then a = New UpdateWallGeometryArguments(True, True, True)
        If a.UpdateLines OrElse _LeftLine Is Nothing Then UpdateLines()
        _BoundingBox = New Box(New Geometry.Polyline() {GrossPolyline})
        _BoundingBox.ZMin = AbsoluteBottom
        _BoundingBox.ZMax = AbsoluteTop
        UpdateGrips()
        ' Only a wall the building holds registers its overlaps on the floor; a copy (a move
        ' preview) shares the floor but is not part of it.
        If a.UpdateOverlaps AndAlso Floor IsNot Nothing AndAlso Floor.Building IsNot Nothing AndAlso Floor.Building.Contains(Me) Then
            Floor.RemoveOverlaps(Me)
            Floor.AddOverlaps(Me)
        End If
        If a.UpdateOpenings Then
            For Each o In GetOpenings()
                o.UpdateGeometry()
            Next
        End If
        If a.Walls IsNot Nothing Then
            For Each w In a.Walls
                If w IsNot Me Then w.UpdateGeometry(New UpdateWallGeometryArguments(a.UpdateLines, a.UpdateOverlaps, a.UpdateOpenings))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Offsets the drawn line to both faces, then trims or extends each face to the faces of the
    ''' wall connected at that end.
    ''' </summary>
    Private Sub UpdateLines()
        Dim offLeft, offRight As Double
        GetOffsets(offLeft, offRight)
        Dim a = Angle
        Dim lFrom = FromPoint.Polar(a + PI / 2, offLeft)
        Dim lTo = ToPoint.Polar(a + PI / 2, offLeft)
        Dim rFrom = FromPoint.Polar(a - PI / 2, offRight)
        Dim rTo = ToPoint.Polar(a - PI / 2, offRight)
        Dim left As New Line(lFrom, lTo)
        Dim right As New Line(rFrom, rTo)

        If ConnectedFrom IsNot Nothing AndAlso ConnectedFrom IsNot Me Then
            Dim faces = GetRawFaces(ConnectedFrom)
            ' Chained (the other wall's to-end here) faces pair left-left; opposed ones pair
            ' left-right.
            Dim chained = ConnectedFrom.ConnectedTo Is Me
            Dim pl = JoinPoint(left, If(chained, faces.Item1, faces.Item2))
            Dim pr = JoinPoint(right, If(chained, faces.Item2, faces.Item1))
            If pl IsNot Nothing Then lFrom = pl
            If pr IsNot Nothing Then rFrom = pr
        End If
        If ConnectedTo IsNot Nothing AndAlso ConnectedTo IsNot Me Then
            Dim faces = GetRawFaces(ConnectedTo)
            Dim chained = ConnectedTo.ConnectedFrom Is Me
            Dim pl = JoinPoint(left, If(chained, faces.Item1, faces.Item2))
            Dim pr = JoinPoint(right, If(chained, faces.Item2, faces.Item1))
            If pl IsNot Nothing Then lTo = pl
            If pr IsNot Nothing Then rTo = pr
        End If

        _LeftLine = New Line(lFrom.WithZ(AbsoluteBottom), lTo.WithZ(AbsoluteBottom))
        _RightLine = New Line(rTo.WithZ(AbsoluteBottom), rFrom.WithZ(AbsoluteBottom))
    End Sub

    ''' <summary>
    ''' The untrimmed left and right faces of a wall, both from its from-end to its to-end.
    ''' </summary>
    Private Shared Function GetRawFaces(w As Wall) As Tuple(Of Line, Line)
        Dim offLeft, offRight As Double
        w.GetOffsets(offLeft, offRight)
        Dim a = w.Angle
        Return Tuple.Create(New Line(w.FromPoint.Polar(a + PI / 2, offLeft), w.ToPoint.Polar(a + PI / 2, offLeft)),
                            New Line(w.FromPoint.Polar(a - PI / 2, offRight), w.ToPoint.Polar(a - PI / 2, offRight)))
    End Function

    ''' <summary>
    ''' Where the face meets the other face (both extended); Nothing when they are parallel.
    ''' </summary>
    Private Shared Function JoinPoint(face As Line, other As Line) As Point
        If face.Length2D < 0.000001 OrElse other.Length2D < 0.000001 Then Return Nothing
        Return face.GetIntersection(other, True, Line.IntersectionType.ExtendBoth)
    End Function

    Private Sub UpdateGrips()
        _Grips = New List(Of aPoint)
        Dim pFrom As New aPoint(FromPoint, Me, aPoint.PointType.WallFromPoint)
        pFrom.Elements.Add(Me)
        Dim pTo As New aPoint(ToPoint, Me, aPoint.PointType.WallToPoint)
        pTo.Elements.Add(Me)
        _Grips.Add(pFrom)
        _Grips.Add(pTo)
        ' Other walls snap to the ends of the faces and of the middle line, typed as GetPointType names them.
        _SnapPoints = New List(Of aPoint) From {
            New aPoint(LeftLine.FromPoint, Me, aPoint.PointType.WallLeftFromPoint), New aPoint(LeftLine.ToPoint, Me, aPoint.PointType.WallLeftToPoint),
            New aPoint(RightLine.ToPoint, Me, aPoint.PointType.WallRightFromPoint), New aPoint(RightLine.FromPoint, Me, aPoint.PointType.WallRightToPoint),
            New aPoint(MiddleLine.FromPoint, Me, aPoint.PointType.WallMiddleFromPoint), New aPoint(MiddleLine.ToPoint, Me, aPoint.PointType.WallMiddleToPoint)}
    End Sub

    ''' <summary>
    ''' Which end of the wall the point is at (within 1 mm in plan); Undefined for any other point.
    ''' </summary>
    Public Function GetPointPolarity(p As Point) As PointPolarity
        If p.Distance2D(FromPoint) < 0.001 Then Return PointPolarity.From_
        If p.Distance2D(ToPoint) < 0.001 Then Return PointPolarity.To_
        Return PointPolarity.Undefined
    End Function

    ''' <summary>
    ''' The kind of wall point the point is: an end of the drawn line, or an end of one of the
    ''' faces; Undefined for any other point.
    ''' </summary>
    Public Function GetPointType(p As Point) As aPoint.PointType
        Const tol = 0.001
        If p.Distance2D(FromPoint) < tol Then Return aPoint.PointType.WallFromPoint
        If p.Distance2D(ToPoint) < tol Then Return aPoint.PointType.WallToPoint
        If p.Distance2D(LeftLine.FromPoint) < tol Then Return aPoint.PointType.WallLeftFromPoint
        If p.Distance2D(LeftLine.ToPoint) < tol Then Return aPoint.PointType.WallLeftToPoint
        If p.Distance2D(RightLine.ToPoint) < tol Then Return aPoint.PointType.WallRightFromPoint
        If p.Distance2D(RightLine.FromPoint) < tol Then Return aPoint.PointType.WallRightToPoint
        If p.Distance2D(MiddleLine.FromPoint) < tol Then Return aPoint.PointType.WallMiddleFromPoint
        If p.Distance2D(MiddleLine.ToPoint) < tol Then Return aPoint.PointType.WallMiddleToPoint
        Return aPoint.PointType.Undefined
    End Function

    ''' <summary>
    ''' The other end of the drawn line: the to-point for a point at the from-end and the other way
    ''' round.
    ''' </summary>
    Public Function GetOppositePoint(p As Point) As Point
        If p.Distance2D(FromPoint) <= p.Distance2D(ToPoint) Then Return New Point(ToPoint)
        Return New Point(FromPoint)
    End Function

    ''' <summary>
    ''' The faces not covered by a wall connected at that end: both long faces, and each end face
    ''' whose end is free.
    ''' </summary>
    Public Function GetExposedLines() As IEnumerable(Of Line)
        Dim result As New List(Of Line) From {LeftLine, RightLine}
        result.AddRange(GetExposedSideLines)
        Return result
    End Function

    ''' <summary>
    ''' The end faces at the free (unconnected) ends.
    ''' </summary>
    Public Function GetExposedSideLines() As IEnumerable(Of Line)
        Dim result As New List(Of Line)
        If Not IsConnectedFrom Then result.Add(FromSideLine)
        If Not IsConnectedTo Then result.Add(ToSideLine)
        Return result
    End Function

    ''' <summary>
    ''' The openings (doors and windows) set in this wall.
    ''' </summary>
    Public Function GetOpenings() As List(Of Opening)
        If Building Is Nothing Then Return New List(Of Opening)
        Return Building.Elements.OfType(Of Opening).Where(Function(o) o.Wall Is Me).ToList
    End Function

    ''' <summary>
    ''' The small triangle drawn on the exterior face, pointing outwards, that marks an external
    ''' wall, and the face's orientation (N, NNE, ...) from northAngle (degrees) beyond its tip; its
    ''' size follows the face length (a tenth of it, 0.05 to 0.3).
    ''' </summary>
    Public Shared Function GetOrientationTriangle(exteriorLine As Line, northAngle As Double, document As vdDocument) As List(Of vdFigure)
        Dim result As New List(Of vdFigure)
        If exteriorLine.Length2D < 0.000001 Then Return result
        Dim size = System.Math.Max(0.05, System.Math.Min(0.3, exteriorLine.Length2D / 10))
        Dim mid = exteriorLine.MidPoint
        Dim a = exteriorLine.FromPoint.GetAngle(exteriorLine.ToPoint)
        Dim p1 = mid.Polar(a, size / 2)
        Dim p2 = mid.Polar(a + PI, size / 2)
        Dim p3 = mid.Polar(a + PI / 2, size)
        Dim pl As New vdPolyline(document)
        pl.VertexList.Add(p1.TogPoint)
        pl.VertexList.Add(p3.TogPoint)
        pl.VertexList.Add(p2.TogPoint)
        pl.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
        pl.PenColor.SystemColor = Color.Black
        result.Add(pl)
        ' The tip is labelled with the face's compass orientation: its azimuth is the north angle
        ' less the outward drawing angle, as OrientationAngle gives it for a wall.
        Dim azimuth = (northAngle - (a + PI / 2) * 180 / PI) Mod 360
        If azimuth < 0 Then azimuth += 360
        Dim label As New vdText(document, Coordinates.GetNormalizedOrientation(azimuth).ToString(), mid.Polar(a + PI / 2, size * 1.3).TogPoint, size * 0.8)
        label.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter
        label.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen
        label.PenColor.SystemColor = Color.Black
        result.Add(label)
        Return result
    End Function

    ''' <summary>
    ''' The region shared in plan with another wall; Nothing when they don't overlap.
    ''' </summary>
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Dim w = TryCast(other, Wall)
        If w Is Nothing OrElse w Is Me Then Return Nothing
        Dim mine = GrossPolyline
        Dim theirs = w.GrossPolyline
        If Not mine.Overlaps(theirs) Then Return Nothing
        Dim inters = mine.GetIntersection(theirs)
        If inters Is Nothing OrElse inters.Area < 0.000001 Then Return Nothing
        Return inters
    End Function

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Dim inside = GrossPolyline.Includes(p) OrElse Lines2D.Any(Function(l) p.DistanceFromLine(l, True) <= Threshold)
        ' The wall is cut in plan by its openings: a point over one of them picks the opening.
        Return inside AndAlso Not GetOpenings().Any(Function(o) o.Polyline IsNot Nothing AndAlso o.Polyline.Includes(p))
    End Function

    Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
        Return GrossPolyline.Points.All(Function(p) p.X >= window.Left AndAlso p.X <= window.Right AndAlso p.Y >= window.Bottom AndAlso p.Y <= window.Top)
    End Function

    Public Overrides Sub Displace(DisplacementVector As Line)
        _FromPoint = _FromPoint.GetDisplaced(DisplacementVector)
        _ToPoint = _ToPoint.GetDisplaced(DisplacementVector)
        UpdateGeometry(New UpdateWallGeometryArguments(True))
    End Sub

    ''' <summary>
    ''' Drops the links and derived state that serialization tests compare differently (the joints
    ''' are rebuilt on load).
    ''' </summary>
    Public Sub ClearForSerializationTests()
        _LeftLine = Nothing
        _RightLine = Nothing
        _Grips.Clear()
        _BoundingBox = New Box
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
#End Region

#Region "Methods: sketches"
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Return New WallSketcher(Document).GetSketch2D(Me, selected, sketchType)
    End Function

    Public Overrides Property Visible3D As Boolean
        Get
            ' Shown in 3-D only while the building's walls and architectural elements are shown.
            Return MyBase.Visible3D AndAlso Building.ViewSettings.Walls3D AndAlso Building.ViewSettings.ArchElements3D
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Return New WallSketcher(Document).GetSketch3D(Me, selected)
    End Function
#End Region

End Class
End Namespace
