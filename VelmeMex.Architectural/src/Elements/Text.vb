' Places one line of annotation text on a floor and keeps an estimated box around it for hit
' tests. The constructor, Initialize and Displace each finish by calling UpdateGeometry, which
' works out the box from the string length, height and angle. GetSketch turns the same point,
' height and angle into a single vdText figure, so the drawn text and its box share one baseline
' direction.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures

Namespace Elements
''' <summary>
''' A single line of text placed in the plan: its string (TextString), insertion point, height, angle in
''' degrees and colour.
''' </summary>
Public Class Text
    Inherits Element
    Implements INeedsInitialization

    Private _TextString As New TString("", True, , , "Cat_Text")
    Private _Point As New Point
    Private _Height As New TDouble(0.2, , "N3", 0.001, 100, 0.01, , , True, "Cat_Text")
    Private _Angle As New TDouble(0, , "N1", -360, 360, 1, , , True, "Cat_Text")
    Private _Color As New TColor(Color.Black, True, , , "Cat_Text")

    Public Sub New()
    End Sub

    Public Sub New(text As String, point As Point, floor As Floor, height As Double)
        _TextString.Value = text
        _Point = point
        Me.Floor = floor
        _Height.Value = height
        UpdateGeometry()
    End Sub

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Annotation
        End Get
    End Property

    ''' <summary>
    ''' The text shown.
    ''' </summary>
    Public Property TextString As String
        Get
            Return _TextString.Value
        End Get
        Set(value As String)
            _TextString.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The insertion point (lower left of the text).
    ''' </summary>
    Public Property Point As Point
        Get
            Return _Point
        End Get
        Set(value As Point)
            _Point = value
        End Set
    End Property

    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The angle of the text line, in degrees anticlockwise.
    ''' </summary>
    Public Property Angle As Double
        Get
            Return _Angle.Value
        End Get
        Set(value As Double)
            _Angle.Value = value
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
    ''' The box around the text, estimated from its height (a character is about 0.7 heights wide)
    ''' and turned by its angle.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The width is a guess: about 0.7 heights per character. For "Hello" at height 0.2 it is 5
        ' * 0.2 * 0.7 = 0.7. An empty or Nothing string counts as one character, so the box is
        ' never zero wide (0.14 at height 0.2).
        Dim w = System.Math.Max(1, If(TextString, "").Length) * Height * 0.7
        Dim a = Geometry.Angle.DToR(Angle, False)
        ' The four corners run from the insertion point along the baseline (p2), then up by one
        ' height at right angles (p3, p4). At 90° the baseline points up and the height goes
        ' toward negative X.
        Dim p1 = New Point(Point)
        Dim p2 = p1.Polar(a, w)
        Dim p3 = p2.Polar(a + System.Math.PI / 2, Height)
        Dim p4 = p1.Polar(a + System.Math.PI / 2, Height)
        ' The box is built from the closed polygon of all four corners, so rotated text still lies
        ' inside it.
        _BoundingBox = New Box(New Geometry.Polyline() {New Geometry.Polyline(True, {p1, p2, p3, p4})})
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        ' The box is stored and not worked out on each read, so it is rebuilt after the point
        ' moves.
        _Point.Displace(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim sketch As New Sketch(Me)
        Dim t As New vdText(Document, TextString, Point.TogPoint(), Height)
        ' vdText takes its rotation in radians; it is converted with the same call as the box so
        ' the two stay aligned.
        t.Rotation = Geometry.Angle.DToR(Angle, False)
        ' Selection takes priority and draws the text green. A pale sketch draws it light grey.
        ' Otherwise it uses its own colour.
        t.PenColor.SystemColor = If(selected, Color.FromArgb(0, 255, 0), If(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, Color))
        sketch.Figures.Add(t)
        Return sketch
    End Function

    Public Overrides Function ToString() As String
        Return TextString
    End Function
End Class
End Namespace
