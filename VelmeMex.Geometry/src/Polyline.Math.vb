' Adds geometry helpers to polyline segments and to the polyline itself. A PolySegment runs from
' StartVertex to EndVertex, and StartVertex.Bulge decides whether it is a straight line or an arc.
' GetArc, GetBulgeCenter and the Bulge properties all turn that bulge into a chord, a sagitta and
' a radius. Length, PointOnLine, the tangent methods and the VectorDraw export all branch on
' HasBulge or on the bulge value. The polyline-level iterators walk LineSegments and Vertexes,
' treating the vertex list as a closed ring.
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.TSystem

Partial Public Class Polyline

#Region "Classes"

  Partial Public Class PolySegment


#Region "Methods"
    ''' <summary>
    ''' An arc segment yields two figures: the arc, and a cyan circle of radius 0.1 that marks the
    ''' arc's center. A straight segment yields a single line.
    ''' </summary>
    Public Function ToVdFigures(Document As vdDocument, PenColor As Drawing.Color) As List(Of vdFigure)

      If HasBulge() Then

        Dim ls As New List(Of vdFigure)
        Dim arc = GetArc()
        ls.Add(DirectCast(arc.ToVdArc(Document, PenColor), vdFigure))

        Dim center = New VectorDraw.Professional.vdFigures.vdCircle()
        center.SetUnRegisterDocument(Document)
        DirectCast(center, vdPrimary).setDocumentDefaults()
        DirectCast(center, vdFigure).PenColor.SystemColor = Drawing.Color.Cyan
        center.Radius = 0.1
        center.Center = arc.Center.TogPoint

        ls.Add(center)
        Return ls
      Else
        Dim l As New List(Of vdFigure)
        l.Add(DirectCast(New Line(StartVertex, EndVertex).ToVdline(Document, PenColor), vdFigure))
        Return l
      End If

    End Function

    Public Function PointOnLine(p As Point) As Boolean

      If HasBulge() Then
        Return GetArc.IsPointOnArcLine(p)
      End If

      Dim pp = p.GetProjection(New Line(StartVertex, EndVertex))
      ' New Boolean() is False, so a failed projection counts as not on the segment.
      If pp Is Nothing Then Return New Boolean()
      If pp.Distance2D(p) < 0.0001 Then
        Return True
      Else
        Return False

      End If

    End Function

    Public Function Length() As Double

      If HasBulge() Then
        Return GetArc.Length()
      End If

      ' Straight segments measure in 3D, whereas the bulge geometry below uses 2D chord lengths.
      Return StartVertex.Distance3D(EndVertex)

    End Function


    Public Function GetReduced(NewLength As Double, Document As vdDocument, PenColor As System.Drawing.Color) As vdFigure

      If Not HasBulge() Then

        ' Straight case: this changes the segment itself, replacing EndVertex with a zero-bulge
        ' vertex at NewLength along Angle(). The arc case below only shortens a copy returned by
        ' GetArc.
        EndVertex = New Vertex(StartVertex.Polar(Angle(), NewLength), 0)

        Dim vdLine As New VectorDraw.Professional.vdFigures.vdLine
        vdLine.SetUnRegisterDocument(Document)
        DirectCast(vdLine, VectorDraw.Professional.vdObjects.vdPrimary).setDocumentDefaults()
        vdLine.StartPoint = New gPoint(StartVertex.X, StartVertex.Y, StartVertex.Z)
        vdLine.EndPoint = New gPoint(EndVertex.X, EndVertex.Y, EndVertex.Z)
        DirectCast(vdLine, VectorDraw.Professional.vdPrimaries.vdFigure).PenColor.SystemColor = PenColor

        Return vdLine

      End If

      Dim arc1 = GetArc()
      arc1.ReduceTo(NewLength)
      Return arc1.ToVdArc(Document, PenColor)

    End Function

    Public ReadOnly Property IsVertical3D() As Boolean
      Get
        ' True when both vertices share X and Y, so the segment can differ only in Z.
        Return StartVertex.Equals2D(EndVertex)
      End Get
    End Property


    ''' <summary>
    ''' Bulge b is treated as tan(theta/4), so the sagitta is chord/2*|b| and r =
    ''' ((ch/2)^2+s^2)/(2s). For example, ch=2 and b=1 give s=1 and r=1, so the center is the
    ''' midpoint (a semicircle). With b=2, s=2 and r=1.25, so r-s=-0.75 and the center moves to the
    ''' opposite side, giving a major arc.
    ''' </summary>
    Public Function GetArc() As Arc

      Dim ac As Double = StartVertex.GetAngle(EndVertex)


      ''Chord Length
      Dim ch As Double = StartVertex.Distance2D(EndVertex)
      ''Sagitta
      Dim al As Double = (ch / 2) * Math.Abs(StartVertex.Bulge)


      'Radius
      Dim r As Double = 0
      If (al > 0) Then
        r = (Math.Pow(ch / 2, 2) + Math.Pow(al, 2)) / (2 * al)
      End If

      Dim m As Point = StartVertex.Middle(EndVertex)


      ' Zero bulge gives a radius-0 arc at the chord midpoint.
      If StartVertex.Bulge = 0 Then
        Dim Start As Double = m.GetAngle(EndVertex)
        Dim [End] As Double = m.GetAngle(StartVertex)
        Return New Arc(m, 0, Start, [End])
      ElseIf StartVertex.Bulge > 0 Then
        m = m.Polar(ac + Math.PI / 2, r - al)
        Dim Start As Double = m.GetAngle(StartVertex)
        Dim [End] As Double = m.GetAngle(EndVertex)

        Return New Arc(m, r, Start, [End]) 'radius


      Else

        ' For a negative bulge the center lies to the right of the chord. Start and end are
        ' swapped so the arc is still described from EndVertex to StartVertex.
        m = m.Polar(ac - Math.PI / 2, r - al)
        Dim Start As Double = m.GetAngle(EndVertex)
        Dim [End] As Double = m.GetAngle(StartVertex)

        Return New Arc(m, r, Start, [End]) 'radius

      End If


    End Function


    ''' <summary>
    ''' Uses the same center construction as GetArc, but through the BulgeRadius and BulgeS
    ''' properties.
    ''' </summary>
    Public Function GetBulgeCenter() As Point

      Dim alpha As Double = StartVertex.GetAngle(EndVertex)
      Dim mid As Point = StartVertex.Middle(EndVertex)

      If StartVertex.Bulge = 0 Then
        Return mid
      ElseIf StartVertex.Bulge > 0 Then
        Return mid.Polar(alpha + Math.PI / 2, BulgeRadius - BulgeS)
      Else
        Return mid.Polar(alpha - Math.PI / 2, BulgeRadius - BulgeS)
      End If

    End Function

    ''' <summary>
    ''' Return Length of the Bulge Chord
    ''' </summary>
    Public ReadOnly Property BulgeC() As Double
      Get
        'Chord Length
        Return StartVertex.Distance2D(EndVertex)
      End Get
    End Property


    ''' <summary>
    ''' Return the distance from the Bulge chord Midpoint to the arc
    ''' </summary>
    Public ReadOnly Property BulgeS() As Double
      Get
        'Sagitta of the Bulge   
        Return (BulgeC / 2) * Math.Abs(StartVertex.Bulge)
      End Get
    End Property

    Public ReadOnly Property BulgeRadius() As Double
      Get
        'Radius of the Bulge   
        If BulgeS = 0 Then Return 0

        Return Math.Abs((Math.Pow(BulgeC / 2, 2) + Math.Pow(BulgeS, 2)) / (2 * BulgeS))
      End Get
    End Property

    Public ReadOnly Property BulgeTheta() As Double
      Get
        ' Signed included angle of the arc; for example, bulge 1 gives pi (a semicircle) and bulge
        ' -0.5 gives about -1.85.
        Return 4 * Math.Atan(StartVertex.Bulge)
      End Get
    End Property

    Public ReadOnly Property BulgeChordMidPoint() As Point
      Get
        Return StartVertex.Middle(EndVertex)
      End Get
    End Property

    ''' <summary>
    ''' curveResolution defaults to Nothing, which is 0 for an Integer, so the resolution scaling
    ''' below is skipped unless a positive value is passed.
    ''' </summary>
    Public Function GetBulgeStartTangent(Optional curveResolution As Integer = Nothing) As Line
      If StartVertex.Bulge = 0.0 Then
        Return New Line(StartVertex, EndVertex)

      ElseIf Math.Abs(StartVertex.Bulge).Round(4) = 1.0 Then
        Dim L = New Line(StartVertex, EndVertex)
        If StartVertex.Bulge < 0.0 Then
          L = L.Rotate(0.5 * Math.PI, StartVertex)
        Else
          L = L.Rotate(-0.5 * Math.PI, StartVertex)
        End If
        Return L

      Else
        Dim C As Point = GetBulgeCenter()
        Dim M2 As New Point()
        ' Vertices at different heights fall back to the chord.
        If StartVertex.Z <> EndVertex.Z Then
          Return New Line(StartVertex, EndVertex)
        Else
          Dim Ls = New Line(C, BulgeChordMidPoint)
          Dim theta2 As Double = Math.Abs(BulgeTheta) / 2.0
          If theta2 > 0.5 * Math.PI Then
            theta2 = ((2.0 * Math.PI) - theta2) / 2
          End If
          If curveResolution > 0 Then theta2 = theta2 * (curveResolution - 1) / curveResolution
          ' M2 is placed on the line from the center through the chord midpoint, at
          ' R/|cos(theta2)|, where the tangents at both ends meet. Scaling theta2 by (n-1)/n pulls
          ' M2 toward the arc.
          M2.SetOffsetFrom(C, Ls, BulgeRadius / Math.Abs(Math.Cos(theta2)))
          Dim L = New Line(StartVertex, M2)
          ' For a major arc the construction gives the reversed direction, so the line is flipped
          ' about StartVertex.
          If Math.Abs(BulgeTheta) > Math.PI Then
            L = L.Rotate(Math.PI, StartVertex)
          End If
          Return L
        End If
      End If
    End Function

    '''<summary>Return the entity end-tangent line defined by a line or polyline bulge or arc incline segment
    '''<para>Argument curveResolution is supported only for bulge or arc incline segment in polyline</para></summary>
    Public Function GetBulgeEndTangent(Optional curveResolution As Integer = Nothing) As Line
      If StartVertex.Bulge = 0.0 Then
        Return New Line(StartVertex, EndVertex)

      ElseIf Math.Abs(StartVertex.Bulge).Round(4) = 1.0 Then
        Dim L = New Line(StartVertex, EndVertex)
        If StartVertex.Bulge < 0.0 Then
          L = L.Rotate(-0.5 * Math.PI, StartVertex)
        Else
          L = L.Rotate(0.5 * Math.PI, StartVertex)
        End If
        Return L

      Else
        Dim C As Point = GetBulgeCenter()
        Dim M2 As New Point()
        If StartVertex.Z <> EndVertex.Z Then
          Return New Line(StartVertex, EndVertex)
        Else
          Dim Ls = New Line(C, BulgeChordMidPoint)
          Dim theta2 As Double = Math.Abs(BulgeTheta) / 2.0
          If theta2 > 0.5 * Math.PI Then
            theta2 = ((2.0 * Math.PI) - theta2) / 2
          End If
          ' Mirrors the start tangent, but the line runs from M2 to EndVertex and any flip pivots
          ' on EndVertex.
          If curveResolution > 0 Then theta2 = theta2 / curveResolution * (curveResolution - 1)
          M2.SetOffsetFrom(C, Ls, BulgeRadius / Math.Abs(Math.Cos(theta2)))
          Dim L = New Line(M2, EndVertex)
          If Math.Abs(BulgeTheta) > Math.PI Then
            L = L.Rotate(Math.PI, EndVertex)
          End If
          Return L
        End If
      End If
    End Function

    ''' <summary>
    ''' Keeps the current sagitta and fits it to a new chord length: bulge = s/(L/2). For example,
    ''' s=1 and L=4 give atan(0.5), so the result is 0.5. An angle above pi/4 is replaced by
    ''' pi/2-alpha, and the original bulge sign is kept.
    ''' </summary>
    Public Function GetNewBulgeValue(LineNewLength As Double) As Double

      Dim alpha = Math.Abs(Math.Atan((BulgeS) / (LineNewLength / 2)))

      If alpha > Math.PI / 4 Then
        alpha = (2 * Math.PI - 4 * alpha) / 4
      End If

      Return Math.Abs(Math.Tan(alpha)) * CInt(IIf(StartVertex.Bulge < 0, -1, 1))

    End Function

#End Region

      
  End Class

  ''' <summary>
  ''' Record of one crossing: the point, the two polylines involved, and the segment of each that
  ''' was hit.
  ''' </summary>
  Public Class IntersectionData

    Public Point As Point
    Public Polyline1 As Polyline
    Public Polyline2 As Polyline
    Public LineSegment1 As Line
    Public LineSegment2 As Line
  End Class

#End Region

#Region "Methods"

  Public Iterator Function GetAllPerpendiculars() As IEnumerable(Of Line)
    For Each s In LineSegments
      Dim p = s.GetPerpendicularAt(s.MidPoint)
      ' The perpendicular at each midpoint keeps the end that Includes rejects. If FromPoint is
      ' included, the result runs toward ToPoint instead.
      If Includes(p.FromPoint) Then
        Yield New Line(s.MidPoint, p.ToPoint)
      Else
        Yield New Line(s.MidPoint, p.FromPoint)
      End If
    Next

  End Function

  Public Iterator Function GetPreviousAndNext(ByVal vertex As Vertex) As IEnumerable(Of Vertex)

    ' Because this is an iterator, the exception for fewer than three vertices is raised on the
    ' first enumeration, not at the call.
    If Vertexes.Count < 3 Then Throw New Exception

    ' IndexOf returns -1 for a vertex not in the list, which yields the last and then the first
    ' vertex.
    Dim currIndex As Integer = Vertexes.IndexOf(vertex)


    If currIndex > 0 Then
      Yield Vertexes.Item(currIndex - 1)
    Else
      ' The ring wraps: the first vertex's predecessor is the last one, and the last vertex's
      ' successor is the first one.
      Yield Vertexes.Last()
    End If

    If currIndex < Vertexes.Count - 1 Then
      Yield Vertexes.Item(currIndex + 1)
    Else
      Yield Vertexes.First
    End If

  End Function
#End Region

End Class
