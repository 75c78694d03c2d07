' Models an abstract wall opening that lies along a wall's left line between two plan points, with
' a height and an elevation above the wall base. From these it derives the plan outline, side
' faces, frames, glazing quantities and thermal values. UpdateGeometry rebuilds the cached left
' line, right line, outline and bounding box from the two points, and most geometric members read
' those caches, so it must run after construction and after any point change. Initialize and
' Displace both end by calling it, but the d1 to d4 and Width setters only rewrite the points.
' Thermal values come from the referenced opening type, with fixed fallbacks when none is set, and
' derived classes supply the flat and 3D figures using the thermal-bridge and tag helpers here.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Math
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem
Imports VelmeMex.vdUtil
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports System.ComponentModel
Imports VelmeMex.Units
Imports System.Linq
Imports System.Math
Imports System.Windows.Forms
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
''' <summary>
''' Derived classes must supply Get3DFigures and GetFlatFigures. Wall, OpeningType and LocalShading
''' are held as ObjectReference and read through Obj.
''' </summary>
Public MustInherit Class Opening
    Inherits Element
    Implements INeedsInitialization
    Implements IHasResources

#Region "Common Properties"
    ''' <summary>
    ''' Precondition: the wall must be set before UpdateGeometry or any geometric member is used,
    ''' because they dereference it without checks.
    ''' </summary>
    Protected _Wall As New ObjectReference
    Protected _FromPoint As New Point
    ''' <summary>
    ''' The setter stores a new Point built from the value, while the getter returns the stored
    ''' instance itself, which Displace acts on. Neither rebuilds the cached lines.
    ''' </summary>
    Public Property FromPoint As Point
        Get
            Return _FromPoint
        End Get
        Set(value As Point)
            _FromPoint = New Point(value)
        End Set
    End Property

    Protected _ToPoint As New Point
    Public Property ToPoint As Point
        Get
            Return _ToPoint
        End Get
        Set(value As Point)
            _ToPoint = New Point(value)
        End Set
    End Property


#End Region

#Region "Constructors"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Height and elevation are stored in the building's length unit. The points are stored as
    ''' passed, not rebuilt as the setters do, and the cached lines stay empty until Initialize or
    ''' UpdateGeometry runs.
    ''' </summary>
    Public Sub New(fFloor As Floor, name As String, fromPoint As Point, toPoint As Point, nHeight As Double, nElevation As Double, openingType As OpeningType, wall As Wall)
        Floor = fFloor
        _Name.Value = name
        _FromPoint = fromPoint
        _ToPoint = toPoint
        _Height.SetValue(nHeight, fFloor.Building.LengthUnit)
        _OpeningType.Obj = openingType
        _Elevation.SetValue(nElevation, fFloor.Building.LengthUnit)
        _Wall.Obj = wall
        ' The wall must already be assigned above, since the offset uses its thickness. The tag
        ' goes to the midpoint pushed one thickness square to the side away from the right line:
        ' for points (0,0) and (2,0) with thickness 0.3 it lands at (1,0.3).
        TagPoint = FromPoint.Middle(ToPoint).Polar(Me.AngleRad + 0.5 * PI, Wall.Thickness)
    End Sub
#End Region

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        ' Builds the cached lines and outline that Width, Area, faces and hit testing depend on.
        UpdateGeometry()
    End Sub

    ''' <summary>
    ''' Shared by every opening: clearing it turns off thermal-bridge sketching in
    ''' MustSketchThermalBridges regardless of the running application.
    ''' </summary>
    Public Shared OverrideSketchThermalBridges As Boolean = True

    ''' <summary>
    ''' Height is limited to 0 to 100 in steps of 0.1. The elevation below accepts -100 to 100, so
    ''' an opening may start below its wall base.
    ''' </summary>
    Protected _Height As New TDoubleU(0, 801, "", "N3", 0, 100, 0.1, "", "", True,
                                      "Cat_Dimensions", SchemaInfo.PropType.Geometry, False, "")

    Protected _Elevation As New TDoubleU(0, 801, "", "N3", -100, 100, 0.1, "", "", True,
                                         "Cat_Dimensions", SchemaInfo.PropType.Geometry, False, "")

    Protected _OpeningType As New ObjectReference

    Protected _LocalShading As New ObjectReference

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("External Shading", "Εξωτερικό σκιαστρο")>
    Public Property LocalShading As LocalShading
        Get
            Return _LocalShading.Obj
        End Get
        Set(value As LocalShading)
            _LocalShading.Obj = value
        End Set
    End Property

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("External Shading", "Εξωτερικό σκιαστρο")>
    Public ReadOnly Property LocalShadingName As String
        Get
            ' Falls back to a fixed message when no shading is linked, instead of dereferencing
            ' Nothing.
            If LocalShading Is Nothing Then Return "Δεν ορίστηκε σκίαστρο" Else Return LocalShading.Name
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("Shading Coefficient", "Συντελεστής εσωτ.σκίασης")>
    Public Property ShadingCoefficient As Double
        Get
            Return _ShadingCoefficient.Value
        End Get
        Set(value As Double)
            _ShadingCoefficient.Value = value
        End Set
    End Property

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("Glass type", "Τύπος υαλοπίνακα")>
    Public Property ShadingCoefficientGlassType As String
        Get
            Return _ShadingCoefficientGlassType.Value
        End Get
        Set(value As String)
            _ShadingCoefficientGlassType.Value = value
        End Set
    End Property

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("Internal shade device", "Διάταξη εσωτερικής σκίασης")>
    Public Property ShadingCoefficientShadeName As String
        Get
            Return _ShadingCoefficientShadeName.Value
        End Get
        Set(value As String)
            _ShadingCoefficientShadeName.Value = value
        End Set
    End Property

    Protected _TagPoint As New Point
    Public Property TagPoint As Point
        Get
            Return _TagPoint
        End Get
        Set(value As Point)
            _TagPoint = New Point(value)
        End Set
    End Property

    ''' <summary>
    ''' Shading coefficient defaults to 1.00 and is bounded between 0.10 and 1 in steps of 0.01.
    ''' </summary>
    Protected _ShadingCoefficient As New TDouble(1.00, "SC", "N2", 0.10, 1, 0.01, "", "", True, "Climatisation", SchemaInfo.PropType.Geometry, False, "")

    ' Glass Type
    Protected _ShadingCoefficientGlassType As New TString("", True, "", "", "Climatisation", SchemaInfo.PropType.String, "")

    Protected _ShadingCoefficientShadeName As New TString("", True, "", "", "Climatisation", SchemaInfo.PropType.String, "")

    ''' <summary>
    ''' Tag text height defaults to 0.05, within 0.01 to 10.
    ''' </summary>
    Protected _TagTextHeight As New TDouble(0.05, "", "N2", 0.01, 10, 0.01, "", SimpleLocalization.L("Tag text height", "Ύψος κειμένου ετικέτας"), True, "Layout", SchemaInfo.PropType.Geometry, False, "")

    <PropertyCategory(PropertyCategory.Layout)>
<LocalizedNames("Tag text Height", "Ύψος κειμένου ετικέτας")>
    Public Property TagTextHeight As Double
        Get
            Return _TagTextHeight.Value
        End Get
        Set(value As Double)
            _TagTextHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The tag is hidden by default.
    ''' </summary>
    Protected _TagTextVisible As New TBoolean(False, True, "", SimpleLocalization.L("Show tag", "Εμφάνιση ετικέτας"), "Layout", SchemaInfo.PropType.YesNo, "YesNo", "")
    <PropertyCategory(PropertyCategory.Layout)>
<LocalizedNames("Show tag", "Εμφάνιση ετικέτας")>
    Public Property TagTextVisible As Boolean
        Get
            Return _TagTextVisible.Value
        End Get
        Set(value As Boolean)
            _TagTextVisible.Value = value
        End Set
    End Property

    Public Property OpeningType As OpeningType
        Get
            Return _OpeningType.Obj
        End Get
        Set(value As OpeningType)
            _OpeningType.Obj = value
        End Set
    End Property

    Public ReadOnly Property AngleRad As Double
        Get
            ' Plan direction from FromPoint to ToPoint in radians. The constructor uses it to
            ' place the tag perpendicular to the opening.
            Return FromPoint.GetAngle(ToPoint)
        End Get
    End Property

    ''' <summary>
    ''' Filled only by UpdateGeometry and held as Object. The typed properties below cast them, so
    ''' they return Nothing until the first rebuild.
    ''' </summary>
    Protected _Polyline, _LeftLine, _RightLine As Object

    ''' <summary>
    ''' Written by GetTag2DFigures and read by IsPointInside, so hits on the tag register only after
    ''' the tag has been drawn.
    ''' </summary>
    Protected _TagBoundingBox As New Box

    ''' <summary>
    ''' Display schemas for d1 to d4 and Width, each 0 to 300 in steps of 0.1 and paired with a unit
    ''' code. The thermal schemas below have unbounded ranges.
    ''' </summary>
    Protected _d1Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, 300D, 0.1D, "", "", False, "Cat_Distances", SchemaInfo.PropType.Geometry, False, "")
    Protected _d1Unit As Integer = 801
    Protected _d2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, 300D, 0.1D, "", "", False, "Cat_Distances", SchemaInfo.PropType.Geometry, False, "")
    Protected _d2Unit As Integer = 801
    Protected _d3Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, 300D, 0.1D, "", "", False, "Cat_Distances", SchemaInfo.PropType.Geometry, False, "")
    Protected _d3Unit As Integer = 801
    Protected _d4Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, 300D, 0.1D, "", "", False, "Cat_Distances", SchemaInfo.PropType.Geometry, False, "")
    Protected _d4Unit As Integer = 801
    Protected _WidthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, 300D, 0.1D, "", "", False, "Cat_Dimensions", SchemaInfo.PropType.Geometry, False, "")
    Protected _WidthUnit As Integer = 801
    Protected _USchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uw", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.Calculated, False, "")
    Protected _UUnit As Integer = 1301
    Protected _GwSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Gw", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.Calculated, False, "")
    Protected _UmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uw,max", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.Calculated, False, "")
    Protected _UmaxUnit As Integer = 1301
    Protected _UmaxCategoryNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.Calculated, False, "")
    Protected _U_mode_IndexNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.Calculated, False, "")

    ''' <summary>
    ''' OverrideHeight of -1 means the opening's own Height, the same convention GetLeftFace
    ''' follows.
    ''' </summary>
    Public MustOverride Function Get3DFigures(document As vdDocument, Selected As Boolean, renderMode As Drawings.ViewTypes3D, Optional addThermalBridges As Boolean = True, Optional OverrideHeight As Double = -1) As List(Of vdFigure)

    Protected MustOverride Function GetFlatFigures(document As vdDocument, Selected As Boolean) As List(Of vdFigure)

#Region "Properties"

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Opening"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Description(Language As String) As String
        Get
            ' Labels come from this element's resource file for the lowercased language. Width and
            ' elevation show three decimals, and height uses default formatting.
            Dim h = LoadLocalizedObjectInfo(ResourceFile, Language.ToLowerInvariant)
            Return Name + vbCrLf + h("Name_Width") + ":" + Width.ToString("N3") + ", " + h("Name_Height") + ":" + Height.ToString + ", z: " + Elevation.ToString("N3")
        End Get
    End Property

    Public Overrides ReadOnly Property HasMoveConstraints As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 6
        End Get
    End Property

    Public Overrides ReadOnly Property ToTreeNode As TreeNode
        Get
            Dim n As New TreeNode(Name)
            n.Nodes.Add(New TreeNode(FromPoint.TreeNodeLabel("FromPoint")))
            n.Nodes.Add(New TreeNode(ToPoint.TreeNodeLabel("ToPoint")))
            n.Nodes.Add(New TreeNode(_Height.TreeNodeLabel("Height")))
            n.Nodes.Add(New TreeNode(_Elevation.TreeNodeLabel("Elevation")))
            Return n
        End Get
    End Property

    Public ReadOnly Property FrameFactor As Double
        Get
            ' Share of the opening taken by frame and muntins. With Area 1.68 and FrameArea 0.42
            ' it returns 0.25. A zero area gives infinity or NaN, because this is Double division.
            Return FrameArea / CDbl(Area)
        End Get
    End Property

#Region "Glazing Geometry"

    Public ReadOnly Property TotalGlassPerimeter As Double
        Get
            ' All panes are equal, so one pane's perimeter is multiplied by the pane count.
            ' Example: a 3.52 perimeter with one vertical muntin and none horizontal gives 3.52 ×
            ' 2 × 1 = 7.04.
            Return GlassPartPeremeter * (OpeningType.VerticalMuntins + 1) * (OpeningType.HorizontalMuntins + 1)
        End Get
    End Property

    Private ReadOnly Property GlassPartWidth As Double
        Get
            ' Example: width 1.2, side frames 0.06 each, one vertical muntin 0.08 wide gives (1.2
            ' - 0.12 - 0.08) / 2 = 0.5 per pane.
            Return (Width - OpeningType.FrameLeft - OpeningType.FrameRight - OpeningType.VerticalMuntins * OpeningType.VerticalMuntinWidth) / (OpeningType.VerticalMuntins + 1)
        End Get
    End Property

    Private ReadOnly Property GlassPartHeight As Double
        Get
            ' Example: height 1.4, top and bottom frames 0.07, no horizontal muntins gives 1.26
            ' per pane.
            Return (Height - OpeningType.FrameTop - OpeningType.FrameBottom - OpeningType.HorizontalMuntins * OpeningType.HorizontalMuntinWidth) / (OpeningType.HorizontalMuntins + 1)
        End Get
    End Property

    Private ReadOnly Property GlassPartPeremeter As Double
        Get
            Return 2 * (GlassPartWidth + GlassPartHeight)
        End Get
    End Property

    Public ReadOnly Property TotalGlassArea As Double
        Get
            ' With the panes above: 0.5 × 1.26 × 2 × 1 = 1.26.
            Return GlassPartWidth * GlassPartHeight * (OpeningType.VerticalMuntins + 1) * (OpeningType.HorizontalMuntins + 1)
        End Get
    End Property

    Public ReadOnly Property FrameArea As Double
        Get
            ' Whatever is not glass counts as frame. For a 1.2 × 1.4 opening that is 1.68 - 1.26 =
            ' 0.42.
            Return CDbl(Area) - TotalGlassArea
        End Get
    End Property

#End Region

    Public Function GetLowerFrame() As Geometry.Polyline
        ' Same outline as Geometry.Polyline, lifted to absolute height: floor, wall and opening elevations
        ' added together.
        Return (New Geometry.Polyline(True, LeftLine.FromPoint, LeftLine.ToPoint, RightLine.FromPoint, RightLine.ToPoint)).WithZ(Floor.Elevation + Wall.Elevation + Elevation)
    End Function

    Public Function GetUpperFrame() As Geometry.Polyline
        ' The lower frame raised by Height, so the two frames bound the opening's volume.
        Return GetLowerFrame().WithExtraZ(Height)
    End Function

    Public Function GetLeftFace(Optional OverrideHeight As Double = -1) As Geometry.Polyline
        Dim res As New Geometry.Polyline
        ' Base z is relative to the floor: unlike GetLowerFrame, the floor elevation is not added.
        ' The bottom edge is placed 0.001 below the sill.
        Dim z As Double = Wall.Elevation + Elevation
        res.Vertexes.Add(New Vertex(LeftLine.FromPoint.X, LeftLine.FromPoint.Y, z - 0.001, 0, 801))
        res.Vertexes.Add(New Vertex(LeftLine.ToPoint.X, LeftLine.ToPoint.Y, z - 0.001, 0, 801))
        ' Only a positive override replaces Height for the top edge, so zero or the default -1
        ' keep the opening's height.
        If OverrideHeight > 0 Then
            res.Vertexes.Add(New Vertex(LeftLine.ToPoint.X, LeftLine.ToPoint.Y, z + OverrideHeight, 0, 801))
            res.Vertexes.Add(New Vertex(LeftLine.FromPoint.X, LeftLine.FromPoint.Y, z + OverrideHeight, 0, 801))
        Else
            res.Vertexes.Add(New Vertex(LeftLine.ToPoint.X, LeftLine.ToPoint.Y, z + Height, 0, 801))
            res.Vertexes.Add(New Vertex(LeftLine.FromPoint.X, LeftLine.FromPoint.Y, z + Height, 0, 801))
        End If
        res.IsClosed = True
        Return res
    End Function

    ''' <summary>
    ''' Mirror of GetLeftFace on the right line, always using Height.
    ''' </summary>
    Public Function GetRightFace() As Geometry.Polyline
        Dim res As New Geometry.Polyline
        Dim z As Double = Wall.Elevation + Elevation
        res.Vertexes.Add(New Vertex(RightLine.FromPoint.X, RightLine.FromPoint.Y, z - 0.001, 0, 801))
        res.Vertexes.Add(New Vertex(RightLine.ToPoint.X, RightLine.ToPoint.Y, z - 0.001, 0, 801))
        res.Vertexes.Add(New Vertex(RightLine.ToPoint.X, RightLine.ToPoint.Y, z + Height, 0, 801))
        res.Vertexes.Add(New Vertex(RightLine.FromPoint.X, RightLine.FromPoint.Y, z + Height, 0, 801))
        res.IsClosed = True
        Return res
    End Function

    Public ReadOnly Property OffsetX As Double
        Get
            ' Without a wall left line the offset is 0 rather than an error.
            If Wall.LeftLine Is Nothing Then Return 0
            Return FromPoint.Distance2D(Wall.LeftLine.FromPoint)
        End Get
    End Property

    Public Overridable Property Elevation As Double
        Get
            Return _Elevation.value
        End Get
        Set(value As Double)
            _Elevation.value = value
        End Set
    End Property


    Public Property Wall As Wall
        Get
            Return _Wall.Obj
        End Get
        Set(value As Wall)
            _Wall.Obj = value
        End Set
    End Property

    Public Property d1 As Double
        Get
            ' Plan distance from the start of the wall's left line to the opening's start.
            Return Wall.LeftLine.FromPoint.Distance2D(FromPoint)
        End Get
        Set(value As Double)
            ' FromPoint moves along the wall direction, then ToPoint goes one Width further. Width
            ' still reads the old cached line, so the width is kept. Example: wall line from (0,0)
            ' at angle 0, value 0.5, width 1.2 gives (0.5,0) to (1.7,0).
            FromPoint = Wall.LeftLine.FromPoint.Polar(Wall.LeftLine.Angle, value)
            ToPoint = FromPoint.Polar(Wall.LeftLine.Angle, Width)
        End Set
    End Property

    Public Property d2 As Double
        Get
            If Wall.LeftLine Is Nothing Then Return 0
            Return Wall.LeftLine.ToPoint.Distance2D(ToPoint)
        End Get
        Set(value As Double)
            ' Measured back from the end of the wall's left line: ToPoint sits value short of it
            ' and FromPoint one Width further back.
            ToPoint = Wall.LeftLine.ToPoint.Polar(Wall.LeftLine.Angle - PI, value)
            FromPoint = ToPoint.Polar(Wall.LeftLine.Angle - PI, Width)
        End Set
    End Property

    Public Property d3 As Double
        Get
            ' Distance along the wall's right line to the opening's right-line start, which lies
            ' opposite ToPoint.
            Return Wall.RightLine.FromPoint.Distance2D(RightLine.FromPoint)
        End Get
        Set(value As Double)
            ' Steps back along the wall direction from the start of the wall's right line, then
            ' crosses one wall thickness at +90 degrees to reach the left side where ToPoint
            ' belongs. FromPoint then follows one Width behind.
            Dim t As Point = Wall.RightLine.FromPoint.Polar(Wall.LeftLine.Angle - PI, value)
            ToPoint = t.Polar(Wall.LeftLine.Angle + PI / 2, Wall.Thickness)
            FromPoint = ToPoint.Polar(Wall.LeftLine.Angle - PI, Width)
        End Set
    End Property

    Public Property d4 As Double
        Get
            Return Wall.RightLine.ToPoint.Distance2D(RightLine.ToPoint)
        End Get
        Set(value As Double)
            ' Same crossing from the end of the wall's right line. Here it lands on FromPoint, and
            ' ToPoint is placed one Width ahead.
            Dim t As Point = Wall.RightLine.ToPoint.Polar(Wall.LeftLine.Angle, value)
            FromPoint = t.Polar(Wall.LeftLine.Angle + PI / 2, Wall.Thickness)
            ToPoint = FromPoint.Polar(Wall.LeftLine.Angle, Width)
        End Set
    End Property


    Public Property Width As Double
        Get
            Return LeftLine.Length
        End Get
        Set(value As Double)
            ' Both ends are taken from the line GetExtendedN returns for the new length. The
            ' fields are written directly, so the cached lines and outline stay stale until
            ' UpdateGeometry runs.
            Dim e = LeftLine.GetExtendedN(value)
            _FromPoint = e.FromPoint
            _ToPoint = e.ToPoint
        End Set
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            ' Absolute span: floor, wall and opening elevations summed, up to that sum plus
            ' Height.
            Return New HeightSpan(Floor.Elevation + Wall.Elevation + Elevation, Floor.Elevation + Wall.Elevation + Elevation + Height, True)
        End Get

    End Property

    Public Property Height As Double
        Get
            Return _Height.value
        End Get
        Set(value As Double)
            _Height.value = value
        End Set
    End Property

    Public ReadOnly Property X As Double
        Get
            Return Wall.RefPoint.Distance2D(FromPoint)
        End Get
    End Property

    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return {"Height", "Elevation"}.ToList
        End Get
    End Property

    <PropertyCategory("Dimensions")>
<LocalizedNames("Area [m²]", "Εμβαδό [m²]")>
    Public ReadOnly Property Area As Decimal
        Get
            ' Plan width times height, converted from Double to Decimal.
            Dim res As New Decimal(Width * Height)
            Return res
        End Get
    End Property

    Public ReadOnly Property RightLine3d As Line
        Get
            ' Lifted by floor and opening elevation only. The wall elevation is not included here.
            Return CType(_RightLine, Line).WithZ(Floor.Elevation + Elevation)
        End Get
    End Property

    Public ReadOnly Property RightLine As Line
        Get
            Return CType(_RightLine, Line)
        End Get
    End Property

    Public ReadOnly Property LeftLine As Line
        Get
            Return CType(_LeftLine, Line)
        End Get
    End Property

    Public ReadOnly Property LeftLine3d As Line
        Get
            Return CType(_LeftLine, Line).WithZ(Floor.Elevation + Elevation)
        End Get
    End Property

    Public ReadOnly Property MiddleLine As Line
        Get
            ' The left line shifted toward the right line by half the wall thickness, so it runs
            ' through the middle of the wall.
            Return LeftLine.GetDisplaced(FromPoint.GetAngle(ToPoint) - PI / 2, Wall.Thickness / 2)
        End Get
    End Property
    Public ReadOnly Property Polyline As Geometry.Polyline
        Get
            Return CType(_Polyline, Geometry.Polyline)
        End Get
    End Property

    Public ReadOnly Property U As Double
        Get
            ' Without an opening type, U defaults to 4 and Umax below does the same.
            If OpeningType Is Nothing Then Return CType(4, Double)
            ' In analysis mode U is recomputed from the type's parameters for this opening's own
            ' height and width, so the same type can give different values on different openings.
            ' Otherwise the type's fixed value is used.
            If OpeningType.U_mode_Index = OpeningType.UmodeIndex.FromAnalysis Then
                Dim par = OpeningType.ToParameters(Height, Width)
                Return par.Uw_corr
            Else
                Return OpeningType.U
            End If
        End Get
    End Property

    Public ReadOnly Property Gw As Double
        Get
            ' No type means no solar gain: Gw is 0.
            If OpeningType Is Nothing Then Return 0
            If OpeningType.U_mode_Index = OpeningType.UmodeIndex.FromAnalysis Then
                Dim par = OpeningType.ToParameters(Height, Width)
                Return par.Gw
            Else
                Return OpeningType.gw
            End If
        End Get
    End Property

    Public ReadOnly Property Umax As Double
        Get
            If OpeningType Is Nothing Then Return 4 Else Return OpeningType.UMax
        End Get
    End Property

    Public ReadOnly Property UmaxCategoryName As String
        Get
            ' Returns Nothing when no opening type is set.
            Return OpeningType?.UmaxCategoryName
        End Get
    End Property

    Public ReadOnly Property U_mode_IndexName As String
        Get
            Return OpeningType?.U_mode_IndexName
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub UpdateGeometry(Optional args As Object = Nothing)
        ' Rebuilds every cache from the two points. Example: points (0,0) and (1,0) with thickness
        ' 0.2 give a right line shifted to y = -0.2 and reversed, running (1,-0.2) to (0,-0.2).
        Dim l As New Line(_FromPoint, _ToPoint, "")
        l.Tag = "left"
        _LeftLine = l
        ' The reversal makes the right line start opposite ToPoint. The outline order and
        ' SideLines depend on that pairing.
        _RightLine = l.GetDisplaced(l.Angle - PI / 2, Wall.Thickness).GetInverted
        ' Vertex order From, To, RightLine.From, RightLine.To walks around the wall thickness
        ' without crossing, e.g. (0,0),(1,0),(1,-0.2),(0,-0.2).
        _Polyline = New Geometry.Polyline(_FromPoint, _ToPoint, RightLine.FromPoint, RightLine.ToPoint)
        CType(_Polyline, Geometry.Polyline).IsClosed = True
        ' The bounding box follows the outline, so the box-then-outline test in IsPointInside sees
        ' the same shape.
        _BoundingBox = New Box(Polyline)
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        ' The getters return the stored points, so they are displaced in place before the caches
        ' are rebuilt.
        FromPoint.Displace(DisplacementVector)
        ToPoint.Displace(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public Function SideLines() As List(Of Line)
        Dim res As New List(Of Line)
        ' Two cuts across the wall thickness, each joining an end of the left line to the point
        ' facing it on the reversed right line.
        res.Add(New Line(FromPoint, RightLine.ToPoint, ""))
        res.Add(New Line(ToPoint, RightLine.FromPoint, ""))
        Return res
    End Function

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        ' A hit on the last drawn tag counts as a hit on the opening. The tag box is used only
        ' once it exists and is sane.
        If _TagBoundingBox IsNot Nothing AndAlso _TagBoundingBox.IsSane AndAlso _TagBoundingBox.Includes(p) Then Return True
        ' Cheap bounding-box test with zero tolerance first, then exact containment in the
        ' outline.
        Return BoundingBox.IsPointInside(p, 0) AndAlso Polyline.Includes(p)
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Dim res As Geometry.Polyline = Nothing
        Return res
    End Function

    Public Overrides Function ToString() As String
        Return _Name.value
    End Function

    Public ReadOnly Property CracksTotalLength As Double
        Get
            Return 0

        End Get
    End Property

    Public Function GetTag2DFigures(document As vdDocument, point As Point, selected As Boolean) As List(Of vdFigure)
        ' Tag cells in order: name, top level (height plus elevation), width and elevation, all
        ' with two decimals.
        Dim s As String() = {Name, (Height + Elevation).ToString("N2"), Width.ToString("N2"), Elevation.ToString("N2")}
        Dim t As New Drawings.Table(ArrayUtil.To2dArray(s, 2), TagTextHeight, "", False)
        ' The table is built at the origin and moved to the requested point.
        Dim res = t.GetFigures(document).Displaced(Geometry.Point.Zero(), point).ToList
        ' Stored for hit testing before the selection marks are added, so the marks do not enlarge
        ' the hit area.
        _TagBoundingBox = Figures.GetBoundingBox(res)
        If selected Then res.AddRange(Sketcher2D.GetMarkAsSelectedFigures(document, _TagBoundingBox))
        Return res
    End Function

    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 40
        End Get
    End Property

    Protected Function GetThermalBridges2dFigures(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As vdFigure()
        Dim res As New List(Of vdFigure)
        ' The horizontal mark appears when the base bridge is non-negligible or the top bridge is
        ' positive. Vertical marks go at both ends of the left line when the side bridges are
        ' positive.
        If HasBaseThermalBridge OrElse OpeningType.ThermalBridgeTop.Psi > 0 Then
            res.Add(ThermalBridge.GetHorizontal2dFigures(document, LeftLine, selected, sketchType))
        End If
        If OpeningType.ThermalBridgeSides.Psi > 0 Then
            res.AddRange(ThermalBridge.GetVertical2dFigures(document, LeftLine.FromPoint, selected))
            res.AddRange(ThermalBridge.GetVertical2dFigures(document, LeftLine.ToPoint, selected))
        End If
        Return res.ToArray
    End Function

    Protected Function GetThermalBridges3dFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim res As New List(Of vdFigure)
        ' The building's view setting can turn off all 3D bridge figures; the result is then an
        ' empty list.
        If Floor.Building.ViewSettings.ThermalBridges3dSketchType = ThermalBridges3dSketchType.None Then Return res
        Dim pls = GetThermalBridges3dPolylines()
        Dim plist = pls.Where(Function(p) p IsNot Nothing).ToList
        Dim c As System.Drawing.Color
        ' Selected openings draw bridges in pure green, others in magenta.
        If selected Then
            c = System.Drawing.Color.FromArgb(0, 255, 0)
        Else
            c = System.Drawing.Color.Magenta
        End If
        ' Each bridge polyline yields both a filled face and an outline with weight lw_200, so the
        ' list holds two figures per polyline.
        res.AddRange(plist.Select(Function(p) p.To3DFace(document, c, 0)))
        res.AddRange(plist.Select(Function(p) p.ToVdPolyline(document, c, VdConstLineWeight.lw_200, Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing)))
        Return res
    End Function

    Private Function GetPolyline(a As Line, b As Line) As Geometry.Polyline
        ' Joins the ends of a to the ends of b in reverse order, so two lines running the same way
        ' form a non-crossing quadrilateral.
        Return New Geometry.Polyline(True, a.FromPoint, a.ToPoint, b.ToPoint, b.FromPoint)
    End Function

    Private Function HasBaseThermalBridge() As Boolean
        ' Uses the absolute value with a 0.0001 threshold, so negative coefficients also count as
        ' present. Top and sides follow the same rule.
        Return System.Math.Abs(OpeningType.ThermalBridgeBase.Psi) > 0.0001
    End Function

    Private Function HasTopThermalBridge() As Boolean
        Return System.Math.Abs(OpeningType.ThermalBridgeTop.Psi) > 0.0001
    End Function

    Private Function HasSideThermalBridges() As Boolean
        Return System.Math.Abs(OpeningType.ThermalBridgeSides.Psi) > 0.0001
    End Function

    Private Function GetBaseThermalBridgePolyline() As Geometry.Polyline
        ' The sill edge, lifted to absolute height (floor, wall and opening elevations).
        Dim l As Line = (New Line(LeftLine.FromPoint, LeftLine.ToPoint, "").WithZ(Floor.Elevation + Wall.Elevation + Elevation))
        If Wall.InteriorLine Is Nothing Then Return Nothing
        ' Projected onto the wall's interior line and returned to the same height. A missing
        ' interior line or failed projection yields Nothing, which callers filter out.
        Dim projected = l.ProjectOn(Wall.InteriorLine)?.WithZ(l.FromPoint.Z)
        If projected Is Nothing Then Return Nothing
        Return GetPolyline(projected, l)
    End Function

    Private Function GetTopThermalBridgePolyline() As Geometry.Polyline
        ' Same construction as the base, one Height higher.
        Dim l As Line = (New Line(LeftLine.FromPoint, LeftLine.ToPoint, "").WithZ(Floor.Elevation + Wall.Elevation + Elevation + Height))
        If Wall.InteriorLine Is Nothing Then Return Nothing
        Dim projected = l.ProjectOn(Wall.InteriorLine)?.WithZ(l.FromPoint.Z)
        If projected Is Nothing Then Return Nothing
        Return GetPolyline(projected, l)
    End Function

    Private Function GetSideThermalBridgesPolylines() As Geometry.Polyline()
        ' Vertical edges of height Height at each end of the opening, raised to the absolute base
        ' level. Each left-line end is paired with the right-line point facing it, as set by the
        ' reversal in UpdateGeometry.
        Dim l1 = (New Line(LeftLine.FromPoint, LeftLine.FromPoint.WithExtraZ(Height), "")).WithExtraZ(Floor.Elevation + Wall.Elevation + Elevation)
        Dim pi1 = (New Line(RightLine.ToPoint, RightLine.ToPoint.WithExtraZ(Height), "")).WithExtraZ(Floor.Elevation + Wall.Elevation + Elevation)
        Dim l2 = (New Line(LeftLine.ToPoint, LeftLine.ToPoint.WithExtraZ(Height), "")).WithExtraZ(Floor.Elevation + Wall.Elevation + Elevation)
        Dim pi2 = (New Line(RightLine.FromPoint, RightLine.FromPoint.WithExtraZ(Height), "")).WithExtraZ(Floor.Elevation + Wall.Elevation + Elevation)
        Return New Geometry.Polyline() {GetPolyline(pi1, l1), GetPolyline(pi2, l2)}
    End Function

    Private Function GetThermalBridges3dPolylines() As IEnumerable(Of Geometry.Polyline)
        Dim p As New List(Of Geometry.Polyline)
        ' Order is base, top, then the two sides. Entries that could not be built are dropped, so
        ' the result can be empty.
        If HasBaseThermalBridge() Then p.Add(GetBaseThermalBridgePolyline())
        If HasTopThermalBridge() Then p.Add(GetTopThermalBridgePolyline())
        If HasSideThermalBridges() Then p.AddRange(GetSideThermalBridgesPolylines())
        Return p.Where(Function(pp) pp IsNot Nothing).ToArray
    End Function

    Protected ReadOnly Property MustSketchThermalBridges As Boolean
        Get
            If Not OverrideSketchThermalBridges Then Return False
            Dim arr As String() = {Applications.IDs.ArchitectureCY_Archiktones.ToString("D"), Applications.IDs.ArchitectureGR_Archiktones.ToString("D")}
            ' Sketching is enabled only when the current application's id matches one of the two
            ' listed ids in "D" format, ignoring case.
            Return arr.Contains(Applications.Application.Current.Id, StringComparer.InvariantCultureIgnoreCase)
        End Get
    End Property

    Public ReadOnly Property DrawingOrientationAngleRad As Double
        Get
            ' Perpendicular to the left line at +90 degrees, the side the tag is offset toward in
            ' the constructor.
            Return LeftLine.Angle + PI / 2
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Climatisation)>
<LocalizedNames("Orientation", "Προσανατολισμός")>
    Public ReadOnly Property OrientationString As String
        Get
            ' Orientation text comes from the wall's normalized orientation in the current
            ' application language.
            Return Coordinates.new_orienToStr(Orientation, Applications.Application.Current.Language, True)
        End Get
    End Property

    Public ReadOnly Property Orientation As Coordinates.Orientations
        Get
            Return Wall.NormalizedOrientation
        End Get
    End Property

#End Region

#Region "Helper classes"
    Public Class XComparer
        Implements IComparer(Of Opening)

        Public Function Compare(x As Opening, y As Opening) As Integer Implements IComparer(Of Opening).Compare
            ' Compares y to x, so openings sort by descending X, the distance from the wall's
            ' reference point. Values 2 and 5 order as 5, then 2.
            Return y.X.CompareTo(x.X)
        End Function

    End Class

#End Region

End Class
End Namespace
