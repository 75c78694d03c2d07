' Models the angle formed by three points with its vertex at the tip, storing the two branch
' lines, the inner and outer angles and a point on the inner bisector. The constructor computes
' these once and in order, because the bisection point needs the branches. The bisector methods
' then draw lines from the tip toward or away from that point.
Imports System.Drawing

Public Class LinedAngle

    Private _tipPoint As Point
    Private _fromPoint As Point
    Private _toPoint As Point
    Private _leftBranch As Line
    Private _rightBranch As Line
    Private _innerAngle As Double
    Private _outerAngle As Double
    Private _innerBisectionPoint As Point

    Public Sub New(ByVal fromPoint As Point, ByVal tipPoint As Point, ByVal toPoint As Point)
        _fromPoint = fromPoint
        _tipPoint = tipPoint
        _toPoint = toPoint

        SetBranches()
        SetAngles()
        SetBisectionPoints()
    End Sub

    Public Function GetRightSideAngle() As Double
        ' Rotating all three points by minus the from-to-tip direction lays the first branch along
        ' the X axis, so the direction returned for tip-to-toPoint is measured relative to that
        ' branch.
        Dim angle = _fromPoint.GetAngle(_tipPoint)
        Dim matrix As New VectorDraw.Geometry.Matrix()
        matrix.RotateZMatrix(-angle)
        Dim f As Point = _fromPoint.Copy
        Dim t As Point = _tipPoint.Copy
        Dim tpt As Point = _toPoint.Copy
        f.TransformBy(matrix)
        t.TransformBy(matrix)
        tpt.TransformBy(matrix)

        Return t.GetAngle(tpt)
    End Function
    Private Sub SetBranches()
        _leftBranch = New Line(_fromPoint, _tipPoint, "")
        _rightBranch = New Line(_tipPoint, _toPoint, "")
    End Sub

    Private Sub SetAngles()
        Dim fromAngle = _tipPoint.GetAngle(_fromPoint)
        Dim toAngle = _tipPoint.GetAngle(_toPoint)

        Dim list1 As New List(Of Double) From {fromAngle, toAngle}
        list1.Sort()

        ' Both directions are taken from the tip, and their difference and its complement to 2π
        ' give the two sides. Example: directions 0.5 and 6.0 give 5.5 and about 0.78, so inner is
        ' 0.78 and outer is 5.5.
        Dim inner As Double = list1.Last - list1.First

        Dim list2 As New List(Of Double) From {inner, 2 * Math.PI - inner}
        list2.Sort()

        _innerAngle = list2.First
        _outerAngle = list2.Last
    End Sub

    Private Sub SetBisectionPoints()
        Dim minLength = Math.Min(_leftBranch.Length2D, _rightBranch.Length2D)
        ' p1 is taken minLength before the end of the left branch and p2 minLength along the right
        ' branch, so both lie minLength from the tip. With branch lengths 4 and 2, each is 2 from
        ' the tip. Equal distances put their midpoint on the inner bisector.
        Dim p1 = _leftBranch.GetPointOnLine(_leftBranch.Length2D - minLength)
        Dim p2 = _rightBranch.GetPointOnLine(minLength)
        _innerBisectionPoint = (New Line(p1, p2, "")).MidPoint
    End Sub

    Public ReadOnly Property InnerAngle As Double
        Get
            Return _innerAngle
        End Get
    End Property

    Public ReadOnly Property InnerAngleDegrees As Integer
        Get
            ' CInt rounds to the nearest whole degree, with halves going to the even number.
            Return CInt(VelmeMex.Geometry.Angle.RToD(_innerAngle, False))
        End Get
    End Property

    Public ReadOnly Property OuterAngle As Double
        Get
            Return _outerAngle
        End Get
    End Property

    Public ReadOnly Property OuterAngleDegrees As Integer
        Get
            Return CInt(VelmeMex.Geometry.Angle.RToD(_outerAngle, False))
        End Get
    End Property

    Public Function GetInnerBisector(Optional length As Double = 1) As Line
        Dim angle = _tipPoint.GetAngle(_innerBisectionPoint)
        Dim point2 = _tipPoint.Polar(angle, length)
        Return New Line(_tipPoint, point2, "")
    End Function

    Public Function GetOuterBisector(Optional length As Double = 1) As Line
        Dim angle = _tipPoint.GetAngle(_innerBisectionPoint) + Math.PI
        Dim point2 = _tipPoint.Polar(angle, length)
        Return New Line(_tipPoint, point2, "")
    End Function

    Public Function GetBisector(Optional length As Double = 1) As Line
        Dim angle = _tipPoint.GetAngle(_innerBisectionPoint)
        Dim point1 = _tipPoint.Polar(angle, length / 2)
        ' The line is centred on the tip and extends half the length each way along the bisector.
        Dim point2 = _tipPoint.Polar(angle + Math.PI, length / 2)
        Return New Line(point1, point2, "")
    End Function

    Public Shared Function FromTwoLinesThatHaveACommonPoint(line1 As Line, line2 As Line) As LinedAngle

        ' Only line2's ToPoint is tested as the shared end, compared in 2D within 0.001. The
        ' shared point becomes the tip, and the other ends become the from and to points.
        If line1.FromPoint.Equals2D(line2.ToPoint, 0.001) Then
            Return New LinedAngle(line1.ToPoint, line1.FromPoint, line2.FromPoint)
        ElseIf line1.ToPoint.Equals2D(line2.ToPoint, 0.001) Then
            Return New LinedAngle(line1.FromPoint, line1.ToPoint, line2.FromPoint)
        Else
            Throw New Exception("The two lines do not have a common point")
        End If
    End Function

    Public Sub DebugDraw(Optional ByVal Color As Color = Nothing, Optional ByVal LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight = Nothing, _
                             Optional ByVal LineType As String = "SOLID", Optional ByVal MarkPoints As Boolean = False)

        _leftBranch.DebugDraw(Color, LineWeight, LineType, MarkPoints)
        _rightBranch.DebugDraw(Color, LineWeight, LineType, MarkPoints)
    End Sub

    Public ReadOnly Property TipPoint As Point
        Get
            Return _tipPoint
        End Get
    End Property
End Class
