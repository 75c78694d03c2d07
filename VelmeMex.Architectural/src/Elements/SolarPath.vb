' Computes and draws the solar path. UpdateGeometry refills the cached 2D and 3D sun lists, and
' both sketch methods only read those caches, so geometry must be updated before drawing. In the
' plan sketch, suns sit on a circle of radius SunsDistance around the center, with date, time and
' event labels beyond them. In the 3D sketch, the path traced by the suns, hourly sun spheres, a
' north arrow and the date of the chosen day are drawn. Every direction passes through
' AzimuthAngleToCompassAngle, which applies the building's north angle.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Namespace Elements
Partial Public Class SolarPath
    ''' <summary>
    ''' Caches refilled by UpdateGeometry; they stay empty until then.
    ''' </summary>
    Private sun2dPoints As New List(Of Sun2DPoint)
    Private sun3dPoints As New List(Of Sun3DPoint)
    ''' <summary>
    ''' Maps English label keys to their Greek texts.
    ''' </summary>
    Private texts As New Dictionary(Of String, String)
    ''' <summary>
    ''' The bounding box grows only by the 2D sun points, not by the 3D ones or the label points.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        sun2dPoints = Get2DSunPoints()
        sun3dPoints = Get3DSunPoints()
        _BoundingBox.ExpandToInclude(sun2dPoints.Select(Function(p) p.SunPoint).ToList)
    End Sub

    ''' <summary>
    ''' A language other than English with a key that is not in the dictionary throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private Function GetText(key As String) As String
        Return If(_TextsLanguage.Value.ToLowerInvariant = "english", key, texts(key))
    End Function

    ''' <summary>
    ''' Moves only the center; the cached sun points keep their old positions until UpdateGeometry
    ''' runs again.
    ''' </summary>
    Public Overrides Sub Displace(DisplacementVector As Line)
        _CenterPoint.Displace(DisplacementVector)
    End Sub
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    ''' <summary>
    ''' A point counts as inside when its 2D distance from the center is strictly below
    ''' SunsDistance.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return _CenterPoint.Distance2D(p) < _SunsDistance.Value
    End Function

    ''' <summary>
    ''' Draws the compass circle, then for each cached 2D sun a line to the center, a solid-filled
    ''' sun circle and its three labels.
    ''' </summary>
    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Dim sketch As New Sketches.Sketch(Me)
        Dim circle As New VectorDraw.Professional.vdFigures.vdCircle(Document, _CenterPoint.TogPoint, _SunsDistance.Value)
        sketch.Figures.Add(circle)
        sun2dPoints.ForEach(Sub(p)
                                Dim lineToSuns As New VectorDraw.Professional.vdFigures.vdLine(Document, p.SunPoint.TogPoint, _CenterPoint.TogPoint)
                                sketch.Figures.Add(lineToSuns)
                                Dim sun As New VectorDraw.Professional.vdFigures.vdCircle(Document, p.SunPoint.TogPoint, _SunsRadius.Value)
                                sketch.Figures.Add(sun)
                                sun.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                                sketch.Figures.Add(GetText(Document, p.Date, p.DateTextPoint))
                                sketch.Figures.Add(GetText(Document, p.Time, p.TimeTextPoint))
                                sketch.Figures.Add(GetText(Document, p.Description, p.DescriptionTextPoint))
                            End Sub)

        ' Selection recolors every figure added above, including the labels.
        If selected Then sketch.Figures.ForEach(Sub(b) b.PenColor = New VectorDraw.Professional.vdObjects.vdColor(Color.FromArgb(0, 255, 0)))
        Return sketch
    End Function
    ''' <summary>
    ''' The outline is only the compass circle, drawn in the given color.
    ''' </summary>
    Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim outline As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim circle As New VectorDraw.Professional.vdFigures.vdCircle(Document, CenterPoint.TogPoint, SunsDistance)
        circle.PenColor.SystemColor = color
        outline.Add(circle)
        Return outline
    End Function
    ''' <summary>
    ''' Labels are centered horizontally on their point at CompassTextHeight.
    ''' </summary>
    Private Function GetText(Document As vdDocument, text As String, point As Point) As vdText
        Dim vdText As New vdText(Document, text, point.TogPoint, _CompassTextHeight.Value)
        vdText.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter
        Return vdText
    End Function

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketches.Sketch
        Dim sketch As New Sketches.Sketch(Me)
        Dim compassColor As Color = IIf(selected, Color.FromArgb(0, 255, 0), Color.Orange)
        Dim arrowColor As Color = IIf(selected, Color.FromArgb(0, 185, 0), Color.Red)
        Dim texColor = Color.Red
        sketch.Figures.Add(New VectorDraw.Professional.vdFigures.vdCircle(Document, CenterPoint.TogPoint, SunsDistance) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(compassColor, 30)})

        ' The arrow points in the compass direction of azimuth 180. Its tip lies 1 unit beyond the
        ' circle, and its base corners lie on the circle at ±0.05 rad.
        Dim arrowAngle = Angle.DToR(AzimuthAngleToCompassAngle(180), False)
        Dim arrowTip = CenterPoint.Polar(arrowAngle, SunsDistance + 1)
        Dim arrowSide1 = CenterPoint.Polar(arrowAngle + 0.05, SunsDistance)
        Dim arrowSide2 = CenterPoint.Polar(arrowAngle - 0.05, SunsDistance)
        Dim arrow As New vdPolyline(Document) With {.PenColor = New vdColor(compassColor)}
        With arrow
            .AppendVertex(New VectorDraw.Geometry.Vertex(arrowTip.TogPoint))
            .AppendVertex(New VectorDraw.Geometry.Vertex(arrowSide1.TogPoint))
            .AppendVertex(New VectorDraw.Geometry.Vertex(arrowSide2.TogPoint))
            .Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.VdPlineFlagClosed
            .HatchProperties = New vdHatchProperties
            .HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
        End With

        sketch.Figures.Add(arrow)
        sketch.Figures.Add(GetSunDancePolyline(Document, compassColor))
        ' Only hourly samples and the selected minute get figures; the selected one uses the red
        ' text color.
        Dim sunFigures = sun3dPoints.Where(Function(p) p.DrawSun) _
                                    .SelectMany(Function(p) GetSunFigures(Document, IIf(p.SelectedHour, texColor, compassColor), p)).ToArray
        Dim dateString = Physics.SolarDate.FromDayOfYear(Building.SolarSettings.DayOfYear)
        Dim dateText = $"{Localization.Base.GetMonthName(dateString.Month, 1)} {dateString.Day.ToString}"
        dateText = $"{dateString.Day.ToString} {Localization.Base.GetMonthName21(dateString.Month, Applications.Application.Current.Language)}"
        ' The date label sits opposite the arrow, 7 text heights beyond the circle, at twice the
        ' text height.
        Dim dateTextPoint = _CenterPoint.Polar(arrowAngle + System.Math.PI, SunsDistance + 7 * _CompassTextHeight.Value)
        Dim dateVdText As New vdText(Document, dateText, dateTextPoint.TogPoint, 2 * _CompassTextHeight.Value)
        dateVdText.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter
        dateVdText.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom
        dateVdText.PenColor.SystemColor = compassColor
        sketch.Figures.Add(dateVdText)
        sketch.Figures.AddRange(sunFigures)
        Return sketch
    End Function

    Private Function GetSunProjectionPolyline(Document As Drawings.Document, color As Color) As vdFigures.vdPolyline
        Dim sunPolyline As New vdFigures.vdPolyline(Document.vdDoc) With {.PenColor = New vdObjects.vdColor(color, 30), .Flag = vdConstPlineFlag.VdPlineFlagOpen}
        sun3dPoints.ForEach(Sub(p) sunPolyline.AppendVertex(New VectorDraw.Geometry.Vertex(p.CompassPoint.TogPoint)))
        Return sunPolyline
    End Function

    ''' <summary>
    ''' Joins every visible minute's sun position in time order into one open polyline, the sun's
    ''' path across the sky.
    ''' </summary>
    Private Function GetSunDancePolyline(Document As vdDocument, color As Color) As vdFigures.vdPolyline
        Dim sunPolyline As New vdFigures.vdPolyline(Document) With {.PenColor = New vdObjects.vdColor(color, 30), .Flag = vdConstPlineFlag.VdPlineFlagOpen}
        sun3dPoints.ForEach(Sub(p) sunPolyline.AppendVertex(New VectorDraw.Geometry.Vertex(p.SunPoint.TogPoint)))
        Return sunPolyline
    End Function

    ''' <summary>
    ''' Builds a 10 by 10 sphere at the sun, a line from the sun to its Point2d form, a ray from the
    ''' center to the compass point, a line from the sun to the center, and the time label.
    ''' </summary>
    Private Function GetSunFigures(Document As vdDocument, color As Color, point As Sun3DPoint) As List(Of vdPrimaries.vdFigure)
        Dim figures As New List(Of vdPrimaries.vdFigure)

        Dim sun As New vdFigures.vdPolyface(Document)
        Dim x = sun.CreateSphere(point.SunPoint.TogPoint, _SunsRadius.Value, 10, 10)
        ' Alpha grows with elevation: at 45° it is 0.5 × 255 = 127.5, which VB rounds to 128 on
        ' conversion to Byte.
        Dim alpha As Byte = (point.DeclinationAngle / (System.Math.PI / 2)) * 255
        sun.PenColor = New vdColor(color, alpha)
        sun.Update()
        figures.Add(sun)
        Dim sunRayLine As New vdFigures.vdLine(Document, point.SunPoint.TogPoint, point.SunPoint.TogPoint.Point2d) With {.PenColor = New vdColor(color, 30)}
        figures.Add(sunRayLine)
        Dim compassRayLine As New vdFigures.vdLine(Document, _CenterPoint.TogPoint, point.CompassPoint.TogPoint) With {.PenColor = New vdColor(color, 30)}
        figures.Add(compassRayLine)
        Dim sunFromTheCenter As New vdFigures.vdLine(Document, point.SunPoint.TogPoint, _CenterPoint.TogPoint) With {.PenColor = New vdColor(color, alpha)}
        figures.Add(sunFromTheCenter)
        Dim sunText As New vdFigures.vdText(Document, point.Time, point.TextPoint.TogPoint, _CompassTextHeight.Value) With {.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, .VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom}
        sunText.PenColor = New vdColor(color)
        figures.Add(sunText)
        Return figures
    End Function

    ''' <summary>
    ''' Formats the clock time as "HH:MM" with zero padding, for example 9:00 as "09:00", and gives
    ''' no event description.
    ''' </summary>
    Private Function GetSunPoint(hour As Integer, minute As Integer, day As Integer, date1 As String) As Sun2DPoint
        Dim sunsPosition = Physics.Sun.GetPosition(Building.Latitude, day, hour, minute)
        Dim time = $"{hour.ToString.PadLeft(2, "0")}:{minute.ToString.PadLeft(2, "0")}"

        Return GetSunPoint(time, sunsPosition.Azimuth, date1, "")
    End Function
    ''' <summary>
    ''' Asks for the event time in solar time; Nothing here becomes Nothing in the list, which
    ''' Get2DSunPoints then removes.
    ''' </summary>
    Private Function GetSunPoint(eventType As Physics.Sun.EventType, day As Integer, date1 As String, description As String) As Sun2DPoint
        Dim sunsTime = Physics.Sun.GetTime(eventType, Building.Latitude, Building.Longitude, Building.RefLongitude, day, Physics.Sun.TimeType.Solar)
        If sunsTime Is Nothing Then Return Nothing
        Return GetSunPoint(sunsTime.ToString, sunsTime.Azimuth, date1, description)
    End Function
    ''' <summary>
    ''' The comparison is case-insensitive; any language other than Greek gets the English text.
    ''' </summary>
    Public Overrides ReadOnly Property Description(language As String) As String
        Get
            Return If(language.ToLowerInvariant = "greek", "Ηλιακή τροχιά", "Solar path")
        End Get
    End Property
    ''' <summary>
    ''' With SunsDistance 15, TextDistanceFromOuterCircle 1 and CompassTextHeight 0.4, the date
    ''' label sits 18 from the center, and the time and description labels sit 0.8 and 1.6 from it
    ''' in direction 3π/2.
    ''' </summary>
    Private Function GetSunPoint(time As String, solarAzimuth As Double, date1 As String, description As String) As Sun2DPoint
        Dim compassAngle = AzimuthAngleToCompassAngle(solarAzimuth)
        Dim dateTextPoint = _CenterPoint.Polar(Angle.DToR(compassAngle, False), _SunsDistance.Value + _TextDistanceFromOuterCircle.Value * 3)

        Return New Sun2DPoint With {.Date = date1, .Description = description, .Time = time.ToString, .SolarAzimuth = compassAngle,
                                    .SunPoint = _CenterPoint.Polar(Angle.DToR(compassAngle, False), _SunsDistance.Value),
                                    .DateTextPoint = dateTextPoint,
                                    .TimeTextPoint = dateTextPoint.Polar(3 * (System.Math.PI / 2), 2 * _CompassTextHeight.Value),
                                    .DescriptionTextPoint = dateTextPoint.Polar(3 * (System.Math.PI / 2), 4 * _CompassTextHeight.Value)}
    End Function

    ''' <summary>
    ''' The result is in degrees and is not normalized: azimuth 180 with NorthAngleDegrees 90 gives
    ''' -270, the same direction as 90.
    ''' </summary>
    Private Function AzimuthAngleToCompassAngle(nAzimuth As Double) As Double
        Return -nAzimuth - 180 + Building.NorthAngleDegrees
    End Function

End Class
End Namespace
