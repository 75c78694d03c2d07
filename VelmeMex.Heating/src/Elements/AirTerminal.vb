' Base for the air elements placed in a room, such as diffusers: it holds the references to
' project, building, room, flat and product table and model, the placement, the legend box and the
' inlet and outlet accessory lists. A subclass supplies the model's spigots, its own bounding box
' and its sizing, and UpdateGeometry joins them up. It pairs each spigot with the duct whose port
' name matches, then refreshes the cached boxes that picking, selection and outlines read. Project
' settings can override each element's legend visibility and text height.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Elements

''' <summary>
''' What the air elements of a room share (air diffusers, heat recovery ventilators): the
''' placement, the product model, the room and flat, the air spigots the ducts join with their
''' pipe links, and the legend box.
''' </summary>
Public MustInherit Class AirTerminal
    Inherits Element
    Implements IHasResources, INeedsInitialization, IPipeConnectableWithAccessories, IHasProductReferences, ICountable, IBelongsToFlat

#Region "Fields"

    ''' <summary>
    ''' Held as Object and converted to HeatingProject by the Project property. It stays Nothing
    ''' after the parameterless constructor until Project is set, yet IsLegendVisible,
    ''' LegendTextHeightFinal, DimensionsText and PipeDmin all dereference it.
    ''' </summary>
    Protected _Project As Object 'HeatingProject
    ''' <summary>
    ''' Each related object is held through an ObjectReference, and the properties below read and
    ''' write its Obj.
    ''' </summary>
    Protected _Building As New ObjectReference
    Protected _Room As New ObjectReference
    Protected _Flat As New ObjectReference
    Protected _ModelTable As New ObjectReference
    Protected _Model As New ObjectReference
    ''' <summary>
    ''' Stores the Sizing value as an integer; the ModelSizing property converts it both ways.
    ''' </summary>
    Protected _ModelSizing As New TInteger(0, "", , , , , , , , "Cat_Model")

    ''' <summary>
    ''' Point and LegendPoint are mutable objects that Displace moves in place.
    ''' </summary>
    Protected _Point As New Point
    Protected _Angle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_Layout")
    Protected _Elevation As New TDoubleU(0, 801, "", "N3", -100, 100, 0.1, , , , "Cat_Layout")

    Protected _LegendVisible As New TBoolean(True, True, , , "Cat_LegendBox", SchemaInfo.PropType.DropDown, "YesNo")
    Protected _LegendPoint As New Point
    Protected _LegendAngle As New TDouble(0, "°", "N1", 0D, 360D, 1D, , , , "Cat_LegendBox")
    Protected _LegendTextHeight As New TDoubleU(0.1, 801, "", "", 0.05, 1, 0.01, , , , "Cat_LegendBox", , False)
    Protected _LegendTextColor As New TColor(Color.Black, True, "", "", "Cat_LegendBox")

    ''' <summary>
    ''' Cached boxes, rebuilt only by UpdateGeometry and read by hit testing, selection and
    ''' outlines.
    ''' </summary>
    Protected _ElementBoundingBox As New Box
    Protected _LegendBoundingBox As New Box

    ''' <summary>
    ''' UpdateGeometry hands a spigot the inlet list when the spigot's flow direction is Inlet, and
    ''' the outlet list otherwise.
    ''' </summary>
    Protected _InletAccessories As New PipeAccessoryCollection
    Protected _OutletAccessories As New PipeAccessoryCollection
    Protected _PipeLinks As New PipeLinkCollection

#End Region

#Region "Construction"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Needs fFloor and project to be set, since both are dereferenced here; room may be Nothing,
    ''' which leaves Flat as Nothing.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal ModelTable As ModelTable, ByVal Model As Model, ByVal fFloor As Floor, ByVal room As Room, ByVal project As HeatingProject)
        Me.Name = Name
        ' Stores a new Point built from the argument, not the caller's object.
        Me.Point = New Point(point)
        Me.Angle = angle
        Me.Elevation = elevation
        ' The legend starts at a fixed offset of 0.4, converted from unit 801 into the building's
        ' length unit, at 90° from the insertion point.
        LegendPoint = point.Polar(AngularUnits.HalfPI, Units.UnitConverter.Convert(0.4, 801, fFloor.Building.LengthUnit))
        Floor = fFloor
        _Project = project
        ' The fields are set directly, so the ProductTable setter cannot reset the model to the
        ' table's first one; without a table the model's own table is used.
        _ModelTable.Obj = If(ModelTable, Model?.Table)
        _Model.Obj = Model
        Me.Building = project.Building
        Me.Room = room
        Me.Flat = room?.ArchRoom?.Flat
    End Sub

    Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize
    End Sub

#End Region

#Region "Project, room, model"

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return $"Heating.Elements.{Me.GetType.Name}"
        End Get
    End Property

    Public Shadows Property Building As Building
        Get
            ' Falls back to the base element's building until a building is set here.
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

    <PropertyCategory("General")>
    Public Property Room As Room
        Get
            Return CType(_Room.Obj, Room)
        End Get
        Set(value As Room)
            _Room.Obj = value
        End Set
    End Property

    Public ReadOnly Property RoomName As String
        Get
            Return If(Room?.Name, "-")
        End Get
    End Property

    ''' <summary>
    ''' A flat removed from the building reads as Nothing.
    ''' </summary>
    Public Property Flat As Architectural.Elements.Flat Implements IBelongsToFlat.Flat
        Get
            Dim f = CType(_Flat.Obj, Architectural.Elements.Flat)
            ' A flat that is no longer in the building's Flats, or any flat while the building is
            ' unknown, reads as Nothing, although the stored reference is kept.
            If f Is Nothing OrElse Building Is Nothing OrElse Not Building.Flats.Contains(f) Then Return Nothing
            Return f
        End Get
        Set(value As Architectural.Elements.Flat)
            _Flat.Obj = value
        End Set
    End Property

    <PropertyCategory("General")>
    Public ReadOnly Property FlatName As String
        Get
            Return If(Flat?.Name, "-")
        End Get
    End Property

    Public Property ProductTable As ModelTable
        Get
            Return _ModelTable.Obj
        End Get
        Set(value As ModelTable)
            _ModelTable.Obj = value
            ' Changing the table picks its first model, or Nothing for a table with no models, so
            ' the model always belongs to the table.
            _Model.Obj = If(value Is Nothing OrElse value.Models.Count = 0, Nothing, value.Models(0))
        End Set
    End Property

    Public Property ProductModel As Model
        Get
            Return _Model.Obj
        End Get
        Set(value As Model)
            _Model.Obj = value
            ' Keeps the table in step with a new model; setting Nothing clears the model and
            ' leaves the table as it was.
            If value IsNot Nothing AndAlso Not (value.Table Is _ModelTable.Obj) Then _ModelTable.Obj = value.Table
        End Set
    End Property

    Public Property ModelSizing As Sizing
        Get
            Return CType(_ModelSizing.Value, Sizing)
        End Get
        Set(value As Sizing)
            _ModelSizing.Value = value
            ' Each assignment reruns the subclass's sizing; AirDiffuser's SizeModel does nothing.
            SizeModel()
        End Set
    End Property

    Public MustOverride Sub SizeModel()

    Public Overridable Sub Calculate()
    End Sub

    Public ReadOnly Property ModelName As String
        Get
            ' "!!!" marks a missing model in the legend and wherever the name is shown.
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
    ''' The sizes joined by "x" in the project's dimension unit: whole millimetres, or inches with
    ''' two decimals.
    ''' </summary>
    Protected Function DimensionsText(ParamArray sizes As Double()) As String
        ' Only a project in mm gives whole millimetres; any other dimension unit is printed as
        ' inches.
        Dim mm = Project.Units.Unit_Dimensions = VelmeMex.Units.Dimensions.mm
        ' Example: sizes 600 and 300 give "600x300 mm", or "23.62x11.81 in" for inches. N0 and N2
        ' insert the current culture's group separators, so 1200 mm reads "1,200".
        Return String.Join("x", sizes.Select(Function(s) s.ToString(If(mm, "N0", "N2")))) & If(mm, " mm", " in")
    End Function

#End Region

#Region "Placement"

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
    ''' Moves the model's local coordinates to the element: turned by -Angle about Point and, in
    ''' 3D, lifted by the element and floor elevations.
    ''' </summary>
    Public ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
        Get
            Dim P1 As New Point(Point)
            ' In 3D the model is raised by the element's elevation plus its floor's, taking 0 when
            ' there is no floor; LimitOn2D keeps the plan Z.
            If Not LimitOn2D Then P1.Z += (Elevation + If(Floor?.Elevation, 0))
            ' The element's Angle is measured opposite to the drawing's polar angle, so the
            ' model's x axis points at -Angle; Angle = 90 turns it to -90°.
            Dim l1 As New Line(P1, P1.Polar(Geometry.Angle.DToR(-Angle), 1))
            Dim v_Horizontal_East = New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(1, 0, 0))
            ' The rotation takes the east unit vector onto that direction, about P1.
            Return MatrixUtil.GetTransformationMatrixFromRotation(v_Horizontal_East, l1.ToVdVector, P1.TogPoint)
        End Get
    End Property

    ''' <summary>
    ''' A length by depth rectangle centred on Point and turned by -Angle.
    ''' </summary>
    Protected Function GetRectangleBox(length As Double, depth As Double) As Box
        ' Example: Point at the origin, Angle 0, length 2, depth 1. Then p1 is (-1, 0.5), p2 is
        ' (1, 0.5), p3 is (1, -0.5) and p4 is (-1, -0.5).
        Dim a = Geometry.Angle.DToR(-Angle)
        Dim p1 = Point.Polar(a, -length / 2).Polar(a + AngularUnits.HalfPI, depth / 2)
        Dim p2 = p1.Polar(a, length)
        Dim p3 = p2.Polar(a - AngularUnits.HalfPI, depth)
        Dim p4 = p1.Polar(a - AngularUnits.HalfPI, depth)
        Return Box.FromPoints({p1, p2, p3, p4})
    End Function

    Protected MustOverride Function GetElementBoundingBox() As Box

    Public ReadOnly Property ElementBoundingBox As Box
        Get
            Return _ElementBoundingBox
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.HeatSystem
        End Get
    End Property

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim pts As New List(Of aPoint)
            ' The symbol centre is the only grip while the legend is hidden; the legend's grip is
            ' added only when it is shown.
            pts.Add(New aPoint(Point, Me, aPoint.PointType.SymbolCenterPoint, -1, ""))
            If IsLegendVisible Then pts.Add(New aPoint(LegendPoint, Me, aPoint.PointType.Legend, -1, Nothing))
            Return pts
        End Get
    End Property

    Public Overrides Sub Displace(DisplacementVector As Line)
        ' Both points move by the same vector, so the legend keeps its offset from the symbol. The
        ' cached boxes stay where they were until UpdateGeometry runs.
        Point.Displace(DisplacementVector)
        LegendPoint.Displace(DisplacementVector)
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional threshold As Double = 0.05) As Boolean
        ' The hit test uses the boxes cached by the last UpdateGeometry; a hidden legend's box
        ' does not count.
        Return ElementBoundingBox.IsPointInside(p, 0.0) OrElse (IsLegendVisible AndAlso LegendBoundingBox.IsPointInside(p, 0.0))
    End Function

    Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
        Return _ElementBoundingBox.IsInside(window) OrElse (IsLegendVisible AndAlso _LegendBoundingBox.IsInside(window))
    End Function

    ''' <summary>
    ''' Rebuilds one pipe link per air spigot, then the element, legend and overall boxes.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The links are rebuilt from scratch, so a spigot that the model no longer has also loses
        ' its link.
        _PipeLinks.Clear()
        For Each spigot In ConnectionSpigots
            Dim accessories = If(spigot.FlowDirection = ModelConnection.Directions.Inlet, InletAccessories, OutletAccessories)
            ' A duct is matched by port name at either of its ends; a spigot with no duct gets a
            ' link whose pipe is Nothing.
            Dim pipe = ConnectedPipes.FirstOrDefault(Function(p) p.FromElementConnectionPortName = spigot.Name OrElse p.ToElementConnectionPortName = spigot.Name)
            _PipeLinks.Add(New PipeLink(Me, spigot, accessories, pipe))
        Next
        _PipeLinks.UpdateGeometry()
        _ElementBoundingBox = GetElementBoundingBox()
        ' The legend box is computed even while hidden, but it widens the overall box only when
        ' the legend is shown.
        _LegendBoundingBox = GetLegendBoundingBox()
        _BoundingBox = Box.FromBoxes(_ElementBoundingBox)
        If IsLegendVisible Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)
    End Sub

    Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        ' A click inside a visible legend outlines the legend; any other click outlines the
        ' element.
        Dim box = If(IsLegendVisible AndAlso LegendBoundingBox.IsPointInside(mouseDownPoint, 0.0), LegendBoundingBox, ElementBoundingBox)
        Return New List(Of vdFigure) From {box.ToPolyline.ToVdPolyline(Document, color)}
    End Function

    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {"LegendVisible", "LegendAngle", "LegendTextHeight"}
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

#End Region

#Region "Legend"

    Public Overridable ReadOnly Property LegendContents As List(Of String)
        Get
            Return New List(Of String) From {ModelName}
        End Get
    End Property

    Public Overridable ReadOnly Property LegendLines As Integer
        Get
            ' Reserves at least one line, so an empty legend still has height.
            Return System.Math.Max(1, LegendContents.Count)
        End Get
    End Property

    Public Overridable ReadOnly Property LegendWidth As Double
        Get
            ' Example: a text height of 0.1 gives a legend 2.0 wide.
            Return 20 * LegendTextHeightFinal
        End Get
    End Property

    Public ReadOnly Property IsLegendVisible As Boolean
        Get
            ' NoneObject hides every legend and ToAllObjects shows every one; any other setting
            ' leaves the choice to the element's own LegendVisible.
            Select Case Project.HeatingSettings.ObjectLegendEnum
                Case CentralHeating.ProjectShowObjectsLegend.NoneObject : Return False
                Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects : Return True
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

    Public ReadOnly Property LegendTextHeightFinal As Double
        Get
            ' When all legends are forced on, they share the project's text height rather than
            ' each element's own.
            If Project.HeatingSettings.ObjectLegendEnum = CentralHeating.ProjectShowObjectsLegend.ToAllObjects Then Return Project.HeatingSettings.LegendTextHeight
            Return LegendTextHeight
        End Get
    End Property

    Public ReadOnly Property LegendBoundingBox As Box
        Get
            Return _LegendBoundingBox
        End Get
    End Property

    Protected Function GetLegendBoundingBox() As Box
        ' Each line takes 1.7 text heights; 2 lines at 0.1 give 0.34.
        Dim LegendHeight As Double = LegendLines * 1.7 * LegendTextHeightFinal
        ' LegendPoint is a corner of the box, which runs along +LegendAngle and at 90° to it,
        ' unlike the element box, which is turned by -Angle.
        Dim a = Geometry.Angle.DToR(LegendAngle)
        Dim P1 As Point = LegendPoint.Polar(a, LegendWidth)
        Dim P2 As Point = P1.Polar(a + AngularUnits.HalfPI, LegendHeight)
        Dim P3 As Point = LegendPoint.Polar(a + AngularUnits.HalfPI, LegendHeight)
        Return Box.FromPoints({P1, P2, P3, LegendPoint})
    End Function

#End Region

#Region "Air connections"

    ''' <summary>
    ''' The air spigots the ducts join, placed on the drawing.
    ''' </summary>
    Public MustOverride ReadOnly Property ConnectionSpigots As List(Of ConnectionPort)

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

    Public ReadOnly Property ConnectedPipes As ExtendedList(Of ConnectionPipe)
        Get
            ' Queries the building afresh on each read for this element's pipes on its floor, so
            ' it needs Floor and its building to be set.
            Return Floor.Building.GetPipes(Floor, , , Me).Cast(Of ConnectionPipe).ToList.ToExtendedList
        End Get
    End Property

    Public ReadOnly Property ListsWithAccessories As IEnumerable(Of PipeAccessoryCollection) Implements IPipeConnectableWithAccessories.ListsWithAccessories
        Get
            ' Inlet list first, then outlet; GetProductReferences lists accessories in this order.
            Return New ExtendedList(Of PipeAccessoryCollection) From {InletAccessories, OutletAccessories}
        End Get
    End Property

    Public ReadOnly Property AccessoriesFilter As IPipeAccessoryFamilyFilter Implements IPipeConnectableWithAccessories.AccessoriesFilter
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
        ' Compares port objects with Is, not by name; a port that no link holds gives Nothing.
        Return PipeLinks.FirstOrDefault(Function(pl) pl.PortOnElement Is elementPort)
    End Function

    Public Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPorts
        ' Ports of the current pipe links, whereas GetConnectionPortsOnModel recomputes the
        ' spigots from the model on each call.
        Return PipeLinks.GetPorts()
    End Function

    Public Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPortsOnModel
        Return ConnectionSpigots
    End Function

    Public Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableWithAccessories.GetConnectionPoints
        ' The link collection gets the floor elevation with its sign reversed.
        Return PipeLinks.GetPoints(status, pairing, -Floor.Elevation)
    End Function

    ''' <summary>
    ''' The ducts that end at the element.
    ''' </summary>
    Public Function GetIncomingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableWithAccessories.GetIncomingPipes
        ' Direction follows the duct's ends: a duct ending here is incoming and a duct starting
        ' here is outgoing.
        Return ConnectedPipes.Where(Function(p) p.ToElement Is Me).ToList
    End Function

    ''' <summary>
    ''' The ducts that start at the element.
    ''' </summary>
    Public Function GetOutgoingPipes() As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableWithAccessories.GetOutgoingPipes
        Return ConnectedPipes.Where(Function(p) p.FromElement Is Me).ToList
    End Function

    Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of Piping.Elements.ConnectionPipe) = Nothing) As IEnumerable(Of Piping.Elements.ConnectionPipe) Implements IPipeConnectableWithAccessories.GetConnectedPipes
        Dim excluded = If(excludedPipes, New List(Of ConnectionPipe))
        ' Incoming ducts come first, then outgoing, each without those in excludedPipes; Nothing
        ' excludes none.
        Return GetIncomingPipes().Concat(GetOutgoingPipes()).Where(Function(p) Not excluded.Contains(p)).ToList
    End Function

    Public Function GetDistinctPipeRoutes() As IEnumerable(Of Piping.Elements.PipeRoute) Implements IPipeConnectableWithAccessories.GetDistinctPipeRoutes
        ' Ducts without a route are skipped, and Distinct keeps each route once.
        Return GetConnectedPipes().Select(Function(p) p.PipeRoute).Where(Function(pr) pr IsNot Nothing).Distinct.ToList
    End Function

    Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectableWithAccessories.GetHydronicNodeType
        ' Air terminals report a normal hydronic node whatever fluid is asked for.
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

    Public Function GetSketch3DWithoutPipeAccessories(Document As vdDocument, selected As Boolean, AddArrows As Boolean, lAssemblyView As Boolean) As Sketch Implements IPipeConnectableWithAccessories.GetSketch3DWithoutPipeAccessories
        Return GetSketch3D(Document, selected)
    End Function

#End Region

#Region "Products and quantities"

    Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
        ' The element's own table and model come first, followed by the references of the inlet
        ' accessories, then the outlet ones.
        Dim references As New List(Of IProductReference) From {New ProductReference(Me, _ModelTable, _Model)}
        For Each AccessoryList In ListsWithAccessories
            references.AddRange(AccessoryList.GetProductReferences)
        Next
        Return references
    End Function

    Public Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
        Dim li As New List(Of Item)
        Dim mgr As New Cache(Cache.CachingModes.LookForImagesOnly)
        ' Without a model the list is empty; otherwise it holds one item of quantity 1, named
        ' after the element, with the table's image taken from the cache. Accessories are not
        ' counted here.
        If ProductModel IsNot Nothing Then
            li.Add(New Item(ProductModel, mgr.GetCachedImage(ProductModel.Table.Image), Name, ProductModel.Table.Name,
                            ProductModel.Name, 1, -1, 0, ProductModel.CatalogueNo))
        End If
        Return li
    End Function

#End Region

End Class

End Namespace
