' Shows a north-arrow annotation with a centre and a size. The arrow's angle is not stored on the
' element: it reads and writes NorthAngleDegrees on the building of its floor, so it always
' matches that building. Grips sit at the arrow tip and tail, and both picking and the highlight
' outline use a circle of radius Size around the centre. Shared helpers convert between the
' building's north angle, angles on the drawing, azimuths and compass angles.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes

Namespace Elements
Public Class NorthAngle
    Inherits Element
    Implements IHasResources


#Region " Properties "

    Private _Point As New Point
    ''' <summary>
    ''' Size defaults to 2 metres, steps by 0.1 and displays with one decimal.
    ''' </summary>
    Private _Size As TDoubleU = New TDoubleU(2, VelmeMex.Units.Length.meter, "", "N1", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, "Cat_General", SchemaInfo.PropType.Number, False, "")
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private _ResourceFile As String = "Architectural.Elements.Northangle"
    Private _AngleSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", False, "Cat_General", SchemaInfo.PropType.Number, False, "")
#End Region


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the given point instance directly, while the Center setter builds a new Point. The
    ''' floor goes into _Floor.Obj.
    ''' </summary>
    Public Sub New(ByVal point As Point, ByVal size As Double, floor As Floor)
        _Point = point
        _Size.Value = size
        _Floor.Obj = floor
    End Sub


    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return _ResourceFile
        End Get
    End Property

    ''' <summary>
    ''' Needs Floor and Floor.Building to be set before it is read or written.
    ''' </summary>
    Property Angle As Double
        Get
            Return Floor.Building.NorthAngleDegrees
        End Get
        Set(value As Double)
            Floor.Building.NorthAngleDegrees = value
        End Set
    End Property

    Public Property Center As Point
        Get
            Return _Point
        End Get
        Set(value As Point)
            _Point = New Point(value)
        End Set
    End Property

    Public Property Size As Double
        Get
            Return _Size.Value
        End Get
        Set(value As Double)
            _Size.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Both grips lie Size away from Center: the tip along the north angle and the back at that
    ''' angle plus π, on the opposite side.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim lst As New List(Of aPoint)
            Dim p As Point = Me.Center.Polar(Geometry.Angle.DToR(Me.Angle, False), Me.Size)
            lst.Add(New aPoint(p, Me, aPoint.PointType.NorthAngleArrowTip, -1, Nothing))
            Dim p2 As Point = Me.Center.Polar(Geometry.Angle.DToR(Me.Angle, False) + Math.PI, Me.Size)
            lst.Add(New aPoint(p2, Me, aPoint.PointType.NorthAngleArrowBack, -1, Nothing))

            Return lst
        End Get
    End Property

    ''' <summary>
    ''' A point exactly Size away counts as inside. Threshold plays no part in the test.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Dim d = p.Distance2D(Me.Center)
        If d <= Me.Size Then Return True
        Return False
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)

    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
    End Sub

    Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Creates an outline sketch to show while highlighting.
    ''' </summary>
    ''' <param name="Document">The document to use for the creation of the sketch figure.</param>
    ''' <param name="color">The color of the sketch to create.</param>
    ''' <param name="mouseDownPoint">If not null, indicate the point that the mouse button was originally down and can be used to get the part of the element that is being highlighted.</param>
    ''' <returns>The outline sketch figures.</returns>
    Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' The circle has the same centre and radius as the hit-test disc in IsPointInside.
        Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim c As New VectorDraw.Professional.vdFigures.vdCircle(Document, Me.Center.TogPoint, Me.Size)
        c.PenColor.SystemColor = color
        lst.Add(c)
        Return lst
    End Function

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Annotation
        End Get
    End Property

    ''' <summary>
    ''' Subtracts the drawing angle from the north angle, adds 360 until the result is not negative,
    ''' then snaps values near 360 to 0. Example: north 30 and drawing 90 give -60, then 300. North
    ''' 90 and drawing 90.00005 give 359.99995, which snaps to 0.
    ''' </summary>
    Public Shared Function GetAzimuth(buildingNorthAngleDegrees As Double, angleOnDrawingDegrees As Double) As Double
        Dim Az = buildingNorthAngleDegrees - angleOnDrawingDegrees
        While Az < 0
            Az += 360
        End While
        If Math.Abs(Az - 360) < 0.0001 Then Az = 0
        Return Az Mod 360
    End Function

    ''' <summary>
    ''' Inverse of GetAzimuth without normalising. Example: north 30 and azimuth 300 give -270,
    ''' which is 90 modulo 360.
    ''' </summary>
    Public Shared Function GetAngleDegreesOnDrawing(buildingNorthAngleDegrees As Double, azimuthDegrees As Double) As Double
        Return buildingNorthAngleDegrees - azimuthDegrees
    End Function

    Public Shared Function GetNormalizedOrientation(azimuthAngleDegrees As Double) As VelmeMex.Geometry.Coordinates.Orientations
        Return Geometry.Coordinates.GetNormalizedOrientation(azimuthAngleDegrees)
    End Function

    ''' <summary>
    ''' Not normalised. Example: azimuth 0 with north 90 gives -90.
    ''' </summary>
    Public Shared Function AzimuthAngleToCompassAngle(azimuthDegrees As Double, northAngleDegrees As Double) As Double
        Return -azimuthDegrees - 180 + northAngleDegrees
    End Function

End Class
End Namespace
