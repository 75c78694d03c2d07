Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants

Namespace Elements
''' <summary>
''' A footing (foundation) under the walls and columns of a floor: its outline in plan, its
''' thickness, and the height of its top relative to the floor (negative below it). Footings do
''' not take part in the walls' joins, so resketching leaves them out of the walls' rebuild.
''' </summary>
Public Class Footing
    Inherits Element
    Implements INeedsInitialization

    Private _Outline As New Geometry.Polyline
    Private _Thickness As New TDouble(0.6, , "N2", 0, 10, 0.05, , , True, "Cat_General")
    Private _TopElevation As New TDouble(-0.5, , "N2", -100, 100, 0.05, , , True, "Cat_General")
    Private _Color As New TColor(Color.SaddleBrown, True, , , "Cat_Appearance")

    Public Sub New()
    End Sub

    Public Sub New(outline As Geometry.Polyline, floor As Floor, thickness As Double, topElevation As Double)
        _Outline = outline
        Me.Floor = floor
        _Thickness.Value = thickness
        _TopElevation.Value = topElevation
        UpdateGeometry()
    End Sub

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub

    ''' <summary>
    ''' The closed outline of the footing in plan.
    ''' </summary>
    Public Property Outline As Geometry.Polyline
        Get
            Return _Outline
        End Get
        Set(value As Geometry.Polyline)
            _Outline = value
        End Set
    End Property

    Public Property Thickness As Double
        Get
            Return _Thickness.Value
        End Get
        Set(value As Double)
            _Thickness.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Height of the footing's top relative to the floor.
    ''' </summary>
    Public Property TopElevation As Double
        Get
            Return _TopElevation.Value
        End Get
        Set(value As Double)
            _TopElevation.Value = value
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

    Public ReadOnly Property AbsoluteTop As Double
        Get
            Return If(Floor Is Nothing, 0, Floor.Elevation) + TopElevation
        End Get
    End Property

    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return AbsoluteTop - Thickness
        End Get
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(AbsoluteBottom, AbsoluteTop, True)
        End Get
    End Property

    ''' <summary>
    ''' Plan area of the outline times the thickness (m³ of concrete).
    ''' </summary>
    Public ReadOnly Property Volume As Double
        Get
            If _Outline Is Nothing Then Return 0
            Return _Outline.Area * Thickness
        End Get
    End Property

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        If _Outline Is Nothing OrElse _Outline.Vertexes.Count = 0 Then Exit Sub
        _BoundingBox = New Box(New Geometry.Polyline() {_Outline})
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        _Outline.Displace(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return _Outline IsNot Nothing AndAlso _Outline.Includes(p)
    End Function

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim sketch As New Sketch(Me)
        If _Outline Is Nothing OrElse _Outline.Vertexes.Count < 2 Then Return sketch
        Dim pen = If(selected, Color.FromArgb(0, 255, 0), If(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, Color))
        sketch.Figures.Add(_Outline.ToVdPolyline(Document, pen, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed))
        Return sketch
    End Function
End Class
End Namespace
