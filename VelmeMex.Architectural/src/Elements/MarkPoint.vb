' Draws a marker at one point: a horizontal and a vertical line crossing there, plus a circle
' around them. The type string sets the colour. The point and type are fixed at construction.
' Geometry update and displacement do nothing, and overlap and point hit tests report nothing.
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Geometry

Namespace Elements
Public Class MarkPoint
    Inherits Element

    ''' <summary>
    ''' Set only by the constructor; nothing in this class changes them afterwards.
    ''' </summary>
    Dim point As Geometry.Point
    Dim type As String

    Sub New(point As Geometry.Point, type As String)
        MyBase.New
        Me.point = point
        Me.type = type
    End Sub

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
    End Sub

    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Dim color = Drawing.Color.Red
        ' The exact, case-sensitive text "displacementPoint" gives blue. Any other type, including
        ' Nothing, stays red.
        If type = "displacementPoint" Then color = Drawing.Color.Blue
        Dim s As New Sketches.Sketch(Me)
        ' Arm length is ten times the active layout's pixel size, so the marker keeps a fixed
        ' on-screen size as the view zooms.
        Dim ls = 10.0 * Document.ActiveLayOut.PixelSize
        Dim L1 As New vdLine(Document)
        ' Horizontal line from angle π to angle 0, spanning 2·ls through the point.
        L1.StartPoint = Me.point.Polar(Math.PI, ls).TogPoint
        L1.EndPoint = Me.point.Polar(0.0#, ls).TogPoint
        L1.PenColor = New vdColor(color)
        s.Figures.Add(L1)

        Dim L2 As New vdLine(Document)
        ' Vertical line from π/2 to 3π/2.
        L2.StartPoint = Me.point.Polar(Math.PI / 2.0, ls).TogPoint
        L2.EndPoint = Me.point.Polar(3.0 * Math.PI / 2.0, ls).TogPoint
        L2.PenColor = New vdColor(color)
        s.Figures.Add(L2)

        ' The radius is 2·ls, twice an arm's length, so the circle lies outside the cross's ends.
        Dim C As New vdCircle(Document, Me.point.TogPoint, ls * 2)
        C.PenColor = New vdColor(color)
        s.Figures.Add(C)
        Return s
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return False
    End Function
End Class
End Namespace
