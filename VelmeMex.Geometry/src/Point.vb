Imports System.Globalization
Imports System.Collections.ObjectModel
Imports VectorDraw.Geometry
Imports VelmeMex.DataTypes
Imports System.Resources
Imports VelmeMex.Math
Imports VelmeMex.Geometry.Hulls

Public Class Point
    Implements ISerializable
    Implements IHasResources
    Implements IHasUnit

    ''' <summary>
    ''' Every instance gets its own guid. Copy, and the constructor that takes a Point, do not
    ''' carry it over.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid()
    Protected _X As New TDouble(0, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.01, , , , , , True, )

    Protected _Y As New TDouble(0, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.01, , , , , , True, )
    Protected _Z As New TDouble(0, , "N3", Decimal.MinValue, Decimal.MaxValue, 0.01, , , , , , True, )
    Protected _Unit As New TInteger(801, , , Decimal.MinValue, Decimal.MaxValue, 1, , , , , , )
    Public Property ViewUnit As Integer = 801 Implements IHasUnit.ViewUnit
    Public cTag As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The coordinates go straight into the backing fields, so they are taken as already being
    ''' in nUnit. ViewUnit falls back to nUnit only when it is given as negative and nUnit is
    ''' positive.
    ''' </summary>
    Public Sub New(gpoint As gPoint, Optional nUnit As Integer = 1, Optional nViewUnit As Integer = -1)
        _X.Value = gpoint.x
        _Y.Value = gpoint.y
        _Z.Value = gpoint.z
        _Unit.Value = nUnit
        _ViewUnit = nViewUnit
        If ViewUnit < 0 AndAlso Me.Unit > 0 Then
            ViewUnit = nUnit
        End If
    End Sub

    ''' <summary>
    ''' ViewUnit and Unit are assigned before the coordinates because the setters store values
    ''' in ViewUnit. If both defaults are left at -1, the point ends with Unit and ViewUnit -1
    ''' rather than the 801 of the field initialisers. Equal units still mean no conversion.
    ''' </summary>
    Public Sub New(X As Double, Y As Double, Optional Z As Double = 0, Optional nUnit As Integer = -1, Optional nViewUnit As Integer = -1)
        Me.ViewUnit = nViewUnit
        Me.Unit = nUnit
        If ViewUnit < 0 AndAlso Me.Unit > 0 Then
            ViewUnit = nUnit
        End If

        Me.X = X
        Me.Y = Y
        Me.Z = Z
    End Sub

    ''' <summary>
    ''' Unit is copied before ViewUnit and the coordinates. p.X returns p's view value, and the
    ''' setters then store it in the copied ViewUnit. The guid is not copied, so every copy gets
    ''' a new one.
    ''' </summary>
    Public Sub New(p As Point)
        Me.Unit = p.Unit
        Me.ViewUnit = p.ViewUnit
        Me.X = p.X
        Me.Y = p.Y
        Me.Z = p.Z
    End Sub

    Public Shared Function FromCommaSeparatedString(xyz As String) As Point
        ' Expects at least three comma-separated invariant numbers; fewer throws
        ' IndexOutOfRangeException. Empty entries are removed before indexing, and the result
        ' takes the default units.
        Dim ss As String() = xyz.Split(New String() {","}, System.StringSplitOptions.RemoveEmptyEntries)
        Dim x As Double = Double.Parse(ss(0), System.Globalization.CultureInfo.InvariantCulture)
        Dim y As Double = Double.Parse(ss(1), System.Globalization.CultureInfo.InvariantCulture)
        Dim z As Double = Double.Parse(ss(2), System.Globalization.CultureInfo.InvariantCulture)
        Return New Point(x, y, z)
    End Function

    Overloads ReadOnly Property TreeNodeLabel(Optional ByVal Name As String = "point") As String
        Get
            Dim s As String = Name
            Dim vus As String = "m"
            Dim us As String = "m"
            If Me.ViewUnit = 802 Then
                vus = "ft"
            End If
            If Me.Unit = 802 Then
                us = "ft"
            End If
            s += "  X=" & X.ToString("N3") & "  Y=" & Y.ToString("N3") & "  Z=" & Z.ToString("N3")
            s += " [" & vus & "]"
            If Me.Unit <> Me.ViewUnit Then
                ' ViewUnit is set to Unit just long enough for X, Y and Z to return the stored
                ' values unconverted, then it is put back. Only 802 is labelled "ft"; every
                ' other code shows as "m".
                Dim nuv As Integer = Me.ViewUnit
                Me.ViewUnit = Me.Unit
                s += "   (saved as "
                s += "  X=" & X.ToString("N3") & "  Y=" & Y.ToString("N3") & "  Z=" & Z.ToString("N3")
                s += " [" & us & "]"
                s += ")"

                Me.ViewUnit = nuv
            End If
            Return s
        End Get
    End Property
    ''' <summary>
    ''' The tree-node text under a given name, as TreeNodeLabel.
    ''' </summary>
    Private ReadOnly Property IHasUnit_TreeNodeLabel(Name As String) As String Implements IHasUnit.TreeNodeLabel
        Get
            Return TreeNodeLabel(Name)
        End Get
    End Property

    Private Shared Function IsNumeric(exp As String) As Boolean
        Dim d As Double
        Return Double.TryParse(exp, d)
    End Function

    Public Shared Function GetPointFromString(s As String, ByRef p As Point) As Boolean
        ' Empty input returns False and leaves p unchanged.
        If s = "" Then : Return False : End If
        Dim x As Double = 0
        Dim y As Double = 0

        Dim ds As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' The list separator is chosen so that it does not clash with the culture's decimal
        ' separator. Any other decimal separator leaves x and y at 0 and still returns True. Z
        ' is always 0.
        Select Case ds
            Case ","
                Dim ss As String() = s.Split(";"c)

                Dim xstr As String = ss(0)
                ' A missing or non-numeric part leaves its coordinate at 0 rather than
                ' failing. Parts after the second are ignored.
                If xstr <> "" AndAlso IsNumeric(xstr) Then
                    x = CDbl(xstr)
                End If
                If ss.Length > 1 Then
                    Dim ystr As String = ss(1)
                    If ystr <> "" AndAlso IsNumeric(ystr) Then
                        y = CDbl(ystr)
                    End If
                End If
            Case "."
                Dim ss As String() = s.Split(","c)
                Dim xstr As String = ss(0)
                If ss.Length > 1 Then
                    Dim ystr As String = ss(1)
                    If ystr <> "" AndAlso IsNumeric(ystr) Then
                        y = CDbl(ystr)
                    End If
                End If
                If xstr <> "" AndAlso IsNumeric(xstr) Then
                    x = CDbl(xstr)
                End If
        End Select


        p = New Point(x, y)
        Return True
    End Function

    Public Function Copy() As Point
        Return New Point(Me)
    End Function

    Public Function WithXYFrom(other As Point) As Point
        Return New Point(other.X, other.Y, Me.Z)
    End Function

    Public Function WithX(xValue As Double) As Point
        Return New Point(xValue, Me.Y, Me.Z)
    End Function

    Public Function WithY(yValue As Double) As Point
        Return New Point(Me.X, yValue, Me.Z)
    End Function

    Public Function WithExtraY(yplus As Double) As Point
        Return New Point(Me.X, Me.Y + yplus, Me.Z)
    End Function

    Public Function WithZ(zValue As Double) As Point
        Return New Point(Me.X, Me.Y, zValue)
    End Function

    Public Function WithExtraZ(zplus As Double) As Point
        Return New Point(Me.X, Me.Y, Me.Z + zplus)
    End Function

    Public Function WithExtraX(xplus As Double) As Point
        Return New Point(Me.X + xplus, Me.Y, Me.Z)
    End Function

    Public Function WithExtraX_Y(xplus As Double, yplus As Double) As Point
        Return New Point(Me.X + xplus, Me.Y + yplus, Me.Z)
    End Function

    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set
            _guid = Value
        End Set
    End Property

    Public Property X() As Double
        Get
            ' Each read converts from the storage unit to the view unit. When the two are
            ' equal, the stored value is returned untouched.
            If Me.Unit = Me.ViewUnit Then
                Return Me._X.Value
            End If
            Return Units.UnitConverter.Convert(_X.Value, Me.Unit, Me.ViewUnit)
        End Get
        Set
            ' Setting any coordinate first converts the other two stored values from Unit into
            ' ViewUnit and then makes Unit equal to ViewUnit. After any setter, all three
            ' backing values are therefore in the view unit. Example: with Unit 801, ViewUnit
            ' 802 and stored (a, b, c), setting X to 10 stores (10, b', c'), where b' and c'
            ' are b and c converted to 802, and Unit becomes 802.
            If Me.ViewUnit <> Me.Unit Then
                _Y.Value = Units.UnitConverter.Convert(_Y.Value, Me.Unit, Me.ViewUnit)
                _Z.Value = Units.UnitConverter.Convert(_Z.Value, Me.Unit, Me.ViewUnit)
            End If
            Me.Unit = Me.ViewUnit
            _X.Value = Value
        End Set
    End Property

    Public Property Y() As Double
        Get
            If Me.Unit = Me.ViewUnit Then
                Return Me._Y.Value
            End If
            Return Units.UnitConverter.Convert(_Y.Value, Me.Unit, Me.ViewUnit)
        End Get
        Set
            If Me.ViewUnit <> Me.Unit Then

                _X.Value = Units.UnitConverter.Convert(_X.Value, Me.Unit, Me.ViewUnit)
                _Z.Value = Units.UnitConverter.Convert(_Z.Value, Me.Unit, Me.ViewUnit)
            End If
            Me.Unit = Me.ViewUnit
            _Y.Value = Value
        End Set
    End Property


    Public Property Z() As Double
        Get
            If Me.Unit = Me.ViewUnit Then
                Return Me._Z.Value
            End If
            Return Units.UnitConverter.Convert(_Z.Value, Me.Unit, Me.ViewUnit)
        End Get

        Set
            If Me.ViewUnit <> Me.Unit Then
                _X.Value = Units.UnitConverter.Convert(_X.Value, Me.Unit, Me.ViewUnit)
                _Y.Value = Units.UnitConverter.Convert(_Y.Value, Me.Unit, Me.ViewUnit)
            End If
            Me.Unit = Me.ViewUnit
            _Z.Value = Value
        End Set
    End Property

    Public Sub SetCoordinates(x As Double, y As Double, z As Double)
        ' The first setter performs the unit change; the next two find the units already
        ' equal.
        Me.X = x
        Me.Y = y
        Me.z = z
    End Sub
    Public Sub SetCoordinatesFrom(pt As Point)
        Me.X = pt.X
        Me.Y = pt.Y
        Me.z = pt.Z
    End Sub


    Public Shared Function RandomPoints2d(NumberOfPoints As Integer, Optional MaxX As Integer = 100, Optional MaxY As Integer = 100) As List(Of Point)
        ' The seed comes from the current millisecond, so there are only 1000 possible
        ' sequences, and two calls in the same millisecond produce the same points. Next
        ' excludes its upper bound, so the coordinates are integers in [0, MaxX) and [0,
        ' MaxY).
        Dim tmp = New Random(Now.Millisecond)
        Dim coordinates = New List(Of Point)()
        For i = 0 To NumberOfPoints - 1
            coordinates.Add(New Point(tmp.Next(0, MaxX), tmp.Next(0, MaxY), 0))
        Next

        Return coordinates
    End Function

    Public Shared Function RandomPoints3d(numberOfPoints As Integer, Optional maxX As Integer = 100, Optional maxY As Integer = 100, Optional maxZ As Integer = 100) As List(Of Point)

        Dim randomizer As New System.Random(Now.Millisecond)
        Dim coordinates As New List(Of Point)

        For i As Integer = 0 To numberOfPoints - 1
            coordinates.Add(New Point(randomizer.Next(0, maxX), randomizer.Next(0, maxY), randomizer.Next(0, maxZ)))
        Next

        Return coordinates
    End Function

    Private Shared _randomizer As Random
    Private Shared ReadOnly Property Randomizer As Random
        Get
            ' A single Random instance is created on first use and shared by all later
            ' GetRandom calls.
            If _randomizer Is Nothing Then
                _randomizer = New Random(Now.Millisecond)
            End If
            Return _randomizer
        End Get
    End Property

    Public Shared Function GetRandom(Optional maxX As Integer = 100, Optional maxY As Integer = 100, Optional maxZ As Integer = 0) As Point
        ' NextDouble lies in [0, 1), so each coordinate lies in [0, max). The default maxZ of
        ' 0 gives flat points.
        Return New Point(Randomizer.NextDouble * maxX, Randomizer.NextDouble * maxY, Randomizer.NextDouble * maxZ)
    End Function

    Public Overridable Sub TransformBy(m As Matrix)
        Dim p As gPoint = Me.TogPoint()
        m.TransformRefPt(p)
        ' The matrix works on the view values and the result goes back through the setters, so
        ' storage ends in ViewUnit.
        X = p.x
        Y = p.y
        Z = p.z
    End Sub

    Public Enum CurveFormulas
        x_square_times_y_equal_k
    End Enum

    ''' <summary>
    ''' Returns a point that is on the same curve as this point.
    ''' </summary>
    ''' <param name="Formula"></param>
    ''' <param name="x2"></param>
    ''' <returns></returns>
    Public Function OnSameCurve(Formula As CurveFormulas, x2 As Double) As Point
        Dim y1 As Double = Me.X
        Dim y2 As Double = Me.Y
        Dim k As Double = 0

        Select Case Formula
            Case CurveFormulas.x_square_times_y_equal_k

                ' This keeps x² · y constant. Example: from (2,3) with x2 = 4, k = (2/4)² × 3
                ' = 0.75, and 4² × 0.75 = 12 = 2² × 3. An x2 of 0 makes the division
                ' non-finite.
                k = ((y1 / x2) ^ 2) * y2

            Case Else
                k = y2
        End Select

        Return New Point(x2, k)
    End Function

    Public Function Middle(other As Point) As Point
        ' The average uses each point's view values, and the result takes other's Unit and
        ' ViewUnit.
        Dim mid As Point = New Point((Me.X + other.X) / 2, (Me.Y + other.Y) / 2, (Me.Z + other.Z) / 2, other.Unit, other.ViewUnit)
        Return mid
    End Function

    Public Function GetAngle(b As Point) As Double
        Return Me.TogPoint().GetAngle(b.TogPoint())
    End Function

    Public Function GetClosestLine(lines As IEnumerable(Of Line)) As Line
        ' Aggregate throws InvalidOperationException on an empty sequence. Ties keep the
        ' earlier line, because the comparison is strict.
        Return lines.Aggregate(Function(closestLine As Line, nextLine As Line) IIf(DistanceFromLine(nextLine) < DistanceFromLine(closestLine), nextLine, closestLine))
    End Function

    ''' <summary>
    ''' Each segment is measured to its bounded projection in XY. Segments the point does not
    ''' project onto are skipped, and Nothing comes back when none remain.
    ''' </summary>
    Public Function GetClosestLineSegment(pl As Polyline) As Line
        Dim cLine As Line = Nothing
        Dim cDistance As Double = 999999999
        For Each l As Line In pl.LineSegments
            Dim pP As Point = Me.GetProjection(l)
            If pP Is Nothing Then : Continue For : End If
            Dim d As Double = pP.Distance2D(Me)
            If d < cDistance Then
                cDistance = d
                cLine = l
            End If
        Next
        Return cLine
    End Function

    Public Function GetClosestPolyline(Polylines As List(Of Polyline), ByRef Distance As Double) As Polyline
        ' An empty list returns Nothing and leaves Distance unchanged.
        If Polylines.Count = 0 Then
            Return Nothing
        End If
        Dim distances As New Dictionary(Of Integer, Double)
        Dim i As Integer = 0
        For Each polyline As Polyline In polylines
            distances.Add(i, DistanceFromPolyline(polyline))
            i += 1
        Next
        ' If every distance is at least 9999999, the first polyline is returned with Distance
        ' 9999999. This happens with polylines without segments, because DistanceFromPolyline
        ' gives 999999999 for them. Ties keep the first.
        Dim cDistance As Double = 9999999
        Dim cIndex As Integer = 0
        For Each kvp As KeyValuePair(Of Integer, Double) In distances
            If kvp.Value < cDistance Then
                cDistance = kvp.Value
                cIndex = kvp.Key
            End If
        Next
        Distance = cDistance
        Return polylines(cIndex)
    End Function

    Public Function GetClosest3D(ParamArray Points() As Point) As Point
        ' Throws on an empty array. Because the first point is the starting candidate, one is
        ' always returned.
        Dim cPoint As Point = Points(0)
        Dim cDistance As Double = 99999999
        For Each pt As Point In Points
            Dim d As Double = Me.Distance3D(pt)
            If d < cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function GetClosest(ParamArray Points() As Point) As Point
        Dim cPoint As Point = Points(0)
        Dim cDistance As Double = 99999999
        For Each pt As Point In Points
            Dim d As Double = Me.Distance2D(pt)
            If d < cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function GetClosest(Points As IList(Of Point)) As Point
        Dim cPoint As Point = Points(0)
        Dim cDistance As Double = 99999999
        For Each pt As Point In Points
            Dim d As Double = Me.Distance2D(pt)
            If d < cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    ''' <summary>
    ''' Returns the nearest points from the specified IEnumerable of points.
    ''' </summary>
    ''' <param name="points">The set of points we are checking.</param>
    ''' <param name="cutOffThreshold">Optional maximum distance, for filtering the result set.</param>
    ''' <param name="ordering">Optional ordering. By default the result is ordered by ascending Distance. If set to PointOrder.DoNotOrder, the result may not be in any particular order.</param>
    ''' <returns></returns>
    Public Function GetNearest(points As IEnumerable(Of Point), Optional cutOffThreshold As Double? = Nothing, Optional ordering As PointOrder = PointOrder.DistanceAscending) As IEnumerable(Of Point)

        ' Evaluation is deferred: distances are computed again each time the result is
        ' enumerated, against this point's position at that time.
        Dim sequence As IEnumerable(Of KeyValuePair(Of Point, Double)) = points.Select(Function(p) New KeyValuePair(Of Point, Double)(p, p.Distance2D(Me)))

        If cutOffThreshold IsNot Nothing Then
            ' The cut-off is strict, so a point exactly at the threshold is dropped.
            sequence = sequence.Where(Function(dp) dp.Value < cutOffThreshold.Value)
        End If

        If ordering = PointOrder.DistanceAscending Then
            ' OrderBy is stable, so equal distances keep their input order.
            sequence = sequence.OrderBy(Function(dp) dp.Value)
        ElseIf ordering = PointOrder.DistanceDescending Then
            sequence = sequence.OrderByDescending(Function(dp) dp.Value)
        End If

        Return sequence.Select(Function(dp) dp.Key)
    End Function

    Public Function GetClosest(points As IEnumerable(Of Point), proximityThreshold As Double) As Point
        Dim cPoint As Point = Nothing
        Dim cDistance As Double = 99999999
        For Each pt As Point In points
            Dim d As Double = Me.Distance2D(pt)
            ' The threshold is inclusive. Nothing is returned when no point lies within it.
            If d < cDistance AndAlso d <= proximityThreshold Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function GetClosest3D(Points As IList(Of Point)) As Point
        Dim cPoint As Point = Points(0)
        Dim cDistance As Double = 99999999
        For Each pt As Point In Points
            Dim d As Double = Distance3D(pt)
            If d < cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function GetFarthest(ParamArray Points() As Point) As Point
        Dim cPoint As Point = Points(0)
        ' Starting from 0 means that, if every point coincides with this one, the first point
        ' is returned.
        Dim cDistance As Double = 0
        For Each pt As Point In Points
            Dim d As Double = Me.Distance2D(pt)
            If d > cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function GetFarthest3D(ParamArray Points() As Point) As Point
        Dim cPoint As Point = Points(0)
        Dim cDistance As Double = 0
        For Each pt As Point In Points
            Dim d As Double = Me.Distance3D(pt)
            If d > cDistance Then
                cPoint = pt
                cDistance = d
            End If
        Next

        Return cPoint
    End Function

    Public Function Polar(angle As Double, distance As Double) As Point
        Dim a = Me.TogPoint().Polar(angle, distance)
        ' The result is stored in this point's view unit, which also becomes its Unit and
        ' ViewUnit when positive.
        Dim p As New Point(a, ViewUnit)
        Return p
    End Function

    Public Function Polar(vector As Line, distance As Double) As Point
        Return Me.Polar(vector.Angle, distance)
    End Function

    Public Function PolarDown(distance As Double) As Point
        ' 4.71238898038469 is 3π/2 radians, so the step goes toward negative Y.
        Return Me.Polar(4.71238898038469, distance)
    End Function

    Public Function PolarUp(distance As Double) As Point
        Return Me.Polar(System.Math.PI / 2, distance)
    End Function

    Public Function PolarLeft(distance As Double) As Point
        Return Me.Polar(System.Math.PI, distance)
    End Function

    Public Function PolarRight(distance As Double) As Point
        Return Me.Polar(0, distance)
    End Function

    Public Function PolarRight(angle As Double, distance As Double) As Point
        Return Me.Polar(0 + angle, distance)
    End Function

    Public Function PolarTowards(other As Point, distance As Double, Optional extraAngle As Double = 0) As Point
        Dim angle As Double = Me.GetAngle(other)
        Dim p As Point = Me.Polar(angle + extraAngle, distance)
        Return p
    End Function

    Public Function PolarOppositeFrom(other As Point, distance As Double) As Point
        Dim angle As Double = Me.GetAngle(other)
        Dim p As Point = Me.Polar(angle + System.Math.PI, distance)
        Return p
    End Function

    ''' <summary>
    ''' Returns a 3D point that is polar from this one according to the specified angle in radians, and high enough so that the point touches the other point (not the one projected on the XY plane)
    ''' </summary>
    ''' <param name="other"></param>
    ''' <param name="slopeAngleRad">The vertical angle between this point and the target 3D point.</param>
    ''' <returns></returns>
    Public Function PolarUntilWithSlope(other As Point, slopeAngleRad As Double) As Point
        ' The distance along the virtual line between this point and the other projected in the XY plane
        Dim projectedDistance As Double = Me.Distance2D(other)
        ' The step equals the full XY distance, so the result lands on other in plan, with its
        ' height set by the slope.
        Return PolarTowardsWithSlope(other, projectedDistance, slopeAngleRad)
    End Function

    ''' <summary>
    ''' Returns a 3D point that is polar from this one according to the specified slope percentage of the vertical angle between this point and the other point (not the one projected on the XY plane)
    ''' </summary>
    ''' <param name="other">Need to know the height difference and the distance.</param>
    ''' <param name="slopePercent">The vertical angle between this point and the target 3D point.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PolarUntilWithSlopePercent(other As Point, slopePercent As Double) As Point
        Dim projectedDistance As Double = Me.Distance2D(other)
        ' Only the XY distance matters. Example: 20 units apart at 5 percent gives a height of
        ' Z + 1.0 at other's X and Y.
        Dim heightDifference As Double = projectedDistance * slopePercent / 100
        Return other.WithZ(Z + heightDifference)
    End Function

    ''' <summary>
    ''' Returns a 3D point polar to this point according this point's slot and orientation towards the other point, having the specified projected distance in the XY plane and having the specified increase in height from this point, so that it's a 3D polar point.
    ''' </summary>
    ''' <param name="other">Need to know the polar XY angle from this point to the other.</param>
    ''' <param name="projectedDistance">The distance between this point and the target point when projected in the XY plane.</param>
    ''' <param name="slopeAngleRad">The vertical angle between this point and the target 3D point.</param>
    ''' <returns>A 3D point polar to this point:
    ''' <ul><li>having the specified projected distance in the XY plane</li><li>having the specified increase in height from this point.</li></ul></returns>
    Public Function PolarTowardsWithSlope(other As Point, projectedDistance As Double, slopeAngleRad As Double) As Point
        ' The angle between this point and the other projected in the XY plane
        Dim angle As Double = Me.GetAngle(other)
        ' The height difference with the other point
        Dim heightDifference As Double = System.Math.Tan(slopeAngleRad) * projectedDistance
        ' The polar point in the XY plane
        Dim p As Point = Me.Polar(angle, projectedDistance)
        ' The polar point in 3D space
        Return p.WithZ(Me.Z + heightDifference)
    End Function

    ''' <summary>
    ''' Changes this 3D point to a 2D point polar to the specified base point with the specified slope percent and projected distanced between the two points in the plan.
    ''' </summary>
    ''' <param name="base">The point where the slope starts. Must have a different elevation than the target point.</param>
    ''' <param name="slopePercent">The slope in percent difference between the height and the distance.</param>
    ''' <returns>A 2D point, with height calculated in function of the XY distance and the slope percentage.</returns>
    Public Function SloppedFrom([base] As Point, slopePercent As Double) As Point
        ' This changes this point's Z through the setter and returns this same instance, not a
        ' copy.
        Dim p As Point = [base].PolarUntilWithSlopePercent(Me, slopePercent)
        Me.Z = p.Z
        Return Me
    End Function

    Public Function PolarTowards(directionVector As Line, projectedDistance As Double) As Point
        Dim angle As Double = directionVector.Angle
        Dim p As Point = Me.Polar(angle, projectedDistance)
        Return p
    End Function

    Public Sub SetOffset(line As Line, length As Double)
        Dim thisPoint As Point = Me
        Dim Origin As New gPoint(X, Y, Z)
        Dim P1 As New gPoint(line.FromPoint.X, line.FromPoint.Y, line.FromPoint.Z)
        Dim p2 As New gPoint(line.ToPoint.X, line.ToPoint.Y, line.ToPoint.Z)
        ' The starting value of Origin is overwritten. The offset is measured from this point
        ' along the direction from the line's FromPoint to its ToPoint.
        Origin.SetOffsetFrom(New gPoint(thisPoint.X, thisPoint.Y, thisPoint.Z), New Vector(P1, p2), length)
        Me.X = Origin.x
        Me.Y = Origin.y
        Me.z = Origin.z
    End Sub

    Public Sub SetOffsetFrom(origin As Point, line As Line, length As Double)
        Dim Origin2 As New gPoint(X, Y, Z)
        Dim P1 As New gPoint(line.FromPoint.X, line.FromPoint.Y, line.FromPoint.Z)
        Dim p2 As New gPoint(line.ToPoint.X, line.ToPoint.Y, line.ToPoint.Z)
        Origin2.SetOffsetFrom(New gPoint(origin.X, origin.Y, origin.Z), New Vector(P1, p2), length)
        Me.X = Origin2.x
        Me.Y = Origin2.y
        Me.Z = Origin2.z
    End Sub

    Public Sub SetOffsetFrom(Origin As Point, Vector As Vector, Length As Double)
        ' A line from the origin to the vector's tip has the same direction as the vector.
        Me.SetOffsetFrom(Origin, New Line(New Point(0, 0, 0), New Point(Vector.x, Vector.y, Vector.z), ""), Length)
    End Sub

    Public Sub SetOffsetFrom(Origin As Point, Line As Polyline.PolySegment, Length As Double)
        Me.SetOffsetFrom(Origin, New Line(New Point(Line.StartVertex.X, Line.StartVertex.Y, Line.StartVertex.Z), New Point(Line.EndVertex.X, Line.EndVertex.Y, Line.EndVertex.Z), ""), Length)
    End Sub

    Public Function Spherical(radial_distance As Double, azimuthAngle_rad As Double, inclinationAngle_rad As Double) As Point
        ' The inclination is measured from +Z and the azimuth from +X in the XY plane.
        ' Example: inclination 0 moves straight up by radial_distance; inclination π/2 with
        ' azimuth 0 moves along +X.
        Dim x_offset As Double = radial_distance * System.Math.Sin(inclinationAngle_rad) * System.Math.Cos(azimuthAngle_rad)
        Dim y_offset As Double = radial_distance * System.Math.Sin(inclinationAngle_rad) * System.Math.Sin(azimuthAngle_rad)
        Dim z_offset As Double = radial_distance * System.Math.Cos(inclinationAngle_rad)
        Return New Point(Me.X + x_offset, Me.Y + y_offset, Me.Z + z_offset)

    End Function

    Public Function SphericalTowards(target As Point, length As Double) As Point
        Dim p1 As New gPoint(Me.X, Me.Y, Me.Z)
        Dim p2 As gPoint = target.TogPoint
        Dim v As New Vector(p1, p2)
        Dim gp As New gPoint
        gp.SetOffsetFrom(p1, v, length)
        ' The result uses the gPoint constructor defaults, so its Unit and ViewUnit are 1
        ' whatever this point's units are.
        Return New Point(gp)
    End Function

    Public Function SphericalToTheOppositeSideOf(target As Point, length As Double) As Point
        Dim p1 As New gPoint(Me.X, Me.Y, Me.Z)
        Dim p2 As gPoint = target.TogPoint
        ' The vector points from the target back to this point, so the step goes away from the
        ' target.
        Dim v As New Vector(p2, p1)
        Dim gp As New gPoint
        gp.SetOffsetFrom(p1, v, length)
        Return New Point(gp)
    End Function

    Public Function Direction(other As Point) As Line
        Dim p1 As New gPoint(Me.X, Me.Y, Me.Z)
        Dim v As Vector = p1.Direction(New gPoint(other.X, other.Y, other.Z))
        ' The line starts at the origin and only carries a direction; it is not anchored at
        ' this point.
        Return New Line(New Point(0, 0, 0), New Point(v.x, v.y, v.z), "")
    End Function

    Public Shared Function Distance2D(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return System.Math.Sqrt(((x1 - x2) ^ 2) + ((y1 - y2) ^ 2))
    End Function

    ''' <summary>
    ''' Calculates the squared distance between two points in three dimensional space.
    ''' </summary>
    ''' <param name="p2"></param>
    ''' <returns></returns>
    Public Function DistanceSquared(p2 As Point) As Double
        ' This is 3D and skips the square root, so it is enough for comparing distances but is
        ' not a distance itself.
        Dim xDiff As Double = Me.X - p2.X
        Dim yDiff As Double = Me.Y - p2.Y
        Dim zDiff As Double = Me.Z - p2.Z
        Dim result As Double = (xDiff ^ 2) + (yDiff ^ 2) + (zDiff ^ 2)
        Return result
    End Function


    Public Function Distance2D(other As Point) As Double
        Dim p1 As New gPoint(Me.X, Me.Y, Me.Z)
        Dim p2 As New gPoint(other.X, other.Y, other.Z)
        Return p1.Distance2D(p2)
    End Function

    Public Function Distance3D(other As Point) As Double
        Dim p1 As New gPoint(Me.X, Me.Y, Me.Z)
        Dim p2 As New gPoint(other.X, other.Y, other.Z)
        Return p1.Distance3D(p2)
    End Function

    ''' <summary>
    ''' Get a list of (x,y, 3:0) points by using an array of arrays of x and y coordinates of those points
    ''' </summary>
    ''' <param name="points">coodinate pairs grouped by pairs</param>
    ''' <returns></returns>
    Public Shared Function FromIntegerArrayOfArrays(ParamArray points As Integer()()) As List(Of Point)
        Return (From i In points
                Select New Point(i(0), i(1))).ToList()
    End Function

    ''' <summary>
    ''' Gets a list of 2d points from an array of interleaved x and y coordinates.
    ''' </summary>
    ''' <param name="xyCoordPairs">The array of X and Y coordinates.</param>
    ''' <returns>A List of Point.</returns>
    Public Shared Function FromIntegerPairs(ParamArray xyCoordPairs As Integer()) As List(Of Point)
        ' An odd count throws. Values are read as x, y pairs: (1, 2, 3, 4) gives (1,2) and
        ' (3,4).
        If xyCoordPairs.Length Mod 2 <> 0 Then
            Throw New Exception
        End If
        Dim l As New List(Of Point)
        For i As Integer = 0 To xyCoordPairs.Length - 1 Step 2
            l.Add(New Point(xyCoordPairs(i), xyCoordPairs(i + 1)))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Gets a list of points according to a clockwise Lower-Left box starting in the (0,0) coordinates
    ''' </summary>
    ''' <param name="boxWidth"></param>
    ''' <returns></returns>
    Public Shared Function PointsOfBox(boxWidth As Double) As List(Of Point)
        ' New Double(1) {} is two zeros, so the corners run (0,0), (0,w), (w,w), (w,0).
        Return Point.FromDoubleArrayOfArrays(New Double(1) {}, New Double() {0, boxWidth}, New Double() {boxWidth, boxWidth}, New Double() {boxWidth, 0})
    End Function
    ''' <summary>
    ''' Change to array of doubles into a List(of Point) containing points with 0 height
    ''' </summary>
    ''' <param name="points">one-array tuple of x double and y double coordinates</param>
    ''' <returns></returns>
    Public Shared Function FromDoubleArrayOfArrays(ParamArray points As Double()()) As List(Of Point)
        ' Elements after the second are ignored; fewer than two throws.
        Return (From i In points
                Select New Point(i(0), i(1))).ToList()
    End Function

    Public Shared Function [List](ParamArray points As Point()) As List(Of Point)
        Return points.ToList()
    End Function

    Public Shared Function [List](ParamArray points As Object()) As List(Of Point)
        Dim l As New List(Of Point)
        ' Items of any other type are skipped without error.
        For Each obj In points
            If TypeOf obj Is Point Then
                l.Add(obj)
            End If
            If TypeOf obj Is IEnumerable(Of Point) Then
                l.AddRange(obj)
            End If
            If TypeOf obj Is Point() Then
                l.AddRange(obj)
            End If
        Next
        Return l
    End Function

    ''' <summary>
    ''' Returns the centre of the bounding box, not the average of the points. Example: (0,0),
    ''' (1,0) and (10,0) give (5,0), while their average would be about (3.67,0).
    ''' </summary>
    Public Shared Function MidPoint(points As List(Of Point)) As Point
        Dim v As New VectorDraw.Professional.vdCollections.vdSelection
        For Each p In points
            Dim pp As New VectorDraw.Professional.vdFigures.vdPoint
            pp.InsertionPoint = New gPoint(p.X, p.Y, p.Z)
            v.AddItem(pp)
        Next
        Dim mp As New Point(v.GetBoundingBox.MidPoint.x, v.GetBoundingBox.MidPoint.y, v.GetBoundingBox.MidPoint.z)
        Return mp
    End Function

    ''' <summary>
    ''' Z is dropped, so the result has Z = 0. Middle keeps Z.
    ''' </summary>
    Public Shared Function MidPoint(p1 As Point, p2 As Point) As Point
        Return New Point((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
    End Function

    ''' <summary>
    ''' Gets the distance in space between this point and the closest segment of the specified polyline, using the shortest distance from this point to the line of the polyline segment, extended to infinity.
    ''' </summary>
    ''' <param name="pl"></param>
    ''' <returns></returns>
    Public Function DistanceFromPolyline(pl As Polyline, Optional ByVal UseProjectionMethod As Boolean = False) As Double
        Dim Distances As New List(Of Double)
        For Each l As Line In pl.LineSegments
            Distances.Add(DistanceFromLine(l, UseProjectionMethod))
        Next
        ' Only the minimum is used. An empty segment list returns 999999999 instead.
        Distances.Sort()
        If Distances.Count > 0 Then
            Return Distances(0)
        End If
        Return 999999999
    End Function

    Public Function DistanceFromPoint(other As Point) As Double
        Dim line As New Line(Me, other, "")
        Return line.Length
    End Function

    Public Function DistanceFromLine(LineStartPoint As Point, LineEndPoint As Point) As Double
        Dim p As New gPoint(Me.X, Me.Y, Me.Z)
        Return p.DistanceFromLine(LineStartPoint.TogPoint(), LineEndPoint.TogPoint())
    End Function

    ''' <summary>
    ''' Returns the shortest distance in space from this point to the specified line, using, if the optional parameter is specified, the projection just on the XY plane.
    ''' </summary>
    ''' <param name="Line">The line to which the distance of this point must be calculated.</param>
    ''' <param name="UseProjectionMethod">Optional parameter: if set to TRUE, the projection normal to the Xy plane of this point on the specified line is used.</param>
    ''' <returns></returns>
    Public Function DistanceFromLine(line As Line, Optional useProjectionMethod As Boolean = False, Optional ByRef projection As Point = Nothing) As Double
        Dim p As New gPoint(Me.X, Me.Y, Me.Z)
        If useProjectionMethod = False Then
            Return p.DistanceFromLine(Line.FromPoint.TogPoint(), Line.ToPoint.TogPoint())
        Else
            ' The projection is returned only in this branch. A point that does not project
            ' onto the bounded segment gets 999999.0.
            projection = Me.GetProjection(Line)
            If projection Is Nothing Then
                Return 999999.0
            End If
            Return Me.Distance2D(projection)
        End If
    End Function

    Public Function SameCoords(OtherPoint As Point, Optional Threshold As Double = 0.001, Optional TestZ As Boolean = True) As Boolean
        ' The threshold is inclusive here: a difference of exactly Threshold still counts as
        ' the same. The equality operators use a strict comparison instead.
        If System.Math.Abs(X - OtherPoint.X) > Threshold Then
            Return False
        End If
        If System.Math.Abs(Y - OtherPoint.Y) > Threshold Then
            Return False
        End If
        If TestZ Then
            If System.Math.Abs(Z - OtherPoint.Z) > Threshold Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Uses the default 0.001 threshold and compares Z as well.
    ''' </summary>
    Public Shared Function ListContainsSame(List As IList(Of Point), p As Point) As Boolean
        For Each pp As Point In List
            If pp.SameCoords(p) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A List(Of Point) argument binds to this overload and ignores Z. A variable typed as
    ''' IList(Of Point), TList or an array binds to one of the others, which also compare Z.
    ''' </summary>
    Public Shared Function ListContainsSame(List As List(Of Point), p As Point) As Boolean
        For Each pp As Point In List
            If pp.SameCoords(p, testZ:=False) Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Returns the first match in list order. Z is ignored by default.
    ''' </summary>
    Public Shared Function GetSame(List As List(Of Point), p As Point, Optional thresshold As Double = 0.001, Optional testZ As Boolean = False) As Point
        For Each pp As Point In List
            If pp.SameCoords(p, thresshold, testZ) Then
                Return pp
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function ListContainsSame(List As TList(Of Point), p As Point) As Boolean
        For Each pp As Point In List
            If pp.SameCoords(p) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Function ListContainsSame(List() As Point, p As Point) As Boolean
        For Each pp As Point In List
            If pp.SameCoords(p) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gets the projection point of this point on the specified line.
    ''' </summary>
    ''' <param name="v">The Line used as an axis to calculate the projectiuon.</param>
    ''' <param name="ExtendLineToInfinity">If set to True, the line is extended to infinity.</param>
    ''' <returns></returns>
    Public Function GetProjection(v As Line, Optional ExtendLineToInfinity As Boolean = False) As Point
        Return Point.GetProjection(Me, v, ExtendLineToInfinity)
    End Function


    Public Function GetPerpendicularOn(line As Line) As Line
        Dim projection As Point = Point.GetProjection(Me, line, False)
        If projection Is Nothing Then
            Return Nothing
        End If
        Return New Line(Me, projection, "")
    End Function

    Public Function GetProjection3D(v As Line, Optional ExtendLineToInfinity As Boolean = False) As Point
        Return Point.GetProjection3D(Me, v, ExtendLineToInfinity)
    End Function

    Public Shared Function FromDebugStringN3(s As String) As Point
        Dim sep As String = If(s.Contains(", "), ", ", ",")
        Dim ss As String() = s.Trim().Trim("("c, ")"c).Split(New String() {sep}, StringSplitOptions.RemoveEmptyEntries)

        Dim l As List(Of Double) = (From p In ss
                                    Select Double.Parse(p, NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture)).ToList()

        Return New Point(l(0), l(1), l(2))
    End Function

    Public Shared Function FromString(s As String) As Point
        ' Words are split on spaces. A word containing ";" with two or three parts becomes the
        ' coordinates. Keyword words go into cTag, and all other words are dropped.
        Dim ss As String() = s.Split(" "c)
        Dim p As New Point
        For Each sp As String In ss
            If sp.Contains(";") Then

                Dim coords As String() = sp.Split(";"c)
                Select Case coords.Length
                    Case 2
                        ' This replaces p, so tags collected from earlier words are lost. Tags
                        ' survive only when they come after the coordinate word.
                        p = New Point(CDbl(coords(0)), CDbl(coords(1)))
                    Case 3
                        p = New Point(CDbl(coords(0)), CDbl(coords(1)), CDbl(coords(2)))
                End Select
            ElseIf sp.ToLowerInvariant().Contains("color") Then
                p.cTag += " " & sp
            ElseIf sp.ToLowerInvariant.Contains("marktype") Then
                p.cTag += " " & sp

            ElseIf sp.ToLowerInvariant.Contains("diameter") Then
                p.cTag += " " & sp
            ElseIf sp.ToLowerInvariant.Contains("text") Then
                p.cTag += " " & sp
            End If
        Next

        Return p

    End Function

    Public Sub ProjectOnPlane(PlanePoint1 As Point, PlanePoint2 As Point, PlanePoint3 As Point)
        Dim newZ As Double = Globals.InterpolatePointInTriangle(New gPoint(X, Y), PlanePoint1.TogPoint(), PlanePoint2.TogPoint(), PlanePoint3.TogPoint())
        ' Only the backing Z value is written, so no unit conversion is applied to X and Y.
        ' Only this point's X and Y feed the interpolation.
        _Z.Value = ViewToStorage(newZ)
    End Sub

    Public Function GetProjectionOnPlane(planePoint1 As Point, planePoint2 As Point, planePoint3 As Point) As Point
        Dim newZ As Double = Globals.InterpolatePointInTriangle(New gPoint(Me.X, Me.Y), planePoint1.TogPoint(), planePoint2.TogPoint(), planePoint3.TogPoint())
        Return New Point(Me.X, Me.Y, newZ)
    End Function

    ''' <summary>
    ''' Returns the point at the same X and Y coordinate and with a height interpolated over the specified plane.
    ''' </summary>
    ''' <param name="plane">The reference plane.</param>
    ''' <returns></returns>
    Public Function GetProjectionOnPlane(plane As Plane) As Point
        Dim newZ As Double = Globals.InterpolatePointInTriangle(New gPoint(Me.X, Me.Y), plane.PointA.TogPoint(), plane.PointB.TogPoint(), plane.PointC.TogPoint())
        Return New Point(Me.X, Me.Y, newZ)
    End Function

    ''' <summary>
    ''' Returns the point that is on the same vertical as this one, but with Z extimated from the plane of the first up to three vertexes of the polyline
    ''' </summary>
    Public Function GetProjectionOn(polyline As Polyline) As Point
        ' Needs at least three vertexes; only the first three are used.
        Dim newZ As Double = Globals.InterpolatePointInTriangle(New gPoint(Me.X,
                                                                           Me.Y), polyline.Vertexes(0).TogPoint(), polyline.Vertexes(1).TogPoint(), polyline.Vertexes(2).TogPoint())
        Return New Point(Me.X, Me.Y, newZ)
    End Function

    Public Function IsOnLine(l As Line, Optional tolerance As Double = 0.0001, Optional extendToInfinity As Boolean = False) As Boolean
        ' Only the XY distance is compared, strictly below tolerance, so points at any height
        ' over the line count as on it.
        Dim projection As Point = Me.GetProjection(l.GetExtended(tolerance * 2), extendToInfinity)
        If projection Is Nothing Then : Return False : End If
        Dim pd As Double = projection.Distance2D(Me)
        If pd < tolerance Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetProjection(p As Polyline, Optional ByVal lWithBulge As Boolean = False) As Point
        Dim d As New Dictionary(Of Double, Point)
        If lWithBulge Then
            For Each s As Polyline.PolySegment In p.PolySegments
                Dim pt As Point = s.GetProjection(Me)
                If pt Is Nothing Then : Continue For : End If
                Dim Distance As Double = pt.Distance2D(Me)
                ' Distances are dictionary keys, so on equal distances the first segment's
                ' projection is kept.
                If Not d.ContainsKey(Distance) Then
                    d.Add(Distance, pt)
                End If
            Next
        Else
            For Each l As Line In p.LineSegments
                Dim pp As Point = Me.GetProjection(l)
                If pp Is Nothing Then : Continue For : End If
                Dim dd As Double = pp.Distance2D(Me)
                If Not d.ContainsKey(dd) Then
                    d.Add(dd, pp)
                End If
            Next
        End If
        ' Nothing comes back when the point projects onto no segment.
        Dim c_point As Point = Nothing
        Dim c_distance As Double = 99999999
        For Each kvp In d
            If kvp.Key < c_distance Then
                c_distance = kvp.Key
                c_point = kvp.Value
            End If
        Next

        Return c_point
    End Function

    ''' <summary>
    ''' Gets the projection to the nearest linesegment on the polyline, else it may project somewhere between segments.
    ''' </summary>
    ''' <param name="p">The Polyline on which to project.</param>
    ''' <param name="lineSegment">Returns the linesegment on which the projected point lies.</param>
    ''' <returns></returns>
    Public Function GetProjection(p As Polyline, ByRef lineSegment As Line) As Point
        Dim d As New Dictionary(Of Double, Tuple(Of Point, Line))
        For Each l As Line In p.LineSegments
            Dim pp As Point = Me.GetProjection(l)
            If pp Is Nothing Then : Continue For : End If
            Dim dd As Double = pp.Distance2D(Me)
            ' On equal distances, the first segment is kept.
            If Not d.ContainsKey(dd) Then
                Dim value As New Tuple(Of Point, Line)(pp, l)
                d.Add(dd, value)
            End If
        Next
        Dim c_distance As Double = 99999999
        Dim c_point As Point = Nothing

        For Each kvp In d
            If kvp.Key < c_distance Then
                c_distance = kvp.Key
                c_point = kvp.Value.Item1
                ' lineSegment is assigned only when a projection is found; otherwise the
                ' caller's value stays.
                lineSegment = kvp.Value.Item2
            End If
        Next

        Return c_point
    End Function

    Public Function GetProjection(Polylines As List(Of Polyline)) As Point
        ' Returns the projection on the first polyline that has one, not the nearest
        ' projection across all polylines.
        For Each pl In Polylines
            Dim p As Point = Me.GetProjection(pl)
            If p Is Nothing Then
                Continue For
            Else
                Return p
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function GetProjection(p As Point, v As Line, Optional ExtendLineToInfinity As Boolean = False) As Point
        If v Is Nothing Then
            Return Nothing
        End If
        ' The perpendicular through p reaches only 1000 units to each side, so a point farther
        ' than that from the line gets Nothing back. This holds even with ExtendLineToInfinity
        ' set, because only v is extended. 4.71238898038469 is 3π/2, which puts the two ends
        ' on opposite sides of p.
        Dim vcp1 As Point = p.Polar(v.Angle + System.Math.PI / 2, 1000)
        Dim vcp2 As Point = p.Polar(v.Angle + 4.71238898038469, 1000)

        Dim vcl As New VectorDraw.Professional.vdFigures.vdLine(New gPoint(v.FromPoint.X, v.FromPoint.Y), New gPoint(v.ToPoint.X, v.ToPoint.Y))
        Dim vcl2 As New VectorDraw.Professional.vdFigures.vdLine(New gPoint(vcp1.X, vcp1.Y), New gPoint(vcp2.X, vcp2.Y))
        Dim ipts As New gPoints
        Dim ir As VectorDraw.Professional.Constants.VdConstInters = VectorDraw.Professional.Constants.VdConstInters.VdIntOnBothOperands
        If ExtendLineToInfinity = True Then
            ir = VectorDraw.Professional.Constants.VdConstInters.VdIntExtendThis
        End If
        vcl.IntersectWith(vcl2, ir, ipts)
        If ipts.Count > 0 Then
            ' The intersection is found in XY only, so the result always has Z = 0 and carries
            ' p's units.
            Return New Point(ipts(0).x, ipts(0).y, 0, p.Unit, p.ViewUnit)
        End If
        Return Nothing
    End Function

    Public Shared Function GetProjection3D(p As Point, v As Line, Optional ExtendLineToInfinity As Boolean = False) As Point
        Dim lp1 As gPoint = v.FromPoint.TogPoint()
        Dim lp2 As gPoint = v.ToPoint.TogPoint()
        ' For a zero-length line, or when p lies within 0.0001 of an end, the line's own
        ' endpoint object is returned rather than a copy. Changing the result changes the
        ' line.
        If v.FromPoint.SameCoords(v.ToPoint, testZ:=True) Then
            ' Line is 0 long
            Return v.FromPoint
        End If
        If v.FromPoint.SameCoords(p, 0.0001, True) Then
            Return v.FromPoint
        End If
        If v.ToPoint.SameCoords(p, 0.0001, True) Then
            Return v.ToPoint
        End If

        Dim vpp As New Vector(lp1, p.TogPoint())
        Dim vl As New Vector(lp1, lp2)
        ' The dot-product ratio gives the fraction of the line's length at which the foot of
        ' the perpendicular lies. Multiplying by the 3D length turns that fraction into a
        ' distance from FromPoint. Example: for line (0,0,0)-(10,0,0) and p (3,4,0), 30 / 100
        ' × 10 = 3.
        Dim projectionDistance = (vpp.Dot(vl) / vl.Dot(vl)) * lp1.Distance3D(lp2)
        If ExtendLineToInfinity = False Then
            ' Without extension, a foot before FromPoint or beyond the line's length returns
            ' Nothing.
            If projectionDistance < 0 OrElse v.Length < projectionDistance Then
                Return Nothing
            End If
        End If

        ' The result starts at FromPoint with Unit 1 and is moved along the line by
        ' projectionDistance.
        Dim ppr As New Point(lp1, 1)
        ppr.SetOffset(v, projectionDistance)
        Return ppr

    End Function

    Public Function TogPoint() As gPoint
        Return New gPoint(Me.X, Me.Y, Me.Z)
    End Function

    Private Function ViewToStorage(value As Double) As Double
        If Me.Unit = Me.ViewUnit Then
            Return value
        End If
        Return Units.UnitConverter.Convert(value, Me.ViewUnit, Me.Unit)
    End Function

    ''' <summary>
    ''' Changes the coordinates of this point displacing it according to the specified Vector.
    ''' </summary>
    ''' <param name="displacementVector">The Vector on which this point will be displaced.</param>
    Public Sub Displace(displacementVector As Line)
        Dim v As Point = Me.Polar(displacementVector.Angle, displacementVector.Length)

        ' The backing fields are written directly, so Unit and ViewUnit are left as they are.
        ' The values come from Polar, which works in this point's view unit.
        _X.Value = ViewToStorage(v.X)
        _Y.Value = ViewToStorage(v.Y)
        _Z.Value = ViewToStorage(v.Z)
    End Sub

    Public Sub Displace(fromPoint As Point, toPoint As Point)
        Me.Displace(New Line(fromPoint, toPoint, ""))
    End Sub
    Public Sub Displace3D(displacementVector As Line)
        ' The new point starts with the 801 initialiser units before SetOffsetFrom fills it.
        Dim v As New Point
        v.SetOffsetFrom(Me, displacementVector, displacementVector.Length)

        _X.Value = ViewToStorage(v.X)
        _Y.Value = ViewToStorage(v.Y)
        _Z.Value = ViewToStorage(v.Z)
    End Sub
    ''' <summary>
    ''' Returns a new point displacing a copy of this point according to the specified Vector.
    ''' </summary>
    ''' <param name="displacementVector">The Vector on which this point will be displaced.</param>
    ''' <returns>A new instance of Point.</returns>
    Public Function GetDisplaced(displacementVector As Line) As Point
        Dim v As Point = Me.Polar(displacementVector.Angle, displacementVector.Length)
        Return v
    End Function

    Public Function GetDisplaced(pFrom As Point, pTo As Point) As Point
        ' Moves by the XY angle and distance from pFrom to pTo. This point itself is not
        ' changed.
        Return Me.Polar(pFrom.GetAngle(pTo), pFrom.Distance2D(pTo))
    End Function

    Public Function GetDisplaced3D(displacementVector As Line, length As Double) As Point
        ' The copy is overwritten by the offset from this point, so only its units carry over.
        Dim v As Point = New Point(Me)
        v.SetOffsetFrom(Me, displacementVector, length)
        Return v
    End Function

    Public Function GetDisplaced3D(displacementVector As Line) As Point
        Return Me.GetDisplaced3D(displacementVector, displacementVector.Length)
    End Function

    ''' <summary>
    ''' The pivot is moved to the origin, the point is rotated about Z, and the result is moved
    ''' back. Z is therefore preserved, and this point is left unchanged.
    ''' </summary>
    Public Function GetRotatedAround(pivotPoint As Point, angle As Double) As Point
        Dim m As New Matrix()
        m.TranslateMatrix(-1 * pivotPoint.TogPoint())
        m.RotateZMatrix(angle)
        m.TranslateMatrix(pivotPoint.TogPoint())
        Dim p As New Point(Me)
        p.TransformBy(m)
        Return p
    End Function
    Public Overridable Function Description(Optional DecimalPlaces As Integer = 3, Optional ShowZ As Boolean = False) As String
        Dim Separator As String = "; "

        Select Case System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Case ","
                Separator = "; "
            Case "."
                Separator = ", "
        End Select


        ' The N format uses the current culture and inserts group separators, which is why the
        ' field separator follows the decimal separator. Any other decimal separator keeps ";
        ' ".
        Dim s As String = "(" & X.ToString("N" & DecimalPlaces) & Separator & Y.ToString("N" & DecimalPlaces)
        If ShowZ Then
            s += Separator & Z.ToString("N" & DecimalPlaces)
        End If
        s += ")"
        Return s
    End Function
    Public Overrides Function ToString() As String
        Return ToString(decimals:=3, delimeter:=", ", withZCoord:=True)
    End Function
    Public Overloads Function ToString(decimals As Integer, delimeter As String, Optional ByVal withZCoord As Boolean = True) As String
        ' Fixed-point format with the invariant culture never inserts group separators. With
        ' the default ", " delimiter, the output reads back through FromCommaSeparatedString.
        Dim cvs As String = String.Format("F{0}", decimals)
        Dim s As String = String.Format("{0}{1}{2}", X.ToString(cvs, System.Globalization.CultureInfo.InvariantCulture), delimeter, Y.ToString(cvs, System.Globalization.CultureInfo.InvariantCulture))

        If withZCoord Then : s += String.Format("{0}{1}", delimeter, Z.ToString(cvs, System.Globalization.CultureInfo.InvariantCulture)) : End If

        Return s
    End Function

    Public Function DebugString(Optional ByVal Color As Drawing.Color = Nothing, Optional ByVal MarkType As MarkTypes = MarkTypes.X, Optional ByVal Diameter As Double = 0.01, Optional ByVal Text As String = "", Optional DebugPoint As Boolean = False, Optional decimals As Integer = 5) As String
        Dim s As String = ""
        If DebugPoint Then : s += "point " : End If

        ' The N format uses the current culture, so group and decimal separators follow the
        ' user's settings. Fields are separated by ";".
        s += X.ToString(String.Format("N{0}", decimals)) & ";" & Y.ToString(String.Format("N{0}", decimals)) & ";" & Z.ToString(String.Format("N{0}", decimals))
        If DebugPoint Then
            ' Nothing here is the default Color, so the colour is written only when one was
            ' passed.
            If Color <> Nothing Then
                s += " color=" & Color.ToArgb()
            End If
        End If
        If DebugPoint Then
            s += " marktype=" & MarkType.ToString()
        End If
        If DebugPoint Then
            s += " diameter=" & Diameter.ToString("N2")
        End If
        If DebugPoint Then
            If Text <> "" Then
                s += " text=" & Text
            End If
        End If
        Return s
    End Function
    Public Shared Function Collinear(a As Point, b As Point, c As Point, Optional offset As Double = 0.000001) As Boolean
        ' This is half the cross product, that is, the signed triangle area in XY. The
        ' tolerance is compared against an area, not a distance. Example: a (0,0), b (10,0), c
        ' (5, 0.0000001) gives area 0.0000005, which is below 1e-6, so the points count as
        ' collinear.
        Dim area As Double = ((b.X - a.X) * (c.Y - a.Y) - (c.X - a.X) * (b.Y - a.Y)) / 2
        Return System.Math.Abs(area) < offset
    End Function

    Public Shared Function Centroid(Points As List(Of Point)) As Point
        Dim cx As Double = 0
        Dim cy As Double = 0
        ' Each a is the cross product of consecutive vertices taken in reverse order. Its sign
        ' cancels because cx, cy and cm all carry it. Example: the square (0,0), (2,0), (2,2),
        ' (0,2) gives (1,1).
        Dim cm As Double = 0 'It is actually 3*the area. But since we only use it in a ratio, it didn't matter whether it's just the area or 3 * the area.
        Dim a As Double
        Dim p, r As Point
        ' Starting r at the last point closes the polygon. An empty list throws on Points(-1).
        r = Points(Points.Count - 1)
        For q As Integer = 0 To Points.Count - 1
            p = Points(q)
            a = (p.Y * r.X) - (p.X * r.Y)
            cm += a
            cx += (p.X + r.X) * a
            cy += (p.Y + r.Y) * a
            r = p
        Next
        cm *= 3
        ' Zero area, as with collinear points or fewer than three points, returns Nothing. Z
        ' is always 0 in the result.
        If cm = 0 Then
            Return Nothing
        End If
        cx = cx / cm
        cy = cy / cm
        Return New Point(cx, cy)
    End Function

    Public Sub DebugDraw(Optional ByVal Color As Drawing.Color = Nothing, Optional ByVal MarkType As MarkTypes = MarkTypes.X, Optional ByVal diameter As Double = 0.1, Optional ByVal text As String = "")
        ' A default Color is replaced by the next cycled colour so that successive debug
        ' points can be told apart.
        If Color = Nothing Then
            Color = Debug.CycledColor()
        End If
        Debug.DebugDraw("point", DebugString(Color, MarkType, diameter, text, True))
    End Sub

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Geometry.Point"
        End Get
    End Property

    ''' <summary>
    ''' Types of marks available
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MarkTypes
        Cross = 1
        X = 2
        CircleOutline = 3
        CircleFilled = 4
        ''' <summary>An X drawn at the given size, for marks that must stand out.</summary>
        bigX = 5
        ''' <summary>A small filled dot.</summary>
        Dot = 6
        ''' <summary>A short horizontal stroke, a minus sign.</summary>
        SubtractionSign = 7
        ''' <summary>A circle outline: the same mark as CircleOutline.</summary>
        Circle = CircleOutline
    End Enum

    Public Enum PointOrder
        DoNotOrder = 0
        DistanceAscending = 1
        DistanceDescending = 2
    End Enum

#Region "Copied from bricscad VectorDraw extension"
    ''' <summary>
    ''' Two Nothing values are equal, and Nothing never equals a point. Otherwise the three
    ''' coordinates must each differ by less than 0.001.
    ''' </summary>
    Public Shared Operator =(p1 As Point, p2 As Point) As Boolean
        Select Case (From p In {p1, p2}
                     Where p Is Nothing).Count
            Case 1
                ' One only is Nothing, that is not equal
                Return False
            Case 2
                ' Both are Nothing thus they are equal
                Return True
            Case Else
                ' third option (== 0) neither is Nothing
        End Select
        If (System.Math.Abs(p1.X - p2.X) < 0.001 AndAlso System.Math.Abs(p1.Y - p2.Y) < 0.001 AndAlso System.Math.Abs(p1.Z - p2.Z) < 0.001) Then
            Return True
        End If
        Return False
    End Operator

    ''' <summary>
    ''' A difference of exactly 0.001 in a coordinate makes both = and &lt;&gt; return False. =
    ''' needs every difference strictly below 0.001, while &lt;&gt; needs one strictly above it.
    ''' </summary>
    Public Shared Operator <>(p1 As Point, p2 As Point) As Boolean
        Dim oneIsNull = (From a In {p1, p2}
                         Where a Is Nothing).Count
        Select Case oneIsNull
            Case 1
                ' One only is Nothing, that is not equal
                Return True
            Case 2
                ' Both are Nothing thus they are equal
                Return False
            Case Else
                ' third option (== 0) neither is Nothing
        End Select

        If (System.Math.Abs(p1.X - p2.X) > 0.001 OrElse System.Math.Abs(p1.Y - p2.Y) > 0.001 OrElse System.Math.Abs(p1.Z - p2.Z) > 0.001) Then
            Return True
        End If
        Return False
    End Operator

    Public Function Equals3D(other As Point, Optional threshold As Double = 0.001) As Boolean
        Return System.Math.Abs(X - other.X) < threshold AndAlso
        System.Math.Abs(Y - other.Y) < threshold AndAlso
        System.Math.Abs(Z - other.Z) < threshold
    End Function


    Public Function Equals2D(other As Point, Optional threshold As Double = 0.001) As Boolean
        Dim dx = System.Math.Abs(X - other.X)
        Dim dy = System.Math.Abs(Y - other.Y)

        Return dx < threshold AndAlso
        dy < threshold
    End Function

    Public Function Equals3D(Optional x As Double? = Nothing, Optional y As Double? = Nothing, Optional z As Double? = Nothing, Optional threshold As Double = 0.001) As Boolean
        If x IsNot Nothing Then
            If System.Math.Abs(x.Value - Me.X) > threshold Then
                Return False
            End If
        End If
        If y IsNot Nothing Then
            If System.Math.Abs(y.Value - Me.Y) > threshold Then
                Return False
            End If
        End If
        If z IsNot Nothing Then
            If System.Math.Abs(z.Value - Me.Z) > threshold Then
                Return False
            End If
        End If
        Return True
    End Function


    Public Function Equals2D(Optional x As Double? = Nothing, Optional y As Double? = Nothing, Optional threshold As Double = 0.001) As Boolean
        If x IsNot Nothing Then
            If System.Math.Abs(x.Value - Me.X) > threshold Then
                Return False
            End If
        End If
        If y IsNot Nothing Then
            If System.Math.Abs(y.Value - Me.Y) > threshold Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Sub TestTimes()
        Dim sum1 As Double = 0
        Dim sum2 As Double = 0
        Dim d1 As Double, d2 As Double

        For i = 1 To 100000
            d1 = 0
            d2 = 0
            sum1 += d1
            sum2 += d2
        Next
        Dim q As Integer = 1
    End Sub
#End Region

    Public Property Unit As Integer Implements IHasUnit.Unit
        Get
            Return _Unit.Value
        End Get
        Set
            ' Setting Unit converts nothing. The stored numbers stay the same and are simply
            ' read as being in the new unit.
            _Unit.Value = Value
        End Set
    End Property


    Public ReadOnly Property UnitText(Optional inBrackets As Boolean = False, Optional ViewUnit As Boolean = True) As String Implements IHasUnit.UnitText
        Get

            ' Always returns an empty string, whatever arguments are passed.
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns the angle of the line between [1;0;0] and this point
    ''' </summary>
    Public Function getAngleWithX() As Double
        Dim xvector As New Point(1, 0, 0)
        Dim p As New Point(X, Y)
        Return p.GetAngle(xvector)
    End Function

    ''' <summary>
    ''' Returns the angle of the line between [0;0;1] and this point
    ''' </summary>
    Public Function getAngleWithZ() As Double
        Dim zVector As New Point(0, 0, 1)
        Return Me.GetAngle(zVector)
    End Function

    ''' <summary>
    ''' Returns the distance form 0,0,0 point
    ''' </summary>
    Public Function getDistanceFromOrigin2D() As Double
        Dim p2 As New Point(0, 0, 0)
        Return Me.Distance2D(p2)
    End Function

    ''' <summary>
    ''' Returns the distance from 0,0,0 point
    ''' </summary>
    Public Function getDistanceFromOrigin3D() As Double
        Dim p2 As New Point(0, 0, 0)
        Return Me.Distance3D(p2)
    End Function

    ''' <summary>
    ''' Returns TRUE if this point has the same X coordinate of the other point, using the specified confront threshold.
    ''' </summary>
    ''' <param name="other">The other point we are comparing by X coordinate.</param>
    ''' <param name="proximityThreshold">The threshold, enlarges the region in which two coordinates are considered "the same".</param>
    ''' <returns></returns>
    Public Function SameX(other As Point, proximityThreshold As Double) As Boolean
        Return System.Math.Abs(Me.X - other.X) < proximityThreshold
    End Function

    ''' <summary>
    ''' Returns TRUE if this point has the same Y coordinate of the other point, using the specified confront threshold.
    ''' </summary>
    ''' <param name="other">The other point we are comparing by Y coordinate.</param>
    ''' <param name="proximityThreshold">The threshold, enlarges the region in which two coordinates are considered "the same".</param>
    ''' <returns></returns>
    Public Function SameY(other As Point, proximityThreshold As Double) As Boolean
        Return System.Math.Abs(Me.Y - other.Y) < proximityThreshold
    End Function

    ''' <summary>
    ''' Returns TRUE if this point has the same Z coordinate of the other point, using the default confront threshold of 0.001.
    ''' </summary>
    ''' <param name="other">The other point we are comparing by Z coordinate.</param>
    ''' <returns></returns>
    Public Function SameZ(other As Point) As Boolean
        Return System.Math.Abs(Me.Z - other.Z) < 0.001
    End Function

    ''' <summary>
    ''' Returns a new point in (0,0,0)
    ''' </summary>
    Public Shared Function Zero() As Point
        Return New Point(0, 0, 0)
    End Function

    ''' <summary>
    ''' Returns TRUE if the points distance is less than the specified distance threshold, using the 2D distane function that doesn't take in account the height.
    ''' </summary>
    ''' <param name="other">The other point.</param>
    ''' <param name="distanceThreshold">The maximum tolerated distance to considering the 2 points as near in space.</param>
    ''' <returns></returns>
    Public Function IsNear(other As Point, Optional distanceThreshold As Double = 0.1) As Boolean
        Return Me.Distance2D(other) < distanceThreshold
    End Function

    ''' <summary>
    ''' Used to debug a point OF THE PLOT IN QUESTION.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property ShortDescription As String
        Get
            Dim p As String = String.Format("({0}, {1}, {2})", X.ToString("N2", System.Globalization.CultureInfo.InvariantCulture), Y.ToString("N2", System.Globalization.CultureInfo.InvariantCulture), Z.ToString("N2", System.Globalization.CultureInfo.InvariantCulture))
            Return p
        End Get

    End Property

    ''' <summary>
    ''' Gets a sequence of points having Bulge = 0 from a series of points or point arrays
    ''' </summary>
    ''' <param name="pointsOrPointArrays"></param>
    ''' <returns></returns>
    Public Shared Function FromPointsOrArrays(ParamArray pointsOrPointArrays() As Object) As IEnumerable(Of Point)
        ' Single points or point arrays are valid, return a single list
        Dim result As New List(Of Point)
        ' Each point is wrapped in a new Vertex with 0, so the results are new Vertex objects,
        ' not the passed points. Other types, including lists, are skipped.
        For Each obj In pointsOrPointArrays
            If TypeOf obj Is Point Then
                result.Add(New Vertex(CType(obj, Point), 0))
            ElseIf TypeOf obj Is Point() Then
                result.AddRange(From i In TryCast(obj, Point())
                                Select New Vertex(i, 0))
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Gets a string descriptor describing this point, with decimal separator matching the InvariantCulture decimal point separator.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property DebugStringN3 As String
        Get
            Dim c = System.Globalization.CultureInfo.InvariantCulture
            Dim p As String = String.Format("({0}, {1}, {2})", X.ToString("N3", c), Y.ToString("N3", c), Z.ToString("N3", c))
            Return p
        End Get
    End Property

    ''' <summary>
    ''' Gets a string descriptor describing this point, with decimal separator matching the InvariantCulture decimal point separator. Uses only the X and Y coordinates.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property DebugString2DN3 As String
        Get
            Dim c = System.Globalization.CultureInfo.InvariantCulture
            Dim p As String = String.Format("({0}, {1})", X.ToString("N3", c), Y.ToString("N3", c))
            Return p
        End Get
    End Property

    ''' <summary>
    ''' Snaps this point to the specified grid step resolution, affecting only the least significant digit
    ''' </summary>
    Public Sub SnapToGrid(ByVal gridStep As Double)
        ' CInt rounds half to even. Example: with step 0.5, X = 1.25 gives 2.5, which rounds
        ' to 2, so X becomes 1.0; X = 1.75 gives 3.5, which rounds to 4, so X becomes 2.0. A
        ' quotient outside the Integer range, for example a step of 0, throws
        ' OverflowException. Z is not changed.
        X = CInt(X * 1 / gridStep) * gridStep
        Y = CInt(Y * 1 / gridStep) * gridStep
    End Sub
    ''' <summary>
    ''' Snaps this point to the specified grid step resolution, affecting only the least significant digit. Returns this point.
    ''' </summary>
    Public Function SnappedToGrid(ByVal gridStep As Double) As Point
        ' Changes this point and returns it. Use GetSnappedToGrid to keep the original.
        SnapToGrid(gridStep)
        Return Me
    End Function

    ''' <summary>
    ''' Returns a copy of this point, snapped to the specified grid step resolution, affecting only the least significant digit. Returns this point.
    ''' </summary>
    Public Function GetSnappedToGrid(ByVal gridStep As Double) As Point
        Return Me.Copy().SnappedToGrid(gridStep)
    End Function

    ''' <summary>
    ''' Gets a matrix of elements disposed using a regular spacing between rows and columns.
    ''' </summary>
    ''' <param name="bottomLeft">The bottom left point of the grid. It is the starting point.</param>
    ''' <param name="rows">How many rows.</param>
    ''' <param name="columns">How many columns.</param>
    ''' <param name="horizontalClearance">The horizontal space between two consecutive points.</param>
    ''' <param name="verticalClearance">The vertical space between two consecutive points.</param>
    ''' <returns></returns>
    Public Shared Function GetGrid(ByVal bottomLeft As Point, ByVal rows As Integer, ByVal columns As Integer,
                                            ByVal horizontalClearance As Double, ByVal verticalClearance As Double) As Point()
        Dim result As New List(Of Point)
        For rr = 0 To rows - 1
            For cc = 0 To columns - 1
                ' The list is row by row from the bottom and left to right within a row.
                ' Example: 2 rows by 3 columns gives 6 points, and index 4 is row 1, column 1.
                Dim p As Point = bottomLeft.PolarRight(horizontalClearance * cc).PolarUp(rr * verticalClearance)
                result.Add(p)
            Next
        Next
        Return result.ToArray()
    End Function
    ''' <summary>
    ''' Gets a topographical matrix of elements having a regular and predefined step between every consecutive element along the horizontal direction.
    ''' </summary>
    ''' <param name="bottomLeft">The bottom left point of the matrix. It is the starting point.</param>
    ''' <param name="rows">How many rows.</param>
    ''' <param name="columns">How many columns.</param>
    ''' <param name="horizontalClearance">The horizontal space between two consecutive points.</param>
    ''' <param name="verticalClearance">The vertical space between two consecutive rows.</param>
    ''' <returns></returns>
    Public Shared Function GetMatrix(ByVal bottomLeft As Point, ByVal rows As Integer, ByVal columns As Integer,
                                            ByVal horizontalClearance As Double, ByVal verticalClearance As Double) As Point()
        Return GetGrid(bottomLeft, rows, columns, horizontalClearance, verticalClearance)
    End Function
    ''' <summary>
    ''' Snaps this point to the specified other one, based on the settings passed.
    ''' </summary>
    ''' <param name="other">The point we want to snap to.</param>
    ''' <param name="proximityThreshold">The maximum threshold distance we are tolerating to snap this point to the other one.</param>
    ''' <param name="snapSettings">Optional settings object detailing how this point must be snapped to the other one</param>
    ''' <returns></returns>
    Public Function SnapTo(other As Point, proximityThreshold As Double, Optional snapSettings As SnapSettings = Nothing) As Boolean
        If snapSettings Is Nothing Then
            snapSettings = SnapSettings.Default
        End If

        ' With Z checked, the height difference is limited by MinimumDistanceThreshold, the
        ' same value used below as the lower XY bound.
        If Not snapSettings.IgnoreZ Then
            ' Height difference too wide according to the snap settings.
            If System.Math.Abs(Me.Z - other.Z) > snapSettings.MinimumDistanceThreshold Then
                Return False
            End If
        End If


        Dim d As Double
        d = Me.Distance2D(other)
        ' Only XY distances in [MinimumDistanceThreshold, proximityThreshold] snap. Points
        ' already closer than the minimum are left alone and return False.
        If d < snapSettings.MinimumDistanceThreshold OrElse d > proximityThreshold Then
            ' Points near within the minimum threshold or not near enough are not snapped
            Return False
        Else
            Me.X = other.X
            Me.Y = other.Y
            If Not snapSettings.IgnoreZ Then
                Me.Z = other.Z
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' The point is snapped to the specified sequence of points, if within the specified proximity distance.
    ''' </summary>
    ''' <param name="other">The point we want to snap to.</param>
    ''' <param name="proximityThreshold">The maximum threshold distance we are tolerating to snap this point to the other one.</param>
    ''' <param name="snapSettings">Optional settings object detailing how this point must be snapped to the other one</param>
    ''' <returns>TRUE if the point is snapped to at least one of the specified points.</returns>
    Public Function SnapTo(other As IEnumerable(Of Point), proximityThreshold As Double, Optional snapSettings As SnapSettings = Nothing) As Boolean
        ' Stops at the first point that snaps in sequence order, which may not be the nearest
        ' one.
        For Each p In other
            If Me.SnapTo(p, proximityThreshold, snapSettings) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The point is snapped to the line if the line is near enough.
    ''' </summary>
    ''' <param name="line"></param>
    ''' <param name="proximityThreshold"></param>
    ''' <param name="extendLineToInfinity">Optional parameter that can be set to TRUE. The default value is FALSE.</param>
    ''' <param name="displacementVector">Returns a Vector detailing which is the distance of this point from the line, and its angle.
    ''' Eventually could be used in other methods not provided by this class.</param>
    ''' <returns></returns>
    Public Function SnapTo(line As Line, proximityThreshold As Double, Optional extendLineToInfinity As Boolean = False, Optional ByRef displacementVector As Line = Nothing) As Boolean
        Dim projection = Me.GetProjection(line, extendLineToInfinity)
        If projection Is Nothing Then
            Return False
        End If
        ' The displacement vector is set only on success; otherwise the caller's value is left
        ' unchanged. The distance is measured in XY, and the comparison is strict.
        If Me.Distance2D(projection) < proximityThreshold Then
            displacementVector = New Line
            displacementVector.FromPoint = Me.Copy
            Me.SetCoordinatesFrom(projection)
            displacementVector.ToPoint = Me.Copy
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Snaps this point in order to be both orthogonal and aligned with the specified previous one.
    ''' Using this methods can result in a "constant zigzag mode" as for the PLINE object in Autocad.
    ''' </summary>
    ''' <param name="previous">The previous point.</param>
    ''' <returns>TRUE if the point has been snapped to the x or y coordinate of the previous point, whichever is the closer.</returns>
    Public Function SnapToOrthoAxis(previous As Point, proximityThreshold As Double) As Boolean
        ' X is checked first. When both axes are within range, only X is aligned.
        If System.Math.Abs(previous.X - Me.X) < proximityThreshold Then
            Me.X = previous.X
            Return True
        ElseIf System.Math.Abs(previous.Y - Me.Y) < proximityThreshold Then
            Me.Y = previous.Y
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Applies the specified snaps to this point, supposing that any previous point is already a submultiple of the snap resolution
    ''' </summary>
    ''' <param name="previous">Any previous point, can be nothing if it is the starting point of the series.</param>
    ''' <param name="lsnapToGrid">If set to TRUE, snaps this point to the specified grid step resolution.</param>
    ''' <param name="gridStep">The grid step resolution value, if this point will be snapped to grid. If lsnapToGrid is set to FALSE, this parameter is ignored.</param>
    ''' <param name="lsnapToOrtho">If set to TRUE, snaps this point to be aligned to the specified previous point, and eventually snapping it to grid if provided.</param>
    Public Sub ApplySnaps(previous As Point, proximityThreshold As Double, lsnapToGrid As Boolean, gridStep As Double, lsnapToOrtho As Boolean, lsnapToOrthoAxis As Boolean)
        ' Without a previous point, only grid snapping applies. With one, the grid is ignored
        ' and full ortho takes precedence over axis snapping. proximityThreshold is used only
        ' by axis snapping.
        If previous Is Nothing Then
            If lsnapToGrid Then
                Me.SnapToGrid(gridStep)
            End If
        Else
            If lsnapToOrtho Then
                Me.OrthoWith(previous)
            ElseIf lsnapToOrthoAxis Then
                Me.SnapToOrthoAxis(previous, proximityThreshold)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets this point X or Y to the correspondent coordinate of the specified previous point, whichever is the closer.
    ''' </summary>
    ''' <param name="previous"></param>
    Public Sub OrthoWith(previous As Point)
        Dim vx = System.Math.Abs(previous.X - Me.X)
        Dim vy = System.Math.Abs(previous.Y - Me.Y)

        ' The coordinate with the smaller difference is aligned. On a tie, Y is aligned.
        If vx < vy Then
            Me.X = previous.X
        Else
            Me.Y = previous.Y
        End If
    End Sub

    ''' <summary>
    ''' Snaps this point's x coordinate to the specified one if the difference in X is near enough to the passed parameter.
    ''' </summary>
    ''' <param name="x"></param>
    ''' <returns></returns>
    Public Function SnapX(x As Double, proximityThreshold As Double) As Boolean
        Dim vx = System.Math.Abs(x - Me.X)
        ' The comparison is strict: a difference of exactly proximityThreshold does not snap.
        If vx < proximityThreshold Then
            Me.X = x
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Snaps this point's y coordinate to the specified one if the difference in Y is near enough to the passed parameter.
    ''' </summary>
    ''' <param name="y"></param>
    ''' <returns></returns>
    Public Function SnapY(y As Double, proximityThreshold As Double) As Boolean
        Dim vy = System.Math.Abs(y - Me.Y)
        If vy < proximityThreshold Then
            Me.Y = y
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Changes the coordinates of the point in order to snap the specified list of lines.
    ''' Does not extend the lines to infinity by default, except if the optional parameter is set to TRUE. In this case, the distance is checked from any point of the extended line to the one of this point.
    ''' </summary>
    ''' <param name="lines">The collection of lines to snap.</param>
    ''' <param name="proximityThreshold">The maximum threshold of distance between the point and its previous in order to make the difference valid.</param>
    ''' <param name="extendLinesToInfinity">Optional parameter. The default value is FASLE. The flag coupled with the Previous argument is used to indicate whether the distance has to be checked normal or extended to infinity.</param>
    ''' <returns></returns>
    Public Function SnapTo(lines As IEnumerable(Of Line), proximityThreshold As Double, Optional extendLinesToInfinity As Boolean = False, Optional ByRef displacementVector As Line = Nothing) As Boolean
        Dim oldPoint As Point = Me.Copy
        ' Any stops at the first line that snaps, so later lines are never tried, and the
        ' point moves at most once. Lines are tried in sequence order, not by nearness.
        Dim result = lines.Select(Function(l) Me.SnapTo(l, proximityThreshold, extendLinesToInfinity)).Any(Function(b) b = True)
        ' The displacement is always assigned. It has zero length when nothing snapped.
        displacementVector = New Line(oldPoint, Me, "")
        Return result
    End Function

    ''' <summary>
    ''' Changes the coordinates of the point in order to snap the linesegments of the specified collection of polylines.
    ''' </summary>
    ''' <param name="polylines">The collection of polylines to snap.</param>
    ''' <param name="proximityThreshold">The maximum threshold of distance between the point and its previous in order to make the difference valid.</param>
    ''' <param name="extendLinesToInfinity">Optional parameter. The default value is FASLE. The flag coupled with the Previous argument is used to indicate whether the distance has to be checked normal or extended to infinity.</param>
    ''' <returns></returns>
    Public Function SnapTo(polylines As IEnumerable(Of Polyline), proximityThreshold As Double, Optional extendLinesToInfinity As Boolean = False, Optional ByRef displacementVector As Line = Nothing) As Boolean
        ' All segments of all polylines are tried as one flat sequence, in polyline order.
        Dim lines As IEnumerable(Of Line) = polylines.SelectMany(Function(p) p.LineSegments)
        Return Me.SnapTo(lines, proximityThreshold, extendLinesToInfinity, displacementVector)
    End Function

    ''' <summary>
    ''' Returns the Point resulting from the specular symmetry on the specified Axis.
    ''' </summary>
    ''' <param name="axis">The symmetry axis.</param>
    ''' <returns></returns>
    Public Function MirrorOn(axis As Line) As Point
        ' Reflection takes the foot on the axis extended to infinity and steps the same XY
        ' distance past it on the far side. Z is kept from this point.
        Dim projection As Point = Me.GetProjection(axis, True)
        Dim angle As Double = projection.GetAngle(Me)
        Dim distance As Double = projection.Distance2D(Me)
        Dim p As New Point(projection.Polar(angle + System.Math.PI, distance))
        p.Z = Me.Z
        Return p
    End Function

    Public Shared Function GetConcaveHull(points As IEnumerable(Of Point), Optional ByVal scaleFactor As Double = 1, Optional ByVal concavity As Double = 0) As Polyline
        Dim hull As New ConcaveHull(points, scaleFactor, concavity)
        Dim lines As Line() = hull.GetLines()
        Dim p = Polyline.FromLineSegmentsInRandomOrder(lines)
        ' Vertexes closer than 0.001 are merged after the segments are joined.
        p.RemoveRedundantVertexes(0.001)
        Return p
    End Function

    Public Shared Sub RemoveDuplicates(ByVal points As List(Of Point))
        ' Points within 0.001 in XY are grouped. Each group keeps its first point, and the
        ' list is changed in place.
        Dim duplicates = (From p In points.GroupBy(Function(pt) pt, New Point2dComparer(0.001))
                          Where p.Count > 1).ToList()
        For Each g In duplicates
            For Each p In Enumerable.Skip(g, 1)
                points.Remove(p)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Gets a string containing the coordinates of this point, invariant of the culture's decimal separator.
    ''' </summary>
    ''' <returns></returns>
    Public Function Serialize() As String
        ' The general format with the invariant culture gives no group separators, so
        ' Deserialize can split on commas.
        Dim s As String = X.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Z.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return s

    End Function
    ''' <summary>
    ''' Gets a point, using a comma separated list of coordinates, using the invariant culture decimal separator.
    ''' </summary>
    ''' <param name="input">The string containing 3 double numeric values, the third stands for Z coordinate.</param>
    ''' <returns>A new Point</returns>
    Public Shared Function Deserialize(input As String) As Point
        ' Needs at least three values; any extra values are ignored. Empty entries are
        ' removed, so "1,,2,3" reads as (1, 2, 3). Text that is not a number throws
        ' FormatException.
        Dim coords As Double() = input.Split(New Char() {","c}, System.StringSplitOptions.RemoveEmptyEntries).Select(Function(s As String) Double.Parse(s, CultureInfo.InvariantCulture)).
            ToArray()
        Dim p As New Point(coords(0), coords(1), coords(2))
        Return p
    End Function

    Public Sub RoundCoordinates(decimals As Integer)
        ' Math.Round rounds half to even: 2.5 at 0 decimals gives 2. The setters store the
        ' result in the view unit.
        Me.X = System.Math.Round(Me.X, decimals)
        Me.Y = System.Math.Round(Me.Y, decimals)
        Me.Z = System.Math.Round(Me.Z, decimals)

    End Sub
    Public Class Comparer
        Implements IComparer(Of Point)

        Private center As New Point(0, 0)

        ''' <summary>
        ''' The centre is the XY average of the points. An empty list leaves it at (0,0).
        ''' </summary>
        Public Sub New(points As List(Of Point))
            If points.Count() = 0 Then
                Return
            End If
            For Each p As Point In points
                center.X += p.X
                center.Y += p.Y
            Next
            center.X = center.X / points.Count()
            center.Y = center.Y / points.Count()
        End Sub

        Public Function Compare(a As Point, b As Point) As Integer Implements IComparer(Of Point).Compare
            ' Points equal within 0.001 sort as equal. Points right of the centre come before
            ' points left of it.
            If a = b Then
                Return 0
            End If

            If a.X - center.X >= 0 AndAlso b.X - center.X < 0 Then
                Return -1
            End If
            If a.X - center.X < 0 AndAlso b.X - center.X >= 0 Then
                Return 1
            End If
            ' On the vertical line through the centre, the point with the larger Y comes first
            ' when either point is at or above the centre.
            If a.X - center.X = 0 AndAlso b.X - center.X = 0 Then
                If a.Y - center.Y >= 0 OrElse b.Y - center.Y >= 0 Then
                    Return CInt(IIf(a.Y > b.Y, -1, 1))
                End If
                Return CInt(IIf(b.Y > a.Y, -1, 1))
            End If

            ' compute the cross product of vectors (center -> a) x (center -> b)
            Dim det As Double = (a.X - center.X) * (b.Y - center.Y) - (b.X - center.X) * (a.Y - center.Y)
            If det < 0 Then
                Return -1
            End If
            If det > 0 Then
                Return 1
            End If

            ' a and b are on the same line from the center
            ' check which point is closer to the center
            Dim d1 As Double = a.Distance2D(center)
            Dim d2 As Double = b.Distance2D(center)
            Return CInt(IIf(d1 > d2, -1, 1))
        End Function
    End Class

End Class
