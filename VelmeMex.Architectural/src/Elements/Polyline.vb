' Defines two types. Overlap records where a wall meets a second wall or a column, with the shared
' region as a polyline, and gives lookup helpers over lists of such records. Polyline is an
' annotation element that wraps a Geometry.Polyline and its line and hatch appearance settings.
' UpdateGeometry rebuilds the grips and the bounding box from the shape, and it must run before
' hit testing or grip use. Initialize, Displace and GetSketch call it. GetSketch turns the shape
' into VectorDraw figures and uses up the ActiveVertex marker state.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.Constants
Imports VelmeMex.DataTypes

Namespace Elements
''' <summary>
''' A wall-to-wall overlap fills Wall2 and leaves Column empty. A wall-to-column overlap sets Wall2
''' to Nothing and fills Column.
''' </summary>
Public Class Overlap
    Public Wall1 As Wall
    Public Wall2 As Wall
    Public Column As Column
    Public Intersection As Geometry.Polyline

    Public Sub New(w1 As Wall, w2 As Wall)
        Wall1 = w1
        Wall2 = w2
    End Sub
    Public Sub New(w1 As Wall, w2 As Wall, Inters As Geometry.Polyline)
        Wall1 = w1
        Wall2 = w2
        Intersection = Inters
    End Sub
    Public Sub New(w1 As Wall, c1 As Column)
        Wall1 = w1
        Wall2 = Nothing
        Column = c1
    End Sub
    Public Sub New(w1 As Wall, c1 As Column, Inters As Geometry.Polyline)
        Wall1 = w1
        Wall2 = Nothing
        Column = c1
        Intersection = Inters
    End Sub
    ''' <summary>
    ''' Finds a wall-to-wall overlap in either order, so an entry (A,B) matches a query for (B,A).
    ''' Entries with no Wall2, which are the column overlaps, are skipped.
    ''' </summary>
    Public Shared Function ListContains(l As List(Of Overlap), w1 As Wall, w2 As Wall) As Boolean
        For Each o In l
            If o.Wall2 Is Nothing Then Continue For
            If o.Wall1 = w1 AndAlso o.Wall2 = w2 Then Return True
            If o.Wall1 = w2 AndAlso o.Wall2 = w1 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Matches column entries whose Column is c1 and whose Wall1 or, when set, Wall2 is w1.
    ''' Wall-to-wall entries have no Column and are skipped.
    ''' </summary>
    Public Shared Function ListContains(l As List(Of Overlap), w1 As Wall, c1 As Column) As Boolean
        For Each o In l
            If o.Column Is Nothing Then Continue For
            If o.Wall1 = w1 AndAlso o.Column = c1 Then Return True
            If o.Wall2 Is Nothing Then Continue For
            If o.Wall2 = w1 AndAlso o.Column = c1 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Any wall that is not Wall1 returns Wall1, even one outside this overlap. For a column
    ''' overlap, passing Wall1 returns Nothing.
    ''' </summary>
    Public Function OtherWall(o As Wall) As Wall
        If Wall1 = o Then Return Wall2 Else Return Wall1
    End Function
    ''' <summary>
    ''' Both labelled forms read Intersection.Vertexes, so they expect an overlap that was built
    ''' with an intersection.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Wall2 IsNot Nothing Then
            Return Wall1.ToString & "-" & Wall2.ToString & " " & Intersection.Vertexes.Count
        ElseIf Column IsNot Nothing Then
            Return Wall1.ToString & "-" & Column.ToString & " " & Intersection.Vertexes.Count
        Else
            Return ""
        End If
    End Function
End Class

Public Class Polyline
    Inherits Element
    Implements IHasResources, INeedsInitialization

#Region "Fields"

    ''' <summary>
    ''' Holds the element's shape. Grips and the bounding box are derived from it and go stale until
    ''' UpdateGeometry runs again.
    ''' </summary>
    Private _Polyline As New Geometry.Polyline
    ''' <summary>
    ''' These appearance fields are the typed values that the public properties wrap.
    ''' CommonProperties names the same nine properties.
    ''' </summary>
    Private _LineType As New TString("SOLID", True, , , "Cat_Appearance", SchemaInfo.PropType.FontStyle)
    Private _LineTypeScale As New TDouble(1, , "N2", 0, 100, 0.1, , , True, "Cat_Appearance")
    Private _LineColor As New TColor(Color.Black, True, , , "Cat_Appearance", SchemaInfo.PropType.Color)
    Private _LineWidth As New TDouble(0, , "N3", 0, 5, 0.01, , "Το πάχος σχεδίασης σε drawing units", True, "Cat_Appearance")
    Private _HatchPattern As New TString("", True, , , "Cat_Appearance", SchemaInfo.PropType.AddVdHatchPattern)
    Private _HatchScale As New TDoubleU(0.1, -1, , "N6", 0, , 1, , , True, "Cat_Appearance")
    Private _HatchBackColor As New TColor(Color.White, True, , , "Cat_Appearance", SchemaInfo.PropType.Color)
    Private _HatchFillColor As New TColor(Color.Black, True, , , "Cat_Appearance", SchemaInfo.PropType.Color)
    Private _Transparency As New TDouble(0, , "N0", 0, 100, 10D, , , True, "Cat_Appearance")

    ''' <summary>
    ''' -1 means no vertex is highlighted. GetSketch draws a marker for any index of 0 or more and
    ''' then resets it to -1.
    ''' </summary>
    Private _ActiveVertex As Integer = -1

    Private _Grips As New List(Of aPoint)

    Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry")
    Private _AreaUnit As Integer = 2101
#End Region

    ''' <summary>
    ''' Builds a new list on every read, so callers can change it without affecting the element.
    ''' </summary>
    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {"LineType", "LineTypeScale", "LineColor", "LineWidth", "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency"}
        End Get
    End Property

#Region "Constructor"
    Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Stores a new Geometry.Polyline built from pline, not the argument itself. Grips and the
    ''' bounding box stay empty until Initialize or another UpdateGeometry call.
    ''' </summary>
    Sub New(pline As Geometry.Polyline, Floor As Floor)
        MyBase.New()
        _Polyline = New Geometry.Polyline(pline)
        _Floor.Obj = Floor
    End Sub
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub
#End Region

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Annotation
        End Get
    End Property


    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Polyline"
        End Get
    End Property

#Region "Properties"


    ''' <summary>
    ''' The setter does not rebuild grips or the bounding box. Callers such as Displace call
    ''' UpdateGeometry afterwards.
    ''' </summary>
    Public Property Polyline As Geometry.Polyline
        Get
            Return _Polyline
        End Get
        Set(value As Geometry.Polyline)
            _Polyline = value
        End Set
    End Property
    Public ReadOnly Property Area As Double
        Get
            Return _Polyline.Area
        End Get
    End Property
    Public Property LineType As String
        Get
            Return _LineType.Value
        End Get
        Set(value As String)
            _LineType.Value = value
        End Set
    End Property
    Public Property LineTypeScale As Double
        Get
            Return _LineTypeScale.Value
        End Get
        Set(value As Double)
            _LineTypeScale.Value = value
        End Set
    End Property
    Public Property LineColor As System.Drawing.Color
        Get
            Return _LineColor.SystemColor
        End Get
        Set(value As System.Drawing.Color)
            _LineColor.SystemColor = value
        End Set
    End Property
    Public Property LineWidth As Double
        Get
            Return _LineWidth.Value
        End Get
        Set(value As Double)
            _LineWidth.Value = value
        End Set
    End Property
    Public Property HatchPattern As String
        Get
            Return _HatchPattern.Value
        End Get
        Set(value As String)
            _HatchPattern.Value = value
        End Set
    End Property
    Public Property HatchScale As Double
        Get
            Return _HatchScale.Value
        End Get
        Set(value As Double)
            _HatchScale.Value = value
        End Set
    End Property
    Public Property HatchBackColor As System.Drawing.Color
        Get
            Return _HatchBackColor.SystemColor
        End Get
        Set(value As System.Drawing.Color)
            _HatchBackColor.SystemColor = value
        End Set
    End Property
    Public Property HatchFillColor As System.Drawing.Color
        Get
            Return _HatchFillColor.SystemColor
        End Get
        Set(value As System.Drawing.Color)
            _HatchFillColor.SystemColor = value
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

    ''' <summary>
    ''' Maps the 0–100 transparency percentage onto an opaque-to-clear alpha byte. For example, 25
    ''' gives 255 - 63.75 = 191.25, which becomes 191 after conversion to Byte. 0 gives 255 and 100
    ''' gives 0.
    ''' </summary>
    Public ReadOnly Property AlphaBlending As Byte
        Get
            Return 255 - Transparency * 255 / 100
        End Get
    End Property
    Property ActiveVertex As Integer
        Get
            Return _ActiveVertex
        End Get
        Set(value As Integer)
            _ActiveVertex = value
        End Set
    End Property
    Public ReadOnly Overrides Property Grips As List(Of aPoint)
        Get
            Return _Grips
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Replaces the shape with a displaced one and then refreshes the grips and bounding box to
    ''' follow it.
    ''' </summary>
    Public Overrides Sub Displace(DisplacementVector As Geometry.Line)
        Polyline = Polyline.GetDisplaced(DisplacementVector)
        UpdateGeometry()
    End Sub
    ''' <summary>
    ''' The bounding box check rejects far points cheaply. A hatched polyline is then treated as a
    ''' filled area. An unhatched one only hits near its edges.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        If Not BoundingBox.IsPointInside(p, Threshold) Then Return False
        If HatchPattern.Trim <> "" Then
            ' Bulged segments are arcs, so they need the bulge-aware containment test rather than
            ' the straight-edge one.
            If Polyline.HasBulges Then
                Return Polyline.IsPointInsideWithBulge(p)
            Else
                Return Polyline.Includes(p)
            End If
        Else
            ' A point hits when its projection onto some segment lies within Threshold. A segment
            ' whose projection is Nothing is ignored.
            For Each ps In Polyline.PolySegments
                Dim a = ps.GetProjection(p)
                If a IsNot Nothing AndAlso a.Distance2D(p) < Threshold Then Return True
            Next
            Return False
        End If
    End Function
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    ''' <summary>
    ''' Each segment adds a vertex grip at its start and an edge grip at its midpoint. The edge grip
    ''' carries the segment as a Line in ExtraProperties.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        _Grips.Clear()
        'Make grips
        Dim k = 0
        For Each ps In Polyline.PolySegments
            _Grips.Add(New aPoint(ps.StartVertex, Me, aPoint.PointType.PolylinePoint))
            Dim p = New aPoint(ps.MidPoint, Me, aPoint.PointType.PolylineEdgePoint)
            p.ExtraProperties = New Geometry.Line(ps.StartVertex, ps.EndVertex)
            _Grips.Add(p)
            k += 1
        Next
        ' An open polyline's last vertex starts no segment, so it is added here at index k, which
        ' equals the segment count. An open three-vertex line gives V0, M0, V1, M1, V2, which is
        ' five grips. A closed one gives six.
        If Not Polyline.IsClosed Then _Grips.Add(New aPoint(Polyline.Vertexes(k), Me, aPoint.PointType.PolylinePoint))

        _BoundingBox = New Geometry.Box({Polyline})
    End Sub
    ''' <summary>
    ''' Always draws the outline closed, at zero line weight and in the caller's colour, whatever
    ''' the element's own appearance settings are.
    ''' </summary>
    Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim ret As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ret.Add(Polyline.ToVdPolyline(Document, color, VdConstLineWeight.vdLnWt000, Geometry.Polyline.ClosedFlagArgument.Closed))
        Return ret
    End Function
    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Dim Sketch = New Sketches.Sketch(Me)
        ' Refreshes the grips and bounding box so they match the shape being drawn.
        UpdateGeometry()

        Dim pl As vdPolyline
        pl = Polyline.ToVdPolyline(Document)
        pl.PenColor.SystemColor = IIf(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, LineColor)
        ' Black or empty pens are switched to the foreground colour so the line stays visible on a
        ' dark background.
        If pl.PenColor.SystemColor = Nothing Or pl.PenColor.SystemColor = Color.Black Or pl.PenColor.SystemColor.Name = "ff000000" Then pl.PenColor.IsForGround = True

        ' Selection overrides the pen with green. A pending ActiveVertex adds a red filled circle
        ' of radius 0.08 at that vertex.
        If selected Then
            pl.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
            If ActiveVertex >= 0 Then
                Dim c = New vdCircle(Document, Polyline.Vertexes(ActiveVertex).TogPoint, 0.08)
                c.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                c.HatchProperties.FillColor.AlphaBlending = 180
                c.HatchProperties.FillColor.SystemColor = System.Drawing.Color.Red
                c.PenColor.SystemColor = System.Drawing.Color.Red
                Sketch.Figures.Add(c)
                ' Resetting here means the vertex marker shows in only one sketch after
                ' ActiveVertex is set.
                ActiveVertex = -1
            End If
        End If
        pl.PenWidth = LineWidth
        Dim ln = Document.LineTypes.FindName(LineType)
        ' If the named line type is not in the document, the polyline keeps its default line type.
        If ln IsNot Nothing Then pl.LineType = ln
        pl.LineTypeScale = LineTypeScale
        Dim hp = Document.HatchPatterns.FindName(HatchPattern)
        ' Hatching is added only when the pattern name exists in the document and the fill is not
        ' fully transparent. Both the fill and background colours get the same alpha.
        If hp IsNot Nothing AndAlso Transparency < 100 Then
            pl.HatchProperties = New vdHatchProperties
            pl.HatchProperties.HatchPattern = hp
            pl.HatchProperties.HatchScale = HatchScale
            pl.HatchProperties.FillBkColor.SystemColor = HatchBackColor
            pl.HatchProperties.FillBkColor.AlphaBlending = AlphaBlending
            pl.HatchProperties.FillColor.SystemColor = HatchFillColor
            pl.HatchProperties.FillColor.AlphaBlending = AlphaBlending
        End If
        pl.Label = "019"
        Sketch.Figures.Add(pl)
        ' Applies the foreground rule to every figure in the sketch, including the vertex marker.
        Sketch.Figures.ForEach(
            Sub(f)
                If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
            End Sub
            )
        Return Sketch
    End Function

    Public Overrides Function GetSketch3D(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Sketches.Sketch
        Return Nothing
    End Function
End Class
End Namespace
