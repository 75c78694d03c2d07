' Builds a VectorDraw elevation drawing of one wall set against its ground profile: a sand-hatched
' ground region, floor and zero level lines, the hatched wall with its openings and ground-contact
' area, dimension figures and a summary text block. GetFigures creates the shared WallCalculator
' from the wall, the margins and the optional ground overrides, then joins four lazy figure
' sequences in the order ground, levels, wall, dimensions. Because those sequences are iterators,
' they read the calculator only when enumerated, so a later GetFigures call changes what any
' result not yet enumerated will draw. ExtendsBox also reads the calculator and needs GetFigures
' to have run first.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
Public Class GroundWallSketcher
    Private wall As Wall
    Private document As vdDocument
    ''' <summary>
    ''' Stays Nothing until GetFigures assigns it; every private builder and ExtendsBox dereference
    ''' it.
    ''' </summary>
    Private wallCalculator As WallCalculator
    Private sidesMargin As Double
    Private topBottomMargin As Double

    ''' <summary>
    ''' The margins are handed to the calculator; sidesMargin also sets how far the level lines and
    ''' ExtendsBox reach beyond the wall ends.
    ''' </summary>
    Public Sub New(wall As Wall, document As vdDocument, Optional sidesMargin As Double = 2, Optional topBottomMargin As Double = 1)
        Me.wall = wall
        Me.document = document
        Me.sidesMargin = sidesMargin
        Me.topBottomMargin = topBottomMargin
    End Sub

    Public Function GetFigures(Optional overrideGroundLeft As Double? = Nothing, Optional overrideGroundRight As Double? = Nothing) As IEnumerable(Of vdFigure)
        wallCalculator = New WallCalculator(wall) With {.OverrideGroundLeft = overrideGroundLeft, .OverrideGroundRight = overrideGroundRight, .SidesMargin = sidesMargin, .TopBottomMargin = topBottomMargin}
        Return GetGroundFigures().Concat(GetLevelFigures()).Concat(GetWallFigures()).Concat(GetDimensionFigures())
    End Function

    Private Function GetWallBaseRectangle() As vdFigure
        Dim r As vdPolyline = wallCalculator.Rectangle.ToPolyline.ToVdPolyline(document)
        ' The hatch pattern is looked up by name in the document's own pattern table, so the
        ' facade pattern named by the construction type has to be loaded there.
        r.HatchProperties = New vdHatchProperties() With {.FillMode = VdConstFill.VdFillModePattern, .HatchPattern = document.HatchPatterns.FindName(wall.ConstructionType.FacadeHatchPattern), .HatchScale = wall.ConstructionType.FacadeHatchScale, .FillColor = New vdColor(wall.ConstructionType.FacadeFillColor), .FillBkColor = New vdColor(wall.ConstructionType.FacadeFillBkColor)}
        Return r
    End Function

    Private Function GetWallOpeningFigures() As IEnumerable(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim names As New List(Of String)
        For Each o As Opening In wall.GetOpenings
            ' The horizontal position is the plan distance from the wall's left end to the
            ' opening's left end, which maps the opening onto the wall's own 0-to-Length axis.
            Dim x As Double = o.LeftLine.ToPoint.Distance2D(wall.LeftLine.ToPoint)
            ' Heights stack three elevations: opening above wall, wall above floor, floor above
            ' zero.
            Dim location As New Point(x, o.Elevation + wall.Floor.Elevation + wall.Elevation)
            Dim r As New Global.VelmeMex.Geometry.Box(location, o.Width, o.Height)
            Dim p = r.ToPolyline
            figures.Add(p.ToVdPolyline(document, fillColor:=Color.White))
            Dim t = New vdText(document, o.Name, r.Center.TogPoint, 0.1) With {.HorJustify = VdConstHorJust.VdTextHorCenter, .VerJustify = VdConstVerJust.VdTextVerBotom}
            figures.Add(t)
            ' With no ground contact the null-conditional yields Nothing, so no red overlap is
            ' drawn and the opening is not listed.
            Dim intersection As Geometry.Polyline = wallCalculator.GetGroundContactPolyline?.GetIntersection(p)
            If intersection IsNot Nothing Then
                names.Add(o.Name)

                figures.Add(intersection.ToVdPolyline(document, Color.Red, VdConstLineWeight.LW_100))

            End If
        Next
        If names.Any Then
            ' One warning line lists every opening the ground overlaps, centred over the wall 0.2
            ' above its top, below the summary text block.
            Dim text As New vdText(document, $"To έδαφος ακουμπά στα ανοίγματα: {String.Join(", ", names)} ", New gPoint(wall.Length / 2, wallCalculator.Rectangle.Top + 0.2), 0.1)
            text.PenColor.SystemColor = Color.Red
            text.HorJustify = VdConstHorJust.VdTextHorCenter
            figures.Add(text)
        End If
        Return figures
    End Function

    Private Function GetWallGroundContactPolyline() As vdPolyline
        Dim groundContactPolyline = wallCalculator.GetGroundContactPolyline
        If groundContactPolyline Is Nothing Then Return Nothing
        Dim res = groundContactPolyline.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Color.Brown, True)
        ' Lowering the alpha of the brown contact fill keeps the wall hatch beneath it visible.
        res.HatchProperties.FillColor.AlphaBlending = 150
        Return res
    End Function

    Private Function GetGroundPolyline() As Geometry.Polyline
        Dim lgo = wallCalculator.GroundLevelLine
        ' The region's floor sits 1 below the lowest of the two ground ends and the wall bottom;
        ' for ground ends at 1.5 and 0.5 with a wall bottom at 0 the candidates are 0.5, -0.5 and
        ' -1, giving -1.
        Dim minY As Double = New List(Of Double) From {lgo.FromPoint.Y - 1, lgo.ToPoint.Y - 1, wallCalculator.Rectangle.Bottom - 1}.Min
        Return New Geometry.Polyline(True, {lgo.FromPoint, lgo.ToPoint, lgo.ToPoint.WithY(minY), lgo.FromPoint.WithY(minY)})

    End Function

    Public ReadOnly Property ExtendsBox As Global.VelmeMex.Geometry.Box
        Get
            ' With sidesMargin 2, Length 10 and Height 3 the box starts at x -2, y -3.5 and spans
            ' 14 by 7.
            Dim location As Point = wallCalculator.Rectangle.BottomLeft.WithX(-Me.sidesMargin).WithY(-3.5)
            Return New Global.VelmeMex.Geometry.Box(location, wall.Length + Me.sidesMargin * 2, wall.Height + 4)
        End Get
    End Property

    Private Function GetDimension(label As String, line As Line, offset As Double, Optional invertVerticalIfNeeded As Boolean = False) As Dimension
        ' When requested, the offset sign flips for lines drawn upwards, so a line from y 0 to y
        ' 1.2 with offset -0.4 gets 0.4 and every bearing dimension lands on the same side
        ' whatever direction its line runs.
        If invertVerticalIfNeeded AndAlso line.ToPoint.Y > line.FromPoint.Y Then offset *= -1
        Return New Dimension("", wall.Floor, line.FromPoint, line.ToPoint, offset, Nothing, label, 3, 0.1, True)
    End Function

    Private Iterator Function GetGroundFigures() As IEnumerable(Of vdFigure)
        Dim groundColor As Color = Color.FromArgb(230, 210, 210)
        Dim groundPolyline As Geometry.Polyline = GetGroundPolyline()
        Dim ground As vdPolyline = groundPolyline.ToVdPolyline(document, groundColor, fillColor:=groundColor)
        ground.HatchProperties = New vdHatchProperties() With {.FillMode = VdConstFill.VdFillModePattern, .HatchPattern = document.HatchPatterns.FindName("AR-SAND"), .HatchScale = 0.005, .FillColor = New vdColor(Color.Brown), .FillBkColor = New vdColor(groundColor)}
        Yield ground
        Yield wallCalculator.GroundLevelLine.ToVdline(document, Color.Brown)
        ' The label is right-aligned 0.2 above the bottom-right corner of the ground region's
        ' bounds; the trailing spaces hold it off that corner.
        Dim text As New vdText(document, "Έδαφος   ", New Global.VelmeMex.Geometry.Box({groundPolyline}).BottomRight.WithExtraY(0.2).TogPoint, 0.1)
        text.HorJustify = VdConstHorJust.VdTextHorRight
        text.PenColor.SystemColor = Color.Brown
        Yield text
    End Function

    Private Iterator Function GetDimensionFigures() As IEnumerable(Of vdFigure)
        ' Dimensions of length 0.1 or less are dropped, and ToArray builds every remaining sketch
        ' before the first figure is yielded.
        Dim figures = GetDimensions().Where(Function(d) d.Length > 0.1).SelectMany(Function(d) d.GetSketch(document, False, Sketcher2D.SketchType.Normal, Nothing).Figures).ToArray
        For Each figure In figures
            Yield figure
        Next
    End Function

    Private Iterator Function GetDimensions() As IEnumerable(Of Dimension)
        ' The overall length dimension sits just below the wall bottom.
        Yield GetDimension("", wallCalculator.Rectangle.BottomLine, -0.2)
        If wallCalculator.GetGroundContactPolyline IsNot Nothing Then
            ' Left bearing dimensions take negative offsets and right ones positive, with the
            ' bottom lines set further out (0.7 against 0.4) so the two pairs do not overlap; a
            ' missing line is skipped.
            Dim bearingLines As New List(Of Tuple(Of Line, Double)) From {
                Tuple.Create(wallCalculator.LeftTopBearingLengthLine, -0.4),
                Tuple.Create(wallCalculator.LeftBottomBearingLengthLine, -0.7),
                Tuple.Create(wallCalculator.RightTopBearingLengthLine, 0.4),
                Tuple.Create(wallCalculator.RightBottomBearingLengthLine, 0.7)}
            For Each bearingLine In bearingLines
                If bearingLine.Item1 Is Nothing Then Continue For
                Yield GetDimension("", bearingLine.Item1, bearingLine.Item2, True)
            Next
        End If
    End Function

    Private Iterator Function GetLevelFigures() As IEnumerable(Of vdFigure)
        Dim levelColor As Color = Color.Gray
        ' Level lines overhang the wall by one unit more than the side margin, so with the default
        ' margin of 2 they run from -3 to Length + 3 and their labels start at -3.
        Dim extension As Double = sidesMargin + 1
        Dim floorLine As New Line(New Point(-extension, wall.Floor.Elevation), New Point(wall.Length + extension, wall.Floor.Elevation))
        Yield floorLine.ToVdline(document, levelColor, VdConstLineWeight.LW_0, Nothing, "DASHED", 0.3)
        Dim floorText As New vdText(document, $"{wall.Floor.Name} {wall.Floor.Elevation.ToString("N2")}m", New gPoint(-extension, wall.Floor.Elevation - 0.3), 0.1)
        floorText.PenColor.SystemColor = levelColor
        Yield floorText
        ' A separate zero line is drawn only when the floor elevation differs from 0 by more than
        ' 0.00001, otherwise it would duplicate the floor line.
        If Not VelmeMex.TSystem.Double.AreEqual(wall.Floor.Elevation, 0, 0.00001) Then
            Dim zeroLine As New Line(New Point(-extension, 0), New Point(wall.Length + extension, 0))
            Yield zeroLine.ToVdline(document, levelColor, VdConstLineWeight.LW_0, Nothing, "DASHED", 0.3)
            Dim zeroText As New vdText(document, "0m", New gPoint(-extension, -0.3), 0.1)
            zeroText.PenColor.SystemColor = levelColor
            Yield zeroText
        End If
    End Function

    Private Iterator Function GetWallFigures() As IEnumerable(Of vdFigure)
        Yield GetWallBaseRectangle()
        For Each figure In GetWallOpeningFigures()
            Yield figure
        Next
        Dim groundContact As vdPolyline = GetWallGroundContactPolyline()
        If groundContact IsNot Nothing Then
            Yield groundContact
        End If
        ' The wall's area figures come from the wall itself, while the split between in-ground and
        ' out-of-ground area and the percentage come from the calculator.
        Dim lines As New List(Of String) From {
            wall.Name,
            $"Προσανατολισμός: {Coordinates.GetNormalizedOrientationString(wall.OrientationAngle, VelmeMex.Applications.Application.Current.Language)} ({wall.OrientationAngle.ToString("N0")}°)",
            $"Συνολική επιφάνεια: {wall.Area.ToString("N2")}m²",
            $"Επιφάνεια εκτός εδάφους: {wallCalculator.AreaOutOfGround.ToString("N2")}m²",
            $"Επιφάνεια εντός εδάφους: {wallCalculator.AreaInGround.ToString("N2")}m²",
            $"Ποσοστό εντός εδάφους: {wallCalculator.GroundPercentage}%"}
        ' Depth lines are added only when the wall touches the ground.
        If groundContact IsNot Nothing Then
            Dim topDepth As String = ""
            Dim bottomDepth As String = ""
            wallCalculator.GetTopDepth(topDepth)
            wallCalculator.GetBottomDepth(bottomDepth)
            lines.Add(topDepth)
            lines.Add(bottomDepth)
        End If
        Dim text As String = String.Join(Environment.NewLine, lines)
        ' Anchored 1.3 above the wall top and bottom-justified, the block grows upward as lines
        ' are added and stays clear of the opening warning at 0.2.
        Dim mtext As New vdMText(document, text, New gPoint(wall.Length / 2, wallCalculator.Rectangle.Top + 1.3), 0.1)
        mtext.HorJustify = VdConstHorJust.VdTextHorCenter
        mtext.VerJustify = VdConstVerJust.VdTextVerBotom
        Yield mtext
    End Function

End Class
End Namespace
