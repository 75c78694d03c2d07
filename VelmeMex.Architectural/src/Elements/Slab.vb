' Models a floor slab: an outer outline with holes, ground-contact regions and skylight openings,
' whose vertical position comes from its floor's elevation, a relative elevation and the thickness
' of its construction type. Geometry lives in Geometry.Polyline objects whose vertex Z holds the
' slab elevation relative to the floor, so every drawing routine adds Floor.Elevation before
' emitting figures. GetSketch builds the 2D plan hatch, while GetSketch3D picks a figure builder
' by the building's 3D view type and then applies transparency. Skylights are not stored here but
' found on each call by scanning the building's elements for those that reference this slab.
' Shades and GetShadingSegment let the slab act as an overhang over wall surfaces.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Math
Imports VelmeMex.Units
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.vdUtil

Namespace Elements

''' <summary>
''' Most persisted values are wrapped in typed holder fields (TDoubleU, TBoolean, TString and
''' similar) that also carry format, range and category metadata; the public properties only forward
''' to their Value.
''' </summary>
Public Class Slab

    Inherits Element
    Implements IHasConstructionType, INeedsInitialization, IHasResources, IOverhangShadingElement
    ''' <summary>
    ''' Slab elevation relative to the floor's elevation, limited to -10..10 with a 0.1 step; the
    ''' Elevation setter also copies it into the Z of outline and hole vertices.
    ''' </summary>
    Private _Elevation As New TDoubleU(0, Global.VelmeMex.Units.Length.cm, , "N3", Min:= -10, Max:=10, Increment:=0.1, Category:="Cat_General", Comments:="Το υψόμετρο του τοίχου. Σχετικό με το υψόμετρο του ορόφου.")
    ''' <summary>
    ''' Holds the ConstructionType, which supplies Thickness, U values, hatch pattern and the Umax
    ''' category that decides TouchesGround.
    ''' </summary>
    Private _ConstructionType As New ObjectReference

    Private _OuterPolyline As New Geometry.Polyline
    Private _Holes As New TList(Of Geometry.Polyline)
    Private _IsInterior As New TBoolean(False, Comments:="Ενδιάμεση πλάκα. Αν είναι αληθές τότε οι οριζόντιες επιφάνειες που προκύπουν σημαίνονται ως μη συμμετέχουσες.", Category:="Cat_General", PropertyType:=SchemaInfo.PropType.VisibleProperty, Format:="YesNo")

    ''' <summary>
    ''' Regions of the slab in contact with the ground, drawn with their own hatch and outlines in
    ''' both 2D and 3D.
    ''' </summary>
    Private _GroundContacts As New TList(Of Geometry.Polyline)
    ''' <summary>
    ''' Set by the constructor only for floors below zero elevation, from the floor elevation plus
    ''' the construction thickness.
    ''' </summary>
    Private _DepthZ As New TDoubleU(0, Global.VelmeMex.Units.Length.cm, , "N3", Min:=0, Max:=100, Increment:=0.1, Category:="Cat_General")  'Το βάθος προέκτασής της στο έδαφος

    ''' <summary>
    ''' Name looked up in the document's hatch pattern table when ground contacts are drawn.
    ''' </summary>
    Private _GroundHatchPattern As New TString("CROSS")
    ''' <summary>
    ''' The Decimal(-1, -1, -1, sign, 0) bounds are the smallest and largest Decimal values, so the
    ''' scale is effectively unbounded.
    ''' </summary>
    Private _GroundHatchScale As New TDouble(0.03, Min:=New Decimal(-1, -1, -1, True, 0), Max:=New Decimal(-1, -1, -1, False, 0), Increment:=1)
    ''' <summary>
    ''' Percentage 0..100 in steps of 10, turned into a byte alpha by AlphaBlending for the 2D
    ''' sketch.
    ''' </summary>
    Private _Transparency As New TDouble(0, , "N0", Min:=0, Max:=100, Increment:=10D, Category:="Cat_General")
    ''' <summary>
    ''' Stored as an integer and exposed as SlabEnergySetting; the default 0 maps to Auto.
    ''' </summary>
    Private _EnergySetting As New TInteger(0, Min:=New Decimal(-1, -1, -1, True, 0), Max:=New Decimal(-1, -1, -1, False, 0), Increment:=1)
    Private _SurfaceBU As New TDouble(0.5, Category:="", Comments:="", Min:=New Decimal(-1, -1, -1, True, 0), Max:=New Decimal(-1, -1, -1, False, 0), Increment:=1, symbol:="")

    ''' <summary>
    ''' Schema and unit pairs named after the computed read-only properties AbsoluteTop,
    ''' AbsoluteBottom, Top, U and Umax; they carry the N3 format, an unbounded Decimal range and
    ''' the category each value is listed under.
    ''' </summary>
    Private _AbsoluteTopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_General")
    Private _AbsoluteTopUnit As Integer = Global.VelmeMex.Units.Length.cm
    Private _AbsoluteBottomSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_General")
    Private _AbsoluteBottomUnit As Integer = Global.VelmeMex.Units.Length.cm
    Private _TopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_General")
    Private _TopUnit As Integer = Global.VelmeMex.Units.Length.cm
    Private _USchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "U", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.PhysicalProperty)
    Private _UUnit As Integer = 1301
    Protected _UmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Umax", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.PhysicalProperty)
    Protected _UmaxUnit As Integer = 1301
    Protected _UmaxCategoryNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.PhysicalProperty)
    Protected _U_mode_IndexNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_PhysicalProperties", SchemaInfo.PropType.PhysicalProperty)

    ''' <summary>
    ''' Parameterless constructor leaves all fields at their initializer defaults.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Requires a non-null floor and construction type, since both are dereferenced below.
    ''' </summary>
    Public Sub New(name As String, constructionType As ConstructionType, elevation As Double, floor As Floor)
        _OuterPolyline = New Geometry.Polyline
        ' Gives the fresh outline's vertex tags a numbering with an empty prefix.
        _OuterPolyline.NumberVertexTags("")
        Me.Name = name
        _Elevation.Value = elevation
        _ConstructionType.Obj = constructionType
        Me.Floor = floor
        ' Example: floor at -3.0 with thickness 0.25 gives DepthZ = |-3.0 + 0.25| = 2.75; floors
        ' at or above zero keep DepthZ at 0.
        If floor.Elevation < 0 Then
            _DepthZ.Value = System.Math.Abs(floor.Elevation + constructionType.Thickness)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the bounding box and snap points, which are not kept in sync by the field setters.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub

    ''' <summary>
    ''' Two lines, the name then area and thickness, with labels taken from the slab's resource file
    ''' for the lowercased language, e.g. "Slab1", then "Area: 94.000, Height: 0.25"; a missing key
    ''' makes Dictionary.Item throw.
    ''' </summary>
    Default Public Overrides ReadOnly Property Description(Language As String) As String
        Get
            Dim lc As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Language.ToLowerInvariant)
            Return Name & vbCrLf & lc.Item("Name_Area") & ": " & Area.ToString("N3") & ", " & lc.Item("Name_Height") & ": " & Thickness.ToString("N2")
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Property GroundHatchPattern As String
        Get
            Return _GroundHatchPattern.Value
        End Get
        Set(value As String)
            _GroundHatchPattern.Value = value
        End Set
    End Property

    Public Property GroundHatchScale As Double
        Get
            Return _GroundHatchScale.Value
        End Get
        Set(value As Double)
            _GroundHatchScale.Value = value
        End Set
    End Property

    ''' <summary>
    ''' True when the absolute bottom lies within 0.001 of any given elevation, e.g. bottom 3.0
    ''' matches 2.9995; an empty list gives False.
    ''' </summary>
    Public Function BottomTouches(Elevations As List(Of Double)) As Boolean
        For Each e As Double In Elevations
            If System.Math.Abs(AbsoluteBottom - e) < 0.001 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same 0.001 tolerance test as BottomTouches, applied to the absolute top.
    ''' </summary>
    Public Function TopTouches(Elevations As List(Of Double)) As Boolean
        For Each e As Double In Elevations
            If System.Math.Abs(AbsoluteTop - e) < 0.001 Then Return True
        Next
        Return False
    End Function
  
    Public ReadOnly Property GroundArea As Double
        Get
            Return 0.0
        End Get
    End Property

    <LocalizedNames("Top absolute height", "Απόλυτο υψόμετρο κορυφής")>
    Public ReadOnly Property AbsoluteTop As Double
        Get
            ' Example: floor at 3.0, slab elevation 0 and thickness 0.25 give 3.25.
            Return Floor.Elevation + Elevation + Thickness
        End Get
    End Property

    <LocalizedNames("Bottom absolute height", "Απόλυτο υψόμετρο βάσης")>
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return Floor.Elevation + Elevation
        End Get
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            ' Spans from the absolute bottom to the absolute top computed above.
            Return New HeightSpan(AbsoluteBottom, AbsoluteTop, True)
        End Get
    End Property

    Public Overrides ReadOnly Property CommonProperties() As List(Of String)
        Get
            Return New List(Of String) From {"Elevation"}
        End Get
    End Property

    Public ReadOnly Property IsCeiling As Boolean
        Get
            ' Relative elevation alone decides this, so a slab placed 2.8 above its floor counts
            ' as a ceiling and is drawn on layer "016" in GetSketch.
            Return Elevation > 1.5
        End Get
    End Property

    Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 10
        End Get
    End Property

    ''' <summary>
    ''' Top relative to the floor, unlike AbsoluteTop which adds the floor elevation.
    ''' </summary>
    Public ReadOnly Property Top As Double
        Get
            Return Elevation + Thickness
        End Get
    End Property


#Region "Serialization & Properties (+Initialization dialog)"

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            ' Key passed to ResourceFiles.LoadLocalizedObjectInfo in Description.
            Return "Architectural.Elements.Slab"
        End Get
    End Property

    Public Overloads Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
        Get
            Return _ConstructionType.Obj
        End Get
        Set(ByVal Value As ConstructionType)
            _ConstructionType.Obj = Value
        End Set
    End Property

#End Region

    Public ReadOnly Property Area As Double
        Get
            ' Net area is the outer area minus holes and minus the exterior outlines of skylights
            ' set in this slab, e.g. 100 - 4 - 2 = 94.
            Return OuterPolyline.Area - Holes.Sum(Function(h) h.Area) - GetSkylights.Sum(Function(s) s.ExteriorPolyline.Area)
        End Get
    End Property

    Public Property Elevation As Double
        Get
            Return _Elevation.Value
        End Get
        Set(value As Double)
            _Elevation.Value = value
            For Each v As Vertex In _OuterPolyline.Vertexes
                v.Z = value
            Next
            For Each h As Geometry.Polyline In Holes
                For Each v As Vertex In h.Vertexes
                    v.Z = value
                Next
            Next
        End Set
    End Property

    Public Property Transparency As Double
        Get
            Return _Transparency.Value
        End Get
        Set(value As Double)
            _Transparency.Value = value
        End Set
    End Property

    Public ReadOnly Property AlphaBlending As Byte
        Get
            ' Transparency 0 gives 255 (opaque), 100 gives 0, and 50 gives 255 - 127.5 = 127.5,
            ' which the Byte conversion rounds to even, giving 128.
            Return 255 - (Transparency * 255 / 100)
        End Get
    End Property

    Public ReadOnly Property OuterPolyline As Geometry.Polyline
        Get
            Return _OuterPolyline
        End Get
    End Property

    Public ReadOnly Property Thickness As Double
        Get
            ' Throws when no construction type is set, unlike U and Umax, which fall back to 2.
            Return ConstructionType.Thickness
        End Get
    End Property

    Public Property DepthZ As Double
        Get
            Return _DepthZ.Value
        End Get
        Set(value As Double)
            _DepthZ.Value = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _Name.Value
    End Function


    Public ReadOnly Property Holes As IList(Of Geometry.Polyline)
        Get
            Return _Holes
        End Get
    End Property

    Public ReadOnly Property GroundContacts As IList(Of Geometry.Polyline)
        Get
            Return _GroundContacts
        End Get
    End Property

    Public ReadOnly Property Building As Building
        Get
            Return Floor.Building
        End Get
    End Property

    Public ReadOnly Property TouchesGround As Boolean
        Get
            ' Ground contact is read from the construction type's Umax category, not from whether
            ' GroundContacts holds any regions.
            Return ConstructionType.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.FloorOnGround_UFB_max
        End Get
    End Property

   
    ''' <summary>
    ''' Two grips per segment: the start vertex and the midpoint, with the segment stored in the
    ''' midpoint's ExtraProperties so edge handling knows which line it belongs to. The order is
    ''' outer, then holes, then ground contacts.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim gripList As New List(Of aPoint)
            For Each le As Line In OuterPolyline.LineSegments
                gripList.Add(New aPoint(le.FromPoint, Me, aPoint.PointType.PolylinePoint))
                gripList.Add(New aPoint(le.MidPoint, Me, aPoint.PointType.PolylineEdgePoint))
                gripList(gripList.Count - 1).ExtraProperties = le
            Next

            For Each h As Geometry.Polyline In Holes
                For Each le As Line In h.LineSegments
                    gripList.Add(New aPoint(le.FromPoint, Me, aPoint.PointType.PolylinePoint))
                    gripList.Add(New aPoint(le.MidPoint, Me, aPoint.PointType.PolylineEdgePoint))
                    gripList(gripList.Count - 1).ExtraProperties = le
                Next
            Next

            For Each gc As Geometry.Polyline In _GroundContacts
                For Each le In gc.LineSegments
                    gripList.Add(New aPoint(le.FromPoint, Me, aPoint.PointType.PolylinePoint))
                    gripList.Add(New aPoint(le.MidPoint, Me, aPoint.PointType.PolylineEdgePoint))
                    gripList(gripList.Count - 1).ExtraProperties = le
                Next
            Next

            Return gripList
        End Get
    End Property

    Public ReadOnly Property U As Double
        Get
            ' Without a construction type, U reports 2.0 instead of failing.
            If ConstructionType Is Nothing Then
                Return 2.0
            Else
                Return ConstructionType.U
            End If
        End Get
    End Property

    Public ReadOnly Property Umax As Double
        Get
            If ConstructionType Is Nothing Then
                Return 2
            Else
                Return ConstructionType.Umax
            End If
        End Get
    End Property

    Public ReadOnly Property UmaxCategoryName As String
        Get
            ' The null-conditional returns Nothing when no construction type is set.
            Return ConstructionType?.UmaxCategoryName
        End Get
    End Property

    Public ReadOnly Property U_mode_IndexName As String
        Get
            Return ConstructionType?.U_mode_IndexName
        End Get
    End Property

    Public Property IsInterior As Boolean
        Get
            Return _IsInterior.Value
        End Get
        Set(value As Boolean)
            _IsInterior.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The zero-tolerance bounding box test is a cheap reject before the polygon tests; a point
    ''' inside a hole counts as outside, but skylight openings are not excluded.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return BoundingBox.IsPointInside(p, 0) AndAlso OuterPolyline.Includes(p) AndAlso Not Holes.Any(Function(h) h.Includes(p))
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    ''' <summary>
    ''' The bounding box and snap points come from the outer polyline alone, one
    ''' SlabOuterPolylinePoint snap per outer vertex, so holes and ground contacts add no snaps.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        _BoundingBox = New Box(OuterPolyline)
        _SnapPoints.Clear()
        For Each p As Vertex In OuterPolyline.Vertexes
            _SnapPoints.Add(New aPoint(p, Me, aPoint.PointType.SlabOuterPolylinePoint))
        Next
    End Sub

    ''' <summary>
    ''' Moves vertices in place across outer, holes and ground contacts; the bounding box and snap
    ''' points change only when UpdateGeometry runs.
    ''' </summary>
    Public Overrides Sub Displace(DisplacementVector As Line)
        _OuterPolyline.Vertexes.ToList.ForEach(Sub(e) e.Displace(DisplacementVector))
        _Holes.ToList.ForEach(Sub(h) h.Vertexes.ToList.ForEach(Sub(v) v.Displace(DisplacementVector)))
        _GroundContacts.ToList.ForEach(Sub(h) h.Vertexes.ToList.ForEach(Sub(v) v.Displace(DisplacementVector)))
    End Sub

   
    ''' <summary>
    ''' Returns closed outlines of the outer boundary and each hole in the given color; ground
    ''' contacts and skylights are left out.
    ''' </summary>
    Public Overrides Function GetOutline(Document As vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        Dim pls As New List(Of vdFigure)
        pls.Add(OuterPolyline.ToVdPolyline(Document, color, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed))
        If Holes.Count > 0 Then
            For Each h As Geometry.Polyline In Holes
                pls.Add(h.ToVdPolyline(Document, color, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed))
            Next
        End If
        Return pls
    End Function


    ''' <summary>
    ''' Builds the 2D plan: one polyhatch whose first curve set is the outer boundary and whose
    ''' other curve sets (holes, skylights, ground contacts) act as islands, followed by plain
    ''' outlines and separately hatched ground-contact polylines.
    ''' </summary>
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim s As New Sketch(Me)
        Dim outer As New vdCurves
        outer.AddItem(OuterPolyline.ToVdPolyline())
        Dim outerList As New List(Of vdFigure)
        outerList.Add(OuterPolyline.ToVdPolyline())
        Dim ph As New vdPolyhatch(Document)
        ph.PolyCurves.AddItem(outer)
        ' Lazily evaluated, so each of the two enumerations below queries the building's skylights
        ' again.
        Dim holesAndSkylights As IEnumerable(Of Geometry.Polyline) = Holes.Concat(GetSkylights().Select(Function(sk) sk.ExteriorPolyline))
        outerList.AddRange(holesAndSkylights.Select(Function(p) p.ToVdPolyline))
        For Each p As Geometry.Polyline In holesAndSkylights
            Dim c As New vdCurves
            c.AddItem(p.ToVdPolyline)
            ph.PolyCurves.AddItem(c)
            c = New vdCurves
        Next
        For Each gc As Geometry.Polyline In GroundContacts
            outerList.Add(gc.ToVdPolyline)
            Dim c As New vdCurves
            c.AddItem(gc.ToVdPolyline)
            ph.PolyCurves.AddItem(c)
            c = New vdCurves
        Next
        ' Non-normal sketch types are drawn in light gray for both pen and fill; selection below
        ' overrides both with pure green.
        If sketchType = Sketcher2D.SketchType.Normal Then
            ph.PenColor.SystemColor = Color.Black
        Else
            ph.PenColor.SystemColor = Color.LightGray
        End If

        ph.HatchProperties = New vdHatchProperties
        ph.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
        ' The construction type's hatch pattern is found by name in the document's table.
        Dim hp As vdHatchPattern = Document.HatchPatterns.FindName(ConstructionType.HatchPattern)
        ph.HatchProperties.HatchPattern = hp
        ph.HatchProperties.HatchScale = ConstructionType.HatchScale
        If sketchType = Sketcher2D.SketchType.Normal Then
            ph.HatchProperties.FillColor.SystemColor = ConstructionType.FillColor
        Else
            ph.HatchProperties.FillColor.SystemColor = Color.LightGray
        End If

        If selected Then
            ph.HatchProperties.FillColor.SystemColor = Color.FromArgb(0, 255, 0)
            ph.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
        End If

        ' Fill and pen share the alpha derived from the slab's Transparency.
        ph.HatchProperties.FillColor.AlphaBlending = AlphaBlending
        ph.PenColor.AlphaBlending = AlphaBlending

        s.Figures.Add(ph)
        ' LineWeight -1 is applied to every outline collected above before they are added after
        ' the hatch.
        outerList.ForEach(Sub(p) p.LineWeight = -1)
        s.Figures.AddRange(outerList)
        ' Each ground contact gets its own figure with the ground hatch pattern and scale, brown
        ' in normal sketches and green when selected.
        For Each gc As Geometry.Polyline In GroundContacts
            Dim f As vdPolyline = gc.ToVdPolyline(Document)
            f.HatchProperties = New vdHatchProperties
            f.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
            f.HatchProperties.HatchPattern = Document.HatchPatterns.FindName(GroundHatchPattern)
            f.HatchProperties.HatchScale = GroundHatchScale

            If sketchType = Sketcher2D.SketchType.Normal Then
                f.HatchProperties.FillColor.SystemColor = Color.Brown
            Else
                f.HatchProperties.FillColor.SystemColor = Color.LightGray
                f.PenColor.SystemColor = Color.LightGray
            End If
            If selected Then
                f.HatchProperties.FillColor.SystemColor = Color.FromArgb(0, 255, 0)
            End If

            f.HatchProperties.FillColor.AlphaBlending = AlphaBlending
            s.Figures.Add(f)
        Next

        ' The draw-order layer depends only on IsCeiling.
        Dim Layer As String = "002"
        If IsCeiling Then Layer = "016"
        s.SetDrawOrder(s.Figures, Layer)

        ' Pens that are unset, black, or named "ff000000" are flagged IsForGround, covering each
        ' way a black color can be represented.
        s.Figures.ForEach(Sub(f)
                              If f.PenColor.SystemColor = Nothing Or f.PenColor.SystemColor = Color.Black Or f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
                          End Sub)

        Return s
    End Function

    Public Overrides Property Visible3D As Boolean
        Get
            ' The slab shows in 3D only if its own flag and both the slab and
            ' architectural-element view settings are on.
            Return MyBase.Visible3D AndAlso Building.ViewSettings.Slabs3D AndAlso Building.ViewSettings.ArchElements3D
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property

   
    Public Overrides Function GetSketch3D(document As vdDocument, selected As Boolean) As Sketch
        ' Figures are materialized first so ApplyTransparency alters the same instances the sketch
        ' holds.
        Dim l3dF = Get3dFigures(document, selected).ToList
        ApplyTransparency(l3dF)
        Return New Sketch(Me, l3dF)
    End Function

    Private Function Get3dFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        ' Top and Bottom 3D views get no slab figures; Wireframe and SurfacesOnly have dedicated
        ' builders, and all other view types use GetNewRender3dFigures.
        If {ViewTypes3D.Top, ViewTypes3D.Bottom}.Contains(Building.ViewSettings.ViewType3D) Then
            Return Enumerable.Empty(Of vdFigure)()
        ElseIf Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe Then
            Return GetWireframeFigures(document)
        ElseIf Building.ViewSettings.ViewType3D = ViewTypes3D.SurfacesOnly Then
            Return GetSlabFlatFigures(document)
        Else
            Return GetNewRender3dFigures(document, selected)
        End If

    End Function

    ''' <summary>
    ''' Overrides pen alpha, and fill alpha for polyhatches, from the building-wide transparency
    ''' setting; a setting within 0.001 of 100 leaves figures as they are.
    ''' </summary>
    Private Sub ApplyTransparency(figures As IEnumerable(Of vdFigure))
        Dim t = Building.ViewSettings.ArchElementsTransparency
        If System.Math.Abs(t - 100) <= 0.001 Then Exit Sub

        Dim alpha = Conversions.TransToAlpha(t)

        For Each fig As vdFigure In figures
            fig.PenColor.AlphaBlending = alpha
            If TypeOf fig Is vdPolyhatch Then
                DirectCast(fig, vdPolyhatch).HatchProperties.FillColor.AlphaBlending = alpha
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ground-touching slabs use orange when selected and brown otherwise; other slabs use light
    ''' green or light gray.
    ''' </summary>
    Private Function GetColor(selected As Boolean) As Color
        If selected Then
            If TouchesGround Then
                Return Color.Orange
            Else
                Return Color.LightGreen
            End If
        Else
            If TouchesGround Then
                Return Color.Brown
            Else
                Return Color.LightGray
            End If
        End If
    End Function

    ''' <summary>
    ''' Flattens the per-contact figures of GetGroundContactFigures(document, selected, polyline)
    ''' into one sequence.
    ''' </summary>
    Private Function GetGroundContactFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Return GroundContacts.SelectMany(Function(groundContact) GetGroundContactFigures(document, selected, groundContact))
    End Function

    Private Function GetRender3dFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim pls As New List(Of vdFigure)

        Dim outline As vdPolyline = OuterPolyline.ToVdPolyline(document, Color.Black, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed)
        outline.Flag = VdConstPlineFlag.PlFlagCLOSE
        outline.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
        For Each v As VectorDraw.Geometry.Vertex In outline.VertexList
            v.z += Floor.Elevation
        Next

        Dim ph As New vdPolyhatch(document)
        Dim c As New vdCurves
        c.AddItem(outline)
        ph.PolyCurves.AddItem(c)

        ph.PenColor.SystemColor = Color.DarkGray

        If Building.ViewSettings.ViewType3D = ViewTypes3D.Opaque Then
            ph.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)

            ph.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
            ph.HatchProperties.FillColor.ByBlock = True
            ph.HatchProperties.FillBkColor.ByBlock = True
            If TouchesGround Then
                If selected Then
                    ph.HatchProperties.FillColor.SystemColor = Color.Orange
                    ph.HatchProperties.FillBkColor.SystemColor = Color.Orange
                Else
                    ph.HatchProperties.FillColor.SystemColor = Color.Brown
                    ph.HatchProperties.FillBkColor.SystemColor = Color.Brown
                End If

            End If

        End If

        For Each p As Geometry.Polyline In Holes.Concat(GetSkylights().Select(Function(sk) sk.ExteriorPolyline.Copy.WithZ(0)))
            Dim s As New vdCurves
            Dim hole As vdPolyline = p.ToVdPolyline()
            hole.Flag = VdConstPlineFlag.PlFlagCLOSE
            For Each v As VectorDraw.Geometry.Vertex In hole.VertexList
                v.z += Floor.Elevation
            Next
            s.AddItem(hole)
            ph.PolyCurves.AddItem(s)
        Next

        For Each p As Geometry.Polyline In GroundContacts
            Dim s As New vdCurves
            Dim gc As vdPolyline = p.ToVdPolyline()
            gc.Flag = VdConstPlineFlag.PlFlagCLOSE
            For Each v As VectorDraw.Geometry.Vertex In gc.VertexList
                v.z += Floor.Elevation
            Next
            s.AddItem(gc)
            ph.PolyCurves.AddItem(s)
        Next

        ph.Thickness = Thickness
        If selected Then ph.PenColor.SystemColor = Color.LightGreen
        pls.Add(ph)

        For Each p As Geometry.Polyline In GroundContacts
            Dim phGc As New vdPolyhatch(document)
            Dim s As New vdCurves
            Dim gc As vdPolyline = p.ToVdPolyline(document, Color.Black, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed)
            gc.Flag = VdConstPlineFlag.PlFlagCLOSE
            For Each v As VectorDraw.Geometry.Vertex In gc.VertexList
                v.z += Floor.Elevation
            Next
            s.AddItem(gc)
            phGc.PolyCurves.AddItem(s)
            phGc.PenColor.SystemColor = Color.Brown
            phGc.ExtrusionVector = New VectorDraw.Geometry.Vector(0, 0, 1)
            phGc.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
            phGc.HatchProperties.FillColor.ByBlock = True
            phGc.HatchProperties.FillBkColor.ByBlock = True
            phGc.Thickness = Thickness

            pls.Add(phGc)
        Next

        Return pls
    End Function

    ''' <summary>
    ''' For the outer boundary and each hole, emits a bottom outline at the floor elevation, a top
    ''' outline raised by the thickness, and a vertical line joining vertex i of each.
    ''' </summary>
    Private Function GetWireframeFigures(document As vdDocument) As List(Of vdFigure)
        Dim pls As New List(Of vdFigure)
        For Each c As Geometry.Polyline In Holes.Concat({OuterPolyline})
            ' Both outlines are built with the same OpenedByVertexes flag from the same polyline,
            ' so their vertex lists have equal length and index i is valid in both.
            Dim bottom As vdPolyline = c.ToVdPolyline(document, Color.LightGray, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.OpenedByVertexes).WithZ(Floor.Elevation)
            pls.Add(bottom)
            Dim topOutline As vdPolyline = c.ToVdPolyline(document, Color.LightGray, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.OpenedByVertexes).WithZ(Floor.Elevation + Thickness)
            pls.Add(topOutline)

            For i As Integer = 0 To bottom.VertexList.Count - 1
                Dim l As New vdLine(document, bottom.VertexList(i), topOutline.VertexList(i))
                l.PenColor.SystemColor = Color.LightGray
                pls.Add(l)
            Next
        Next
        Return pls
    End Function

    ''' <summary>
    ''' Flat hatch for the SurfacesOnly view; selection is read from the floor's selection rather
    ''' than passed in.
    ''' </summary>
    Public Function GetSlabFlatFigures(document As vdDocument) As List(Of vdFigure)
        Dim selected As Boolean = Floor.Selection.Contains(Me)
        Dim pls As New List(Of vdFigure)
        Dim outline As vdPolyline = OuterPolyline.ToVdPolyline()
        For Each v As VectorDraw.Geometry.Vertex In outline.VertexList
            ' Vertex Z already holds the slab's relative elevation (see the Elevation setter), so
            ' adding Floor.Elevation gives absolute height.
            v.z += Floor.Elevation
        Next
        Dim c As New vdCurves
        c.AddItem(outline)
        Dim ph As New vdPolyhatch(document)
        ph.PolyCurves.AddItem(c)

        ' Holes and ground contacts become island curve sets of the same hatch; skylight openings
        ' are not cut here.
        For Each p As Geometry.Polyline In Holes
            Dim hole As vdPolyline = p.ToVdPolyline()
            For Each v As VectorDraw.Geometry.Vertex In hole.VertexList
                v.z += Floor.Elevation
            Next
            c = New vdCurves
            c.AddItem(hole)
            ph.PolyCurves.AddItem(c)
            c = New vdCurves
        Next

        For Each p As Geometry.Polyline In GroundContacts
            Dim gc As vdPolyline = p.ToVdPolyline()
            For Each v As VectorDraw.Geometry.Vertex In gc.VertexList
                v.z += Floor.Elevation
            Next
            c = New vdCurves
            c.AddItem(gc)
            ph.PolyCurves.AddItem(c)
            c = New vdCurves
        Next

        ' The hatch pen is always flagged IsForGround, whatever its color.
        ph.PenColor.IsForGround = True

        ph.HatchProperties = New vdHatchProperties
        ph.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
        Dim hp As vdHatchPattern = document.HatchPatterns.FindName(ConstructionType.HatchPattern)
        ph.HatchProperties.HatchPattern = hp
        ph.HatchProperties.HatchScale = ConstructionType.HatchScale
        If selected Then
            ph.HatchProperties.FillColor.SystemColor = Color.FromArgb(0, 255, 0)
            ph.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
        End If
        pls.Add(ph)

        '------------------------ground contacts ----------------------------
        For Each p As Geometry.Polyline In GroundContacts
            Dim hatchedPolyline As vdPolyline = p.ToVdPolyline(document)
            For Each v As VectorDraw.Geometry.Vertex In hatchedPolyline.VertexList
                v.z += Floor.Elevation
            Next
            hatchedPolyline.HatchProperties = New vdHatchProperties
            hatchedPolyline.HatchProperties.FillMode = VdConstFill.VdFillModeHatch
            hatchedPolyline.HatchProperties.HatchPattern = document.HatchPatterns.FindName(GroundHatchPattern)
            hatchedPolyline.HatchProperties.HatchScale = GroundHatchScale
            hatchedPolyline.HatchProperties.FillColor.SystemColor = Color.Brown
            If selected Then hatchedPolyline.HatchProperties.FillColor.SystemColor = Color.FromArgb(0, 255, 0)
            pls.Add(hatchedPolyline)
        Next

        Return pls

    End Function

    ''' <summary>
    ''' Same value as OverlappingSelectionOrdering.
    ''' </summary>
    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 10
        End Get
    End Property

    ''' <summary>
    ''' Shades when the slab's bottom is above the start of the surface footprint, e.g. bottom 3.0
    ''' over a footprint at Z 0, and the footprint either has parts inside the slab outline or lies
    ''' wholly within the outline's bounding box grown by 1.
    ''' </summary>
    Public Function Shades(surface As Surface) As Boolean Implements IOverhangShadingElement.Shades
        Dim footprint As Line = surface.OuterPolyline.GetFootprint
        Dim footAfterCut = footprint.GetPartsInside(Me.OuterPolyline)
        Dim beyondCutAreEnclosed As Boolean = footprint.Points.All(Function(fp) OuterPolyline.BoundingBox.GetExpandedBy(1).Includes(fp)) 'Τα υπόλοιπα σημεία, εκτός της ράχης είναι εντός. Άρα δεν κόβονται. Καλύτερα να γίνει με την ενιαία ομαλή touched path, όμως εντάχθηκα γρήγορα και εθέλησα να λειτουργήσω με τον ανάλογο τρόπο.
        Return AbsoluteBottom > footprint.FromPoint.Z AndAlso (footAfterCut.Any OrElse beyondCutAreEnclosed)
    End Function

    ''' <summary>
    ''' Finds the slab edge that faces a shaded surface and returns it at the slab's absolute
    ''' bottom, or Nothing when no edge qualifies.
    ''' </summary>
    Public Function GetShadingSegment(surface As Surface) As Line Implements IOverhangShadingElement.GetShadingSegment
        Dim segments = OuterPolyline.LineSegments.Concat(Holes.SelectMany(Function(h) h.LineSegments)).ToList
        ' Drops any edge on which both footprint endpoints lie within 0.05, since such an edge
        ' runs along the surface itself rather than in front of it.
        Dim suitable = From seg In segments Where Not (surface.FootPrint.FromPoint.IsOnLine(seg, 0.05, False) AndAlso surface.FootPrint.ToPoint.IsOnLine(seg, 0.05, False))
        ' The surface's outward vector, passed through GetExtendedAtTheEnd(100), is intersected
        ' with each remaining edge, and only edges with an intersection are kept.
        Dim withIntersections = From seg In suitable
                                Let verticalPlane = surface.OutVector.GetExtendedAtTheEnd(100)
                                Let intersection = verticalPlane.GetIntersection(seg, True) Where intersection IsNot Nothing
                                Select New With {.line = seg, .IntersectionPoint = intersection}
        ' Of all hits, the one nearest the footprint's midpoint in plan wins.
        Dim sorted = withIntersections.OrderBy(Function(group) surface.FootPrint.MidPoint.Distance2D(group.IntersectionPoint))
        Dim chosen As Line = sorted.Select(Function(t) t.line).FirstOrDefault
        If chosen Is Nothing Then
            Return Nothing
        Else
            Return chosen.WithZ(AbsoluteBottom)
        End If
    End Function

    ''' <summary>
    ''' Auto = 0, ToHeated = 1, ToUnheated = 2; stored through the integer field _EnergySetting.
    ''' </summary>
    Public Enum SlabEnergySetting As Integer
        Auto
        ToHeated
        ToUnheated
    End Enum

    Public Property EnergySetting As SlabEnergySetting
        Get
            Return _EnergySetting.Value
        End Get
        Set(value As SlabEnergySetting)
            _EnergySetting.Value = value
        End Set
    End Property

    Public Property SurfaceBU As Double
        Get
            Return _SurfaceBU.Value
        End Get
        Set(value As Double)
            _SurfaceBU.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Order is outer, holes, ground contacts, then skylight exteriors.
    ''' </summary>
    Public Function GetAllPolylines() As IEnumerable(Of Geometry.Polyline)
        Return {OuterPolyline}.Concat(Holes).Concat(GroundContacts).Concat(GetSkylights.Select(Function(s) s.ExteriorPolyline))
    End Function

    ''' <summary>
    ''' Scans every building element on each call and matches skylights by reference to this slab;
    ''' requires Floor and Building to be set.
    ''' </summary>
    Public Function GetSkylights() As IEnumerable(Of Skylight)
        Return Me.Floor.Building.Elements.OfType(Of Skylight).Where(Function(s) s.Slab IsNot Nothing AndAlso s.Slab Is Me)
    End Function

    ''' <summary>
    ''' Draws copies lifted to the floor elevation so the slab's own vertex Z values stay unchanged.
    ''' </summary>
    Public Sub DebugDraw(color As Color)
        Dim outer = OuterPolyline.Copy.WithZ(Floor.Elevation)
        outer.DebugDraw(color)

        For Each h In Holes
            Dim hole = h.Copy.WithZ(Floor.Elevation)
            hole.DebugDraw(color)
        Next
    End Sub

    ''' <summary>
    ''' Iterator, so figures are built only when enumerated: one horizontal polyhatch with the
    ''' slab's thickness, then the ground-contact figures.
    ''' </summary>
    Private Iterator Function GetNewRender3dFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim fillColor As Color = GetColor(selected)
        Dim outer As Geometry.Polyline = OuterPolyline.Copy.WithExtraZ(Floor.Elevation)
        ' Holes are lifted by the floor elevation like the outer boundary, while skylight outlines
        ' get their Z replaced by AbsoluteBottom, so every inner boundary lies at the same
        ' absolute height as the outer one.
        Dim innerPolylines As IEnumerable(Of Geometry.Polyline) = Holes.Select(Function(h) h.Copy.WithExtraZ(Floor.Elevation)).Concat(GetSkylights().Select(Function(s) s.ExteriorPolyline.Copy.WithZ(AbsoluteBottom)))
        Dim ph As vdPolyhatch = CommonSketches.GetHorizontalPolyhatch(document, fillColor, outer, innerPolylines)
        ph.Thickness = ConstructionType.Thickness
        Yield ph

        For Each f As vdFigure In GetGroundContactFigures(document, selected)
            Yield f
        Next
    End Function

    ''' <summary>
    ''' Emits two closed outlines per contact, 0.001 below the slab bottom and 0.001 above its top,
    ''' so they lie just outside the slab's faces rather than on them.
    ''' </summary>
    Private Iterator Function GetGroundContactFigures(document As vdDocument, selected As Boolean, groundPolyline As Geometry.Polyline) As IEnumerable(Of vdFigure)
        Dim contactColor As Color = If(selected, Color.Orange, Color.Brown)
        Yield groundPolyline.Copy.WithZ(AbsoluteBottom - 0.001).ToVdPolyline(document, contactColor, , Geometry.Polyline.ClosedFlagArgument.Closed, contactColor)
        Yield groundPolyline.Copy.WithZ(AbsoluteTop + 0.001).ToVdPolyline(document, contactColor, , Geometry.Polyline.ClosedFlagArgument.Closed, contactColor)
    End Function
End Class

End Namespace
