#Region "SubNamespaces"
Imports System.Collections.Generic
#End Region

#Region "Imports statements"
Imports System.Math
#End Region

''' <summary>
''' Contains a set of methods to handle geometric problem
''' </summary>
Public Class Angle

  ''' <summary>
  ''' 0 Degree expressed in Radiants 
  ''' </summary>
  Public Const RIGHT As Integer = 0

  ''' <summary>
  ''' 90 Degree expressed in Radiants
  ''' </summary>
  Public Const UP As Double = PI / 2

  ''' <summary>
  ''' 180 Degree expressed in Radiants
  ''' </summary>
  Public Const LEFT As Double = PI

  ''' <summary>
  ''' 270 Degree expressed in Radiants
  ''' </summary>
  Public Const DOWN As Double = -PI / 2

  ''' <summary>
  ''' Stored as given, with no normalization.
  ''' </summary>
  Sub New(Rads As Double)
    _Rads = Rads
  End Sub

#Region "Properties"
  Dim _Rads As Double
  ''' <summary>
  ''' The value of this angle in Radiants
  ''' </summary>
  Public Property Rads() As Double
    Get
      Return _Rads
    End Get
    Set(value As Double)
      _Rads = value
    End Set
  End Property

  ''' <summary>
  ''' The value of this angle in Degrees
  ''' </summary>
  Public Property Degrees() As Double
    Get
      ' Derived from the stored radians on each read; e.g. Rads PI/2 reads 90.
      Return RToD(_Rads)
    End Get
    Set(value As Double)
      ' Only radians are stored, so setting Degrees replaces Rads.
      _Rads = DToR(value)
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Returns the angle passing by three points expressed in Radiants
  ''' </summary>
  ''' <param name="pstart">Start point of the angle's L.H.S.</param>
  ''' <param name="tip">Tip point of both the angle's L.H.S. And R.H.S.</param>
  ''' <param name="pend">End point of the angle's R.H.S.</param>
  ''' <returns>The angle passing by the points specified, expressed in Radiants</returns>
  Public Shared Function FromThreePoints(pstart As Point, tip As Point, pend As Point) As Double
    ' 1. calculate the angle between left and right
    ' use VectorDraw to calculate the angle between the two lines
    Dim pextVector As VectorDraw.Geometry.Vector = (New Line(tip, pstart, "")).ToVdVector
    ' Both vectors start at tip, so the result is the angle at tip between the two arms.
    Dim VectorRight As VectorDraw.Geometry.Vector = (New Line(tip, pend, "")).ToVdVector
    Dim dotProduct As Double = pextVector.Dot(VectorRight)
    Dim MagLeft As Double = Line.GetVectorMagnitude(pextVector)
    Dim MagRight As Double = Line.GetVectorMagnitude(VectorRight)
    ' An arm of zero length gives 0/0 here, so the result is NaN; rounding can also push cosPHI
    ' just past 1 or -1, where Acos returns NaN.
    Dim cosPHI As Double = dotProduct / (MagLeft * MagRight)
    ' Result lies between 0 and PI; the turning direction is lost, e.g. arms pointing right and up
    ' give PI/2 in either order.
    Return Acos(cosPHI)
  End Function

  ''' <summary>
  ''' Returns the angle between two points expressed in radians
  ''' </summary>
  ''' <param name="p1">The first point</param>
  ''' <param name="p2">The second point</param>
  ''' <returns>The angle, expressed in radians</returns>
  Public Shared Function GetAngle(p1 As Point, p2 As Point) As Double
    Return New VectorDraw.Geometry.gPoint(p1.X, p1.Y, p1.Z).GetAngle(New VectorDraw.Geometry.gPoint(p2.X, p2.Y, p2.Z))
  End Function

  ''' <summary>
  ''' Returns the angle between two vertices expressed in radians
  ''' </summary>
  ''' <param name="p1">The first vertex</param>
  ''' <param name="p2">The second vertex</param>
  ''' <returns></returns>
  Public Shared Function GetAngle(p1 As Vertex, p2 As Vertex) As Double
    Return New VectorDraw.Geometry.gPoint(p1.X, p1.Y, p1.Z).GetAngle(New VectorDraw.Geometry.gPoint(p2.X, p2.Y, p2.Z))
  End Function

  ''' <summary>
  ''' Polars a point from the specified one with the specified angle and distance
  ''' </summary>
  ''' <param name="p1">The base point</param>
  ''' <param name="Angle">The polar angle, expressed in radians</param>
  ''' <param name="Distance">The length of polar beam</param>
  ''' <returns>The polarly actuated point</returns>
  Public Shared Function Polar(p1 As Point, Angle As Double, Distance As Double) As Point
    Dim g As VectorDraw.Geometry.gPoint = New VectorDraw.Geometry.gPoint(p1.X, p1.Y, p1.Z)
    Dim r As VectorDraw.Geometry.gPoint = g.Polar(Angle, Distance)
    ' A new Point is returned; p1 is left unchanged.
    Return New Point(r.x, r.y, r.z, -1, -1)
  End Function

  ''' <summary>
  ''' Creates the extrusion point of p2 by p1
  ''' </summary>
  ''' <param name="p1">The straight direction point</param>
  ''' <param name="p2">The point to be extruded</param>
  ''' <returns>The extrusion line</returns>
  Public Shared Function GetExtrusionVector(p1 As Point, p2 As Point) As Line
    Dim g1 As New VectorDraw.Geometry.gPoint(p1.X, p1.Y, p1.Z)
    Dim g2 As New VectorDraw.Geometry.gPoint(p2.X, p2.Y, p2.Z)
    Dim r As VectorDraw.Geometry.Vector = VectorDraw.Geometry.Vector.CreateExtrusion(g1, g2)
    ' The end point holds the extrusion vector's components themselves, not p1 plus the vector.
    Return New Line(New Point(g1.x, g1.y, g1.z, -1, -1), New Point(r.x, r.y, r.z, -1, -1), "")
  End Function

  ''' <summary>
  '''   Convert radians to degrees.
  ''' </summary>
  ''' <param name = "nRadians">Radians to convert.</param>
  ''' <param name="truncate">When true the angle is returned between 0° and 359.99999°, otherwise the angle is returned "as it is" the only possible discretization error
  ''' is due to Double precision.</param>
  ''' <returns>Returns the value in degrees.</returns>
  Public Shared Function RToD(nRadians As Double, Optional truncate As Boolean = False) As Double
    ' e.g. PI/2 gives 90.
    Dim retDegrees As Double = nRadians * (180.0 / PI)
    If truncate Then
      ' VB Mod keeps the sign of the dividend, so -90 Mod 360 is -90; adding 360 then gives 270.
      retDegrees = retDegrees Mod 360.0
      If (retDegrees < 0.0) Then retDegrees += 360.0
    End If
    Return retDegrees
  End Function

  ''' <summary>
  '''   Convert degrees to radians. 
  ''' </summary>
  ''' <param name="nDegrees">Degrees to convert.</param>
  ''' <param name="truncate">Determines whether the angle owuld be truncated between 0 and 360°</param>
  ''' <returns>Returns the value in radians.</returns>
  Public Shared Function DToR(nDegrees As Double, Optional truncate As Boolean = False) As Double
    ' e.g. 180 gives PI.
    Dim retRadians As Double = nDegrees * PI / 180.0
    If truncate Then retRadians = NormalizeAngle(retRadians)
    Return retRadians
  End Function

  ''' <summary>
  ''' Truncates the angle between 0 and 360° by the Mod operator 
  ''' </summary>
  ''' <param name="Degrees">The angle to be modded</param>
  ''' <returns>The sanitized angle</returns>
  Public Shared Function Sanitize(Degrees As Double) As Double
    ' The sign is kept: 370 becomes 10, but -30 stays -30.
    Return Degrees Mod 360
  End Function

  ''' <summary>
  ''' Gets a list of 9 normalized angles
  ''' </summary>
  ''' <returns></returns>
  Public Shared Function NormalizedAngles8() As List(Of Double)
    ' Nine values from 0 to 2*PI in steps of PI/4; the first and last point in the same direction.
    Dim ret As New List(Of Double)
    For i = 0 To 8
      ret.Add(i * PI / 4)
    Next
    Return ret
  End Function

  ''' <summary>
  ''' Mods the angle
  ''' </summary>
  ''' <param name="rads">The angle to be truncated</param>
  ''' <returns>The mod angle</returns>
  Public Shared Function NormalizeAngle(ByVal rads As Double) As Double
    ' Result lies in [0, 2*PI); e.g. -PI/2 Mod 2*PI is -PI/2, then becomes 3*PI/2.
    Dim ret As Double = rads Mod (2 * PI)
    If ret < 0 Then ret += 2 * PI
    Return ret
  End Function

  ''' <summary>
  ''' Returns the angle between 0 and 180° by the Mod operator
  ''' </summary>
  ''' <param name="rads"></param>
  ''' <returns></returns>
  Public Shared Function NormalizeAnglePi(ByVal rads As Double) As Double
    ' Folds to [0, PI), so a direction and its opposite give the same value; e.g. 3*PI/2 becomes
    ' PI/2.
    Dim ret As Double = rads Mod PI
    If ret < 0 Then ret += PI
    Return ret
  End Function

  ''' <summary>
  ''' Checks if the testAngle is between the angle1 and the angle2
  ''' </summary>
  ''' <param name="testAngle">The angle to be tested</param>
  ''' <param name="angle1">The first boundary angle</param>
  ''' <param name="angle2">The second boundary angle</param>
  ''' <returns></returns>
  Public Shared Function IsAngleBetween(testAngle As Double, angle1 As Double, angle2 As Double) As Boolean
    testAngle = NormalizeAngle(testAngle)
    angle1 = NormalizeAngle(angle1)
    angle2 = NormalizeAngle(angle2)
    ' angle1 must be the lower bound after normalizing; a range that crosses zero, e.g. 7*PI/4 to
    ' PI/4, matches no angle.
    Return (testAngle >= angle1 And testAngle <= angle2)
  End Function

  ''' <summary>
  ''' Returns two points on the bisector line through pC, each at perpendicular distance offset from
  ''' both lines pC-p2 and pC-p3.
  ''' </summary>
  Public Shared Function Dichotomus_new(pC As Point, p2 As Point, p3 As Point, offset As Double) As Tuple(Of Point, Point)
    ' calculates the next vertex looking for the hole in the circle defined by the arc
    ' calculate the angles between the vertices, they have to be almost aligned
    Dim PHI_2 As Double = pC.GetAngle(p3)
    Dim PHI_1 As Double = pC.GetAngle(p2)
    ' The plain mean of the two angles; the results at PHI and PHI + PI both lie on the bisector
    ' line.
    Dim PHI As Double = (PHI_1 + PHI_2) / 2
    Dim delta As Double = PHI - PHI_1
    Dim retVal As Point
    Dim retVal2 As Point
    ' Sin(delta) is exactly zero only when the two angles coincide or differ by 2*PI; nearly
    ' aligned angles pass and give a very large distance.
    If Sin(delta) <> 0 Then
      ' Along the bisector, distance d gives perpendicular distance d * Sin(delta) from each arm;
      ' e.g. arms 90 degrees apart (delta PI/4) and offset 1 give about 1.414.
      Dim coeff As Double = offset / Sin(delta)
      retVal = pC.Polar(PHI, Abs(coeff))
      retVal2 = pC.Polar(PHI + Angle.LEFT, Abs(coeff))
    Else
      ' With the arms aligned, both points are placed perpendicular to them at distance offset.
      retVal = pC.Polar(PHI_1 + Angle.UP, offset)
      retVal2 = pC.Polar(PHI_1 - Angle.UP, offset)
    End If
    Return New Tuple(Of Point, Point)(retVal, retVal2)
  End Function

  ''' <summary>
  ''' Same placement as Dichotomus_new, with the second point returned through p5.
  ''' </summary>
  Public Shared Function Dichotomus(pC As Point, p2 As Point, p3 As Point, offset As Double, ByRef p5 As Point) As Point
    ' calculates the next vertex looking for the hole in the circle defined by the arc
    ' calculate the angles between the vertices, they have to be almost aligned
    Dim PHI_2 As Double = pC.GetAngle(p3)
    Dim PHI_1 As Double = pC.GetAngle(p2)
    Dim PHI As Double = (PHI_1 + PHI_2) / 2
    Dim delta As Double = PHI - PHI_1
    If Sin(delta) <> 0 Then
      Dim coeff As Double = offset / Sin(delta)
      Dim retVal As Point = pC.Polar(PHI, Abs(coeff))
      p5 = pC.Polar(PHI + Angle.LEFT, Abs(coeff))
      Return retVal
    End If
    ' Reached when Sin(delta) is zero; p5 then keeps the caller's value.
    Return Nothing
  End Function

End Class
