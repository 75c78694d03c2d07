Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Physics

''' <summary>
''' Shading of a window by its local shading devices (overhang, side fins, louvres) at one solar
''' hour, worked out geometrically: each device is projected along the sun's rays onto the plane of
''' the window, and the shaded share of the window is the part of the window those shadowPolygons cover.
''' </summary>
''' <remarks>
''' The window plane uses window coordinates in metres: x runs along the window's width from its
''' left edge to the right, as seen from outside facing the window, and y runs up from its sill.
''' Devices stand out of that plane towards the outside.
''' For a device point standing d out of the plane, the sun (altitude α, wall-solar azimuth γ,
''' positive when the sun lies to the west of the outward normal, i.e. to the viewer's left)
''' casts its shadow at x + d·tanγ, y - d·tanΩ, where tanΩ = tanα / cosγ is the tangent of the
''' profile angle. So an overhang of projection P shades a band of height P·tanΩ below it, and a fin
''' of projection P a strip of width P·|tanγ| beside it.
''' </remarks>
Public Class ShadingCalculations

    ''' <summary>
    ''' Cells per side of the grid that measures the share of the window the shadowPolygons of all devices
    ''' cover together (their union), 0.01 % of the window per cell.
    ''' </summary>
    Private Const UnionGridCells As Integer = 100

    ''' <summary>
    ''' The shaded percentage (0 to 100) of a window of windowWidth x windowHeight metres, facing the
    ''' compass angle windowOrientation_deg (0 north, 180 south) with tilt windowTilt_deg (90 for a
    ''' wall), at the solar hour of the day of the year at the latitude, by the devices of the local
    ''' shading. -1 when the sun is under the horizon or behind the window, where the window gets no
    ''' direct sun at all.
    ''' Each device switched on gives back its whole shadow on the window plane (overhang, FinLeft,
    ''' FinRight, louvres: it may reach past the window), the part of it that falls on the window
    ''' (_Solar) and that part as a percentage of the window (_npc). totalShadePercentage is the
    ''' percentage covered by all of them together, overlaps counted once; it is also the result.
    ''' </summary>
    Public Shared Function GetHourShadeCoefficientFromLocalShading(localShading As LocalShading,
                                                                   latitude_deg As Double,
                                                                   dayOfYear As Integer,
                                                                   solarHour As Integer,
                                                                   windowOrientation_deg As Double,
                                                                   windowWidth As Double,
                                                                   windowHeight As Double,
                                                                   windowTilt_deg As Double,
                                                                   ByRef overhang As Geometry.Polyline,
                                                                   ByRef overhang_Solar As Geometry.Polyline,
                                                                   ByRef overhang_npc As Double,
                                                                   ByRef finLeft As Geometry.Polyline,
                                                                   ByRef finLeft_Solar As Geometry.Polyline,
                                                                   ByRef finLeft_npc As Double,
                                                                   ByRef finRight As Geometry.Polyline,
                                                                   ByRef finRight_Solar As Geometry.Polyline,
                                                                   ByRef finRight_npc As Double,
                                                                   ByRef louvres As List(Of Geometry.Polyline),
                                                                   ByRef louvres_Solar As List(Of Geometry.Polyline),
                                                                   ByRef totalShadePercentage As Double) As Double

        overhang = Nothing : overhang_Solar = Nothing : overhang_npc = 0
        finLeft = Nothing : finLeft_Solar = Nothing : finLeft_npc = 0
        finRight = Nothing : finRight_Solar = Nothing : finRight_npc = 0
        louvres = Nothing : louvres_Solar = Nothing : totalShadePercentage = 0

        If windowWidth <= 0 OrElse windowHeight <= 0 Then Return 0

        Dim alpha_deg, gamma_s_deg, gamma_z_deg, thita_deg, omega_deg, delta_deg As Double
        Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(latitude_deg, dayOfYear, solarHour, 0, windowOrientation_deg, windowTilt_deg,
                                                        alpha_deg, gamma_s_deg, gamma_z_deg, thita_deg, omega_deg, delta_deg)

        ' No direct sun: the sun is under the horizon, or it lies behind the window's plane.
        If alpha_deg <= 0 OrElse thita_deg >= 90 Then Return -1
        If gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270 Then Return -1

        If localShading Is Nothing Then Return 0

        ' γ from -90 to 90 degrees, positive to the viewer's left.
        Dim gamma_rad = Angle.DToR(If(gamma_z_deg > 180, gamma_z_deg - 360, gamma_z_deg), False)
        Dim tanGamma = System.Math.Tan(gamma_rad)
        Dim tanProfile = System.Math.Tan(Angle.DToR(alpha_deg, False)) / System.Math.Cos(gamma_rad)

        Dim window = WindowOutline(windowWidth, windowHeight)
        Dim shadowPolygons As New List(Of List(Of Point))

        If localShading.OverHangFlag AndAlso localShading.OverHangProjection > 0 Then
            ' A horizontal plate over the window, OverHangVerticalOffset above its head, reaching
            ' OverHanghHorizontalOverlap past each side.
            Dim y0 = windowHeight + localShading.OverHangVerticalOffset
            Dim e = localShading.OverHanghHorizontalOverlap
            Dim plate = {P3(-e, y0, 0), P3(windowWidth + e, y0, 0),
                         P3(windowWidth + e, y0, localShading.OverHangProjection), P3(-e, y0, localShading.OverHangProjection)}
            Dim shadow = ProjectOnWindowPlane(plate, tanGamma, tanProfile)
            ShadowResults(shadow, window, overhang, overhang_Solar, overhang_npc)
            shadowPolygons.Add(shadow)
        End If

        If localShading.LeftSideFinFlag AndAlso localShading.LeftSideFinProjection > 0 Then
            ' A vertical plate LeftSideFinHorizontalOffset left of the window, from
            ' LeftSideBottomOverlap under its sill to LeftSideTopOverlap over its head.
            Dim x0 = -localShading.LeftSideFinHorizontalOffset
            Dim yb = -localShading.LeftSideBottomOverlap
            Dim yt = windowHeight + localShading.LeftSideTopOverlap
            Dim plate = {P3(x0, yb, 0), P3(x0, yt, 0), P3(x0, yt, localShading.LeftSideFinProjection), P3(x0, yb, localShading.LeftSideFinProjection)}
            Dim shadow = ProjectOnWindowPlane(plate, tanGamma, tanProfile)
            ShadowResults(shadow, window, finLeft, finLeft_Solar, finLeft_npc)
            shadowPolygons.Add(shadow)
        End If

        If localShading.RightSideFinFlag AndAlso localShading.RightSideFinProjection > 0 Then
            Dim x0 = windowWidth + localShading.RightSideFinHorizontalOffset
            Dim yb = -localShading.RightSideBottomOverlap
            Dim yt = windowHeight + localShading.RightSideTopOverlap
            Dim plate = {P3(x0, yb, 0), P3(x0, yt, 0), P3(x0, yt, localShading.RightSideFinProjection), P3(x0, yb, localShading.RightSideFinProjection)}
            Dim shadow = ProjectOnWindowPlane(plate, tanGamma, tanProfile)
            ShadowResults(shadow, window, finRight, finRight_Solar, finRight_npc)
            shadowPolygons.Add(shadow)
        End If

        If localShading.LouvresFlag AndAlso localShading.LouvresNoOfBlades > 0 AndAlso localShading.LouvresBladeDepth > 0 Then
            ' Horizontal blades LouvresDistanceFromWindow out of the wall, the first one
            ' LouvresVerticalOffset over the window's head and each next one LouvresVerticalSpacing
            ' lower. Each blade is LouvresBladeDepth deep and falls LouvresAngle degrees towards the
            ' outside.
            louvres = New List(Of Geometry.Polyline)
            louvres_Solar = New List(Of Geometry.Polyline)
            Dim e = localShading.LouvresHorizontalOverlap
            Dim tilt = Angle.DToR(localShading.LouvresAngle, False)
            Dim dIn = localShading.LouvresDistanceFromWindow
            Dim dOut = dIn + localShading.LouvresBladeDepth * System.Math.Cos(tilt)
            Dim drop = localShading.LouvresBladeDepth * System.Math.Sin(tilt)
            For blade = 0 To localShading.LouvresNoOfBlades - 1
                Dim yIn = windowHeight + localShading.LouvresVerticalOffset - blade * localShading.LouvresVerticalSpacing
                Dim yOut = yIn - drop
                Dim plate = {P3(-e, yIn, dIn), P3(windowWidth + e, yIn, dIn), P3(windowWidth + e, yOut, dOut), P3(-e, yOut, dOut)}
                Dim shadow = ProjectOnWindowPlane(plate, tanGamma, tanProfile)
                louvres.Add(New Geometry.Polyline(shadow, True))
                Dim onWindow = ClipToWindow(shadow, windowWidth, windowHeight)
                If onWindow.Count >= 3 Then louvres_Solar.Add(New Geometry.Polyline(onWindow, True))
                shadowPolygons.Add(shadow)
            Next
        End If

        totalShadePercentage = UnionPercentage(shadowPolygons, windowWidth, windowHeight)
        Return totalShadePercentage
    End Function

#Region "Geometry"

    ''' <summary>
    ''' A point of a device: x, y in the window plane and d metres out of it, kept in Z.
    ''' </summary>
    Private Shared Function P3(x As Double, y As Double, d As Double) As Point
        Return New Point(x, y, d)
    End Function

    Private Shared Function WindowOutline(w As Double, h As Double) As List(Of Point)
        Return New List(Of Point) From {New Point(0, 0), New Point(w, 0), New Point(w, h), New Point(0, h)}
    End Function

    ''' <summary>
    ''' The shadow of a flat device on the window plane: each corner moves along the sun's rays by
    ''' its distance out of the plane. A flat convex plate gives a convex shadow with its corners in
    ''' the same order.
    ''' </summary>
    Private Shared Function ProjectOnWindowPlane(plate As IEnumerable(Of Point), tanGamma As Double, tanProfile As Double) As List(Of Point)
        Return plate.Select(Function(p) New Point(p.X + p.Z * tanGamma, p.Y - p.Z * tanProfile, 0)).ToList()
    End Function

    Private Shared Sub ShadowResults(shadow As List(Of Point), window As List(Of Point), ByRef whole As Geometry.Polyline, ByRef onWindow As Geometry.Polyline, ByRef percentage As Double)
        whole = New Geometry.Polyline(shadow, True)
        Dim w = window(2).X, h = window(2).Y
        Dim clipped = ClipToWindow(shadow, w, h)
        If clipped.Count >= 3 Then
            onWindow = New Geometry.Polyline(clipped, True)
            percentage = System.Math.Min(100, 100 * System.Math.Abs(SignedArea(clipped)) / (w * h))
        Else
            onWindow = Nothing
            percentage = 0
        End If
    End Sub

    ''' <summary>
    ''' The part of a convex polygon inside the window rectangle (Sutherland–Hodgman clipping
    ''' against its four sides); fewer than three points when they do not meet.
    ''' </summary>
    Private Shared Function ClipToWindow(polygon As List(Of Point), w As Double, h As Double) As List(Of Point)
        Dim result = polygon.Select(Function(p) New Point(p.X, p.Y, 0)).ToList()
        result = ClipAgainst(result, Function(p) p.X >= 0, Function(a, b) CrossX(a, b, 0))
        result = ClipAgainst(result, Function(p) p.X <= w, Function(a, b) CrossX(a, b, w))
        result = ClipAgainst(result, Function(p) p.Y >= 0, Function(a, b) CrossY(a, b, 0))
        result = ClipAgainst(result, Function(p) p.Y <= h, Function(a, b) CrossY(a, b, h))
        Return result
    End Function

    Private Shared Function ClipAgainst(polygon As List(Of Point), inside As Func(Of Point, Boolean), cross As Func(Of Point, Point, Point)) As List(Of Point)
        Dim output As New List(Of Point)
        If polygon.Count = 0 Then Return output
        Dim previous = polygon(polygon.Count - 1)
        For Each current In polygon
            If inside(current) Then
                If Not inside(previous) Then output.Add(cross(previous, current))
                output.Add(current)
            ElseIf inside(previous) Then
                output.Add(cross(previous, current))
            End If
            previous = current
        Next
        Return output
    End Function

    Private Shared Function CrossX(a As Point, b As Point, x As Double) As Point
        Dim t = (x - a.X) / (b.X - a.X)
        Return New Point(x, a.Y + t * (b.Y - a.Y))
    End Function

    Private Shared Function CrossY(a As Point, b As Point, y As Double) As Point
        Dim t = (y - a.Y) / (b.Y - a.Y)
        Return New Point(a.X + t * (b.X - a.X), y)
    End Function

    ''' <summary>
    ''' The shoelace area, positive for anticlockwise points.
    ''' </summary>
    Private Shared Function SignedArea(points As List(Of Point)) As Double
        Dim sum As Double = 0
        For i = 0 To points.Count - 1
            Dim a = points(i), b = points((i + 1) Mod points.Count)
            sum += a.X * b.Y - b.X * a.Y
        Next
        Return sum / 2
    End Function

    ''' <summary>
    ''' The percentage of the window inside at least one of the shadowPolygons, measured at the centres
    ''' of a grid of cells over the window.
    ''' </summary>
    Private Shared Function UnionPercentage(shadowPolygons As List(Of List(Of Point)), w As Double, h As Double) As Double
        If shadowPolygons.Count = 0 Then Return 0
        Dim covered = 0
        For i = 0 To UnionGridCells - 1
            Dim x = (i + 0.5) * w / UnionGridCells
            For j = 0 To UnionGridCells - 1
                Dim y = (j + 0.5) * h / UnionGridCells
                If shadowPolygons.Any(Function(s) InsideConvex(s, x, y)) Then covered += 1
            Next
        Next
        Return 100.0 * covered / (UnionGridCells * UnionGridCells)
    End Function

    ''' <summary>
    ''' True when (x, y) lies inside the convex polygon or on its edges, whichever way round its
    ''' points run.
    ''' </summary>
    Private Shared Function InsideConvex(polygon As List(Of Point), x As Double, y As Double) As Boolean
        Dim positive = False, negative = False
        For i = 0 To polygon.Count - 1
            Dim a = polygon(i), b = polygon((i + 1) Mod polygon.Count)
            Dim c = (b.X - a.X) * (y - a.Y) - (b.Y - a.Y) * (x - a.X)
            If c > 0.000000001 Then positive = True
            If c < -0.000000001 Then negative = True
            If positive AndAlso negative Then Return False
        Next
        Return True
    End Function

#End Region

End Class
