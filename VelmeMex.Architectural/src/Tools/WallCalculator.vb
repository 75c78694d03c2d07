' Works out how much of a wall is buried in sloping ground, treating the wall as a flat rectangle
' in its own elevation plane, with x running along its length and y as absolute elevation. The
' constructor fixes that rectangle and a wider extents box once. A ground line drawn between the
' left and right ground elevations is clipped to the extents box. That line then cuts the
' rectangle into an in-ground piece and an above-ground piece, which give areas and a percentage
' and can be placed in 3D beside the wall. Where the ground meets each vertical edge, it also
' gives the top and bottom bearing depths, each with a human-readable explanation string.
Imports VelmeMex.TSystem
Imports VectorDraw.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools

    Public Class WallCalculator
        Private _wall As Wall
        ''' <summary>
        ''' Only read while the constructor runs, so changing it afterwards leaves the extents box
        ''' as it was.
        ''' </summary>
        Public Property SidesMargin As Double = 2
        Public Property TopBottomMargin As Double = 1
        ''' <summary>
        ''' When set, replaces the wall's own ground elevation on that side; it is read on every
        ''' access, so it can be changed at any time.
        ''' </summary>
        Public Property OverrideGroundLeft As Double? = Nothing
        Public Property OverrideGroundRight As Double? = Nothing
        ''' <summary>
        ''' The rectangle and extents box are computed here only, while the ground elevations are
        ''' read live from the wall or the overrides on each property access.
        ''' </summary>
        Sub New(wall As Wall)
            Me._wall = wall
            Initialize(wall)
        End Sub
        Private _rectangle As Global.VelmeMex.Geometry.Box
        Private _extendsBox As Global.VelmeMex.Geometry.Box
        Private Sub Initialize(sourceWall As Wall)
            _rectangle = New Global.VelmeMex.Geometry.Box(sourceWall.Floor.Elevation + sourceWall.Elevation + sourceWall.Height, sourceWall.Floor.Elevation + sourceWall.Elevation, 0, sourceWall.Length)
            ' The box reaches from 3.5 below the wall base (or below 0, if lower) to 0.5 above the
            ' wall top (or above its height, if higher), so ground near 0 or near the wall falls in.
            Dim startPoint As Point = _rectangle.BottomLeft.WithX(-SidesMargin).WithY(Math.Min(-3.5, _rectangle.Bottom - 3.5))
            ' Example: Length 10, base 0, Height 3 gives start (-2, -3.5), width 14 and height 3 +
            ' 0.5 + 3.5 = 7, so the box spans x -2..12 and y -3.5..3.5.
            _extendsBox = New Global.VelmeMex.Geometry.Box(startPoint, sourceWall.Length + SidesMargin * 2, Math.Max(sourceWall.Height, _rectangle.Top) + 0.5 - startPoint.Y)
        End Sub
        Public ReadOnly Property GroundLevelLine As Line
            Get
                Dim groundLine As Line = New Line(GroundLeftPoint, GroundRightPoint)
                ' The intersections are limited to the box's vertical edges. If the sloped ground
                ' passes above or below the box at either side, one of them is Nothing and the
                ' whole property is Nothing.
                Dim left As Point = groundLine.GetIntersection(_extendsBox.LeftLine, True, Line.IntersectionType.LimitedToArgument)
                Dim right As Point = groundLine.GetIntersection(_extendsBox.RightLine, True, Line.IntersectionType.LimitedToArgument)
                If left Is Nothing OrElse right Is Nothing Then Return Nothing
                Return New Line(left, right)
            End Get
        End Property
        Public ReadOnly Property Rectangle As Global.VelmeMex.Geometry.Box
            Get
                Return _rectangle
            End Get
        End Property
        Public ReadOnly Property GroundLeft As Double
            Get
                Return If(OverrideGroundLeft, _wall.GroundElevationLeft)
            End Get
        End Property
        Public ReadOnly Property GroundRight As Double
            Get
                Return If(OverrideGroundRight, _wall.GroundElevationRight)
            End Get
        End Property
        Public ReadOnly Property GroundLeftPoint As Point
            Get
                Return _rectangle.BottomLeft.WithY(GroundLeft)
            End Get
        End Property
        Public ReadOnly Property GroundLeftLine As Line
            Get
                Return New Line(_rectangle.BottomLeft, GroundLeftPoint)
            End Get
        End Property
        Public ReadOnly Property GroundRightLine As Line
            Get
                Return New Line(_rectangle.BottomRight, GroundRightPoint)
            End Get
        End Property
        Public ReadOnly Property GroundRightPoint As Point
            Get
                Return _rectangle.BottomRight.WithY(GroundRight)
            End Get
        End Property
        Public ReadOnly Property LeftIntersection As Point
            Get
                ' Nothing whenever GroundLevelLine is Nothing; the same holds for the three
                ' intersections below.
                Return GroundLevelLine?.GetIntersection(_rectangle.LeftLine)
            End Get
        End Property
        Public ReadOnly Property RightIntersection As Point
            Get
                Return GroundLevelLine?.GetIntersection(_rectangle.RightLine)
            End Get
        End Property
        Public ReadOnly Property BottomIntersection As Point
            Get
                Return GroundLevelLine?.GetIntersection(_rectangle.BottomLine)
            End Get
        End Property
        Public ReadOnly Property TopIntersection As Point
            Get
                Return GroundLevelLine?.GetIntersection(_rectangle.TopLine)
            End Get
        End Property

        Public Function GetGroundContactPolyline(Optional extraLengthTop As Double = 0, Optional extraLengthBottom As Double = 0) As Geometry.Polyline
            Dim wallPolyline As Geometry.Polyline = _rectangle.Elongated(extraLengthTop, extraLengthBottom).ToPolyline
            ' Without a clipped ground line, the wall counts as fully buried only when the ground
            ' on both sides is at or above its top; ground entirely below, or off the box, gives
            ' Nothing.
            If GroundLevelLine Is Nothing Then Return If(GroundLeft >= _rectangle.Top AndAlso GroundRight >= _rectangle.Top, wallPolyline, Nothing)
            ' The first piece is taken as the part in ground contact and GetRemainingWallPolyline
            ' takes the last as the part above, so both depend on the order CutBy returns pieces.
            Dim plines As IEnumerable(Of Geometry.Polyline) = wallPolyline.CutBy(GroundLevelLine)
            ' A single piece means the ground line does not split the rectangle, so the same
            ' whole-or-nothing rule as above applies.
            If plines.Count = 1 Then
                If GroundLeft >= _rectangle.Top AndAlso GroundRight >= _rectangle.Top Then
                    Return wallPolyline
                Else
                    Return Nothing
                End If
            Else
                Return plines.First
            End If
        End Function
        Public Function GetRemainingWallPolyline(Optional extraLengthTop As Double = 0, Optional extraLengthBottom As Double = 0) As Geometry.Polyline
            Dim wallPolyline As Geometry.Polyline = _rectangle.Elongated(extraLengthTop, extraLengthBottom).ToPolyline
            Dim plines As IEnumerable(Of Geometry.Polyline) = wallPolyline.CutBy(GroundLevelLine)
            If plines.Count = 1 Then
                Return Nothing
            Else
                Return plines.Last
            End If
        End Function
        Public Function GetPositionedGroundContactPolyline(Optional extraLengthTop As Double = 0, Optional extraLengthBottom As Double = 0) As Geometry.Polyline
            Dim positioned As Geometry.Polyline = GetGroundContactPolyline(extraLengthTop, extraLengthBottom)
            If positioned Is Nothing Then Return Nothing
            ' Offsets the outline by 0.01 out of the wall plane; after the X rotation this becomes
            ' a small shift off the wall face.
            positioned.AddZ(0.01)
            positioned.TransformBy(GetPositioningMatrix)
            Return positioned
        End Function
        Private Function GetPositioningMatrix() As Matrix
            Dim m As New Matrix
            ' Applied in order: standing the 2D outline up turns its y (absolute elevation) into
            ' z. The turn by the left line's angle plus pi makes x=0 land on that line's end
            ' point, with x running back along it. The translation keeps Z at 0 because elevation
            ' is already in the outline.
            m.RotateXMatrix(Math.PI / 2)
            m.RotateZMatrix(_wall.LeftLine.Angle + Math.PI)
            m.TranslateMatrix(_wall.LeftLine.ToPoint.WithZ(0).TogPoint)
            Return m
        End Function
        Public Function GetPositionedRemainingWallPolyline(Optional extraLengthTop As Double = 0, Optional extraLengthBottom As Double = 0) As Geometry.Polyline
            Dim positioned As Geometry.Polyline = GetRemainingWallPolyline(extraLengthTop, extraLengthBottom)
            If positioned Is Nothing Then Return Nothing
            positioned.AddZ(0.01)
            positioned.TransformBy(GetPositioningMatrix)
            Return positioned
        End Function
        Public ReadOnly Property AreaInGround As Double
            Get
                Dim contactPolyline As Geometry.Polyline = GetGroundContactPolyline()
                If contactPolyline Is Nothing Then Return 0
                ' Abs makes the result independent of the polyline's winding direction.
                Return Math.Round(Math.Abs(contactPolyline.Area), 2)
            End Get
        End Property
        Public ReadOnly Property AreaOutOfGround As Double
            Get
                ' Uses the wall's own Area rather than the rectangle's, so the difference depends
                ' on what the wall reports.
                Return Math.Round(CDbl(_wall.Area) - AreaInGround, 2)
            End Get
        End Property
        Public ReadOnly Property GroundPercentage As Integer
            Get
                If _wall.Area = 0 Then Return 0
                ' CInt rounds to even on a tie, e.g. 12.5 out of 20 gives 62.5, which becomes 62.
                Return CInt(AreaInGround / CDbl(_wall.Area) * 100)
            End Get
        End Property
        Private ReadOnly Property WallTopLeftIsBelowGround As Boolean
            Get
                ' The intersection is limited to the clipped ground line, while the wall edge may
                ' be extended. A ground point above the top therefore still counts, which makes
                ' this true when the ground at x=0 is higher than the wall top.
                Dim p As Point = _rectangle.LeftLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                If p Is Nothing Then Return False
                Return p.Y > _rectangle.Top
            End Get
        End Property

        Private ReadOnly Property WallBottomLeftIsBelowGround As Boolean
            Get
                Dim p As Point = _rectangle.LeftLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                If p Is Nothing Then Return False
                Return p.Y > _rectangle.Bottom
            End Get
        End Property

        Private ReadOnly Property WallTopRightIsBelowGround As Boolean
            Get
                Dim p As Point = _rectangle.RightLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                If p Is Nothing Then Return False
                Return p.Y > _rectangle.Top
            End Get
        End Property

        Private ReadOnly Property WallBottomRightIsBelowGround As Boolean
            Get
                Dim p As Point = _rectangle.RightLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                If p Is Nothing Then Return False
                Return p.Y > _rectangle.Bottom
            End Get
        End Property


        Public ReadOnly Property LeftTopBearingLengthLine As Line
            Get
                ' The line runs from the wall corner up to the ground, so its length is how deep
                ' that corner lies below ground.
                If Not WallTopLeftIsBelowGround Then Return Nothing
                Dim intersection As Point = _rectangle.LeftLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                Return New Line(_rectangle.TopLeft, intersection)
            End Get
        End Property

        Public ReadOnly Property LeftBottomBearingLengthLine As Line
            Get
                If Not WallBottomLeftIsBelowGround Then Return Nothing
                Dim intersection As Point = _rectangle.LeftLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                ' Example: base 0, top 3, ground at 4 on the left gives a bottom depth of 4, while
                ' the top-left line gives 1.
                Return New Line(_rectangle.BottomLeft, intersection)
            End Get
        End Property

        Public ReadOnly Property RightTopBearingLengthLine As Line
            Get
                If Not WallTopRightIsBelowGround Then Return Nothing
                Dim intersection As Point = _rectangle.RightLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                Return New Line(_rectangle.TopRight, intersection)
            End Get
        End Property

        Public ReadOnly Property RightBottomBearingLengthLine As Line
            Get
                If Not WallBottomRightIsBelowGround Then Return Nothing
                Dim intersection As Point = _rectangle.RightLine.GetIntersection(GroundLevelLine, True, Line.IntersectionType.LimitedToArgument)
                Return New Line(_rectangle.BottomRight, intersection)
            End Get
        End Property


        Public Function GetTopDepth(Optional ByRef explanation As String = Nothing) As Double
            ' Sides whose corner is not below ground drop out as Nothing. The 0.001 comparer then
            ' merges two lengths it treats as equal into one value.
            Dim values As List(Of Double) = {
                LeftTopBearingLengthLine?.Length,
                RightTopBearingLengthLine?.Length
            }.Where(Function(d) d.HasValue).Select(Function(v) v.Value).Distinct(New DoubleEqualityComparer(0.001)).ToList
            Dim answer As Double = 0
            ' No values gives 0 through SingleOrDefault, and one value is used as it stands. A
            ' single buried side is not averaged with zero.
            If values.Count < 2 Then
                answer = values.SingleOrDefault
                explanation = $"Ανώτατο βάθος έδρασης: {answer.ToString("N3")}m"
            Else
                ' Two distinct values are averaged, e.g. left 1.0 and right 2.0 give 1.5. The
                ' explanation string shows both inputs, formatted with N3 in the current culture.
                answer = values.Average
                explanation = $"Ανώτατο βάθος έδρασης (μέσο) = ({values.First.ToString("N3")} + {values.Last.ToString("N3")}) / 2 = {answer.ToString("N3")}m"
            End If
            Return Math.Round(answer, 3)
        End Function


        Public Function GetBottomDepth(Optional ByRef explanation As String = Nothing) As Double
            Dim values As List(Of Double) = {
                LeftBottomBearingLengthLine?.Length,
                RightBottomBearingLengthLine?.Length
            }.Where(Function(d) d.HasValue).Select(Function(v) v.Value).Distinct(New DoubleEqualityComparer(0.001)).ToList
            Dim answer As Double = 0
            If values.Count < 2 Then
                ' Follows the same rules as GetTopDepth: empty gives 0, one value is used as it
                ' is, and two are averaged, all rounded to 3 decimals.
                answer = values.SingleOrDefault
                explanation = $"Κατώτατο βάθος έδρασης: {answer.ToString("N3")}m"
            Else
                answer = values.Average
                explanation = $"Κατώτατο βάθος έδρασης (μέσο) = ({values.First.ToString("N3")} + {values.Last.ToString("N3")}) / 2 = {answer.ToString("N3")}m"
            End If
            Return Math.Round(answer, 3)
        End Function

    End Class
End Namespace
