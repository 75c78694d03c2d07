Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants

Namespace Elements
''' <summary>
''' A sloping canopy (τέντα) fixed on a facade. Its fixed edge is BaseLine, at Elevation above the
''' floor; the canvas runs Length metres out to the left of BaseLine (seen from its FromPoint to
''' its ToPoint), falling by TiltAngle degrees below the horizontal. Its free edge shades the
''' facade below, as an overhang does.
''' </summary>
Public Class Awning
    Inherits Element
    Implements INeedsInitialization, IOverhangShadingElement

    Private _BaseLine As New Line(New Point(0, 0, 0), New Point(1, 0, 0))
    Private _Elevation As New TDouble(3.0, , "N2", -100, 1000, 0.1, , , True, "Cat_General")
    Private _Length As New TDouble(2.0, , "N2", 0, 100, 0.1, , , True, "Cat_General")
    Private _TiltAngle As New TDouble(30.0, , "N1", 0, 90, 1, , , True, "Cat_General")
    Private _Color As New TColor(Color.FromArgb(255, 0, 0, 150), True, , , "Cat_Appearance")
    Private _Opacity As New TInteger(20, , , 0, 100, 1, , , True, "Cat_Appearance")

    Public Sub New()
    End Sub

    ''' <summary>
    ''' An awning on the given edge of a facade, with the tool settings' length, tilt, elevation,
    ''' colour and opacity.
    ''' </summary>
    Public Sub New(baseLine As Line, floor As Floor, settings As ToolSettings)
        _BaseLine = baseLine
        Me.Floor = floor
        If settings IsNot Nothing Then
            Length = settings.AwningLength
            TiltAngle = settings.AwningTiltAngle
            Elevation = settings.AwningElevation
            Color = settings.AwningColor
            Opacity = settings.AwningOpacity
        End If
        UpdateGeometry()
    End Sub

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The edge fixed on the facade, in plan.
    ''' </summary>
    Public Property BaseLine As Line
        Get
            Return _BaseLine
        End Get
        Set(value As Line)
            _BaseLine = value
        End Set
    End Property

    ''' <summary>
    ''' Height of the fixed edge above the floor.
    ''' </summary>
    Public Property Elevation As Double
        Get
            Return _Elevation.Value
        End Get
        Set(value As Double)
            _Elevation.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Length of the canvas, along its slope.
    ''' </summary>
    Public Property Length As Double
        Get
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Degrees below the horizontal: 0 is a flat canopy, 90 hangs straight down.
    ''' </summary>
    Public Property TiltAngle As Double
        Get
            Return _TiltAngle.Value
        End Get
        Set(value As Double)
            _TiltAngle.Value = value
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Color)
            _Color.SystemColor = value
        End Set
    End Property

    ''' <summary>
    ''' Opacity of the canvas in percent (0 clear, 100 opaque).
    ''' </summary>
    Public Property Opacity As Integer
        Get
            Return _Opacity.Value
        End Get
        Set(value As Integer)
            _Opacity.Value = value
        End Set
    End Property

    ''' <summary>
    ''' How far the free edge stands out from the facade, in plan: Length · cos(TiltAngle).
    ''' </summary>
    Public ReadOnly Property Projection As Double
        Get
            Return Length * System.Math.Cos(Geometry.Angle.DToR(TiltAngle, False))
        End Get
    End Property

    ''' <summary>
    ''' How far the free edge falls below the fixed one: Length · sin(TiltAngle).
    ''' </summary>
    Public ReadOnly Property Drop As Double
        Get
            Return Length * System.Math.Sin(Geometry.Angle.DToR(TiltAngle, False))
        End Get
    End Property

    ''' <summary>
    ''' Absolute height of the fixed edge (floor elevation plus Elevation).
    ''' </summary>
    Public ReadOnly Property AbsoluteTop As Double
        Get
            Return If(Floor Is Nothing, 0, Floor.Elevation) + Elevation
        End Get
    End Property

    ''' <summary>
    ''' Absolute height of the free edge, the lowest point of the canvas.
    ''' </summary>
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return AbsoluteTop - Drop
        End Get
    End Property

    ''' <summary>
    ''' The free edge at AbsoluteBottom: BaseLine moved Projection to its left.
    ''' </summary>
    Public ReadOnly Property FreeEdge As Line
        Get
            Return _BaseLine.GetDisplaced(_BaseLine.Angle + System.Math.PI / 2, Projection).WithZ(AbsoluteBottom)
        End Get
    End Property

    ''' <summary>
    ''' The canvas as a closed outline: fixed edge at AbsoluteTop, free edge at AbsoluteBottom.
    ''' </summary>
    Public ReadOnly Property Outline As Geometry.Polyline
        Get
            Dim fixedEdge = _BaseLine.WithZ(AbsoluteTop)
            Dim free = FreeEdge
            Return New Geometry.Polyline(True, {fixedEdge.FromPoint, fixedEdge.ToPoint, free.ToPoint, free.FromPoint})
        End Get
    End Property

    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 50
        End Get
    End Property

#End Region

#Region "Geometry"

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        If _BaseLine Is Nothing Then Exit Sub
        _BoundingBox = New Box(New Geometry.Polyline() {Outline})
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        _BaseLine = _BaseLine.GetDisplaced(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return Outline.Includes(p)
    End Function

#End Region

#Region "Shading"

    ''' <summary>
    ''' The awning shades a facade surface when its fixed edge runs along the surface footprint
    ''' (within 0.5, the thickness of a wall), it stands out on the side the surface faces, and
    ''' its free edge is above the footprint.
    ''' </summary>
    Public Function Shades(surface As Surface) As Boolean Implements IOverhangShadingElement.Shades
        Dim footprint As Line = surface.FootPrint
        If footprint Is Nothing OrElse _BaseLine Is Nothing Then Return False
        If AbsoluteBottom <= footprint.FromPoint.Z Then Return False
        If _BaseLine.GetDistanceFromPoint(footprint.MidPoint) > 0.5 Then Return False
        ' The outward vector of the surface must point to the awning's side of its base line.
        Dim outward = surface.OutVector
        Dim awningSide = _BaseLine.Angle + System.Math.PI / 2
        Dim dot = System.Math.Cos(outward.Angle) * System.Math.Cos(awningSide) + System.Math.Sin(outward.Angle) * System.Math.Sin(awningSide)
        Return dot > 0
    End Function

    ''' <summary>
    ''' The free edge of the canvas, at its bottom height; Nothing when it does not shade the surface.
    ''' </summary>
    Public Function GetShadingSegment(surface As Surface) As Line Implements IOverhangShadingElement.GetShadingSegment
        If Not Shades(surface) Then Return Nothing
        Return FreeEdge
    End Function

#End Region

#Region "Sketches"

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim penColor = If(selected, Color.FromArgb(0, 255, 0), If(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, Color))
        Dim plan As New Geometry.Polyline(Outline)
        plan.Z = If(Floor Is Nothing, 0, Floor.Elevation)
        Dim vdPoly = plan.ToVdPolyline(Document, penColor, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed)
        Return New Sketch(Me, New List(Of vdFigure) From {vdPoly}, selected)
    End Function

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Dim faceColor = If(selected, Color.FromArgb(0, 255, 0), Color)
        ' Opacity in percent becomes the 0..255 alpha of the fill.
        Dim alpha = CInt(System.Math.Round(System.Math.Max(0, System.Math.Min(100, Opacity)) * 2.55))
        Dim vdPoly = Outline.ToVdPolyline(Document, faceColor, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Drawing.Color.FromArgb(alpha, faceColor))
        Return New Sketch(Me, New List(Of vdFigure) From {vdPoly}, selected)
    End Function

#End Region

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
End Namespace
