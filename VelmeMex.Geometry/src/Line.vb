' Models a straight segment between two Point ends and gathers the geometry done on it: measuring,
' testing how it relates to other segments, cutting, merging, offsetting, snapping, and converting
' to and from VectorDraw lines and vectors. Most answers come from plain cross products, slopes
' and projections of the ends. Crossings and matrix transforms are handed to VectorDraw's vdLine.
' Many members return new Line objects, but Flip, SetZ, AddZ, TransformBy, the Shrink and Reduce
' methods and GetMiddleLine change existing lines or points. The list constructors and the
' property setters keep the caller's Point instances, so edits can show through shared points.
' Each method fixes its own tolerances, and most work in the XY plane, with Z handled by separate
' 3D members.
Imports System.Drawing
Imports System.Text
Imports System.Math
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry.Angle
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports GeoLine = VectorDraw.Professional.vdFigures.vdLine
Imports VectorDraw.Professional.vdPrimaries

Public Class Line
    Implements IHasResources, ISerializable

#Region "Definitions"

#Region "Enumerations"

    ''' <summary>
    ''' Tells GetPerpendicularAt which half of a perpendicular to build. Left is the +90° turn from
    ''' Angle and Right the −90° turn; only these two values move the perpendicular off centre.
    ''' </summary>
    Public Enum Side
        Left
        Right
        Both
        ''' <summary>For a line drawn left to right: below it is its right side, above it its left.</summary>
        Bottom = Right
        Top = Left
        ''' <summary>
        ''' Either side may be the wrong one (the caller picks the end that falls where it wants):
        ''' GetPerpendicularAt spans both sides, as for any side that is not Left or Right.
        ''' </summary>
        Wrongside = 3
    End Enum

    ''' <summary>
    ''' Intersects passes these values unchanged to VectorDraw's vdLine.IntersectWith as its
    ''' intersection mode. The aliases below only rename the four modes 0 to 3, so that numbering
    ''' must stay as it is.
    ''' </summary>
    Public Enum IntersectionType
        NoExtend = 0        'thi_s_, thi_s
        ExtendThis = 1      'th__s_, th__s
        ExtendArg = 2       'thi_s_, thi__s_
        ExtendBoth = 3      'th__s_, th____s_
        ''' <summary>This line extended, the argument only within its ends.</summary>
        LimitedToArgument = ExtendThis
        ''' <summary>Anywhere along both lines, extended.</summary>
        all = ExtendBoth
        ''' <summary>Other names: infinite lines (line x line) extend both; segments crossing both, or overlapping, extend neither.</summary>
        Infinite = ExtendBoth
        LinexLine = ExtendBoth
        CrossingBoth = NoExtend
        OverLap = NoExtend
        ''' <summary>Segment against segment taken as lines: the crossing of the two lines, each extended.</summary>
        Segment_Segment_Sub_LineIntersect = ExtendBoth
        ''' <summary>Only where both segments meet within their ends: as NoExtend.</summary>
        OnLines = NoExtend
        ''' <summary>This segment within its ends against the argument taken as a whole line: as ExtendArg.</summary>
        Segment_Line_LineIntersect = ExtendArg
    End Enum

    ''' <summary>
    ''' Fatten tests only Left and Right. Middle and its alias Both fall through to a strip centred
    ''' on the line, with half the width on each side.
    ''' </summary>
    Public Enum FatteningDirection
        Middle
        Left
        Right
        ''' <summary>To both sides: the same as Middle.</summary>
        Both = Middle
    End Enum

#End Region

#Region "Nested Classes"
    ''' <summary>
    ''' Orders lines by ascending Length, which is the 3D distance between the ends. A Nothing
    ''' argument throws when its Length is read.
    ''' </summary>
    Public Class LengthComparer
        Implements IComparer(Of Line)

        Public Function Compare(x As Line, y As Line) As Integer Implements IComparer(Of Line).Compare
            Return x.Length.CompareTo(y.Length)
        End Function
    End Class

    ''' <summary>
    ''' Compares two lines based on their potition referring to a circle.
    ''' </summary>
    Public Class Comparer
        Implements IComparer(Of Line)

        ''' <summary>
        ''' The mean of all midpoints in X and Y. It stays at the origin for an empty list, and its
        ''' Z is left at 0.
        ''' </summary>
        Private center As New Point(0, 0, 0)

        Public Sub New(lines As List(Of Line))

            If lines.Count = 0 Then
                Exit Sub
            End If
            ' Summing and then dividing gives the mean midpoint, e.g. midpoints (0,0), (4,0) and
            ' (2,6) give the centre (2,2).
            For Each l As Line In lines
                center.X += l.MidPoint.X
                center.Y += l.MidPoint.Y
            Next
            center.X = center.X / lines.Count()
            center.Y = center.Y / lines.Count()
        End Sub

        ''' <summary>
        ''' Sorts midpoints clockwise around the centre, starting from straight up. Anything at or
        ''' right of the centre comes before anything left of it, and within one half the sign of a
        ''' cross product decides.
        ''' </summary>
        Public Function Compare(l1 As Line, l2 As Line) As Integer Implements IComparer(Of Line).Compare

            If l1 = l2 _
                Or l1 Is l2 _
                    Or l1.Equals(l2) Then
                Return 0
            End If

            Dim a As Point = l1.MidPoint
            Dim b As Point = l2.MidPoint
            If a = b Then : Return 0
            ElseIf a Is b Then : Return 0
            End If

            If (a.X - center.X >= 0) AndAlso (b.X - center.X < 0) Then
                Return -1
            End If
            If (a.X - center.X < 0) AndAlso (b.X - center.X >= 0) Then
                Return 1
            End If
            ' Both midpoints lie on the vertical through the centre. When either is at or above
            ' the centre the higher one comes first; otherwise the lower one does.
            If (a.X - center.X = 0) AndAlso (b.X - center.X = 0) Then
                If ((a.Y - center.Y >= 0) OrElse (b.Y - center.Y >= 0)) Then
                    Return IIf(a.Y > b.Y, -1, 1)
                End If
                Return IIf(b.Y > a.Y, -1, 1)
            End If

            ' Cross product of the two offsets from the centre. With a=(1,1) and b=(1,−1) relative
            ' to the centre, det = 1·(−1) − 1·1 = −2, so a (upper right) sorts before b (lower
            ' right), which makes the order clockwise.
            Dim det As Double = (a.X - center.X) * (b.Y - center.Y) - (b.X - center.X) * (a.Y - center.Y)

            If det < 0 Then : Return -1
            ElseIf det > 0 Then : Return 1
            End If

            ' Same direction from the centre: the farther midpoint comes first, and equal
            ' distances give 1.
            Dim d1 As Double = a.Distance2D(center)
            Dim d2 As Double = b.Distance2D(center)

            Return IIf((d1 > d2), -1, 1)
        End Function
    End Class

#End Region

#End Region

    ''' <summary>
    ''' The two ends are Point objects. The list constructors and the property setters store the
    ''' given instances directly, so these may be shared with callers.
    ''' </summary>
    Protected _FromPoint As New Point
    Protected _ToPoint As New Point
    Protected _Tag As String
    ''' <summary>
    ''' Created on first use through the Randomizer property and then shared by all lines.
    ''' </summary>
    Private Shared _randomizer As System.Random
    ''' <summary>
    ''' A fresh Guid for each instance, exposed as the ISerializable identity.
    ''' </summary>
    Public Property guid As System.Guid = System.Guid.NewGuid() Implements ISerializable.guid

    ''' <summary>
    ''' Every constructor fills this with the same GetSchemaInfo arguments.
    ''' </summary>
    Private _LengthSchema As SchemaInfo
    Sub New()
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
    End Sub

    ''' <summary>
    ''' Builds both ends from plan coordinates through the two-argument Point constructor and the
    ''' property setters.
    ''' </summary>
    Sub New(x1#, y1#, x2#, y2#)
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        FromPoint = New Point(x1, y1)
        ToPoint = New Point(x2, y2)
    End Sub
    Sub New(points As List(Of Point))
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        ' Keeps the list's own Point instances, so moving them later moves this line. A list with
        ' fewer than two points throws, and any extra points are ignored.
        _FromPoint = points(0)
        _ToPoint = points(1)
    End Sub
    Sub New(ParamArray points() As Point)
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        ' Same as the list form: the first two Point instances are stored as given, extra points
        ' are ignored and fewer than two throw. FromDebugStringN3 relies on this overload.
        _FromPoint = points(0)
        _ToPoint = points(1)
    End Sub

    Sub New(e As Line)
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        ' Builds new Point objects from the source line's ends through the Point constructor. The
        ' source's Tag is not carried over.
        _FromPoint = New Point(e.FromPoint)
        _ToPoint = New Point(e.ToPoint)
    End Sub
    Sub New(l As GeoLine)
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        ' Converts the VectorDraw line's gPoint ends. The overload below also passes Unit to each
        ' Point.
        _FromPoint = New Point(l.StartPoint)
        _ToPoint = New Point(l.EndPoint)
    End Sub
    Sub New(v As GeoLine, Unit%)
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        _FromPoint = New Point(v.StartPoint, Unit)
        _ToPoint = New Point(v.EndPoint, Unit)
    End Sub


    ''' <summary>
    ''' Method Fails Inches!!!!
    ''' </summary>
    ''' <param name="center"></param>
    ''' <param name="diameter"> </param>
    ''' <param name="angleRad"></param> 
    ''' <returns></returns>
    Public Shared Function FromCenter(center As Point, diameter#, angleRad#) As Line

        ' The two ends lie half the diameter from the centre in opposite directions, e.g. centre
        ' (0,0), diameter 10 and angle 0 give (5,0) and (−5,0).
        Dim v1 As Point = center.Polar(angleRad, diameter / 2)
        Dim v2 As Point = center.Polar(angleRad + PI, diameter / 2)
        Return New Line(v1, v2)
    End Function

    ''' <summary>
    ''' Parses "line &lt;point&gt; &lt;point&gt; [tag words]", the form DebugString starts with. The
    ''' keyword check ignores case, and other text returns Nothing. Each point must be one
    ''' space-free word. Every word after the second point is appended to the tag followed by a
    ''' space, so options such as color= written by DebugString end up in the tag.
    ''' </summary>
    Public Shared Function FromString(ByVal s As String) As Line
        If Not s.ToLowerInvariant.StartsWith("line ") Then : Return Nothing
        End If
        Dim parts = s.Split(" "c)
        Dim tag As String = ""
        If Not parts.Length <= 3 Then
            For i = 3 To parts.Length - 1
                tag &= parts(i) & " "
            Next
        End If
        Return New Line(Point.FromString(parts(1)), Point.FromString(parts(2)), tag)
    End Function


    ''' <summary>
    ''' The setter stores the given instance itself rather than a new Point.
    ''' </summary>
    Public Property FromPoint As Point
        Set(value As Point)
            _FromPoint = value
        End Set
        Get
            Return _FromPoint
        End Get
    End Property

    Public Property ToPoint As Point
        Set(value As Point)
            _ToPoint = value
        End Set
        Get
            Return _ToPoint
        End Get
    End Property
    ''' <summary>
    ''' Returns The Angle Between 0 and PI
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property Angle As Double
        Get
            ' Delegates to Point.GetAngle, measured from FromPoint towards ToPoint. The Polar
            ' calls throughout this class use it as the line's direction.
            Return _FromPoint.GetAngle(_ToPoint)
        End Get
    End Property
    Public ReadOnly Property AngleModPi As Double
        Get
            ' VB's Mod keeps the sign of its left operand, so a negative angle stays negative
            ' here.
            Return Angle Mod PI
        End Get
    End Property

    Public ReadOnly Property InvertedAngle As Double
        Get
            ' Direction from ToPoint back to FromPoint.
            Return _ToPoint.GetAngle(_FromPoint)
        End Get
    End Property

    ''' <summary>
    ''' Cuts this segment where it crosses a closed polyline and keeps the pieces the polyline
    ''' encloses. An open polyline gives an empty list.
    ''' </summary>
    Public Function GetPartsInside(polyline As Polyline) As IEnumerable(Of Line)
        If Not polyline.IsClosed Then : Return New List(Of Line)
        End If
        Dim intersections = polyline.LineIntersections(Me, False)
        If intersections Is Nothing Then : intersections = New List(Of Point)
        End If
        ' FromPoint, then the crossings in the order the polyline reports them, then ToPoint.
        ' Points within 0.001 of each other in plan are merged, so consecutive entries form the
        ' candidate pieces.
        Dim RincipalPoints As IEnumerable(Of Point) = {FromPoint}.Concat(intersections).Concat({ToPoint}).Distinct(New Point2dComparer(0.001))
        ' N distinct points give N−1 pieces, each tested with Encloses at tolerance 0.0001. The
        ' query is lazy, so it runs again on each enumeration.
        Return Enumerable.Range(0, RincipalPoints.Count - 1).Select(Function(i) New Line(RincipalPoints(i), RincipalPoints(i + 1))).Where(Function(seg) polyline.Encloses(seg, 0.0001))
    End Function

    ''' <summary>
    ''' Returns angle in radiants
    ''' </summary>
    ''' <param name="otherLine"></param>
    ''' <returns></returns>
    Public Function GetAngle(otherLine As Line) As Double
        ' The directions are built as VectorDraw vectors in 3D, so Z counts.
        Dim v1 As New VectorDraw.Geometry.Vector(FromPoint.TogPoint, ToPoint.TogPoint)
        Dim v2 As New VectorDraw.Geometry.Vector(otherLine.FromPoint.TogPoint, otherLine.ToPoint.TogPoint)

        ' A zero-length line has no direction, so the angle is reported as 0 instead of dividing
        ' by zero.
        If (v1.Length * v2.Length) = 0 Then : Return 0
        End If
        ' Cosine of the angle between the two directions. The clamp below stops rounding from
        ' pushing it just past ±1, where Acos would return NaN.
        Dim dotProduct As Double = (v1.x * v2.x + v1.y * v2.y + v1.z * v2.z) / (v1.Length * v2.Length)

        If dotProduct > 1 Then : dotProduct = 1
        ElseIf dotProduct < -1 Then : dotProduct = -1
        End If
        ' The result lies in 0..PI and is the same whichever line is which, e.g. (0,0)-(1,0)
        ' against (0,0)-(0,2) gives cosine 0 and PI/2.
        Return Acos(dotProduct)

    End Function
    Public ReadOnly Property Slope As Double
        Get
            ' Near-vertical lines (X difference under 0.0001) report Double.MaxValue instead of
            ' dividing by almost zero. GetPointVerticalProjectionOnLine and GetDistanceFromPoint
            ' pick their vertical branch from this value.
            If Abs(FromPoint.X - ToPoint.X) < 0.0001 Then : Return Double.MaxValue
            End If
            ' Rise over run, e.g. (0,0)-(2,4) gives 2. Swapping the ends does not change the sign.
            Return (FromPoint.Y - ToPoint.Y) / (FromPoint.X - ToPoint.X)
        End Get
    End Property

    Public Function Copy() As Line
        ' Goes through the three-argument constructor, so the ends are built anew and the Tag is
        ' dropped.
        Return New Line(_FromPoint, _ToPoint)
    End Function

    Public ReadOnly Property Points As List(Of Point)
        Get
            ' A new list on each call, holding the line's own Point instances.
            Return New List(Of Point) From {_FromPoint, _ToPoint}
        End Get
    End Property
    Public Sub TransformBy(m As VectorDraw.Geometry.Matrix)
        ' Runs the ends through a vdLine so VectorDraw applies the matrix, then rebuilds the
        ' points, keeping each end's former Unit.
        Dim l As New GeoLine
        l.StartPoint = Me.FromPoint.TogPoint
        l.EndPoint = Me.ToPoint.TogPoint
        l.Transformby(m)
        Me.FromPoint = New Point(l.StartPoint, Me.FromPoint.Unit)
        Me.ToPoint = New Point(l.EndPoint, Me.ToPoint.Unit)
    End Sub


    ''' <summary>
    ''' Searches only with starting points and not with offsetted ones. Perfect for snaps.
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function Touches(other As Line, Optional testZ As Boolean = False, Optional equalityThreshold As Double = 0.001) As Boolean

        ' True when any end of this line meets any end of the other within equalityThreshold;
        ' testZ is handed to Point.SameCoords. Crossings away from the ends do not count.
        If FromPoint.SameCoords(other.FromPoint, equalityThreshold, testZ) Then
            Return True
        ElseIf ToPoint.SameCoords(other.ToPoint, equalityThreshold, testZ) Then
            Return True
        ElseIf ToPoint.SameCoords(other.FromPoint, equalityThreshold, testZ) Then
            Return True
        ElseIf FromPoint.SameCoords(other.ToPoint, equalityThreshold, testZ) Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Returns a list of four lines. Each pair consists the segments for each of the four resulting sections.
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function CutWith(other As Line) As List(Of Line)

        ' Lines that share an end give Nothing, and so do lines that do not cross within both
        ' segments. Otherwise the result holds this line's two pieces followed by other's two
        ' pieces, all meeting at the crossing.
        If Touches(other) Then
            Return Nothing
        End If

        Dim intersectionPoint As Point = Nothing
        ' NoExtend keeps the crossing within both segments, and Z is ignored.
        If Not Intersects(other, intersectionPoint, True, IntersectionType.NoExtend) Then
            Return Nothing
        End If

        Dim l As New List(Of Line)

        l.Add(New Line(FromPoint, intersectionPoint))
        l.Add(New Line(intersectionPoint, ToPoint))
        l.Add(New Line(other.FromPoint, intersectionPoint))
        l.Add(New Line(intersectionPoint, other.ToPoint))


        Dim DiscardThese As New List(Of Line)
        Dim result As New List(Of Line)
        For Each k In l
            If Not ListContains(DiscardThese, k) Then
                result.Add(k)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' returns String(Size) like {"0-1", "0-2", "0-3", "1-2", "1-3", "2-3"}
    ''' </summary>
    ''' <param name="numbers"></param>
    ''' <returns></returns>
    Private Shared Function GetUniquePairs(numbers As List(Of Integer)) As List(Of String)
        ' Builds every pair i<k of list entries as "a-b" text. n numbers give n(n−1)/2 pairs, e.g.
        ' 4 numbers give 6 pairs.
        Dim myList As New List(Of String)
        For i = 0 To numbers.Count - 1
            Dim n1 = numbers(i)
            For k = i + 1 To numbers.Count - 1
                Dim n2 = numbers(k)
                myList.Add(n1.ToString & "-" & n2.ToString)
            Next
        Next
        Return myList
    End Function
    ''' <summary>
    ''' returns String(Size) like {"0-1", "0-2", "0-3", "1-2", "1-3", "2-3"}
    ''' </summary>
    ''' <param name="Size"></param>
    ''' <returns></returns>
    Private Shared Function GetUniquePairsIndexes(Size As Integer) As List(Of String)
        ' Uses the indexes 0..Size−1, so the pairs can look up list positions.
        Dim myList As New List(Of Integer)
        For i = 0 To Size - 1
            myList.Add(i)
        Next
        Return GetUniquePairs(myList)
    End Function
    ''' <summary>
    ''' Returns a List of All the Intersection Point Of a Set Of Lines 
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <returns></returns>
    Public Shared Function GetIntersections(lines As List(Of Line), Optional sectiontypeEnum As IntersectionType = IntersectionType.NoExtend) As List(Of Point)
        ' Tests each unordered pair of lines once. Pairs that are parallel or do not meet add
        ' nothing, and a point found by several pairs is added once for each pair.
        Dim IntersectionPoints As New List(Of Point)

        Dim PairIndexes As List(Of String) = GetUniquePairsIndexes(lines.Count)
        For Each s In PairIndexes
            ' Splits the "i-j" text back into its two indexes.
            Dim PairOfIndexes = Strings.Split(s, "-")
            Dim p1 As Integer = CInt(PairOfIndexes(0))
            Dim p2 As Integer = CInt(PairOfIndexes(1))
            Dim l1 As Line = lines(p1)
            Dim l2 As Line = lines(p2)
            Dim ipoint As Point = Nothing
            If l1.Intersects(l2, ipoint, True, sectiontypeEnum) Then
                IntersectionPoints.Add(ipoint)
            End If
        Next
        Return IntersectionPoints
    End Function


    ''' <summary>
    ''' Checks if Joint ends form a closed chain like a rectangle
    ''' </summary>
    ''' <param name="SetOfLines"></param>
    ''' <returns></returns>
    Public Shared Function ClosedSet(SetOfLines As List(Of Line)) As Boolean
        ' A set is closed when each line touches exactly two other lines at its ends, e.g. the
        ' four sides of a rectangle. A dangling line (one neighbour) or a junction (three) fails,
        ' and an empty list returns True.
        For Each l In SetOfLines
            Dim count = 0
            For Each ll In SetOfLines
                ' Skips the entry that Equals reports as this same line.
                If l.Equals(ll) Then
                    Continue For
                End If
                If l.Touches(ll) Then
                    count += 1
                End If
            Next
            If Not count = 2 Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Returns the first entry, other than this line by Equals, that shares an end with it, or
    ''' Nothing when none does.
    ''' </summary>
    Public Function GetFirstTouching(Lines As List(Of Line)) As Line
        For Each l In Lines
            If Equals(l) Then
                Continue For
            End If
            If Touches(l) Then
                Return l
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A * X + B * Y = C
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <param name="c"></param>
    Public Sub GetEquation(ByRef a#, ByRef b#, ByRef c#)

        ' The line through both ends as A·x + B·y = C, e.g. (0,0)-(2,2) gives A=−2, B=2, C=0, that
        ' is y = x. Unlike the two-argument overload this handles vertical lines, and IntersectsI
        ' uses it.
        a = FromPoint.Y - ToPoint.Y
        b = ToPoint.X - FromPoint.X
        c = a * FromPoint.X + b * FromPoint.Y

    End Sub
    Public Sub GetEquation(ByRef a#, ByRef b#)

        Dim x1# = FromPoint.X
        Dim y1# = FromPoint.Y

        Dim x2# = ToPoint.X
        Dim y2# = ToPoint.Y

        ' Slope-intercept form y = a·x + b. When both ends share X, the Double division gives
        ' infinity or NaN instead of throwing.
        a = (y1 - y2) / (x1 - x2)
        b = y1 - (a * x1)
    End Sub

    Public ReadOnly Property IsVerticalOnXYPlane As Boolean
        Get
            ' The ends share X and Y within Point.Equals2D's default tolerance, so from above the
            ' line is a single point.
            Return FromPoint.Equals2D(ToPoint)
        End Get
    End Property

    Public ReadOnly Property IsVertical3D As Boolean
        Get
            ' Same plan position but a real height difference, so a zero-length line does not
            ' count as vertical.
            Return FromPoint.Equals2D(ToPoint) AndAlso Not FromPoint.Equals3D(ToPoint)
        End Get
    End Property
    Public ReadOnly Property IsVertical3DUpWards As Boolean
        Get
            ' Equals3D has already ruled out equal ends, so the Z comparison decides the
            ' direction.
            Return IsVertical3D AndAlso FromPoint.Z <= ToPoint.Z
        End Get
    End Property
    Public ReadOnly Property IsVertical3DDownWards As Boolean
        Get
            Return IsVertical3D AndAlso FromPoint.Z > ToPoint.Z
        End Get
    End Property

    Public ReadOnly Property IsHorizontal As Boolean
        Get
            ' Horizontal in plan, meaning parallel to the X axis, with tolerance 0.0001 on Y.
            Return Abs(FromPoint.Y - ToPoint.Y) < 0.0001
        End Get

    End Property

    Public ReadOnly Property IsHorizontalToZ As Boolean
        Get
            ' Flat in height: both ends at the same Z within 0.0001.
            Return Abs(FromPoint.Z - ToPoint.Z) < 0.0001
        End Get

    End Property

    ''' <summary>
    ''' Reduces the Line By a Specific Length by Setting as a new ToPoint the point that is CloserPoint 
    ''' </summary>
    ''' <param name="Length">New Line Length</param>
    Public Sub FixedFromPointReduceTo(Length As Double)
        ' Keeps FromPoint and sets a new ToPoint at Length along Angle. A Length above the current
        ' one lengthens the line instead. GetReducedLines uses this to trim its last line.
        ToPoint = FromPoint.Polar(Angle, Length)
    End Sub
    ''' <summary>
    ''' Reduces the Line By a Specific Length by Setting as a new FromPoint the point that is CloserPoint 
    ''' </summary>
    ''' <param name="Length">New Line Length</param>
    Public Sub FixedToPointReduceTo(Length As Double)
        ' Mirror of the method above: keeps ToPoint and places a new FromPoint Length back along
        ' the line.
        FromPoint = ToPoint.Polar(Angle - PI, Length)
    End Sub
    Public Sub ExtendFromEnd(Length As Double)
        ' Calls Point.SetOffsetFrom on the existing ToPoint object instead of assigning a new
        ' point.
        ToPoint.SetOffsetFrom(FromPoint, Me, Length)
    End Sub
    Public Sub ExtendFromStart(Length As Double)
        FromPoint.SetOffsetFrom(ToPoint, Me, Length)
    End Sub
    ''' <summary>
    ''' Just For User Usage 
    ''' </summary>
    Public Property Tag As String
        Get
            Return _Tag
        End Get
        Set(value As String)
            _Tag = value
        End Set
    End Property


    Public Function GetParallelStartingAt(point As Point) As Line
        ' Same direction and plan length as this line, starting at point.
        Return New Line(point, point.Polar(Angle, Length2D))
    End Function

    Public Function GetParallelEndingAt(point As Point) As Line
        ' Same direction and plan length, ending at point.
        Return New Line(point.Polar(Angle + PI, Length2D), point)
    End Function

    Public Function ParallelTo(otherLine As Line, Optional angleDifferenceThreshold As Double = 0.001) As Boolean
        ' Both directions are reduced modulo PI, so opposite directions compare equal. The second
        ' test catches directions on either side of the wrap, e.g. 0.0005 and 3.1412 differ by
        ' 3.1407, which is within 0.001 of PI.
        Dim angle1 As Double = Me.Angle Mod PI
        Dim angle2 As Double = otherLine.Angle Mod PI
        Dim angle3 As Double = Abs(angle1 - angle2)
        Return angle3 < angleDifferenceThreshold OrElse Abs(angle3 - PI) < angleDifferenceThreshold
    End Function

    Public Function IsParallel3D(other As Line) As Boolean

        Dim v1 As New VectorDraw.Geometry.Vector(FromPoint.TogPoint, ToPoint.TogPoint)
        Dim v2 As New VectorDraw.Geometry.Vector(other.FromPoint.TogPoint, other.ToPoint.TogPoint)

        ' Half the cross product's length is the area of the triangle the two directions span.
        ' Rounded to six decimals it is zero for parallel or antiparallel directions, or ones
        ' close enough to round to zero, so the test grows stricter as the lines get longer.
        Dim area As Double = 0.5 * Abs(Sqrt(VectorDraw.Geometry.Vector.CrossProduct(v1, v2).SquaredLenght))
        Dim i As Double = Round(area, 6)
        Return (i = 0)

    End Function
    Public Function isParallel_OLD(ByVal line As Line) As Boolean
        ' Compares the two angles rounded to three decimals. A difference of exactly 0, or of PI
        ' rounded to 3.142, counts as parallel.
        Dim delta As Double = System.Math.Abs(System.Math.Round(Angle, 3) - System.Math.Round(line.Angle, 3))
        If delta = 0 Or delta = System.Math.Round(System.Math.PI, 3) Then
            Return True
        End If
        Return False
    End Function

    Public Function IsOnSameAxisWith(other As Line, Optional tolerance As Double = 0.0001) As Boolean
        ' The axis is stood in for by this line stretched by 999999, that is 499999.5 past each
        ' end. Other's ends are projected onto it, and both must lie within tolerance of their
        ' projections in plan. A missing projection gives False.
        Dim extendedLine As Line = GetExtended(999999)
        Dim ExtendedPoint1 As Point = other.FromPoint.GetProjection(extendedLine, False)
        Dim ExtendedPoint2 As Point = other.ToPoint.GetProjection(extendedLine, False)
        If ExtendedPoint1 Is Nothing OrElse ExtendedPoint2 Is Nothing Then
            Return False
        End If
        Dim d1 As Double = ExtendedPoint1.Distance2D(other.FromPoint)
        Dim d2 As Double = ExtendedPoint2.Distance2D(other.ToPoint)

        If d1 < tolerance AndAlso d2 < tolerance Then : Return True
        End If
        Return False
    End Function

    Public Function isOnSameAxis3D(ByVal line As Line) As Boolean
        ' The same test in 3D with a fixed 0.0001 tolerance, projecting onto this line itself
        ' rather than an extended copy.
        Dim extendedPoint1 As Point = line.FromPoint.GetProjection3D(Me, True)
        If line.FromPoint.Distance3D(extendedPoint1) > 0.0001 Then
            Return False
        End If
        Dim extendedPoint2 As Point = line.ToPoint.GetProjection3D(Me, True)
        If line.ToPoint.Distance3D(extendedPoint2) > 0.0001 Then
            Return False
        End If

        Return True
    End Function

    Public Shared Sub RemoveFromList(ByRef list As List(Of Line), line As Line)
        ' Matches are collected first because removing from a list while For Each walks it throws.
        ' The = operator compares ends in order, so a reversed copy is not removed.
        Dim discardedLines As New List(Of Line)
        For Each l As Line In list
            If l = line Then
                discardedLines.Add(l)
            End If
        Next
        For Each l As Line In discardedLines
            list.Remove(l)
        Next
    End Sub

    ''' <summary>
    ''' Does not care if Arguments are shorter Lines
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <returns></returns>
    Public Function MergeLines(lines As List(Of Line)) As Line

        ' Stretches this line over every collinear line in the list. All their ends become
        ' candidates, and the candidate nearest each end of a copy 2000 units longer becomes the
        ' new end.
        Dim SameAxisPoints As New List(Of Point)
        For Each l In lines
            If IsOnSameAxisWith(l) Then
                SameAxisPoints.AddRange({l.FromPoint, l.ToPoint})
            End If
        Next
        Dim extended1 As Line = GetExtended(2000)

        ' Example: this (0,0)-(10,0) and a list holding (8,0)-(15,0). The extended copy runs
        ' (−1000,0)-(1010,0), (0,0) stays nearest its start and (15,0) is nearest its end, giving
        ' (0,0)-(15,0). Candidates are ranked by distance to the extended ends, so the result
        ' holds while the merged extent stays within that 1000-unit margin.
        Dim min1 As Double = extended1.FromPoint.Distance2D(FromPoint)
        Dim np1 As Point = FromPoint
        Dim min2 As Double = extended1.ToPoint.Distance2D(ToPoint)
        Dim np2 As Point = ToPoint

        For Each p In SameAxisPoints
            If min1 > extended1.FromPoint.Distance2D(p) Then
                min1 = extended1.FromPoint.Distance2D(p)
                np1 = p
            End If

            If min2 > extended1.ToPoint.Distance2D(p) Then
                min2 = extended1.ToPoint.Distance2D(p)
                np2 = p
            End If
        Next

        Return New Line(np1, np2)

    End Function

    Public Function MergeWith(other As Line) As Line
        ' Joins two collinear lines that share an end (exact plan equality) into one running from
        ' this line's far end to other's far end, e.g. (0,0)-(5,0) with (5,0)-(9,0) gives
        ' (0,0)-(9,0). Without a shared end the result is Nothing.
        If Not IsOnSameAxisWith(other) Then : Return Nothing
        End If
        If FromPoint.Equals2D(other.ToPoint) Then : Return New Line(ToPoint, other.FromPoint)
        ElseIf FromPoint.Equals2D(other.FromPoint) Then : Return New Line(ToPoint, other.ToPoint)
        ElseIf ToPoint.Equals2D(other.FromPoint) Then : Return New Line(FromPoint, other.ToPoint)
        ElseIf ToPoint.Equals2D(other.ToPoint) Then : Return New Line(FromPoint, other.FromPoint)
        End If
        Return Nothing
    End Function


    Public Function Distance2d(other As Line) As Double
        ' Distance from the shorter line's midpoint to the longer line, through
        ' Point.DistanceFromLine. For parallel lines this is their spacing.
        Dim shortestLine As Line = If(Length < other.Length, Me, other)
        Dim LongerLine As Line = If(shortestLine Is Me, other, Me)
        Return shortestLine.MidPoint.DistanceFromLine(LongerLine)
    End Function

    Public ReadOnly Property Length As Double
        Get
            ' Measured in 3D, so it equals Length3D. Length2D ignores Z.
            Return _FromPoint.Distance3D(_ToPoint)
        End Get
    End Property
    Public ReadOnly Property Length3D As Double
        Get
            Return _FromPoint.Distance3D(_ToPoint)
        End Get
    End Property

    Public ReadOnly Property Length2D As Double
        Get
            Return _FromPoint.Distance2D(_ToPoint)
        End Get
    End Property

    Public ReadOnly Property MidPoint As Point
        Get
            ' The halfway point comes from VectorDraw's gPoint.MidPoint and takes FromPoint's
            ' Unit.
            Dim p As gPoint = gPoint.MidPoint(_FromPoint.TogPoint, _ToPoint.TogPoint)
            Return New Point(p, _FromPoint.Unit)
        End Get
    End Property

    Public Sub New(fromPoint As Point, toPoint As Point, Optional sTag As String = "")
        _LengthSchema = SchemaInfo.GetSchemaInfo(0, "", "N3", 0D, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Double, False, "")
        ' Builds the ends as new Point objects through the Point constructor. Most methods here
        ' build their results with this constructor.
        _FromPoint = New Point(fromPoint)
        _ToPoint = New Point(toPoint)
        _Tag = sTag
    End Sub


    Default Public ReadOnly Property TreeNodeLabel(Name As String) As String
        Get
            ' A label like "name from <point> to <point>", each end labelled through
            ' Point.TreeNodeLabel.
            Return String.Format("{0} from {1} to {2}", Name, FromPoint.TreeNodeLabel("point"), ToPoint.TreeNodeLabel("point"))
        End Get
    End Property

    ''' <summary>
    ''' <para>Checks if a Point Belongs to a Line (convex or concave)</para>
    ''' </summary>
    ''' <param name="p">The point P</param>
    ''' <param name="crossProductThreshold">&lt;&lt; bigger ==&gt; more points will NOT belong to the line</param>
    ''' <returns>True if P belongs to the line else False</returns>
    ''' <remarks></remarks>
    Public Function PointOnLine(p As Point, Optional crossProductThreshold As Double = 0.000001) As Boolean

        ' Cross product of (p − FromPoint) with the line's direction. Its size is p's distance
        ' from the infinite line times the line's length, so longer lines tolerate less offset. On
        ' (0,0)-(10,0), p=(5,0.001) gives −0.01 and fails the default 0.000001.
        Dim CrossProduct As Double = (p.X - FromPoint.X) * (ToPoint.Y - FromPoint.Y) - (p.Y - FromPoint.Y) * (ToPoint.X - FromPoint.X)
        If Abs(CrossProduct) > crossProductThreshold Then
            Return False
        ElseIf p.Equals2D(FromPoint, crossProductThreshold) OrElse p.Equals2D(ToPoint, crossProductThreshold) Then
            Return True
        End If

        ' Range check on the axis along which the line spans more, so near-vertical lines are
        ' checked on Y. On (0,0)-(10,0), p=(12,0) passes the cross-product test but fails 0 ≤ 12 ≤
        ' 10.
        If Abs(ToPoint.X - FromPoint.X) >= Abs(ToPoint.Y - FromPoint.Y) Then
            Return IIf(ToPoint.X - FromPoint.X > 0, FromPoint.X <= p.X AndAlso p.X <= ToPoint.X, ToPoint.X <= p.X AndAlso p.X <= FromPoint.X)
        Else
            Return IIf(ToPoint.Y - FromPoint.Y > 0, FromPoint.Y <= p.Y AndAlso p.Y <= ToPoint.Y, ToPoint.Y <= p.Y AndAlso p.Y <= FromPoint.Y)
        End If


    End Function

    Public Function PointsOnLine(points As List(Of Point)) As Boolean
        ' An empty list gives True.
        For Each p As Point In points
            If Not PointOnLine(p, 0.000001) Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Function LiesOn(polyline As Polyline, Optional distanceThreshold As Double = 0.001) As Boolean
        ' Delegates both ends to Polyline.PointsOnPolyline with the given threshold.
        Return polyline.PointsOnPolyline({FromPoint, ToPoint}.ToList, distanceThreshold)
    End Function

    Public Function LiesOn(line As Line, Optional distanceThreshold As Double = 0.001) As Boolean
        ' distanceThreshold is passed to PointOnLine as its cross-product threshold, so it is not
        ' a plain distance; it also serves as the end tolerance there.
        Return line.PointOnLine(FromPoint, distanceThreshold) AndAlso line.PointOnLine(ToPoint, distanceThreshold)
    End Function

    ''' <summary>
    ''' Foot of the perpendicular from myPoint onto this line, or Nothing when the foot falls
    ''' outside the segment's bounding box.
    ''' </summary>
    Public Function GetPointVerticalProjectionOnLine(ByVal myPoint As Point) As Point
        ' A perpendicular through myPoint, long enough to reach the line; the general case uses
        ' only its slope and one of its ends.
        Dim maxDistance As Double = System.Math.Max(FromPoint.Distance2D(myPoint), ToPoint.Distance2D(myPoint))
        Dim p1 As Point = myPoint.Polar(Angle + PI / 2, maxDistance)
        Dim p2 As Point = myPoint.Polar(Angle - PI / 2, maxDistance)
        Dim extraLine As New Line(p1, p2)

        Dim intersectionPoint As Point
        ' Nearly horizontal (|slope| < 0.001): the foot takes myPoint's X and the line's Y. Nearly
        ' vertical (> 1000, which includes Slope's Double.MaxValue): it takes the line's X and
        ' myPoint's Y.
        If System.Math.Abs(Slope) < 0.001 Then
            intersectionPoint = New Point(myPoint.X, FromPoint.Y)
        ElseIf System.Math.Abs(Slope) > 1000 Then
            intersectionPoint = New Point(FromPoint.X, myPoint.Y)
        Else
            ' Both lines are written as a·x − y = c and solved by Cramer's rule. For line
            ' (0,0)-(2,2) and myPoint (2,0): a=1, c=0, d=−1, n=−2, C1=−2, C2=−2, C3=−2, giving
            ' (1,1).
            Dim a = Slope
            Dim b = -1
            Dim c = a * FromPoint.X - FromPoint.Y
            Dim d = extraLine.Slope
            Dim m = -1
            Dim n = d * extraLine.FromPoint.X - extraLine.FromPoint.Y
            Dim C1 = a * m - d * b
            Dim C2 = c * m - n * b
            Dim C3 = a * n - d * c
            intersectionPoint = New Point(C2 / C1, C3 / C1)
        End If
        ' The box test is inclusive and has no tolerance.
        If Not IsInsideBoundingBox(intersectionPoint) Then
            Return Nothing
        End If
        Return intersectionPoint
    End Function

    Public ReadOnly Property BoundingBox As Box
        Get
            ' Axis-aligned box from the two ends, built with Box.FromPoints.
            Return Box.FromPoints(FromPoint, ToPoint)
        End Get
    End Property

    Public Function IsInsideBoundingBox(ByVal myPoint As Point) As Boolean
        ' Inclusive plan test against the ends' X and Y ranges; Z is ignored.
        If (myPoint.X > System.Math.Max(FromPoint.X, ToPoint.X)) OrElse (myPoint.X < System.Math.Min(FromPoint.X, ToPoint.X)) OrElse (myPoint.Y > System.Math.Max(FromPoint.Y, ToPoint.Y)) OrElse (myPoint.Y < System.Math.Min(FromPoint.Y, ToPoint.Y)) Then
            Return False
        End If
        Return True
    End Function


    Public Function GetDistanceFromPoint(ByVal myPoint As Point) As Double
        ' Distance from myPoint to the infinite line through the ends, not to the segment.
        Dim distance As Double = 0

        If System.Math.Abs(Slope) < 0.001 Then
            distance = System.Math.Abs(myPoint.Y - FromPoint.Y)
        ElseIf System.Math.Abs(Slope) > 1000 Then
            distance = System.Math.Abs(myPoint.X - FromPoint.X)
        Else
            ' The line as −m·x + y + (m·x0 − y0) = 0, then |a·x + b·y + c| / √(a² + b²). For
            ' (0,0)-(2,2) and point (2,0) that is |−2| / √2 = √2.
            Dim a = -Slope
            Dim b = 1
            Dim c = Slope * FromPoint.X - FromPoint.Y
            distance = System.Math.Abs(a * myPoint.X + b * myPoint.Y + c) / System.Math.Sqrt(System.Math.Pow(a, 2.0) + System.Math.Pow(b, 2.0))
        End If
        Return distance
    End Function

    ''' <summary>
    ''' Drops lines whose 3D length is under 0.001. They are collected first so the list is not
    ''' changed while it is enumerated.
    ''' </summary>
    Public Shared Sub RemoveSmallLengthed(ByRef lines As List(Of Line))
        Dim discarded As New List(Of Line)
        For Each l As Line In lines
            If l.Length < 0.001 Then
                discarded.Add(l)
            End If
        Next
        For Each l As Line In discarded
            lines.Remove(l)
        Next
    End Sub

    Public Function Contains(other As Line) As Boolean

        ' Both of other's ends must pass Point.IsOnLine against this line.
        Return other.FromPoint.IsOnLine(Me) AndAlso other.ToPoint.IsOnLine(Me)

    End Function
    ''' <summary>
    ''' Changes Z on the existing Point objects, so anything holding those points sees the change.
    ''' </summary>
    Public Sub AddZ(value As Double)
        FromPoint.Z += value
        ToPoint.Z += value
    End Sub

    Public Function Subtract(lines As List(Of Line)) As List(Of Line)

        ' Starts with this very instance, so when no cutter applies the result can contain Me
        ' itself rather than a copy.
        Dim NewLines As New List(Of Line)
        NewLines.Add(Me)
        For Each l As Line In lines

            ' Once more than 10 pieces exist, the remaining cutters are not applied; this bounds
            ' the work.
            If NewLines.Count > 10 Then
                Exit For
            End If

            Dim resultOfSubtraction As New List(Of Line)
            For Each t As Line In NewLines
                ' Each cutter is applied to every current piece, and the pieces that remain
                ' replace the list.
                resultOfSubtraction.AddRange(t.Subtract(l))
            Next
            NewLines.Clear()
            NewLines.AddRange(resultOfSubtraction)
        Next
        ' Removes slivers under 0.001 long that cuts at or near the ends leave behind.
        RemoveSmallLengthed(NewLines)
        Return NewLines

    End Function

    Public Shared Function Subtract(fromLines As IEnumerable(Of Line), theseLines As IEnumerable(Of Line)) As IEnumerable(Of Line)

        ' Subtracts all of theseLines from each line and flattens the results. The query is lazy,
        ' so it runs on enumeration.
        Return fromLines.SelectMany(Function(f) f.Subtract(theseLines.ToList))

    End Function

    Public Function Subtract(line As Line) As List(Of Line)
        If line Is Nothing Then
            ' With no cutter the line stays whole, and this instance is returned in a new list.
            Return {Me}.ToList
        End If
        Return Subtract(line.FromPoint, line.ToPoint)
    End Function

    ''' <summary>
    ''' Removes the stretch pFrom–pTo from this line when the two are collinear, returning zero, one
    ''' or two pieces. A cutter off this axis returns this instance unchanged.
    ''' </summary>
    Public Function Subtract(pFrom As Point, pTo As Point) As List(Of Line)

        Dim result As New List(Of Line)

        If Not IsOnSameAxisWith(New Line(pFrom, pTo)) Then
            Return {Me}.ToList
        End If

        Dim ExtendedLine As Line = GetExtended(2000)
        ' Orders the cutter's ends so pFrom is the one nearer the start of a copy 2000 units
        ' longer, that is on FromPoint's side. FromPoint–pFrom and pTo–ToPoint are then the pieces
        ' that survive.
        If ExtendedLine.FromPoint.Distance2D(pFrom) > ExtendedLine.FromPoint.Distance2D(pTo) Then
            Dim g As Point = pFrom
            pFrom = pTo
            pTo = g
        End If

        ' A cutter end counts when it lies on this segment or equals one of its ends.
        Dim fromPointCondition As Boolean = (pFrom.IsOnLine(Me) OrElse IsFromOrToPoint(pFrom))
        Dim toPointCondition As Boolean = (pTo.IsOnLine(Me) OrElse IsFromOrToPoint(pTo))

        ' Examples on (0,0)-(10,0): cutter (6,0)-(4,0) is reordered to (4,0)-(6,0) and leaves
        ' (0,0)-(4,0) and (6,0)-(10,0). Cutter (−2,0)-(4,0) leaves (4,0)-(10,0). Cutter
        ' (−1,0)-(11,0) covers the line and leaves nothing. Cutter (12,0)-(15,0) leaves a copy.
        Select Case True
            ' When neither cutter end lies on this line, the whole line is kept as a copy unless
            ' the cutter covers it.
            Case Not fromPointCondition AndAlso Not toPointCondition
                If Not (FromPoint.IsOnLine(New Line(pFrom, pTo)) AndAlso ToPoint.IsOnLine(New Line(pFrom, pTo))) Then
                    result.Add(New Line(Me))
                End If
            Case fromPointCondition AndAlso toPointCondition
                result.Add(New Line(_FromPoint, pFrom))
                result.Add(New Line(pTo, _ToPoint))
            ' Reached when exactly one cutter end is on this line; the piece beyond that end
            ' survives.
            Case Not fromPointCondition Or Not toPointCondition
                If Not fromPointCondition Then
                    result.Add(New Line(pTo, _ToPoint))
                Else
                    result.Add(New Line(_FromPoint, pFrom))
                End If
        End Select

        Return result
    End Function

    Public Function IsFromOrToPoint(other As Point) As Boolean
        ' Plan match using Equals2D's default tolerance.
        Return FromPoint.Equals2D(other) OrElse ToPoint.Equals2D(other)
    End Function
    Public Function Collinear(other As Line) As Boolean
        ' Both of other's ends must be collinear with this line's ends, as Point.Collinear judges.
        Return Point.Collinear(FromPoint, ToPoint, other.FromPoint) AndAlso Point.Collinear(FromPoint, ToPoint, other.ToPoint)
    End Function

    Public Function Collinear3D(Other As Line) As Boolean

        ' Checks that the directions from this line's start to each of other's ends are parallel
        ' to this line in 3D. An end on FromPoint gives a zero direction, whose cross product is
        ' zero, so IsParallel3D accepts it.
        Dim line1 As Line = New Line(FromPoint, Other.FromPoint)
        If Not IsParallel3D(line1) Then : Return False
        End If

        Dim line2 As Line = New Line(FromPoint, Other.ToPoint)
        If Not IsParallel3D(line2) Then : Return False
        End If

        Return True

    End Function

    Public Function Overlaps(other As Line) As Boolean
        'For two lines to overlap they need 2 points in common. 
        Dim p1 As Point = FromPoint
        Dim p2 As Point = ToPoint
        Dim p3 As Point = other.FromPoint
        Dim p4 As Point = other.ToPoint

        ' Signed triangle areas. This is a collinearity test in plan: both areas vanish when p3
        ' and p4 each lie on the line through p1 and p2.
        Dim Area1 As Double = Area(p1, p3, p2) ' = 0 unless p1 & p3 & p2 are collinear. 
        Dim Area2 As Double = Area(p1, p2, p4) ' = 0 unless p1 & p2 & p4 are collinear

        If System.Math.Abs(Area1) < 0.000001 AndAlso System.Math.Abs(Area2) < 0.000001 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the Overlapping segment of two lines (they must lay on the same plane).
    ''' Returns nothing if our line is completely inside the other. 
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    Public Function GetOverlappingSegment(other As Line) As Line
        'We only call this function when the two lines are overlapping. Therfore only one certain scenario applies.

        Dim otherFromPointOnLine As Boolean = other.PointOnLine(Me.FromPoint)
        ' otherFromPointOnLine and otherToPointOnLine are true when this line's FromPoint or
        ' ToPoint lies on other. ThisFromPointOnLine and ThisToPointOnLine test other's ends
        ' against this line. The 16 cases below cover every combination of the four flags.
        Dim otherToPointOnLine As Boolean = other.PointOnLine(Me.ToPoint)
        Dim ThisFromPointOnLine As Boolean = Me.PointOnLine(other.FromPoint)
        Dim ThisToPointOnLine As Boolean = Me.PointOnLine(other.ToPoint)

        ' The plane check throws only when a debugger is attached; otherwise lines at different
        ' heights are compared in plan.
        If Not OnSameXYPlane(other) Then
            If Debugger.IsAttached Then
                Throw New Exception("The two lines are not on the same plane!")
            End If
        End If

        'Case 1
        If Not otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
            Not ThisToPointOnLine Then
            'The 2 lines are not overlapping
            Return Nothing
        End If

        'Case 2
        If Not otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            ' Just one end lies on the other line, so no stretch is shared.
            Return Nothing
        End If


        'Case 3
        If Not otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            Return Nothing
        End If

        'Case 4
        If Not otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            ' Both of other's ends lie on this line, so other is the shared stretch; cases 8 and
            ' 12 do the same.
            Return New Line(other)
        End If


        'Case 5
        If Not otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            Return Nothing
        End If

        'Case 6
        If Not otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
            ThisToPointOnLine Then
            ' Partial overlap: this ToPoint lies inside other and other's ToPoint inside this
            ' line, so the shared stretch runs between them. For example, (0,0)-(10,0) with
            ' (15,0)-(5,0) gives (10,0)-(5,0). Coincident ends mean the lines only touch, which
            ' gives Nothing.
            If ToPoint = other.ToPoint Then Return Nothing
            Return New Line(ToPoint, other.ToPoint)
        End If


        'Case 7
        If Not otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            If ToPoint = other.FromPoint Then Return Nothing
            Return New Line(ToPoint, other.FromPoint)
        End If

        'Case 8
        If Not otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            Return New Line(other)
        End If

        'Case 9
        If otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then

            Return Nothing
        End If

        'Case 10
        If otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            If FromPoint = other.ToPoint Then Return Nothing
            ' The same at this line's FromPoint: the stretch joins FromPoint with whichever end of
            ' other lies inside this line, and coincident ends again give Nothing.
            Return New Line(other.ToPoint, FromPoint)
        End If

        'Case 11
        If otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            If FromPoint = other.FromPoint Then Return Nothing
            Return New Line(FromPoint, other.FromPoint)
        End If

        'Case 12
        If otherFromPointOnLine _
                    AndAlso
                 Not otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            Return New Line(other)
        End If


        'Case 13
        If otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            ' Cases 13 to 16: both of this line's ends lie on other, so the whole line is the
            ' shared stretch and a copy of it is returned.
            Return New Line(Me)
        End If


        'Case 14
        If otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             Not ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            Return New Line(Me)
        End If

        'Case 15
        If otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             Not ThisToPointOnLine Then
            Return New Line(Me)
        End If

        'Case 16
        If otherFromPointOnLine _
                    AndAlso
                 otherToPointOnLine _
                    AndAlso
             ThisFromPointOnLine _
                    AndAlso
             ThisToPointOnLine Then
            Return New Line(Me)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Visual check of GetOverlappingSegment. Four points on the X axis give 12 directed segments,
    ''' and every ordered pair of distinct segments (132 pairs) is tested. Each pair's inputs are
    ''' drawn raised by 2 and by 1, any overlap is drawn in red at its own height, and then the
    ''' debug drawing is cleared.
    ''' </summary>
    Public Shared Sub TestOverlapping()

        Dim points As New List(Of Point)
        points.Add(New Point(0, 0))
        points.Add(New Point(9, 0))
        points.Add(New Point(14, 0))
        points.Add(New Point(19, 0))
        Dim Segments As New List(Of Line)
        For i As Integer = 0 To points.Count - 1
            For j As Integer = 0 To points.Count - 1
                If i = j Then
                    Continue For
                End If
                Segments.Add(New Line(points(i), points(j)))
            Next
        Next
        For i As Integer = 0 To Segments.Count - 1
            For j As Integer = 0 To Segments.Count - 1
                If i = j Then : Continue For
                End If

                Dim SegOne As Line = Segments(i)
                Dim SegTwo As Line = Segments(j)
                Dim LineOne As New Line(SegOne)
                Dim LineTwo As New Line(SegTwo)
                LineOne.FromPoint.Y += 2
                LineOne.ToPoint.Y += 2
                LineTwo.FromPoint.Y += 1
                LineTwo.ToPoint.Y += 1
                LineOne.DebugDraw(Color.Green)
                LineTwo.DebugDraw(Color.Blue)
                Dim o As Line = SegOne.GetOverlappingSegment(SegTwo)
                If o IsNot Nothing Then
                    o.DebugDraw(Color.Red)
                End If
                Debug.ClearAll()
            Next
        Next

    End Sub
    ''' <summary>
    ''' Half the signed cross product of p1→p2 and p1→p3. It is positive for counter-clockwise
    ''' order, e.g. (0,0), (1,0), (0,1) gives 0.5.
    ''' </summary>
    Private Shared Function Area(p1 As Point, p2 As Point, p3 As Point) As Double
        Return ((p2.X - p1.X) * (p3.Y - p1.Y) - (p3.X - p1.X) * (p2.Y - p1.Y)) / 2
    End Function


#Region "Modification - Splitting, Bisecting, Extending, Midpointing, etc."

    Public Function Split(Optional partCount As Integer = 2) As IEnumerable(Of Line)

        ' Equal parts of the 3D length, each placed with Point.GetDisplaced3D along this line from
        ' FromPoint. Length 10 in 4 parts gives cuts at 2.5, 5 and 7.5. A count of 0 gives an
        ' empty list, and a negative count throws from Enumerable.Range.
        Dim partLength As Double = Length / partCount

        Return Enumerable.Range(1, partCount).Select(Function(i) New Line(FromPoint.GetDisplaced3D(Me, (i - 1) * partLength), FromPoint.GetDisplaced3D(Me, i * partLength))).ToList

    End Function

    Public Function Bisect(Optional middleClearance As Double = 0) As IEnumerable(Of Line)
        ' Splits at the midpoint, leaving a gap of middleClearance centred there. Length 10 with
        ' clearance 2 gives 0–4 and 6–10.
        Dim p1 = MidPoint.Polar(Angle + PI, middleClearance / 2)
        Dim p2 As Point = MidPoint.Polar(Angle, middleClearance / 2)
        Return New List(Of Line) From {New Line(FromPoint, p1), New Line(p2, ToPoint)}
    End Function

    Public Shared Function GetMiddleLine(a As Line, b As Line) As Line
        ' Flips b in place when its start is farther from a's start than its end is, so the
        ' caller's b changes. The result joins the midpoints of matching ends, e.g. (0,0)-(10,0)
        ' and (10,2)-(0,2) give (0,1)-(10,1).
        If a.FromPoint.Distance2D(b.FromPoint) > a.FromPoint.Distance2D(b.ToPoint) Then
            b.Flip()
        End If
        Return New Line(a.FromPoint.Middle(b.FromPoint), a.ToPoint.Middle(b.ToPoint))
    End Function

    Public Function Split(segmentLength As Double) As IEnumerable(Of Line)
        ' The whole number of parts that fit, at least 1, so pieces are at least segmentLength
        ' long unless the line itself is shorter. Length 10 with 3 gives 3 parts of about 3.333.
        Dim partCount As Integer = Max(1, CInt(Floor(Length / segmentLength)))
        Return Split(partCount)
    End Function

    Public Function Split(ParamArray points() As Point) As Line()
        ' Each point cuts the first current piece it lies on, per Point.IsOnLine. Points on no
        ' piece are skipped. Nothing is cut until some point lands on this line, so with no such
        ' point the result is an empty array, not the whole line.
        Dim th As New List(Of Line)
        For Each p In points
            If th.Count = 0 Then
                If p.IsOnLine(Me) Then
                    th.AddRange({New Line(FromPoint, p), New Line(p, ToPoint)})
                End If
            Else
                For i As Integer = 0 To th.Count - 1
                    If p.IsOnLine(th(i)) Then
                        ' The two new pieces are appended before the old one is removed, so index
                        ' i still names the old piece. As a result the pieces are not kept in
                        ' order along the line.
                        th.AddRange({New Line(th(i).FromPoint, p), New Line(p, th(i).ToPoint)})
                        th.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Next
        Return th.ToArray
    End Function

    ''' <summary>
    ''' Halves recursively: Times n gives 2^n equal pieces in order from FromPoint, e.g. 3 gives 8.
    ''' Zero or less returns this instance.
    ''' </summary>
    Public Function SplitR(Times As Integer) As List(Of Line)
        Dim result As New List(Of Line)
        If Times > 0 Then
            Dim RetArray = Split(2)
            result.AddRange(RetArray(0).SplitR(Times - 1))
            result.AddRange(RetArray(1).SplitR(Times - 1))
        Else
            result.Add(Me)
        End If
        Return result
    End Function
    Public Sub Flip()
        ' Swaps the references, so the same two Point objects stay in use.
        Dim dummy As Point = _FromPoint
        _FromPoint = _ToPoint
        _ToPoint = dummy
    End Sub
    Public Function GetFlipped() As Line
        ' A reversed line built through the three-argument constructor.
        Return New Line(_ToPoint, _FromPoint)
    End Function

    Public Function GetOpposite() As Line
        Dim oppositeLine As New Line(_FromPoint, _ToPoint)
        ' Starts from a line through the same ends, then moves its ToPoint by minus twice the
        ' length with Point.SetOffset.
        oppositeLine.ToPoint.SetOffset(Me, -2 * Length)
        Return oppositeLine
    End Function
    Public Function Rotate(Angle As Double, BasePoint As Point) As Line
        ' Translates so BasePoint sits at the origin, rotates about Z by Angle (radians), then
        ' translates back. Applying the two matrices in turn rotates about BasePoint.
        Dim M As New Matrix
        Dim basePg As gPoint = BasePoint.TogPoint
        M.TranslateMatrix(-1 * (basePg))
        M.RotateZMatrix(Angle)

        Dim baseMatrix As New Matrix
        baseMatrix.TranslateMatrix(basePg)

        Dim vdL As New vdLine
        vdL.StartPoint = _FromPoint.TogPoint()
        vdL.EndPoint = _ToPoint.TogPoint()
        vdL.Transformby(M)
        vdL.Transformby(baseMatrix)

        ' Both ends take FromPoint's Unit, and the tag is empty.
        Return New Line(New Point(vdL.StartPoint, FromPoint.Unit), New Point(vdL.EndPoint, FromPoint.Unit), "")
    End Function


#End Region

#Region "Debug Output"

    Public ReadOnly Property DebugStringN3 As String
        Get
            ' Each end's N3 debug text, joined with ", ".
            Return String.Join(", ", Points.Select(Function(v) v.DebugStringN3))
        End Get
    End Property

    Public ReadOnly Property DebugString2DN3 As String
        Get
            Return String.Join(", ", Points.Select(Function(v) v.DebugString2DN3))
        End Get
    End Property

    ''' <summary>
    ''' OverLoads Gets The Full Text Used As a Command in TiDebug
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <param name="LineWeight"></param>
    ''' <param name="LineType"></param>
    ''' <returns></returns>
    Public ReadOnly Property DebugString(Optional Color As Color = Nothing, Optional LineWeight As VdConstLineWeight = VdConstLineWeight.LW_0, Optional LineType As String = "SOLID", Optional MarkPoints As Boolean = False) As String
        Get
            ' The command text is "line <from> <to>" plus only the options that differ from their
            ' defaults. FromString reads back the first three words.
            Dim sDebug As String = "line " & FromPoint.DebugString & " " & ToPoint.DebugString

            ' Color = Nothing compares against Color's default value, and then no color option is
            ' written; otherwise the colour is written as its ARGB integer.
            If Not Color = Nothing Then : sDebug &= " color=" & Color.ToArgb
            End If

            If Not LineWeight = VdConstLineWeight.LW_0 Then : sDebug &= " lineweight=" & CInt(LineWeight).ToString
            End If

            If Not LineType.ToLowerInvariant = "solid" Then : sDebug &= " linetype=" & LineType
            End If

            If MarkPoints Then : sDebug &= " MarkPoints=True"
            End If

            Return sDebug
        End Get
    End Property

    ''' <summary>
    ''' Draws a Line On Debug Drawing
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <param name="LineWeight"></param>
    ''' <param name="LineType"></param>
    Public Sub DebugDraw(Optional Color As Color = Nothing, Optional LineWeight As VdConstLineWeight = VdConstLineWeight.LW_0, Optional LineType As String = "SOLID", Optional MarkPoints As Boolean = False)
        If Color = Nothing Then : Color = Debug.CycledColor()
        End If
        Debug.DebugDraw("line", DebugString(Color, LineWeight, LineType, MarkPoints))
    End Sub

#End Region

#Region "Get Dot Points"
    ''' <summary>
    ''' The start point, then one point every dotsDistance along Angle while the plan distance from
    ''' FromPoint stays below Length. ToPoint itself is not added: length 10 with spacing 3 gives 0,
    ''' 3, 6 and 9.
    ''' </summary>
    Public Function GetDotPoints(ByVal dotsDistance As Double) As IEnumerable(Of Point)

        Dim listOfDots As New List(Of Point)
        listOfDots.Add(_FromPoint)
        Dim dot As Point = _FromPoint.Polar(Angle, dotsDistance)
        Dim i As Integer = 0
        While dot.Distance2D(FromPoint) < Length
            listOfDots.Add(dot)
            dot = dot.Polar(Angle, dotsDistance)
            i += 1
            ' The counter stops the loop after 1001 added points, so even a zero spacing ends with
            ' at most 1002 points.
            If i > 1000 Then
                Exit While
            End If
        End While
        Return listOfDots

    End Function
#End Region


    ''' <summary>
    ''' Keeps the lines that IsOnSameAxisWith accepts.
    ''' </summary>
    Public Function FilterSameAxisAndIntersection(list As List(Of Line)) As List(Of Line)
        Dim newList As New List(Of Line)
        Dim me2string = DebugString
        For Each l As Line In list
            Dim ll As String = l.DebugString
            If IsOnSameAxisWith(l) Then : newList.Add(l)
            End If
        Next
        Return newList
    End Function

    Public Function IsOnTheLeft(p As Point) As Boolean
        ' A positive cross product of the direction with FromPoint→p puts p on the left with Y
        ' pointing up. On (0,0)-(1,0), p=(0,1) gives 1. Points on the line give False.
        Return (ToPoint.X - FromPoint.X) * (p.Y - FromPoint.Y) - (ToPoint.Y - FromPoint.Y) * (p.X - FromPoint.X) > 0
    End Function

    Public Function GetDisplaced(Angle As Double, Distance As Double) As Line
        ' Moves both ends by the same polar offset, keeping length and direction.
        Return New Line(_FromPoint.Polar(Angle, Distance), _ToPoint.Polar(Angle, Distance))
    End Function

    Public Function GetDisplaced3d(vector As Line) As Line
        ' Each end is moved with Point.GetDisplaced3D using vector.
        Dim newFromPoint As Point = FromPoint.GetDisplaced3D(vector)
        Dim NeToPoint As Point = ToPoint.GetDisplaced3D(vector)
        Return New Line(newFromPoint, NeToPoint)
    End Function
    Public Sub Displace(vector As Line)
        FromPoint.Displace(vector)
        ToPoint.Displace(vector)
    End Sub
    Public Sub Displace3D(vector As Line)
        FromPoint.Displace3D(vector)
        ToPoint.Displace3D(vector)
    End Sub
    Public Function GetDisplaced(vector As Line) As Line
        ' Moves in plan along vector's direction by vector's Length, which is its 3D length. A
        ' vector with a Z component therefore moves this line farther in plan than its own plan
        ' length.
        Dim A As Double = vector.Angle
        Dim L As Double = vector.Length
        Return New Line(_FromPoint.Polar(A, L), _ToPoint.Polar(A, L))
    End Function

    Public Function GetDisplaced(fromPoint As Point, toPoint As Point) As Line
        Return GetDisplaced(New Line(fromPoint, toPoint))
    End Function

    Public Function GetDisplacedTowards(point As Point, distance As Double) As Line

        ' Moves this line by distance, in the direction from point's projection on this line
        ' towards point. Nothing when no projection comes back.
        Dim projection As Point = point.GetProjection(Me, True)
        If projection Is Nothing Then : Return Nothing
        End If

        Dim a = projection.GetAngle(point)

        Dim displaceBase As Line = New Line(projection, projection.Polar(a, distance))
        Return GetDisplaced(displaceBase)

    End Function

    Public Function ToVdline(Optional d As VectorDraw.Professional.vdObjects.vdDocument = Nothing, Optional color As Color = Nothing, Optional lineweight As VdConstLineWeight = VdConstLineWeight.LW_0, Optional penWidth As Double? = Nothing, Optional lineType As String = "", Optional lineTypeScale As Double? = Nothing) As vdLine
        Dim lineFigure As New vdLine
        ' Registers against document d only when one is given; setDocumentDefaults then applies
        ' the defaults.
        If d IsNot Nothing Then : lineFigure.SetUnRegisterDocument(d)
        End If
        lineFigure.setDocumentDefaults()
        lineFigure.StartPoint = Me.FromPoint.TogPoint
        lineFigure.EndPoint = Me.ToPoint.TogPoint

        ' An unset colour, or black (by value or by the name of an unnamed ARGB black), gives the
        ' foreground pen colour. Any other colour becomes the pen's SystemColor.
        If color = Nothing _
            OrElse color = Drawing.Color.Black _
            OrElse color.Name = "ff000000" Then
            lineFigure.PenColor.IsForGround = True
        Else
            lineFigure.PenColor.SystemColor = color
        End If

        lineFigure.LineWeight = lineweight

        If penWidth IsNot Nothing Then : lineFigure.PenWidth = penWidth
        End If

        If Not String.IsNullOrWhiteSpace(lineType) Then
            ' A non-blank lineType is looked up in d's line types, so a document must be passed in
            ' that case.
            lineFigure.LineType = d.LineTypes.FindName(lineType)
        End If

        If lineTypeScale IsNot Nothing Then : lineFigure.LineTypeScale = lineTypeScale
        End If

        Return lineFigure
    End Function

    Public Shared Function FromVdVector(vector As VectorDraw.Geometry.Vector) As Line
        ' The vector becomes a line from Point.Zero to its components.
        Return New Line(Point.Zero, New Point(vector.x, vector.y, vector.z))
    End Function

    Public Function ToVdVector() As VectorDraw.Geometry.Vector
        Return New VectorDraw.Geometry.Vector(FromPoint.TogPoint, ToPoint.TogPoint)
    End Function


    Public Function LineIntersection(other As Line, Optional axisTolerance As Double = 0.0001) As Line

        ' Overlap of two collinear segments. SameWith (either direction) gives a copy of this
        ' line, and lines not on a common axis, checked both ways, give Nothing.
        If Me.SameWith(other) Then
            Return New Line(Me)
        End If

        If Not IsOnSameAxisWith(other, axisTolerance) _
            AndAlso Not other.IsOnSameAxisWith(Me, axisTolerance) Then
            Return Nothing
        End If
        ' Each flag tests one end against the other line with Point.IsOnLine at axisTolerance.
        Dim ThisFromPointOnOther As Boolean = FromPoint.IsOnLine(other, axisTolerance)
        Dim ThisToPointOnOther As Boolean = ToPoint.IsOnLine(other, axisTolerance)
        Dim OtherFromPointOnThis As Boolean = other.FromPoint.IsOnLine(Me, axisTolerance)
        Dim OtherToPointOnThis As Boolean = other.ToPoint.IsOnLine(Me, axisTolerance)

        'Case 2
        If ThisFromPointOnOther _
            And ThisToPointOnOther Then
            ' Containment is checked first: if this line lies wholly on other, it is the overlap;
            ' failing that, if other lies wholly on this line, other is.
            Return New Line(Me)
        End If

        'Case 4
        If OtherFromPointOnThis _
            AndAlso OtherToPointOnThis Then
            Return New Line(other)
        End If

        'Case 5
        If Not ThisFromPointOnOther _
            AndAlso OtherFromPointOnThis _
            AndAlso ThisToPointOnOther _
            AndAlso Not OtherToPointOnThis Then
            ' Partial overlaps return the stretch between the two inner ends, with both ends set
            ' to this line's Z (its FromPoint's). For (0,0)-(10,0) and (5,0)-(15,0), other's
            ' FromPoint and this ToPoint are the inner ends, giving (5,0)-(10,0).
            Return New Line(other.FromPoint, ToPoint).WithZ(Z)
        End If

        'Case 6
        If Not ThisFromPointOnOther _
            AndAlso OtherToPointOnThis _
            AndAlso ThisToPointOnOther _
            AndAlso Not OtherFromPointOnThis Then
            Return New Line(other.ToPoint, ToPoint).WithZ(Z)
        End If

        'Case 7
        If Not OtherFromPointOnThis _
            AndAlso ThisFromPointOnOther _
            AndAlso OtherToPointOnThis _
            AndAlso Not ThisToPointOnOther Then
            Return New Line(FromPoint, other.ToPoint).WithZ(Z)
        End If

        'Case 8
        If Not OtherToPointOnThis _
            AndAlso ThisFromPointOnOther _
            AndAlso OtherFromPointOnThis _
            AndAlso Not ThisFromPointOnOther Then
            Return New Line(FromPoint, other.FromPoint).WithZ(Z)
        End If

        'Case 9
        If Not OtherFromPointOnThis _
            AndAlso ThisFromPointOnOther _
            AndAlso OtherToPointOnThis _
            AndAlso Not OtherToPointOnThis Then
            Return New Line(FromPoint, other.ToPoint).WithZ(Z)
        End If

        'Case 10
        If Not OtherFromPointOnThis _
            AndAlso ThisToPointOnOther _
            AndAlso OtherToPointOnThis _
            AndAlso Not OtherFromPointOnThis Then
            Return New Line(FromPoint, other.ToPoint).WithZ(Z)
        End If

        'Case 11
        If Not ThisFromPointOnOther _
            AndAlso OtherFromPointOnThis _
            AndAlso ThisToPointOnOther _
            AndAlso Not OtherToPointOnThis Then
            Return New Line(other.FromPoint, ToPoint).WithZ(Z)
        End If

        'Case 12
        If Not ThisToPointOnOther _
            AndAlso OtherFromPointOnThis _
            AndAlso ThisFromPointOnOther _
            AndAlso Not OtherToPointOnThis Then
            Return New Line(FromPoint, other.FromPoint).WithZ(Z)
        End If

        ' Collinear lines that share no point end here with Nothing.
        Return Nothing

    End Function

    Public Function IntersectsI(l As Line) As Point
        Dim A1 As Double, B1 As Double, C1 As Double, A2 As Double, B2 As Double, C2 As Double
        GetEquation(A1, B1, C1)
        l.GetEquation(A2, B2, C2)
        ' Cramer's rule on A·x + B·y = C for both lines, treated as infinite and ignoring Z. For
        ' (0,0)-(2,2) and (0,2)-(2,0): d=−8, x=1, y=1.
        Dim d As Double = A1 * B2 - A2 * B1
        ' A near-zero determinant means parallel lines. A and B scale with the line lengths, so
        ' the fixed 0.0001 cut-off catches more pairs of short lines.
        If Abs(d) < 0.0001 Then
            Return Nothing
        End If
        Dim x As Double = (B2 * C1 - B1 * C2) / d
        Dim y As Double = (A1 * C2 - A2 * C1) / d
        Return New Point(x, y)
    End Function

    Public Function IntersectionPoints(otherLines As IList(Of Line)) As List(Of Point)
        ' One point for each line in otherLines that is not parallel to this one, with both
        ' treated as infinite lines; the order follows otherLines.
        Dim iPoints As New List(Of Point)
        For Each l As Line In otherLines
            Dim iPoint As Point = IntersectsI(l)
            If iPoint IsNot Nothing Then
                iPoints.Add(iPoint)
            End If
        Next
        Return iPoints
    End Function

    Public Function GetIntersection(other As Circle) As Point()

        ' VectorDraw does the work: VdIntOnBothOperands asks for points on both this segment and
        ' the circle, so the array holds 0, 1 or 2 points.
        Dim thisLine As New GeoLine(Me.FromPoint.TogPoint, Me.ToPoint.TogPoint)
        Dim otherCircle = New vdCircle
        otherCircle.Center = other.Center.TogPoint
        otherCircle.Radius = other.Radius

        Dim gpts As New gPoints
        Dim foundIntersection As Boolean = thisLine.IntersectWith(otherCircle,
                                                                  VdConstInters.VdIntOnBothOperands, gpts)

        Dim l As New List(Of Point)
        For Each g In gpts
            l.Add(New Point(g))
        Next
        Return l.ToArray
    End Function

    Public Function Intersects(other As Line, Optional intersectionType As IntersectionType = Line.IntersectionType.ExtendBoth) As Boolean
        Dim p As Point = Nothing
        ' Discards the point and keeps IgnoreZ at its default True, so the test is in plan.
        Return Intersects(other, p,, intersectionType)
    End Function

    Public Function GetIntersection(other As Line, Optional IgnoreZ As Boolean = True, Optional IntersectionType As IntersectionType = Line.IntersectionType.ExtendBoth) As Point
        Dim pIntersect As Point = Nothing
        ' Nothing when the lines do not meet under IntersectionType; by default both lines are
        ' extended.
        Intersects(other, pIntersect, IgnoreZ, IntersectionType)
        Return pIntersect
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="other"></param>
    ''' <param name="p"></param>
    ''' <param name="IgnoreZ">Does The intersection plane differ from prject plane?</param>
    ''' <param name="IntersectionType">Are Lines Extended?</param>
    ''' <returns></returns>
    Public Function Intersects(other As Line, ByRef p As Point, Optional IgnoreZ As Boolean = True, Optional IntersectionType As IntersectionType = Line.IntersectionType.ExtendBoth) As Boolean

        ' Both lines go to VectorDraw's vdLine.IntersectWith with IntersectionType as its mode.
        ' With IgnoreZ their Z values are zeroed first, so the crossing is found in plan.
        Dim l1 As New GeoLine
        l1.StartPoint = _FromPoint.TogPoint
        l1.EndPoint = _ToPoint.TogPoint

        Dim l2 As New GeoLine
        l2.StartPoint = other._FromPoint.TogPoint
        l2.EndPoint = other._ToPoint.TogPoint

        If IgnoreZ Then
            l1.StartPoint.z = 0
            l1.EndPoint.z = 0
            l2.StartPoint.z = 0
            l2.EndPoint.z = 0
        End If

        Dim gpts As New gPoints
        Dim bRet As Boolean = l1.IntersectWith(l2, IntersectionType, gpts)

        ' When there is no crossing, p keeps whatever the caller passed. Only the first returned
        ' point is used.
        If bRet Then : p = New Point(gpts(0).x, gpts(0).y, gpts(0).z)
        End If
        Return bRet

    End Function
    Public Function Intersects(polyline As Polyline) As Boolean
        ' True when any polyline segment crosses this one within both segments (NoExtend).
        Return polyline.LineSegments.Any(Function(s) s.Intersects(Me, Line.IntersectionType.NoExtend))
    End Function
    Public Function GetIntersectionPoints(polyline As Polyline) As IEnumerable(Of Point)
        ' One point for each polyline segment crossed, within both segments and in plan. A
        ' crossing at a shared vertex can be reported by both adjacent segments.
        Return polyline.LineSegments.Select(Function(s) GetIntersection(s, True, Line.IntersectionType.NoExtend)).Where(Function(ip) ip IsNot Nothing).ToList
    End Function

    Public Function GetInverted() As Line
        Return New Line(ToPoint, FromPoint)
    End Function


    Public Function GetEnclosingRectangle(width As Double) As Polyline
        Return Fatten(width)
    End Function

    Public Function Fatten(width As Double, Optional lineFatteningDirection As FatteningDirection = FatteningDirection.Middle) As Polyline

        ' Left and Right keep the line as one long edge of a rectangle of the given width on that
        ' side. Otherwise the rectangle is centred, e.g. (0,0)-(10,0) with width 2 gives (0,1),
        ' (0,−1), (10,−1), (10,1). Angle + 1.5·PI points the same way as Angle − PI/2.
        If lineFatteningDirection = FatteningDirection.Left Then
            Return New Polyline(True, {FromPoint, ToPoint, ToPoint.Polar(Angle + PI / 2, width), FromPoint.Polar(Angle + PI / 2, width)})
        ElseIf lineFatteningDirection = FatteningDirection.Right Then
            Return New Polyline(True, {FromPoint, ToPoint, ToPoint.Polar(Angle - PI / 2, width), FromPoint.Polar(Angle - PI / 2, width)})
        End If
        Return New Polyline(True, {FromPoint.Polar(Angle + PI / 2, width / 2), FromPoint.Polar(Angle + 1.5 * PI, width / 2), ToPoint.Polar(Angle + 1.5 * PI, width / 2), ToPoint.Polar(Angle + PI / 2, width / 2)})
    End Function

    Public Function FattenRoundedEnd(width As Double) As Polyline
        Dim p As Polyline = Fatten(width)
        ' Vertex 2 starts the short edge across ToPoint, so bulging it rounds that end; under the
        ' usual bulge convention a value of 1 is a half circle.
        p.Vertexes(2).Bulge = 1
        Return p
    End Function

    Public Function FattenL(width As Double, Optional toPointTap As Boolean = False, Optional fromPointTap As Boolean = False) As Line()
        ' The two long sides of the centred strip as separate lines, with optional caps across
        ' ToPoint (toPointTap) and FromPoint (fromPointTap).
        Dim p1 As Point = FromPoint.Polar(Angle + PI / 2, width / 2)
        Dim p2 As Point = ToPoint.Polar(Angle + PI / 2, width / 2)
        Dim p3 As Point = FromPoint.Polar(Angle + 1.5 * PI, width / 2)
        Dim p4 As Point = ToPoint.Polar(Angle + 1.5 * PI, width / 2)
        Dim l As List(Of Line) = {New Line(p1, p2), New Line(p3, p4)}.ToList

        If toPointTap Then : l.Add(New Line(p2, p4))
        End If
        If fromPointTap Then : l.Add(New Line(p1, p3))
        End If

        Return l.ToArray
    End Function
    Public Function GetAntennas(width As Double) As IEnumerable(Of Line)
        ' Caps of the given width centred across each end, FromPoint's cap first.
        Dim p1 As Point = FromPoint.Polar(Angle + PI / 2, width / 2)
        Dim p2 As Point = ToPoint.Polar(Angle + PI / 2, width / 2)
        Dim p3 As Point = FromPoint.Polar(Angle + 1.5 * PI, width / 2)
        Dim p4 As Point = ToPoint.Polar(Angle + 1.5 * PI, width / 2)
        Return {New Line(p1, p3), New Line(p2, p4)}.ToList

    End Function

    Public Function GetFromPointAntenna(width As Double) As Line
        Dim p1 As Point = FromPoint.Polar(Angle + PI / 2, width / 2)
        Dim p3 As Point = FromPoint.Polar(Angle + 1.5 * PI, width / 2)
        Return New Line(p1, p3)
    End Function

    Public Function GetToPointAntenna(width As Double) As Line
        Dim p2 As Point = ToPoint.Polar(Angle + PI / 2, width / 2)
        Dim p4 As Point = ToPoint.Polar(Angle + 1.5 * PI, width / 2)
        Return New Line(p2, p4)
    End Function

    ''' <summary>
    ''' Does Not Transform Shit BitCH!!!
    ''' </summary>
    ''' <param name="ExtraLength"></param>
    ''' <returns></returns>
    Public Function GetExtended(ExtraLength As Double) As Line
        ' Half of ExtraLength is added at each end in plan, e.g. length 10 with 4 becomes 14 with
        ' each end moved by 2. A negative value shortens the line.
        Return New Line(FromPoint.Polar(Angle + PI, ExtraLength / 2),
                        ToPoint.Polar(Angle, ExtraLength / 2))
    End Function

    Public Function GetExtendedAtTheEnd(extraLength As Double) As Line
        Return New Line(FromPoint, ToPoint.Polar(Angle, extraLength))
    End Function

    ''' <summary>
    ''' Does Not Transform Shit BitCH!!!
    ''' </summary>
    ''' <param name="ExtraLength"></param>
    ''' <returns></returns>
    Public Function GetExtended3D(ExtraLength As Double) As Line
        ' The 3D version: each end moves half the extra length outward along the line's own 3D
        ' direction, with the flipped line giving the backward direction at FromPoint.
        Dim Pt1 = FromPoint.GetDisplaced3D(GetFlipped(), ExtraLength / 2)
        Dim Pt2 = ToPoint.GetDisplaced3D(Me, ExtraLength / 2)
        Return New Line(Pt1, Pt2)
    End Function
    Public Function GetExtendedTotalLength3D(totalLength As Double) As Line
        ' Keeps FromPoint and places the new end totalLength away along the line's azimuth and
        ' inclination, using Point.Spherical.
        Return New Line(FromPoint, FromPoint.Spherical(totalLength, AzimuthAngle, InclinationAngle))
    End Function


    ''' <summary>
    ''' Does Not Transform Shit BitCH!!!
    ''' </summary>
    ''' <param name="NewLength"></param>
    ''' <returns></returns>
    Public Function GetExtendedN(NewLength As Double) As Line
        ' NewLength is the wanted total length. Its difference from the 3D Length is split between
        ' both ends by GetExtended, e.g. going from 10 to 16 adds 3 at each end.
        Dim ExtraLength As Double = NewLength - Length
        Return GetExtended(ExtraLength)
    End Function

#Region "Operators and To String"

    Public Overrides Function ToString() As String
        Return DebugString
    End Function

    Public Shared Operator =(l1 As Line, l2 As Line) As Boolean
        ' Counts the Nothing operands first, so Nothing equals Nothing and never equals a line.
        ' Otherwise ends are compared in order with Point's = operator, so a reversed line is not
        ' equal.
        Select Case {l1, l2}.Where(Function(i) i Is Nothing).Count
            Case 1 : Return False
            Case 2 : Return True
            Case Else
                If l1.FromPoint = l2.FromPoint AndAlso l1.ToPoint = l2.ToPoint Then
                    Return True
                Else
                    Return False
                End If
        End Select
    End Operator
    Public Shared Operator <>(l1 As Line, l2 As Line) As Boolean
        ' The exact negation of =.
        Select Case {l1, l2}.Where(Function(i) i Is Nothing).Count
            Case 1 : Return True
            Case 2 : Return False
            Case Else
                If l1.FromPoint = l2.FromPoint AndAlso l1.ToPoint = l2.ToPoint Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Operator

#End Region
    ''' <summary>
    ''' Used for List Debugging Purposes
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <returns></returns>
    Public Shared Function LinesListToString(lines As List(Of Line)) As String
        ' Nothing or an empty list gives ""; otherwise each line's DebugString, separated by '@'.
        If lines Is Nothing Then : Return ""

        ElseIf lines.Count = 0 Then : Return ""
        End If
        Dim str As New StringBuilder
        For i As Integer = 0 To lines.Count - 2
            str.Append(lines(i).ToString & "@"c)
        Next
        str.Append(lines(lines.Count - 1).ToString)
        Return str.ToString
    End Function

    ''' <summary>
    ''' Checks Only Values And Not Object Reference !!!!!!!!!
    ''' </summary>
    ''' <param name="List"></param>
    ''' <param name="line"></param>
    ''' <returns></returns>
    Public Shared Function ListContains(List As List(Of Line), line As Line) As Boolean
        ' SameWith matches in plan, in either direction, within 0.001.
        For Each l As Line In List
            If l.SameWith(line) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function SameWith(l As Line, Optional tolerance As Double = 0.001) As Boolean
        ' Direction and Z are ignored, so (0,0)-(1,0) matches (1,0)-(0,0).
        If FromPoint.Equals2D(l.FromPoint, tolerance) _
            AndAlso
           ToPoint.Equals2D(l.ToPoint, tolerance) Then
            Return True
        ElseIf FromPoint.Equals2D(l.ToPoint, tolerance) _
            AndAlso
             ToPoint.Equals2D(l.FromPoint, tolerance) Then
            Return True
        End If
        Return False
    End Function

    Public Function SameAs3d(ByVal l As Line) As Boolean
        ' In VB, AndAlso binds tighter than OrElse, so this reads as same ends in order or same
        ' ends reversed, each within 0.001 in 3D.
        If _
            _FromPoint.Equals3D(l._FromPoint, 0.001) _
                 AndAlso
            _ToPoint.Equals3D(l._ToPoint, 0.001) _
                OrElse _
            _FromPoint.Equals3D(l._ToPoint, 0.001) _
                 AndAlso
            _ToPoint.Equals3D(l._FromPoint, 0.001) Then
            Return True
        Else
            Return False
        End If
    End Function

    ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            ' The key under which IHasResources consumers find this type's resources.
            Return "Geometry.Line"
        End Get
    End Property


    ReadOnly Property EnclosurePoints(Clearance As Double) As List(Of Point)
        Get
            ' A rectangle around the line with Clearance on every side: the line is extended by
            ' Clearance at each end, then offset both ways. For (0,0)-(10,0) and 1 the points are
            ' (−1,1), (−1,−1), (11,−1), (11,1), listed in order round the rectangle.
            Dim extendedLine As Line = Me.GetExtended(Clearance * 2)
            Dim p1 As Point = extendedLine.FromPoint.Polar(Angle + PI / 2, Clearance)
            Dim p2 As Point = extendedLine.FromPoint.Polar(Angle - PI / 2, Clearance)
            Dim p3 As Point = extendedLine.ToPoint.Polar(Angle + PI / 2, Clearance)
            Dim p4 As Point = extendedLine.ToPoint.Polar(Angle - PI / 2, Clearance)

            Dim l As New List(Of Point) From {p1, p2, p4, p3}
            Return l
        End Get
    End Property

    Public Shared Function GetNotCommonPoints(l1 As Line, l2 As Line) As List(Of Point)
        ' When the lines share an end (exact = on Points), returns the two other ends; otherwise
        ' all four ends, the starts first.
        If l1.FromPoint = l2.FromPoint Then
            Return {l1.ToPoint, l2.ToPoint}.ToList
        End If
        If l1.ToPoint = l2.ToPoint Then
            Return {l1.FromPoint, l2.FromPoint}.ToList
        End If
        If l1.FromPoint = l2.ToPoint Then
            Return {l1.ToPoint, l2.FromPoint}.ToList
        End If
        If l1.ToPoint = l2.FromPoint Then
            Return {l1.FromPoint, l2.ToPoint}.ToList
        End If
        Return {l1.FromPoint, l2.FromPoint, l1.ToPoint, l2.ToPoint}.ToList
    End Function

    Public Shared Function GetTwoSame(l As List(Of Line)) As List(Of Line)

        ' The first pair at distinct indexes that SameWith matches, in plan and in either
        ' direction; Nothing when there is none.
        For i As Integer = 0 To l.Count - 1
            For k As Integer = 0 To l.Count - 1
                If Not i = k Then
                    If l(i).SameWith(l(k)) Then
                        Return {l(i), l(k)}.ToList
                    End If
                End If
            Next
        Next
        Return Nothing
    End Function

    Public Function Offsets(dist As Double) As List(Of Line)
        Dim l As New List(Of Line)
        ' Parallel copies at distance dist, the +90° side first, then the −90° side.
        l.Add(GetDisplaced(Angle + PI / 2, dist))
        l.Add(GetDisplaced(Angle - PI / 2, dist))
        Return l
    End Function

    Public ReadOnly Property AbsoluteBottom As Double
        Get
            Return Min(FromPoint.Z, ToPoint.Z)
        End Get
    End Property
    Public ReadOnly Property AbsoluteTop As Double
        Get
            Return Max(FromPoint.Z, ToPoint.Z)
        End Get
    End Property

    ''' <summary>
    ''' Returns The Perpendicular Line Passing from Point.ProjectionToLine and Between The Two Distances Specified Starting from Projection Point 
    ''' </summary>
    ''' <param name="point">this parameter can come from "Me"</param>
    ''' <param name="length"></param>
    ''' <param name="sidePoint"></param>
    ''' <returns>Perpendicular line to Me at Point crossing through sidePoint. If sidePoint = null Both Perpendicular pointing to opposite directions</returns>
    Public Function GetPerpendicularAt(point As Point,
                                       length As Double,
                                       sidePoint As Point) As Line
        ' Builds the full perpendicular with each half as long as length, then keeps the half
        ' whose far end lies on sidePoint's side. A sidePoint on the line gets the ToPoint half.
        ' point must lie on this segment, because the overload below returns Nothing otherwise.
        Dim line1 As Line = GetPerpendicularAt(point, length * 2, Side.Both)
        Dim s1 = GetPointSide(sidePoint)
        Dim s2 = GetPointSide(line1.FromPoint)
        Dim s3 = GetPointSide(line1.ToPoint)
        If s1 = s2 Then
            Return New Line(point, line1.FromPoint)
        Else
            Return New Line(point, line1.ToPoint)
        End If
    End Function


    ''' <summary>
    ''' Returns The Perpendicular Line Passing from Point.ProjectionToLine and Between The Two Distances Specified Starting from Projection Point 
    ''' </summary>
    ''' <param name="point">this parameter can come from "The" line</param>
    ''' <param name="side"></param>
    ''' <returns>Perpendicular line to "the" line at Point</returns>
    Public Function GetPerpendicularAt(point As Point,
                                       Optional length As Double = 1000,
                                       Optional side As Side = Line.Side.Both) As Line
        ' point must pass PointOnLine, that is, lie on this segment.
        If Not PointOnLine(point) Then : Return Nothing
        End If

        Dim d1 As Double = length / 2
        Dim d2 As Double = length / 2

        ' Left puts the whole length on the +90° side of Angle and Right on the −90° side. Both,
        ' Wrongside and any other value split it evenly, e.g. length 1000 gives 500 each way.
        If side = Line.Side.Left Then
            d1 = length
            d2 = 0
        ElseIf side = Line.Side.Right Then
            d1 = 0
            d2 = length
        End If

        Dim p1 = point.Polar(Angle + PI / 2, d1)
        Dim p2 = point.Polar(Angle - PI / 2, d2)

        Return New Line(p1, p2)

    End Function

    Public Function Perpendicular(other As Line, Optional angleDiffThreshold As Double = 0.002) As Boolean
        Dim a1 As Double = Angle Mod (PI - 0.001)
        Dim deg1 As Double = RToD(a1, False)
        Dim a2 As Double = other.Angle Mod (PI - 0.001)
        Dim deg2 As Double = RToD(a2, False)
        Dim thisAngle As Double = Abs(a1 - a2)
        If thisAngle < 0.002 Then
            Return False
        End If
        Dim tempAngle As Double = thisAngle Mod (PI / 2 - 0.001)
        If Abs(tempAngle) < angleDiffThreshold Then
            Return True
        End If
        If Abs(tempAngle - PI / 2) < angleDiffThreshold Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' So Dirty
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property IsPerpendicularOnXYPlane As Boolean
        Get
            Return FromPoint.Equals2D(ToPoint)
        End Get
    End Property

    Public ReadOnly Property MinX As Double
        Get
            Return Min(FromPoint.X, ToPoint.X)
        End Get
    End Property
    Public ReadOnly Property MinY As Double
        Get
            Return Min(FromPoint.Y, ToPoint.Y)
        End Get
    End Property
    Public ReadOnly Property MaxX As Double
        Get
            Return Max(FromPoint.X, ToPoint.X)
        End Get
    End Property
    Public ReadOnly Property MaxY As Double
        Get
            Return Max(FromPoint.Y, ToPoint.Y)
        End Get
    End Property

    Public Shared Function GetOverlappingSegment(l1 As Line, l2 As Line) As Line

        Return Nothing


    End Function

    Public Shared Sub SnapCloseLines(lines As List(Of Line))

    End Sub

#Region "OLD STATIC FUNCTIONS"
    Public Shared Function Intersects(Line1p0 As Point, Line1p1 As Point, Line2p0 As Point, Line2p1 As Point, ByRef pInterSect As Point,
                               Optional IgnoreZ As Boolean = True,
                               Optional IntersectionType As IntersectionType = Line.IntersectionType.ExtendBoth) As Boolean
        ' Any missing point gives False and leaves pInterSect untouched. Otherwise the points are
        ' wrapped as lines and passed to the instance Intersects.
        If Line1p0 Is Nothing Or Line1p1 Is Nothing Or Line2p0 Is Nothing Or Line2p1 Is Nothing Then
            Return False
        Else
            Dim line1 As New Line(Line1p0, Line1p1)
            Dim line2 As New Line(Line2p0, Line2p1)
            Return line1.Intersects(line2, pInterSect, IgnoreZ, IntersectionType)
        End If
    End Function


    ''' <summary>
    ''' <para>Returns A List that contains the Lines as segments until the Max Length given is reached</para>
    ''' </summary>
    ''' <param name="Lines">A List of Lines, ,the Order of the lines in the list is important</param>
    ''' <param name="MaximumLength">The Maximum Length</param>
    ''' <returns>A List with the Reduced Lines</returns>
    Public Shared Function GetReducedLines(Lines As List(Of Line), MaximumLength As Double) As List(Of Line)
        ' Keeps lines in order until their 3D lengths add up to MaximumLength, trimming the line
        ' that would pass it from its FromPoint. Lengths 4, 4, 4 with maximum 10 give 4, 4 and a
        ' 2-long copy of the third.
        Dim templist As New List(Of Line)
        Dim maximum = MaximumLength
        Dim total As Double = 0
        For Each l As Line In Lines
            ' Once the running total is within 0.001 of the maximum, the remaining lines are
            ' dropped. After a trim the total equals the maximum, so the loop ends on the next
            ' pass.
            If Abs(total - maximum) < 0.001 Then : Exit For
            End If
            If l.Length + total <= maximum Then
                templist.Add(l)
                total += l.Length
            Else
                Dim d As Double = maximum - total
                ' The trim is applied to a new line, not to the input line.
                Dim newLine As Line = New Line(l)
                newLine.FixedFromPointReduceTo(d)
                templist.Add(newLine)
                total += d
            End If
        Next
        Return templist
    End Function

#End Region

#Region "Elevation"
    Public ReadOnly Property Z As Double
        Get
            ' The line's elevation is read from FromPoint alone.
            Return _FromPoint.Z
        End Get
    End Property
    Public Sub SetZ(z As Double)
        ' Sets Z on the existing Point objects, changing them for anything that holds them.
        FromPoint.Z = z
        ToPoint.Z = z
    End Sub


    ''' <summary>
    ''' Both lines must be flat and at the same height, as Point.SameZ compares them.
    ''' </summary>
    Public Function OnSameXYPlane(other As Line) As Boolean

        If Not OnXYPlane Then : Return False
        End If
        If Not other.OnXYPlane Then : Return False
        End If

        Return FromPoint.SameZ(other.FromPoint)
    End Function

    Public ReadOnly Property OnXYPlane As Boolean
        Get
            Return FromPoint.SameZ(ToPoint)
        End Get
    End Property

#End Region

    Public Function GetPointOnLine(distanceFromFromPoint As Double) As Point
        ' The point at the given distance from FromPoint along Angle.
        Return FromPoint.Polar(Angle, distanceFromFromPoint)
    End Function

#Region "Generation"
    Private Shared ReadOnly Property Randomizer As Random
        Get
            ' Created lazily and then shared by all lines.
            If _randomizer Is Nothing Then : _randomizer = New System.Random
            End If
            Return _randomizer
        End Get
    End Property

    Public Shared Function GetRandomLineOnXYPlane() As Line
        ' Two random points from Point.GetRandom with arguments 100, 100 and 0.
        Return New Line(Point.GetRandom(100, 100, 0), Point.GetRandom(100, 100, 0))
    End Function

    Public Shared Function GetRandomVector() As Line
        ' Random.Next excludes its upper bound, so each component lies from −1.000 to 0.999 in
        ' steps of 0.001.
        Dim x = Randomizer.Next(-1000, 1000) / 1000
        Dim y = Randomizer.Next(-1000, 1000) / 1000
        Dim z = Randomizer.Next(-1000, 1000) / 1000
        Return New Line(Point.Zero, New Point(x, y, z))
    End Function

    Public Shared ReadOnly Property UnitVectorX As Line
        Get
            Return New Line(Point.Zero, New Point(1, 0, 0))
        End Get
    End Property
    Public Shared ReadOnly Property UnitVectorY As Line
        Get
            Return New Line(Point.Zero, New Point(0, 1, 0))
        End Get
    End Property
    Public Shared ReadOnly Property UnitVectorZ As Line
        Get
            Return New Line(Point.Zero, New Point(0, 0, 1))
        End Get
    End Property

#End Region

    Public Function Equals2d(other As Line,
                             Optional ordered As Boolean = True,
                             Optional threshold As Double = 0.001) As Boolean
        ' ordered compares the ends pairwise; otherwise a reversed line also matches. Both ways
        ' compare in plan.
        If ordered Then : Return FromPoint.Equals2D(other.FromPoint, threshold) AndAlso ToPoint.Equals2D(other.ToPoint, threshold)
        End If
        Return (FromPoint.Equals2D(other.FromPoint, threshold) AndAlso ToPoint.Equals2D(other.ToPoint, threshold)) OrElse (FromPoint.Equals2D(other.ToPoint, threshold) AndAlso ToPoint.Equals2D(other.FromPoint, threshold))
    End Function
    Public Function Equals3d(other As Line) As Boolean
        ' Compares the ends in order, using Point.Equals3D's default tolerance.
        Return FromPoint.Equals3D(other.FromPoint) AndAlso ToPoint.Equals3D(other.ToPoint)
    End Function

    Public ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New Geometry.HeightSpan(FromPoint.Z, ToPoint.Z, True)
        End Get
    End Property

    Public ReadOnly Property InclinationAngle As Double
        Get
            Return Plane.XY.GetAngle(Me)
        End Get
    End Property
    Public ReadOnly Property InclinationAngleDegrees As Double
        Get
            Return RToD(InclinationAngle, False)
        End Get
    End Property
    Public ReadOnly Property AzimuthAngle As Double
        Get
            ' The plan direction of the line, taken from its copy flattened to Z 0.
            Return GetProjectionOnXYPlane.Angle
        End Get
    End Property

    Public Function GetProjectionOnXYPlane() As Line
        Return New Line(FromPoint.WithZ(0), ToPoint.WithZ(0))
    End Function

    ''' <summary>
    ''' Uses Angles for calculations
    ''' </summary>
    ''' <param name="partLength"></param>
    ''' <returns></returns>
    Public Function GetStartingPart3D(partLength As Double) As Line
        ' Refuses parts longer than the 3D length; the end is placed with Point.Spherical along
        ' the azimuth and inclination.
        If partLength > Length3D Then
            Throw New Exception("Insufficient line length")
        End If
        Dim p = FromPoint.Spherical(partLength, AzimuthAngle, InclinationAngle)
        Return New Line(FromPoint, p)
    End Function

    Public Function GetStartingPart2D(partLength As Double) As Line
        If partLength > Length2D Then
            Throw New Exception("Insufficient line length")
        End If
        ' Plan versions: the starting part begins at FromPoint and the ending part stops at
        ' ToPoint, and neither may exceed Length2D.
        Return New Line(FromPoint, FromPoint.Polar(Angle, partLength))
    End Function

    Public Function GetEndingPart2D(partLength As Double) As Line
        If partLength > Length2D Then
            Throw New Exception("Insufficient line length")
        End If
        Return New Line(ToPoint.Polar(Angle + PI, partLength), ToPoint)
    End Function

    Public Function WithZ(z As Double) As Line
        Return New Line(FromPoint.WithZ(z), ToPoint.WithZ(z))
    End Function

    Public Function WithExtraZ(extraZValue As Double) As Line
        Return New Line(FromPoint.WithExtraZ(extraZValue), ToPoint.WithExtraZ(extraZValue))
    End Function

    Public Function ShortenBy(l As Double) As Line
        Dim p As Point = FromPoint.Spherical(Length - l, AzimuthAngle, PI / 2 - InclinationAngle)
        Return New Line(FromPoint, p)
    End Function

    Public Sub ShrinkFromStart(length As Double)
        ' Moves FromPoint partway towards ToPoint with PolarTowards and assigns the result.
        FromPoint = FromPoint.PolarTowards(ToPoint, length)
    End Sub

    Public Sub ShrinkFromEnd(length As Double)
        ToPoint = ToPoint.PolarTowards(FromPoint, length)
    End Sub

    Public Sub ShrinkEquallyBy(length As Double)
        ' The second step starts from the already moved FromPoint but stays on the same line, so
        ' the total shrink is length, half at each end: 10 shrunk by 4 leaves the middle 6.
        FromPoint = FromPoint.PolarTowards(ToPoint, length / 2)
        ToPoint = ToPoint.PolarTowards(FromPoint, length / 2)
    End Sub

    Public Function GetDisplaceMatrix() As VectorDraw.Geometry.Matrix
        Dim displace As VectorDraw.Geometry.Matrix
        displace = New VectorDraw.Geometry.Matrix
        ' The two translations, by −FromPoint and then +ToPoint, add up to a shift by the line's
        ' vector, e.g. (1,1)-(4,5) moves everything by (3,4).
        displace.TranslateMatrix(CDbl(-1) * (FromPoint.TogPoint))
        displace.TranslateMatrix(ToPoint.TogPoint)
        Return displace
    End Function

    Public ReadOnly Property MiddleZ As Double
        Get
            Dim sup As Double = Max(FromPoint.Z, ToPoint.Z)
            Dim inf As Double = Min(FromPoint.Z, ToPoint.Z)
            ' Halfway between the lower and upper Z, the same as averaging the two.
            Return inf + (sup - inf) / 2
        End Get
    End Property

    Public Function HasPointWithZ(z As Double) As Boolean
        ' True when either end's Z matches within 0.00001.
        Return FromPoint.Z.EqualTo(z, 0.00001) OrElse ToPoint.Z.EqualTo(z, 0.00001)
    End Function

    Public Function HasSamePoint(other As Point,
                                 Optional threshold As Double = 0.001,
                                 Optional testZ As Boolean = False) As Boolean
        ' testZ chooses between a 3D and a plan comparison of each end with other.
        If testZ Then
            Return FromPoint.Equals3D(other, threshold) OrElse ToPoint.Equals3D(other, threshold)
        End If
        Return FromPoint.Equals2D(other, threshold) OrElse ToPoint.Equals2D(other, threshold)
    End Function


#Region "New Class Functions. To be tested"

    Public Function GetWithReplacedPoint(oldPoint As Point, newPoint As Point) As Line
        ' Replaces every end equal to oldPoint in plan, so a zero-length line gets both ends
        ' replaced. The list constructor stores the resulting Point instances as they are.
        Dim l As List(Of Point) = (From p As Point In Points Select If(p.Equals2D(oldPoint), newPoint, p)).ToList
        Return New Line(l)
    End Function

    Public Function ProjectOn(other As Line) As Line

        ' Both ends are projected onto other with Point.GetProjection; if either projection is
        ' missing the result is Nothing.
        Dim fromProjection As Point = FromPoint.GetProjection(other, True)
        Dim toProjection As Point = ToPoint.GetProjection(other, True)
        If fromProjection Is Nothing OrElse toProjection Is Nothing Then
            Return Nothing
        End If
        Return New Line(fromProjection, toProjection)
    End Function

    Public Function IsUpwardsFacingVerticalVector() As Boolean
        ' Ends coincide in plan and ToPoint is higher; the downward test mirrors this.
        Return FromPoint.Equals2D(ToPoint) AndAlso ToPoint.Z > FromPoint.Z
    End Function

    Public Function IsDownwardsFacingVerticalVector() As Boolean
        Return FromPoint.Equals2D(ToPoint) AndAlso ToPoint.Z < FromPoint.Z
    End Function

    Public Function CanBeMergedWith(other As Line, Optional distanceThreshold As Double = 0.01) As Boolean
        ' Lines can be merged when they are on the same axis, at the same middle height within
        ' 0.00001, and share an end in plan within distanceThreshold. Check this before calling
        ' the MergeWith overload that takes a threshold, which throws otherwise.
        If Not IsOnSameAxisWith(other) Then : Return False
        End If
        If Not VelmeMex.TSystem.Double.AreEqual(MiddleZ, other.MiddleZ, 0.00001) Then : Return False
        End If
        If FromPoint.Equals2D(other.FromPoint, distanceThreshold) _
            OrElse FromPoint.Equals2D(other.ToPoint, distanceThreshold) _
            OrElse ToPoint.Equals2D(other.FromPoint, distanceThreshold) _
            OrElse ToPoint.Equals2D(other.ToPoint, distanceThreshold) Then : Return True
        Else
            Return False
        End If
    End Function


    Public Function MergeWith(other As Line, Optional distanceThreshold As Double = 0.01) As Line
        ' Spans from this line's non-shared end to other's non-shared end, testing end pairs in
        ' the order written. For (0,0)-(5,0) with (5,0)-(9,0), ToPoint matches other's FromPoint
        ' and the result is (0,0)-(9,0). With no shared end it throws.
        If FromPoint.Equals2D(other.FromPoint, distanceThreshold) Then : Return New Line(ToPoint, other.ToPoint)
        ElseIf FromPoint.Equals2D(other.ToPoint, distanceThreshold) Then : Return New Line(ToPoint, other.FromPoint)
        ElseIf ToPoint.Equals2D(other.ToPoint, distanceThreshold) Then : Return New Line(FromPoint, other.FromPoint)
        ElseIf ToPoint.Equals2D(other.FromPoint, distanceThreshold) Then : Return New Line(FromPoint, other.ToPoint)
        Else : Throw New Exception("Can't merge these two lines")
        End If
    End Function

    ''' <summary>
    ''' The results of GetPointSide, which treats a cross product under 0.0001 as OnLine.
    ''' </summary>
    Public Enum PointSide
        Left = &H0
        Right = &H1
        OnLine = &H2
    End Enum

    Public Enum SnapType
        PointsThenLine = 0
        LineOnly = 1
    End Enum

    Public Function GetPointSide(point As Point) As PointSide
        ' Cross product of FromPoint→point with the direction. Negative means left with Y up, the
        ' same side IsOnTheLeft reports: on (0,0)-(1,0), (0,1) gives −1 and Left. The product
        ' grows with the line's length, so the 0.0001 band narrows on long lines.
        Dim d As Double = (point.X - FromPoint.X) * (ToPoint.Y - FromPoint.Y) - (point.Y - FromPoint.Y) * (ToPoint.X - FromPoint.X)
        If Abs(d) < 0.0001 Then : Return PointSide.OnLine
        ElseIf d < 0 Then : Return PointSide.Left
        Else : Return PointSide.Right
        End If
    End Function

    Public Function GetReversed() As Line
        Return GetInverted()
    End Function
    Public Function GetOtherPoint(point As Point, Optional equalityThreshold As Double = 0.001) As Point
        ' Returns the opposite end to the one given; a point that is neither end throws.
        If point.Equals2D(FromPoint, equalityThreshold) Then : Return ToPoint
        ElseIf point.Equals2D(ToPoint, equalityThreshold) Then : Return FromPoint
        Else : Throw New Exception("Given point must be one the line's two points")
        End If
    End Function

    ''' <summary>
    ''' Moves this whole line, without changing its shape, by the first snap that applies and
    ''' returns True; displacementVector receives the move.
    ''' </summary>
    Public Function SnapTo(other As Line,
                           proximityThreshold As Double,
                           Optional ByRef displacementVector As Line = Nothing,
                           Optional stype As SnapType = SnapType.PointsThenLine,
                           Optional snapSettings As SnapSettings = Nothing) As Boolean

        If snapSettings Is Nothing Then : snapSettings = VelmeMex.Geometry.SnapSettings.Default
        End If
        ' An end above Z = 0 on either line throws; Z values below 0 pass.
        If Points.Any(Function(p) p.Z > 0) _
            OrElse
           other.Points.Any(Function(p) p.Z > 0) Then
            Throw New Exception("Snaps only work for Z = 0")
        End If

        If stype = SnapType.PointsThenLine Then
            ' With PointsThenLine, this line's ends are snapped first onto other's FromPoint, then
            ' onto its ToPoint. These calls run with SnapSettings.Default, since snapSettings is
            ' not passed to them.
            If SnapTo(other.FromPoint, proximityThreshold, displacementVector) Then : Return True
            End If
            If SnapTo(other.ToPoint, proximityThreshold, displacementVector) Then : Return True
            End If
        End If
        ' Next FromPoint, and failing that ToPoint, is snapped onto its projection on other. A
        ' move counts only when it is at least MinimumDistanceThreshold and below
        ' proximityThreshold.
        Dim fromProjection As Point = FromPoint.GetProjection(other, False)
        If fromProjection IsNot Nothing Then
            Dim distance1 As Double = fromProjection.Distance2D(FromPoint)
            If distance1 >= snapSettings.MinimumDistanceThreshold AndAlso distance1 < proximityThreshold Then
                displacementVector = New Line(FromPoint, fromProjection)
                Displace(displacementVector)
                Return True
            End If
        End If
        Dim toProjection As Point = ToPoint.GetProjection(other, False)
        If toProjection IsNot Nothing Then
            Dim distance2 As Double = toProjection.Distance2D(ToPoint)
            If distance2 >= snapSettings.MinimumDistanceThreshold AndAlso distance2 < proximityThreshold Then
                displacementVector = New Line(ToPoint, toProjection)
                Displace(displacementVector)
                Return True
            End If
        End If

        Return False

    End Function

    Public Function SnapTo(point As Point,
                           proximityThreshold As Double,
                           Optional ByRef displacementVector As Line = Nothing,
                           Optional snapSettings As SnapSettings = Nothing) As Boolean

        If snapSettings Is Nothing Then : snapSettings = VelmeMex.Geometry.SnapSettings.Default
        End If

        ' Tries FromPoint, then ToPoint. The first end whose distance to point lies in
        ' [MinimumDistanceThreshold, proximityThreshold) sets the move, and the whole line is
        ' displaced by that end→point vector. For example, (0,0)-(10,0) snapping to (0.5,0.2) with
        ' threshold 1 moves by (0.5,0.2).
        Dim distance1 As Double = FromPoint.Distance2D(point)
        If distance1 < proximityThreshold AndAlso distance1 >= snapSettings.MinimumDistanceThreshold Then : displacementVector = New Line(FromPoint, point)
            Displace(displacementVector)
            Return True
        End If

        Dim distance2 As Double = ToPoint.Distance2D(point)
        If distance2 < proximityThreshold AndAlso distance2 >= snapSettings.MinimumDistanceThreshold Then
            displacementVector = New Line(ToPoint, point)
            Displace(displacementVector)
            Return True
        End If
        Return False
    End Function

    Public Shared Function FromDebugStringN3(s As String, Optional closed As Boolean = True) As Line
        ' Splits "(…), (…)" debug text into point texts, strips the parentheses and parses each.
        ' The first two points become the ends, and fewer than two throws.
        Dim sParts() As String = s.Split({"), "}, StringSplitOptions.RemoveEmptyEntries)
        Dim points = sParts.Select(Function(ps) Point.FromDebugStringN3(ps.Replace("(", "").Replace(")", "")))
        Return New Line(points.ToArray)
    End Function

    Public Function GetHalfPlane(side As PointSide, Optional sideLength As Double = 5000) As Polyline
        ' GetExtendedN makes the extended line sideLength long overall. Perpendiculars at its ends
        ' reach sideLength to each side, and their corners on the requested side, together with
        ' the ends, form the half-plane quadrilateral.
        Dim ext As Line = GetExtendedN(sideLength)
        Dim perp1 As Line = ext.GetPerpendicularAt(ext.FromPoint, sideLength * 2)
        Dim perp2 As Line = ext.GetPerpendicularAt(ext.ToPoint, sideLength * 2)
        Dim p As New Polyline(True, {ext.FromPoint})
        ' First throws when no corner lies on the requested side, as happens for PointSide.OnLine.
        p.Vertexes.Add(New Vertex(perp1.Points.First(Function(p1) GetPointSide(p1) = side)))
        p.Vertexes.Add(New Vertex(perp2.Points.First(Function(p1) GetPointSide(p1) = side)))
        p.Vertexes.Add(New Vertex(ext.ToPoint))
        Return p
    End Function

    Public ReadOnly Property CenterPoint As Point
        Get
            ' The same position as MidPoint, computed with Point.Middle.
            Return FromPoint.Middle(ToPoint)
        End Get
    End Property

    Public Shared Function GetVectorMagnitude(v As VectorDraw.Geometry.Vector) As Double
        ' Plan magnitude; the vector's z is ignored.
        Return Sqrt(v.x ^ 2 + v.y ^ 2)
    End Function

    Public Shared Function GetCrossLines(p As Point, Optional radius As Double = 100) As IEnumerable(Of Line)
        If p Is Nothing Then : Return New List(Of Line)
        End If
        ' A horizontal and a vertical line centred on p. radius is passed as FromCenter's
        ' diameter, so each line is radius long overall. A Nothing point gives an empty list.
        Return {FromCenter(p, radius, 0), FromCenter(p, radius, PI / 2)}.ToList
    End Function

    Public Function BothPointsOn(other As Line, Optional threshold As Double = 0.001) As Boolean
        ' Both ends must pass Point.IsOnLine against other within threshold.
        Return FromPoint.IsOnLine(other, threshold) AndAlso ToPoint.IsOnLine(other, threshold)
    End Function

#End Region

End Class
