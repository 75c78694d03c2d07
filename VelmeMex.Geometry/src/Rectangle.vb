Imports System.Drawing
Imports VelmeMex.DataTypes
Imports vdf = VectorDraw.Professional.vdFigures
Imports vdo = VectorDraw.Professional.vdObjects
Imports vlgp = VectorDraw.Professional.Constants

''' <summary>
''' Represents a rectangle
''' </summary>
Partial Public Class Rectangle
    Implements ISerializable


    'Once we have retired vb6, the public property guid of types that implement ISerializable has to be replaced with a private field _guid and a public property guid
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Each instance starts with a fresh Guid from the field initializer; the setter replaces it.
    ''' </summary>
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Private _LowerLeftPoint As New Point
    ''' <summary>
    ''' Width, height and angle are held in TDoubleU and TDouble wrappers; the properties below read
    ''' and write only their Value.
    ''' </summary>
    Private _Width As New TDoubleU(0, 801)
    Private _Height As New TDoubleU(0, 801)
    Private _Angle As New TDouble(0)

    ''' <summary>
    ''' Creates a rectangle.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Creates a rectangle.
    ''' </summary>
    ''' <param name="LowerLeftPoint">The Rectangles lower left point.</param>
    ''' <param name="Width">The width of the rectangle.</param>
    ''' <param name="Height">The height of the rectangle.</param>
    ''' <param name="AngleInDegrees">The angle in degrees. Optional. Defaults to zero.</param>
    Public Sub New(LowerLeftPoint As Point, Width As Double, Height As Double, Optional AngleInDegrees As Double = 0)
        Me.LowerLeftPoint = LowerLeftPoint
        Me.Width = Width
        Me.Height = Height
        Me.Angle = AngleInDegrees
    End Sub

    ''' <summary>
    ''' Creates a rectangle.
    ''' </summary>
    ''' <param name = "Width">The width of the rectangle.</param>
    ''' <param name = "Height">The height of the rectangle.</param>
    ''' <param name = "Center">The point where the rectangles diagonals intersect.</param>
    ''' <param name = "AngleInDegrees">The angle in degrees. Optional. Defaults to zero.</param>
    Public Sub New(Width As Double, Height As Double, Center As Point, Optional AngleInDegrees As Double = 0)
        Me.Width = Width
        Me.Height = Height
        ' Angle is set before phi is computed, because phi is read back from Me.Angle rather than
        ' from the argument.
        Me.Angle = AngleInDegrees
        Dim phi As Double = Global.VelmeMex.Geometry.Angle.DToR(Me.Angle)
        ' Walks from the center by half the height against the up direction, then by half the
        ' width against the base direction. With angle 0, center (5, 5), width 4 and height 2 this
        ' gives (5, 4), then (3, 4).
        Me.LowerLeftPoint = Center.Polar(phi - System.Math.PI / 2, Height / 2).Polar(phi + System.Math.PI, Width / 2)
    End Sub

    ''' <summary>
    ''' Creates a rectangle.
    ''' </summary>
    ''' <param name = "LowerLeftPoint">The rectangles lower left point.</param>
    ''' <param name = "UpperRightPoint">The rectangles upper right point.</param>
    ''' <param name = "AngleInDegrees">The angle in degrees. Optional. Defaults to zero.</param>
    Public Sub New(LowerLeftPoint As Point, UpperRightPoint As Point, Optional AngleInDegrees As Double = 0)

        Me.LowerLeftPoint = LowerLeftPoint

        Me.Angle = AngleInDegrees

        Dim alfa As Double = Global.VelmeMex.Geometry.Angle.DToR(Me.Angle)
        ' The diagonal of length c is split into components along the rotated axes. sin(phi2) is 1
        ' and sin(phi3) equals cos(phi1), so width is c·cos(phi1) and height is c·sin(phi1).
        Dim c As Double = LowerLeftPoint.Distance2D(UpperRightPoint)
        Dim phi1 As Double = LowerLeftPoint.GetAngle(UpperRightPoint) - alfa
        Dim phi2 As Double = System.Math.PI / 2
        Dim phi3 As Double = System.Math.PI - (phi1 + phi2)

        ' With angle 0 and a diagonal of length 5 whose direction has cosine 0.6, width becomes 3
        ' and height becomes 4.
        Dim k As Double = System.Math.Sin(phi1) * c / System.Math.Sin(phi2)
        Dim d As Double = System.Math.Sin(phi3) * c / System.Math.Sin(phi2)

        Me.Width = d
        Me.Height = k

    End Sub

    ''' <summary>
    ''' The rectangles lower left point.
    ''' </summary>
    Public Property LowerLeftPoint As Point
        Get
            Return _LowerLeftPoint
        End Get
        Set(value As Point)
            _LowerLeftPoint = value
        End Set
    End Property

    ''' <summary>
    ''' The width of the rectangle.
    ''' </summary>
    Public Property Width As Double
        Get
            Return _Width.Value
        End Get
        Set(value As Double)
            _Width.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The height of the rectangle.
    ''' </summary>
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The angle of the rectangle in degrees.
    ''' </summary>
    Public Property Angle As Double
        Get
            Return _Angle.Value
        End Get
        Set(value As Double)
            _Angle.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a polyline with the same vertices than the rectangle.
    ''' </summary>
    ''' <returns></returns>
    Public Function ToPolyline() As Polyline
        Dim phi As Double = Global.VelmeMex.Geometry.Angle.DToR(Me.Angle)
        Dim p1 As New Point(Me.LowerLeftPoint)
        ' Corners run lower left, upper left, upper right, lower right, which is clockwise for
        ' positive width and height. The closing side comes from IsClosed, not from a repeated
        ' first point.
        Dim p2 = p1.Polar(phi + System.Math.PI / 2, Me.Height)
        Dim p3 = p2.Polar(phi, Me.Width)
        Dim p4 = p3.Polar(phi - System.Math.PI / 2, Me.Height)
        Dim p As New Polyline({p1, p2, p3, p4})
        p.IsClosed = True
        Return p
    End Function

    ''' <summary>
    ''' Gets the points which lie on the rectangle
    ''' </summary>
    ''' <returns></returns>
    Public Function GetPoints() As List(Of Point)
        Dim phi As Double = Global.VelmeMex.Geometry.Angle.DToR(Me.Angle)
        ' Must stay in step with ToPolyline, which builds the same four corners in the same order.
        Dim p1 As New Point(Me.LowerLeftPoint)
        Dim p2 = p1.Polar(phi + System.Math.PI / 2, Me.Height)
        Dim p3 = p2.Polar(phi, Me.Width)
        Dim p4 = p3.Polar(phi - System.Math.PI / 2, Me.Height)

        Return New List(Of Point) From {p1, p2, p3, p4}
    End Function

    ''' <summary>
    ''' Returns a vdPolyline joining the given points and where each one of the segments has the given color.
    ''' </summary>
    ''' <param name="d">The document the polyline belongs to.</param>
    ''' <param name="Color">The line color.</param>
    ''' <param name="LineWeight">The LineWeight.</param>
    ''' <param name="FillColor">The fill color.</param>
    ''' <returns>This instance converted to a vdPolyline.</returns>
    Public Function ToVdPolyline(Optional d As vdo.vdDocument = Nothing, Optional Color As Color = Nothing, Optional LineWeight As vlgp.VdConstLineWeight = Nothing, Optional FillColor As Color = Nothing) As vdf.vdPolyline
        ' LeaveAsIs keeps the closed flag that ToPolyline has already set.
        Return Me.ToPolyline.ToVdPolyline(d, Color, LineWeight, Polyline.ClosedFlagArgument.LeaveAsIs, FillColor)

    End Function

    ''' <summary>
    ''' Cuts the rectangle by a line. Returns Nothing (null) if the cut did not produce the expected result.
    ''' </summary>
    ''' <param name="line"></param>
    Public Function CutBy(line As Line) As IEnumerable(Of Polyline)

        Const Epsilon As Double = 0.001

        Dim intersections = Me.ToPolyline.LineSegments.Select(Function(l) New With {.Line = l, .Intersection = l.GetIntersection(line, True, Line.IntersectionType.ExtendBoth)}).Where(Function(x) x.Intersection IsNot Nothing).ToList
        If intersections.Count = 0 Then Return Nothing
        ' Only a line that meets exactly two sides goes on; any other count returns Nothing.
        If intersections.Count <> 2 Then Return Nothing


        If intersections.First.Line.Touches(intersections.Last.Line, False, Epsilon) Then
            Dim paux() As Point = {intersections.First.Intersection}

        End If

        Return Nothing

    End Function

End Class
