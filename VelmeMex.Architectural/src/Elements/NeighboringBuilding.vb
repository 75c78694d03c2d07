' Models a neighbouring building as a closed base outline extruded upward by Height, for energy
' calculations (Domain is Energy). The constructor stores the outline and calls UpdateGeometry,
' which caches the bounding box that IsPointInside later checks first. RoofPerimeter, AbsoluteTop
' and GetShadingSegment all derive the roof from Base plus Height, so editing either changes every
' result that depends on them. Greek-labelled TDouble, TInteger, TColor and TBoolean holders back
' the editable properties. GetSketch3D assembles the extrusion, the edges and the label that
' GetTag builds.
Option Strict On
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization.Attributes
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports Color = System.Drawing.Color
Namespace Elements
<DebuggerDisplay("{Name}")>
Public Class NeighboringBuilding
    Inherits Element
    Implements IHasTransparency

#Region "Constructor"
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The text point defaults to the outline's centroid, and UpdateGeometry runs last so that the
    ''' cached bounding box matches the stored outline.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal basePolyline As Geometry.Polyline, ByVal height As Double, ByVal floor As Floor, ByVal color As Color, opacity As Integer)
        Me.Name = name
        Me._Base = basePolyline
        Me._Height.Value = height
        Me.Floor = floor
        Me.Color = color
        Me.Opacity = opacity
        Me.TextPoint = basePolyline.Centroid
        Me.UpdateGeometry()
    End Sub
#End Region 'Constructor

    Private _Base As New Geometry.Polyline
    ''' <summary>
    ''' Returns the stored instance rather than a copy, so a caller that edits its vertexes must
    ''' call UpdateGeometry again or IsPointInside will test against a stale box.
    ''' </summary>
    Public ReadOnly Property Base As Geometry.Polyline
        Get
            Return Me._Base
        End Get
    End Property

    Private Const AngleSimilarityThreshold As Double = System.Math.PI / 8

    Private _Height As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Normal, False, "")
    <PropertyCategoryAttribute(PropertyCategory.Geometry)>
    <LocalizedNamesAttribute("Height",
                             "Ύψος")>
    Public Property Height As Double
        Get
            Return Me._Height.Value
        End Get
        Set(value As Double)
            Me._Height.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a new copy of Base with Height added to Z, so it has the same vertex order and count
    ''' as Base. DebugDraw and the vertical edges rely on that to pair vertex i of both outlines.
    ''' </summary>
    Public ReadOnly Property RoofPerimeter As Geometry.Polyline
        Get
            Return New Geometry.Polyline(Me.Base).WithExtraZ(Me.Height)
        End Get
    End Property
    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Energy
        End Get
    End Property
    Public Overrides Sub Displace(DisplacementVector As Line)
    End Sub
    ''' <summary>
    ''' Absolute values are measured from the outline's own Z. For example, a base at Z 3 with
    ''' Height 9 gives AbsoluteBottom 3 and AbsoluteTop 12.
    ''' </summary>
    Public ReadOnly Property AbsoluteTop As Double
        Get
            Return Me.AbsoluteBottom + Me.Height
        End Get
    End Property
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return Me.Base.Z
        End Get
    End Property
    ''' <summary>
    ''' The bounding-box test uses zero tolerance and runs first as a cheap rejection. The outline
    ''' inclusion test runs only for points inside the box cached by UpdateGeometry.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return Me._BoundingBox.IsPointInside(p, 0#) AndAlso
                Me.Base.Includes(p)
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        Me._BoundingBox = New Box(Me.Base)
    End Sub
    ''' <summary>
    ''' Picks the roof edge that shades a surface. The roof is first set flat at AbsoluteTop. Only
    ''' edges whose midpoint the surface faces (tested with the argument 160) are kept. Among them,
    ''' the edge whose midpoint-to-OutVector-start line has the smallest inclination angle wins. The
    ''' result is Nothing when no edge qualifies.
    ''' </summary>
    Public Function GetShadingSegment(surface As Surface) As Line
        ' A surface whose mid-height is at or above AbsoluteTop gets no shading segment.
        If surface.AbsoluteHeightSpan.Middle >= Me.AbsoluteTop Then Return Nothing
        Return Me.RoofPerimeter.WithZ(Me.AbsoluteTop).LineSegments.
                Where(Function(seg) surface.Faces(seg.MidPoint, 160)).
                Select(Function(seg) New With {.ShadingSegment = seg, .InclinationAngle = New Line(seg.MidPoint, surface.OutVector.FromPoint, "").InclinationAngle}).
                OrderBy(Function(t) t.InclinationAngle).
                FirstOrDefault()?.ShadingSegment
    End Function

    ''' <summary>
    ''' The diagonal of the outline's bounding box is rebuilt on each call rather than taken from
    ''' the cached box. For example, a 30 × 40 footprint gives 50.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Return New Box(Me.Base).Diagonal.Length
        End Get
    End Property
    ''' <summary>
    ''' Draws both outlines plus one vertical line per vertex, joining Base vertex i to
    ''' RoofPerimeter vertex i.
    ''' </summary>
    Public Sub DebugDraw(color As Color)
        Me.Base.DebugDraw(color, CType(0, VdConstLineWeight))
        Me.RoofPerimeter.DebugDraw(color, CType(0, VdConstLineWeight))
        For i As Integer = 0 To Me.Base.Vertexes.Count - 1
            Dim col As New Line(CType(Me.Base.Vertexes(i), Point), CType(Me.RoofPerimeter.Vertexes(i), Point), "")
            col.DebugDraw(color, CType(0, VdConstLineWeight), "SOLID", False)
        Next
    End Sub

#Region "Tag"
    Private _TextPoint As New Geometry.Point
    <PropertyCategoryAttribute(PropertyCategory.Appearance)>
    <LocalizedNamesAttribute("Insertion point",
                             "Σημείο εισαγωγής")>
    Public Property TextPoint As Geometry.Point
        Get
            Return Me._TextPoint
        End Get
        Set(value As Geometry.Point)
            ' Stores a copy, so later changes to the caller's point do not move the label.
            Me._TextPoint = New Point(value)
        End Set
    End Property

    Private _TextHeight As New TDouble(0.1, "", "N2", 0, Decimal.MaxValue, 0.01, "", "", True, "Cat_Text", SchemaInfo.PropType.Normal, False, "")
    <PropertyCategoryAttribute(PropertyCategory.Appearance)>
    <LocalizedNamesAttribute("Ηeight",
                             "Ύψος")>
    Public Property TextHeight As Double
        Get
            Return Me._TextHeight.Value
        End Get
        Set(value As Double)
            Me._TextHeight.Value = value
        End Set
    End Property

    Private _TextRotation As New TDouble(0, "", "N0", 0, 360, 5.0, "", "", True, "Cat_Text", SchemaInfo.PropType.Normal, False, "")
    <PropertyCategoryAttribute(PropertyCategory.Appearance)>
    <LocalizedNamesAttribute("Rotation angle [°]",
                             "Γωνία περιστροφής [°]")>
    Public Property TextRotation As Double
        Get
            Return Me._TextRotation.Value
        End Get
        Set(value As Double)
            Me._TextRotation.Value = value
        End Set
    End Property

    Private _Opacity As New TInteger(5, "", "N0", 0, 100, 10.0, "", "", True, "Cat_Appearance", SchemaInfo.PropType.Normal, "")
    <PropertyCategoryAttribute(PropertyCategory.General)>
    <LocalizedNamesAttribute("Opacity",
                             "Βαθμός αδιαφάνειας")>
    Public Property Opacity As Integer Implements IHasTransparency.Opacity
        Get
            Return Me._Opacity.Value
        End Get
        Set(value As Integer)
            Me._Opacity.Value = value
        End Set
    End Property

    Private _Color As New TColor(0, 0, 0, 0, True, "", "", "", SchemaInfo.PropType.Color, "")
    <PropertyCategoryAttribute(PropertyCategory.Drawing)>
    <LocalizedNamesAttribute("Perimeter color",
                             "Χρώμα περιμέτρου")>
    Public Property Color As Color
        Get
            Return Me._Color.SystemColor
        End Get
        Set(value As Color)
            Me._Color.SystemColor = value
        End Set
    End Property

    Private _ShowDistanceLines As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
    <PropertyCategoryAttribute(PropertyCategory.Drawing)>
    <LocalizedNamesAttribute("Show distance line",
                             "Εμφάνιση γραμμής απόστασης")>
    Public Property ShowDistanceLines As Boolean
        Get
            Return Me._ShowDistanceLines.Value
        End Get
        Set(value As Boolean)
            Me._ShowDistanceLines.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the 0–100 percentage onto a 0–255 byte. For example, Opacity 40 gives 0.4 × 255 = 102,
    ''' and the default of 5 gives 12.75, which CByte rounds to 13.
    ''' </summary>
    Public ReadOnly Property AlphaBlending As Byte Implements IHasTransparency.AlphaBlending
        Get
            Dim transparencyDouble As Double = Me.Opacity / 100
            Return CByte(transparencyDouble * 255)
        End Get
    End Property
#End Region 'Tag

    Private _CausesHorizonShading As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
    <PropertyCategoryAttribute(PropertyCategory.Geometry)>
    <LocalizedNamesAttribute("Causes horizon shading",
                             "Προκαλεί σκίαση από ορίζοντα")>
    <LocalizedDescriptionsAttribute("",
                                    "Αν επιλέξουμε Ναι (True) τότε το γειτονικό κτήριο λαμβάνεται υπ' όψη στην αναζήτηση αντικειμένων που σκιάζουν τις επιφάνειες (για τον υπολογισμό της σκίασης από ορίζοντα)")>
    Public Property CausesHorizonShading As Boolean
        Get
            Return Me._CausesHorizonShading.Value
        End Get
        Set(value As Boolean)
            Me._CausesHorizonShading.Value = value
        End Set
    End Property
    Private _CausesFinShading As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
    <PropertyCategoryAttribute(PropertyCategory.Geometry)>
    <LocalizedNamesAttribute("Causes fin shading",
                             "Προκαλεί σκίαση από πλευρικές προεξοχές")>
    <LocalizedDescriptionsAttribute("",
                                    "Αν επιλέξουμε Ναι (True) τότε το γειτονικό κτήριο λαμβάνεται υπ' όψη στην αναζήτηση αντικειμένων που σκιάζουν τις επιφάνειες (για τον υπολογισμό της σκίασης από πλευρικές προεξοχές)")>
    Public Property CausesFinShading As Boolean
        Get
            Return Me._CausesFinShading.Value
        End Get
        Set(value As Boolean)
            Me._CausesFinShading.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The first grip is always the label point. It is followed by one polyline grip per Base point
    ''' with Z forced to 0, so grips sit on the ground plane whatever the outline's elevation.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim HeightGrips As New List(Of aPoint) From {New aPoint(Me.TextPoint, Me, aPoint.PointType.TextBoxGrip, -1, Nothing)}
            Return HeightGrips.Concat(Me.Base.Points.Select(Function(p As Point) As aPoint
                                                                Return New aPoint(p.WithZ(0), Me, aPoint.PointType.PolylinePoint, -1, Nothing)
                                                            End Function)).ToList
        End Get
    End Property

    ''' <summary>
    ''' The span runs from 0 to Height, relative to the element itself, and ignores Base.Z. This
    ''' differs from AbsoluteBottom and AbsoluteTop.
    ''' </summary>
    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(0, Me.Height, True)
        End Get
    End Property

    ''' <summary>
    ''' Compares the floor elevation against the relative 0..Height span. For example, with Height
    ''' 9, a floor at 6 is inside the span and a floor at 12 is not.
    ''' </summary>
    Public Overrides ReadOnly Property IsVisibleInFloor(floor As Floor) As Boolean
        Get
            Return Me.HeightSpan.Includes(floor.Elevation)
        End Get
    End Property
    ''' <summary>
    ''' Returns the smallest 2D distance from any given point to any outline edge. Edges onto which
    ''' a point has no projection (projection is Nothing) are skipped. If no projection is found at
    ''' all, or points is empty, the starting value of 10000 is returned. Passing True for
    ''' extendMyLineSegmentsToInfinity projects onto the infinite lines through the edges.
    ''' </summary>
    Public Function GetNearestDistanceFrom(points As IEnumerable(Of Point), Optional extendMyLineSegmentsToInfinity As Boolean = False) As Double
        Dim nearestDistance As Double = 10000
        Dim lineSegments As List(Of Line) = Me.Base.LineSegments
        For Each p In points
            For Each vertexLine In lineSegments
                Dim projection As Point = p.GetProjection(vertexLine, extendMyLineSegmentsToInfinity)
                If projection Is Nothing Then Continue For
                Dim dist As Double = projection.Distance2D(p)
                If dist < nearestDistance Then nearestDistance = dist
            Next
        Next
        Return nearestDistance
    End Function
#Region "Sketch"
    Public Overrides Function GetSketch(document As vdObjects.vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Return Nothing
    End Function
    ''' <summary>
    ''' The label reads the name followed by the height in N2 format, for example "Block A (Ύψος
    ''' 9.00)". Its Z is the floor elevation plus the outline's Z, and TextRotation is converted
    ''' from degrees to radians.
    ''' </summary>
    Private Function GetTag(document As vdDocument) As vdText
        Dim t As New vdText(document, Me.Name + String.Format(" (Ύψος {0})", Me.Height.ToString("N2")), Me.TextPoint.TogPoint, Me.TextHeight, CType(6, VdConstHorJust), CType(8, VdConstVerJust), Nothing)
        t.PenColor.ByLayer = False
        t.InsertionPoint.z = Me.Floor.Elevation + Me.Base.Z
        t.Rotation = Angle.DToR(Me.TextRotation, False)
        Return t
    End Function
#End Region 'Sketch

    ''' <summary>
    ''' A selected building is drawn in pure green, and otherwise in its own Color. The same colour
    ''' is used for the extrusion, both outlines and the vertical edges.
    ''' </summary>
    Public Overrides Function GetSketch3D(document As vdDocument, selected As Boolean) As Sketches.Sketch
        Dim extrusionColor As Color = If(selected, System.Drawing.Color.FromArgb(0, 255, 0), Me.Color)
        Dim figs As New List(Of vdPrimaries.vdFigure)
        Dim extrusion As List(Of vdPrimaries.vdFigure) = VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(document,
                                                                                                               Me.Base,
                                                                                                               Me.Height,
                                                                                                               extrusionColor,
                                                                                                               VelmeMex.Drawings.CommonSketches.KapakiaStyles.Both,
                                                                                                               Nothing,
                                                                                                               Nothing,
                                                                                                               Nothing)
        ' Transparency is applied to each extruded figure's pen. For polylines it is also applied
        ' to the hatch fill, so filled faces fade with Opacity.
        extrusion.ForEach(Sub(f)
                              f.PenColor.AlphaBlending = Me.AlphaBlending
                              If TypeOf f Is vdFigures.vdPolyline Then CType(f, vdFigures.vdPolyline).HatchProperties.FillColor.AlphaBlending = Me.AlphaBlending
                          End Sub)
        figs.AddRange(extrusion)
        figs.Add(Me.Base.ToVdPolyline(document, extrusionColor, CType(60, VdConstLineWeight), Geometry.Polyline.ClosedFlagArgument.DoesNotMatter, Nothing, False, "", Nothing))
        figs.Add(Me.RoofPerimeter.ToVdPolyline(document, extrusionColor, CType(60, VdConstLineWeight), Geometry.Polyline.ClosedFlagArgument.DoesNotMatter, Nothing, False, "", Nothing))
        'Φτιάχνουμε γραμμές που ενώνουν την περίμερο με το έδαφος (η τρίτη διάσταση πραγματικά μας εμποδίζει στην οπτικοποίηση αυτού του αντικειμένου)
        Dim Lines As List(Of vdFigures.vdLine) = Me.Base.Vertexes.Select(Function(v) New vdFigures.vdLine(document, CType(v, Point).TogPoint, CType(v, Point).WithExtraZ(Me.Height).TogPoint)).ToList
        Lines.ForEach(Sub(l)
                          l.PenColor.SystemColor = extrusionColor
                          l.LineWeight = CType(60, VdConstLineWeight)
                      End Sub)
        figs.AddRange(Lines)
        Dim Tag As vdFigures.vdText = Me.GetTag(document)
        ' The Z set inside GetTag is replaced here, placing the label at floor elevation plus
        ' Height so it sits at roof level in 3D.
        Tag.InsertionPoint.z = Me.Floor.Elevation + Me.Height
        figs.Add(Tag)
        Return New Sketches.Sketch(Me, figs, False, "")
    End Function
    ''' <summary>
    ''' The outline is only the Base polyline at the thinnest line weight. The roof and edges are
    ''' omitted.
    ''' </summary>
    Public Overrides Function GetOutline(document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdPrimaries.vdFigure)
        Dim ar As New List(Of vdPrimaries.vdFigure)
        ar.Add(Me.Base.ToVdPolyline(document, color, CType(0, VdConstLineWeight), Geometry.Polyline.ClosedFlagArgument.DoesNotMatter, Nothing, False, "", Nothing))
        Return ar
    End Function


    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
End Class
End Namespace
