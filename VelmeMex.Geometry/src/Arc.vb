' Models a circular arc by its center, radius, and start and end angles in radians, with the sweep
' running from start to end and wrapped by a full turn when negative. It can be built directly,
' from three points on the arc, or parsed from the text that DebugString produces. Membership
' tests, projection and line intersection all measure a point's angle from the start and compare
' it with NormalizedAngle. Length, Area and Bulge are derived from that same sweep. It also
' converts to a VectorDraw arc, a polyline or line segments, and can be offset to a smaller or
' larger radius.
Imports Debug = VelmeMex.TSystem.Debug
Imports VelmeMex.TSystem
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports System.Linq
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants

Public Class Arc
	Sub New()

	End Sub
	Sub New(center As Point, radius As Double, startAngle As Double, endAngle As Double)
		Me._Center = center
		' Radius and the two angles live in TDouble wrappers, so these assignments set their Value
		' rather than replacing the fields.
		Me._Radius.Value = radius
		Me._StartAngle.Value = startAngle
		Me._EndAngle.Value = endAngle
	End Sub

	''' <summary>
	''' find circle from 3 points (arc)
	''' </summary>
	''' <param name="startPoint"></param>
	''' <param name="passPoint"></param>
	''' <param name="endPoint"></param>
	Sub New(startPoint As Point, passPoint As Point, endPoint As Point)
		' The center is where the perpendicular bisectors of the two chords meet; each bisector is
		' built as a unit-length segment, so the intersection must extend both lines.
		Dim l1 = New Line(startPoint, passPoint)
		Dim l2 = New Line(passPoint, endPoint)
		Dim n1 = New Line(l1.MidPoint, l1.MidPoint.Polar(l1.Angle + Math.PI / 2, 1)) 'normal of line 1
		Dim n2 = New Line(l2.MidPoint, l2.MidPoint.Polar(l2.Angle + Math.PI / 2, 1)) 'normal of line 2

		n1.Intersects(n2, Me.Center, True, Line.IntersectionType.ExtendBoth)
		Me.Radius = Me._Center.Distance2D(startPoint)
		Me.StartAngle = Me.Center.GetAngle(startPoint)
		Me.EndAngle = Me.Center.GetAngle(endPoint)
		' If the pass point falls outside the sweep from start to end, swapping the angles makes
		' the arc run the other way round and take in that point.
		If Not IsPointOnArcLine(passPoint) Then
			TSystem.Util.Swap(Me.StartAngle, Me.EndAngle)
		End If
		' A point that is still off the arc after the swap ends construction with an exception.
		If Not IsPointOnArcLine(passPoint) Then
			Throw New Exception("?")
		End If
	End Sub
	Public Sub New(ParamArray points As Point())
		' At least three points are needed; only the first three are used.
		Me.New(points(0), points(1), points(2))
	End Sub

	Private _Center As New Point

	Public Property Center() As Point
		Get
			Return Me._Center
		End Get
		Set
			Me._Center = Value
		End Set
	End Property

	Private _Radius As New TDouble

	Public Property Radius() As Double
		Get
			Return Me._Radius.Value
		End Get
		Set
			Me._Radius.Value = Value
		End Set
	End Property


	Private _StartAngle As New TDouble

	Public Property StartAngle() As Double
		Get
			Return Me._StartAngle.Value
		End Get
		Set
			Me._StartAngle.Value = Value
		End Set
	End Property
	Private _EndAngle As New TDouble

	Public Property EndAngle() As Double
		Get
			Return Me._EndAngle.Value
		End Get
		Set
			Me._EndAngle.Value = Value
		End Set
	End Property
	''' <summary>
	''' Uses tan(sweep/4). The sweep is the difference of the normalized angles, with a full turn
	''' added when the end normalizes below the start. A quarter arc gives about 0.414.
	''' </summary>
	Public ReadOnly Property Bulge As Double
		Get
			Dim a0 = Angle.NormalizeAngle(Me.StartAngle)
			Dim a1 = Angle.NormalizeAngle(Me.EndAngle)
			Dim was = a1 - a0
			If was < 0 Then was += Math.PI * 2
			Return Math.Tan(was / 4)
		End Get
	End Property
	Function IsPointOnArcLine(pt As Point) As Boolean
		' Distance and radius are compared after rounding both to 4 decimals, and the point must
		' lie no further round from the start than the sweep; with start 0 and end π/2, a point at
		' angle π is rejected.
		Dim r = Math.Round(pt.Distance2D(Me.Center), 4)
		If r <> Math.Round(Me.Radius, 4) Then Return False
		Dim ptAngle As Double = 0
		ptAngle = Angle.NormalizeAngle(Me.Center.GetAngle(pt) - Me.StartAngle)
		If ptAngle > Me.NormalizedAngle Then Return False
		Return True
	End Function
	Function IsPointInArc(pt As Point) As Boolean
		' Same sweep test as IsPointOnArcLine, but any distance up to the radius passes, so this
		' tests the filled sector.
		Dim r = Math.Round(pt.Distance2D(Me.Center), 4)
		If r > Math.Round(Me.Radius, 4) Then Return False
		Dim ptAngle As Double = 0
		ptAngle = Angle.NormalizeAngle(Me.Center.GetAngle(pt) - Me.StartAngle)
		If ptAngle > Me.NormalizedAngle Then Return False
		Return True

	End Function
	Function GetProjection(p As Point) As Point
		Dim ptAngle = Me.Center.GetAngle(p)
		Dim a = Angle.NormalizeAngle(ptAngle - Me.StartAngle)
		If a <= Me.NormalizedAngle Then
			' Radial projection onto the circle; directions outside the sweep give Nothing.
			Return Me.Center.Polar(ptAngle, Me.Radius)
		Else
			Return Nothing
		End If

	End Function

	Function GetInterSections(l As Line) As List(Of Point)
		' Solves |F + s·D − C|² = R² for the infinite line through From and To, with D = (k, m)
		' and N = C − F = (n, o), reduced to s² − 2ts + u = 0. For center 0, radius 5 and the line
		' x = −3, t = 0.5, v ≈ 0.444, and the roots give (−3, −4) and (−3, 4).
		GetInterSections = New List(Of Point)
		Dim EPSILON As Double = 0.0000000001
		Dim d, h, i, j, k, m, n, o, p, q, r, t, u, v As Double
		d = l.FromPoint.X
		h = l.FromPoint.Y
		i = l.ToPoint.X
		j = l.ToPoint.Y
		k = i - d
		m = j - h
		n = Me.Center.X - d
		o = Me.Center.Y - h
		p = Math.Pow(k, 2) + Math.Pow(m, 2)
		' A zero-length line returns Nothing instead of an empty list.
		If p = 0 Then Return Nothing
		q = (n * k) + (o * m)
		r = Math.Pow(n, 2) + Math.Pow(o, 2) - Math.Pow(Me.Radius, 2)
		t = q / p
		u = r / p
		v = Math.Pow(t, 2) - u
		' Tangent lines and lines that miss give an empty list.
		If v < EPSILON Then
			Return GetInterSections
		End If
		Dim vs, vl As Double
		Dim pt1, pt2 As Point
		vs = Math.Sqrt(v)
		vl = -t + vs
		vs = -t - vs
		pt1 = New Point(d - (k * vl), h - (m * vl), 0, l.FromPoint.Unit, l.FromPoint.ViewUnit)
		pt2 = New Point(d - (k * vs), h - (m * vs), 0, l.FromPoint.Unit, l.FromPoint.ViewUnit)
		' Only roots inside the arc's sweep are kept; the new points have Z 0 and take their units
		' from the line's from point.
		If Me.IsPointOnArcLine(pt1) Then
			GetInterSections.Add(pt1)
		End If
		If Me.IsPointOnArcLine(pt2) AndAlso v > EPSILON Then
			GetInterSections.Add(pt2)
		End If
		Return GetInterSections
	End Function

	''' <summary>
	''' Return the angle as x &lt; 2PI
	''' </summary>
	''' <returns></returns>
	Function NormalizedAngle() As Double

		' Equal start and end angles give a sweep of 0, not a full circle; start 3π/2 with end π/2
		' gives −π + 2π = π.
		Dim a0 = Angle.NormalizeAngle(Me.StartAngle)
		Dim a1 = Angle.NormalizeAngle(Me.EndAngle)
		Dim was = a1 - a0
		If was < 0 Then was += Math.PI * 2
		Return was
	End Function
	Function Area() As Double
		' Sector area θ/2 · r².
		Return Me.NormalizedAngle / 2 * Me.Radius ^ 2
	End Function
	Sub ReduceTo(NewLength As Double)
		' Sets the end angle so that the arc length becomes NewLength, stepping away from the
		' start on the side the end already lies; with radius 2 and NewLength 1 the end moves to
		' start ± 0.5.
		Dim l = Me.Length
		If Me.StartAngle < Me.EndAngle Then
			Me.EndAngle = Me.StartAngle + (NewLength / Me.Radius)
		Else
			Me.EndAngle = Me.StartAngle - (NewLength / Me.Radius)
		End If
	End Sub
	Function Length() As Double
		Return Me.NormalizedAngle * Me.Radius
	End Function

	Function ToVdArc(Optional d As VectorDraw.Professional.vdObjects.vdDocument = Nothing, Optional Color As Drawing.Color = Nothing, Optional LineWeight As VdConstLineWeight = VdConstLineWeight.vdLnWt000) As VectorDraw.Professional.vdFigures.vdArc
		Dim a = New VectorDraw.Professional.vdFigures.vdArc
		a.Center = Me.Center.TogPoint
		a.Radius = Me.Radius
		a.StartAngle = Me.StartAngle
		a.EndAngle = Me.EndAngle

		If d IsNot Nothing Then
			a.SetUnRegisterDocument(d)
			a.setDocumentDefaults()
		End If
		' With no color given, the arc is drawn in the foreground color.
		If Color = Nothing Then
			a.PenColor.IsForGround = True
		Else
			a.PenColor.SystemColor = Color
		End If
		a.LineWeight = LineWeight
		Return a
	End Function
	Shared Sub TestLineIntersection()
		Dim l = New List(Of Point)
		' Each case has equal start and end angles, so the sweep is 0 and only intersections lying
		' at angle 0 from the center are kept.
		Dim c = New Arc(New Point(0, 0), 5, 0, 0)
		l.AddRange(c.GetInterSections(New Line(New Point(-3, -3), New Point(-3, 3))))
		l.Clear()
		c = New Arc(New Point(1, 1), 5, 0, 0)
		l.AddRange(c.GetInterSections(New Line(New Point(0, -2), New Point(1, -2))))
		l.Clear()
		c = New Arc(New Point(-1, 1), 5, 0, 0)
		l.AddRange(c.GetInterSections(New Line(New Point(1, -1), New Point(-1, 0))))
		l.Clear()

		c = New Arc(New Point(0, 0), Math.Sqrt(2), 0, 0)
		l.AddRange(c.GetInterSections(New Line(New Point(-3, -3), New Point(-2, -2))))
	End Sub

	Function ToPolyline(nrOfLineSegments As Integer) As Polyline
		' n line segments need n + 1 points.
		Dim pl As New Polyline(Me.GetSegmentedPoints(nrOfLineSegments + 1), False)
		Return pl
	End Function

	Function GetSegmentedPoints(nrOfPoints As Integer) As IEnumerable(Of Point)
		' Raises the count to at least 3. An end angle below the start is lifted by whole turns,
		' and the span is split into nrOfPoints − 1 equal steps; start 0 and end π/2 with 3 points
		' gives steps of π/4.
		nrOfPoints = Math.Max(nrOfPoints, 3)
		Dim dalpha = Me.EndAngle - StartAngle
		If dalpha < 0 Then
			Dim ea = Me.EndAngle
			While Me.StartAngle > ea
				ea += 2 * Math.PI
			End While
			dalpha = ea - StartAngle
		End If
		dalpha /= nrOfPoints - 1
		Dim pts As List(Of Point)
		pts = Enumerable.Range(0, nrOfPoints).Select(Function(i) Me.Center.Polar(Me.StartAngle + (i * dalpha), Me.Radius)).ToList
		Return pts
	End Function
	Function GetSegmented(nrOfLineSegments As Integer) As IEnumerable(Of Line)
		Dim pl As New Polyline(Me.GetSegmentedPoints(nrOfLineSegments + 1), False)

		Return pl.LineSegments
	End Function
	Sub DebugDraw(Optional Color As Color = Nothing, Optional LineWeight As VdConstLineWeight = VdConstLineWeight.vdLnWt000, Optional LineType As String = "SOLID", Optional MarkPoints As Boolean = False)
		Debug.DebugDraw("arc", DebugString(Color, LineWeight, LineType, MarkPoints))
	End Sub

	Public ReadOnly Property DebugString(Optional Color As Color = Nothing, Optional LineWeight As VdConstLineWeight = VdConstLineWeight.vdLnWt000, Optional LineType As String = "SOLID", Optional MarkPoints As Boolean = False) As String
		Get
			' Fields are separated by spaces, in the order FromString expects.
			Dim s = $"arc {Me.Center.DebugString} {Me.Radius} {Me.StartAngle} {Me.EndAngle}"
			If Color <> Nothing Then
				s &= " color=" & Color.ToArgb()
			End If
			If LineWeight <> 0 Then
				s &= " lineweight=" & CInt(LineWeight).ToString()
			End If
			If LineType.ToLowerInvariant <> "solid" Then
				s &= " linetype=" & LineType
			End If
			If MarkPoints Then s &= " MarkPoints=True"
			Return s
		End Get
	End Property
	Shared Function FromString(s As String) As Arc
		' Splits on whitespace, so token 1 must hold the whole center, and tokens 2 to 4 hold
		' radius, start and end; later style tokens are ignored.
		Dim p = s.Split
		Dim c = Point.FromString(p(1))
		Dim r = Double.Parse(p(2))
		Dim sa = Double.Parse(p(3))
		Dim ea = Double.Parse(p(4))
		Return New Arc(c, r, sa, ea)
	End Function

	Function GetInner(radiusOffset As Double) As Arc
		' Concentric copies with the same angles and the radius shifted by the offset.
		Return New Arc(Me.Center, Me.Radius - radiusOffset, Me.StartAngle, Me.EndAngle)
	End Function
	Function GetOuter(radiusOffset As Double) As Arc
		Return New Arc(Me.Center, Me.Radius + radiusOffset, Me.StartAngle, Me.EndAngle)
	End Function
	Function WithZ(z As Double) As Arc
		' Changes this arc's own center and returns the same instance.
		Me._Center.Z = z
		Return Me
	End Function
End Class
