' Builds VectorDraw figures for pipes, fittings and pipe accessories, as 2D plan sketches and as
' 3D solids, and wraps them in Sketch objects for display. The 2D path combines a filleted pipe
' polyline with flow triangles, riser markers for vertical segments, fitting ticks, optional tags
' and magenta highlights of the whole route when a pipe is selected. Draw-order strings such as
' "012", "018", "019" and "099" decide how these figures stack. The 3D path sweeps a circular
' section along the filleted 3D polyline, pulls flexible pipes in at both ends for insulated or
' corrugated end pieces, and appends accessories placed along the first or last segment. Nested
' segment classes split a 3D polyline into level runs and vertical risers for the older
' bend-by-torus builder. The only shared state is the selection color.
Imports System.Collections.Generic
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Drawings
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Products.Sketches
Imports VelmeMex.Units
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
''' <summary>
''' Every method here is Shared and the class keeps no instance state; the nested enums and segment
''' classes support the 3D geometry code further down.
''' </summary>
Public Class PipeSketcher

    ''' <summary>
    ''' Pure RGB green, used for every selected pipe or fitting in place of its own color, in both
    ''' 2D and 3D sketches.
    ''' </summary>
    Private Shared Green As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 255, 0)

    ''' <summary>
    ''' Returns figures only for a segment whose two ends share X and Y but differ in Z, that is, a
    ''' riser seen in plan; any other segment yields an empty list. The marker is a filled circle of
    ''' circleRadius at the riser's XY with a diagonal stroke across it. Arrows on that stroke show
    ''' whether the riser continues past the floor bottom, the floor top, both or neither, measured
    ''' against CurrentFloor.Elevation and Elevation + Height.
    ''' </summary>
    Public Shared Function GetElevatedLineSegmentFigure(ByVal doc As vdDocument, ByVal line As Line, ByVal CurrentFloor As Floor, ByVal color As System.Drawing.Color, ByVal fillColor As System.Drawing.Color, Optional ByVal lineweight As VdConstLineWeight = Nothing, Optional ByVal circleRadius As Double = 0.02) As List(Of vdFigure)
        ' Number of decimals kept when comparing Z values with floor levels, so that a riser
        ' ending exactly on a floor level is not pushed to the other side by floating-point noise.
        Dim res As Integer = 5
        Dim figs As New List(Of vdFigure)
        ' Equals2D and not Equals3D: only a purely vertical segment gets a marker; horizontal and
        ' sloped segments fall through and the empty list is returned.
        If line.FromPoint.Equals2D(line.ToPoint) AndAlso Not line.FromPoint.Equals3D(line.ToPoint) Then
            Dim r As Double = circleRadius
            ' Length of the arrow stubs drawn outside the circle; with the default radius 0.02
            ' they are 0.03 long.
            Dim arrowClearence As Double = r * 1.5
            Dim p As New Point(line.FromPoint.X, line.FromPoint.Y)
            Dim circle As New vdCircle(doc, p.TogPoint, r)
            circle.PenColor.SystemColor = color
            circle.LineWeight = VdConstLineWeight.LW_20
            If lineweight <> Nothing Then circle.LineWeight = lineweight
            ' A solid hatch fills the circle with fillColor while the pen keeps the outline color.
            circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
            circle.HatchProperties.FillColor.SystemColor = fillColor
            figs.Add(circle)
            ' The circle goes under the stroke: the circle takes "018", and the stroke and arrows
            ' take "019".
            Sketcher2D.SetDrawOrder(circle, "018")

            Dim figsV As New List(Of vdFigure)
            Dim current As Double = Math.Round(line.FromPoint.Z, res)
            Dim target As Double = Math.Round(line.ToPoint.Z, res)
            Dim v As VelmeMex.Geometry.Line = Nothing
            ' Z values that are equal after rounding fall into the Else branch with the downward
            ' diagonal.
            If current < target Then
                'going up
                Dim v1 As Point = p.Polar(((5 * Math.PI) / 4), r)
                Dim v2 As Point = p.Polar(Math.PI / 4, r)
                v = New Line(v1, v2, "")
                Dim ang As Double = v.Angle
                ' Cases for a rising riser. Starting below the floor and ending inside it gives a
                ' stroke plus an arrow pointing into its lower end. Starting below and ending at
                ' or above the floor top gives a stroke lengthened past its lower end and an arrow
                ' leaving its upper end. Starting inside the floor and ending inside it draws the
                ' stroke itself as an arrow. Starting inside and leaving through the top adds an
                ' outward arrow at the upper end. Example: a floor at 3 with height 3 and a riser
                ' from Z 2 to 7 take the second case.
                If current < Math.Round(CurrentFloor.Elevation, res) Then
                    If target < Math.Round(CurrentFloor.Elevation + CurrentFloor.Height, res) Then
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        ' The arrow is rebuilt from a point arrowClearence beyond v1 back to v1,
                        ' so its head sits on the circle edge.
                        v.FromPoint = v1.Polar(ang - Math.PI, arrowClearence) : v.ToPoint = v1
                        figsV.AddRange(GetArrow(doc, v, color))
                    Else
                        ' Extends the stroke backwards by arrowClearence so it visibly passes
                        ' through the circle from outside; the arrow after it starts at v2 and
                        ' points outward.
                        v.FromPoint = v.FromPoint.Polar(ang - Math.PI, arrowClearence)
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        v.FromPoint = v2 : v.ToPoint = v2.Polar(ang, arrowClearence)
                        figsV.AddRange(GetArrow(doc, v, color))
                    End If
                Else
                    If target < Math.Round(CurrentFloor.Elevation + CurrentFloor.Height, res) Then
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        ' GetArrow adds its own shaft along v as well as the two head strokes, so
                        ' here the head lands on v2 at the circle edge.
                        figsV.AddRange(GetArrow(doc, v, color))
                    Else
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        v.FromPoint = v2 : v.ToPoint = v2.Polar(ang, arrowClearence)
                        figsV.AddRange(GetArrow(doc, v, color))
                    End If
                End If
            Else
                'going down or horizontal
                Dim v1 As Point = p.Polar(Math.Abs(-Math.PI / 4), r)
                Dim v2 As Point = p.Polar((5 * Math.PI) / 4, r)
                v = New Line(v1, v2, "")
                Dim ang As Double = v.Angle
                ' Mirrors the rising case with floor top and bottom swapped: starting at or above
                ' the floor top means the riser comes from the floor above. It gets an arrow into
                ' v1 if it ends within the floor, or a lengthened stroke with an outgoing arrow at
                ' v2 if it ends below the floor bottom.
                If current >= Math.Round(CurrentFloor.Elevation + CurrentFloor.Height, res) Then
                    If target >= Math.Round(CurrentFloor.Elevation, res) Then
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        v.FromPoint = v1.Polar(ang - Math.PI, arrowClearence)
                        v.ToPoint = v1
                        figsV.AddRange(GetArrow(doc, v, color))
                    Else
                        v.FromPoint = v.FromPoint.Polar(ang - Math.PI, arrowClearence)
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        v.FromPoint = v2 : v.ToPoint = v2.Polar(ang, arrowClearence)
                        figsV.AddRange(GetArrow(doc, v, color))
                    End If
                Else
                    ' Starting inside the floor: the stroke is drawn as an arrow if the end stays
                    ' above the floor elevation; otherwise an outward arrow is added at the
                    ' lower-left end.
                    If target > Math.Round(CurrentFloor.Elevation, res) Then
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        figsV.AddRange(GetArrow(doc, v, color))
                    Else
                        figsV.Add(v.ToVdline(doc, color, Nothing, Nothing, "", Nothing))
                        v.FromPoint = v2 : v.ToPoint = v2.Polar(ang, arrowClearence)
                        figsV.AddRange(GetArrow(doc, v, color))
                    End If
                End If
            End If
            ' The Overwrite mode sets "019" on the stroke and arrow figures so they stack above
            ' the "018" circle added earlier.
            If figsV.Count > 0 Then
                Sketcher2D.SetDrawOrder(figsV, "019", Sketcher2D.SetDrawOrderMethod.Overwrite)
                figs.AddRange(figsV)
            End If
        End If
        Return figs
    End Function

    ''' <summary>
    ''' Builds an arrow from three lines: the shaft from FromPoint to ToPoint and two head strokes.
    ''' The head base lies 70% along the shaft, and each stroke starts 30% of the length to one
    ''' side. Example: a shaft from (0,0) to (1,0) gives head strokes from (0.7, 0.3) and (0.7,
    ''' -0.3) to (1,0).
    ''' </summary>
    Private Shared Function GetArrow(ByVal doc As vdDocument, ByVal line As Line, ByVal color As System.Drawing.Color, Optional penWidth As Double = Nothing, Optional lineWeight As VdConstLineWeight = Nothing) As List(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        figs.Add(line.ToVdline(doc, color, lineWeight))
        ' penWidth is 0 when omitted, since Nothing for a Double is 0.
        figs.Item(figs.Count - 1).PenWidth = penWidth
        Dim a As Point = line.FromPoint.Polar(line.Angle, line.Length * 0.7)
        Dim a1 As Point = a.Polar(line.Angle + Math.PI / 2, line.Length * 0.3)
        Dim s1 As Line = New Line(a1, line.ToPoint, "")
        figs.Add(s1.ToVdline(doc, color, lineWeight))
        figs.Item(figs.Count - 1).PenWidth = penWidth
        Dim a2 As Point = a.Polar(line.Angle - Math.PI / 2, line.Length * 0.3)
        Dim s2 As Line = New Line(a2, line.ToPoint, "")
        figs.Add(s2.ToVdline(doc, color, lineWeight))
        figs.Item(figs.Count - 1).PenWidth = penWidth
        Return figs
    End Function

    ''' <summary>
    ''' Draws a fitting in plan from its insertion point and the points where pipes join it. Each
    ''' connection gets a tick across the pipe direction, extending tickSize to each side. With one
    ''' connection, two short strokes run from the tick ends away from the insertion point, forming
    ''' a cap bracket. With three or more, a spoke joins each connection to the insertion point.
    ''' With exactly two, a polyline through the insertion point with a 0.1 fillet draws an elbow.
    ''' </summary>
    Public Shared Function GetFittingFigures(ByVal doc As vdDocument, ByVal insertionPoint As Point, ByVal connectionPoints As IList(Of Point), ByVal pColor As System.Drawing.Color, ByVal fittingOff As Double, Optional ByVal lineweight As VdConstLineWeight = Nothing) As List(Of vdFigure)
        ' Example: fittingOff 0.2 gives tickSize 0.05, so each tick is 0.1 long.
        Dim tickSize As Double = fittingOff / 4
        Dim figs As New List(Of vdFigure)
        For Each p As Point In connectionPoints
            ' Angle from the insertion point toward the connection; ticks are perpendicular to it,
            ' and the cap strokes follow it outward.
            Dim ang As Double = insertionPoint.GetAngle(p)
            Dim p1 As Point = p.Polar(ang + Math.PI / 2, tickSize)
            Dim p2 As Point = p.Polar(ang - Math.PI / 2, tickSize)
            figs.Add(New Line(p1, p2, "").ToVdline(doc, pColor, lineweight))
            If connectionPoints.Count = 1 Then
                Dim rp1 As Point = p1.Polar(ang, tickSize)
                figs.Add(New Line(p1, rp1, "").ToVdline(doc, pColor, lineweight))
                Dim rp2 As Point = p2.Polar(ang, tickSize)
                figs.Add(New Line(p2, rp2, "").ToVdline(doc, pColor, lineweight))
            End If
            If connectionPoints.Count > 2 Then
                figs.Add(New VelmeMex.Geometry.Line(p, insertionPoint, "").ToVdline(doc, pColor, lineweight))
            End If
        Next
        ' The elbow curve is added after the loop, so it comes last in the list; with two
        ' connections no spokes are drawn.
        If connectionPoints.Count = 2 Then
            Dim pl As New Geometry.Polyline(New Point() {connectionPoints(0), insertionPoint, connectionPoints(1)})
            Dim vdp As vdPolyline = pl.ToVdPolyline(doc, pColor, lineweight)
            vdp.FilletRadius(0.1)
            figs.Add(vdp)
        End If
        ' All fitting figures, the elbow included, get draw order "012".
        Sketcher2D.SetDrawOrder(figs, "012")
        Return figs
    End Function

    ''' <summary>
    ''' Sketches a fitting in plan. Selected fittings are green and others use fitting.Color. The
    ''' Others sketch type forces light gray even for a selected fitting, because that check runs
    ''' second. When the building's view settings ask for debug bounding boxes, a red outline
    ''' labelled "099" is added.
    ''' </summary>
    Public Shared Function GetFitting2DSkectch(ByVal doc As vdDocument, ByVal fitting As PipeFitting, ByVal selected As Boolean, ByVal sketchType As Sketcher2D.SketchType) As Sketch
        Dim color As System.Drawing.Color = If(selected, Green, fitting.Color)
        If sketchType = Sketcher2D.SketchType.Others Then color = System.Drawing.Color.LightGray
        Dim figs As New List(Of vdFigure)
        figs.AddRange(GetFittingFigures(doc, fitting.Point, fitting.ConnectedPoints2D, color, fitting.ConnectionOffset2D))
        If fitting.Floor.Building.ViewSettings.DebugBoundingBoxes Then
            ' Geometry is refreshed before BoundingBox is read, so the debug outline matches the
            ' current fitting.
            fitting.UpdateGeometry()
            Dim bBoxP As Geometry.Polyline = fitting.BoundingBox.ToPolyline
            Dim bBoxVdPl As vdPolyline = bBoxP.ToVdPolyline(doc, System.Drawing.Color.Red)
            bBoxVdPl.Label = "099"
            figs.Add(bBoxVdPl)
        End If
        Return New Sketch(fitting, figs)
    End Function

    ''' <summary>
    ''' Reads the numeric part of a flange size enum name: the text "DN" is removed and the rest is
    ''' parsed, so a member named DN50 gives 50. A name that does not parse after the removal gives
    ''' 0, since TryParse leaves 0 in value on failure.
    ''' </summary>
    Public Shared Function FlangeNominalDiameter(ByVal DN As ModelConnection.FlangeDN) As Double
        Dim value As Double = 0

        Dim strValue = DN.ToString.Replace("DN", "")
        Double.TryParse(strValue, value)

        Return value
    End Function

    ''' <summary>
    ''' Builds a pipe's 2D sketch in a fixed order. Selection highlights of the whole route come
    ''' first, then the pipe polyline and flow triangles when the pipe lies on the building's active
    ''' floor. Riser markers for its vertical segments follow on any floor, then the tag. Finally
    ''' the whole sketch is given draw order "019".
    ''' </summary>
    Public Shared Function GetPipe2DSketch(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe, ByVal selected As Boolean, units As Global.VelmeMex.Units, ByVal sketchType As Sketcher2D.SketchType, pipe_settings As PipeSettings) As Sketch
        Dim figs As New List(Of vdFigure)
        Dim color As System.Drawing.Color = If(selected, Green, pipe.Color)
        ' Riser circles are filled light gray, or green when selected; the Others sketch type
        ' below does not change this fill.
        Dim fillColor As System.Drawing.Color = If(selected, Green, System.Drawing.Color.LightGray)

        If selected Then
            figs.AddRange(GetSelectedPipeExtraFigures(doc, pipe))
        End If
        ' Applied after the selection highlights are collected, so those stay magenta, while the
        ' pipe body turns light gray even when selected.
        If sketchType = Sketcher2D.SketchType.Others Then color = System.Drawing.Color.LightGray
        ' Reference comparison: only a pipe on the active floor object gets its body drawn; pipes
        ' on other floors show only their riser markers.
        If pipe.Floor Is pipe.Floor.Building.ActiveFloor Then figs.AddRange(GetPipeActiveFloorFigures(doc, pipe, color, units))
        figs.AddRange(GetPipeOtherFloorFigures(doc, pipe, color, fillColor))
        'should show the tags only for Horizontal Rigid and Flexible Pipes
        If ShouldSketchPipeTag(pipe, pipe_settings) Then
            Dim tSize As Double = pipe.TagTextHeight
            Dim tColor As System.Drawing.Color = If(selected, Green, pipe.TagTextColor)
            ' In the project-wide ToAllPipeRoutes mode, the project's tag height and color replace
            ' the pipe's own; a selected pipe's tag is still green.
            If pipe_settings.PipeRouteTagEnum = PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes Then
                tSize = System.Convert.ToDouble(pipe_settings.TagTextHeight)
                tColor = If(selected, Green, pipe_settings.TagTextColor)
            End If
            figs.AddRange(Util.GetTagFigures(doc, pipe.TagText, tSize, pipe.TagPoint, pipe.TagTextAngle, tColor, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerCen))
        End If
        Dim sketch As New Sketch(pipe, figs)
        sketch.SetDrawOrder("019")
        Return sketch
    End Function

    ''' <summary>
    ''' Decides whether a pipe's tag is drawn. With ToAllPipeRoutes the tag needs a tag point off
    ''' the XY origin, non-blank text, and a pipe that is either rigid and horizontal or flexible;
    ''' the per-pipe TagTextVisible flag is ignored. With PerPipeRouteCase that flag is required
    ''' instead of the origin test. Any other setting draws no tag.
    ''' </summary>
    Private Shared Function ShouldSketchPipeTag(ByVal pipe As ConnectionPipe, ByVal pipe_settings As PipeSettings) As Boolean
        Select Case pipe_settings.PipeRouteTagEnum
            Case PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
                ' A tag point at X 0 and Y 0 is taken as not yet placed.
                If pipe.TagPoint.X = 0 AndAlso pipe.TagPoint.Y = 0 Then Return False
                Return (Not String.IsNullOrWhiteSpace(pipe.TagText)) AndAlso ((pipe.IsRigid AndAlso pipe.IsHorizontal) Or pipe.IsFlexible)
            Case PipeSettings.ProjectShowPipeRouteTag.PerPipeRouteCase
                Return (pipe.TagTextVisible AndAlso Not String.IsNullOrWhiteSpace(pipe.TagText)) AndAlso ((pipe.IsRigid And pipe.IsHorizontal) Or (pipe.IsFlexible))
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Highlights for a selected pipe. When ActiveVertex holds an index, a half-transparent red dot
    ''' of radius 0.08 marks that vertex of the final 2D polyline. Every other pipe of the same
    ''' route is drawn in thick magenta: level pipes as an open polyline, pipes with a vertical
    ''' segment as a riser marker. All fittings of the route follow in magenta too.
    ''' </summary>
    Private Shared Function GetSelectedPipeExtraFigures(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe) As IEnumerable(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        If pipe.ActiveVertex >= 0 Then
            Dim pl As Geometry.Polyline = pipe.GetFinalPolyline2D()
            ' ActiveVertex must be a valid index into the vertices of the final 2D polyline.
            Dim circle As vdCircle = New vdCircle(doc, CType(pl.Vertexes.Item(pipe.ActiveVertex), VelmeMex.Geometry.Point).TogPoint, 0.08) With {
                .HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VdConstFill.VdFillModeSolid)
            }
            circle.HatchProperties.FillColor.AlphaBlending = 180 : circle.HatchProperties.FillColor.SystemColor = System.Drawing.Color.Red
            circle.PenColor.SystemColor = System.Drawing.Color.Red
            figs.Add(circle)
            ' Resets the index after drawing, so the red dot appears in one sketch pass only and
            ' needs ActiveVertex set again to reappear.
            pipe.ActiveVertex = -1
        End If

        For Each p As ConnectionPipe In pipe.PipeRoute.GetPipes
            ' The selected pipe itself is skipped; the caller draws its own body.
            If p Is pipe Then Continue For
            If Not p.HasVerticalSegment Then
                Dim pl As Geometry.Polyline = p.GetFinalPolyline2D()
                ' Opened so that no closing edge is drawn back to the first vertex.
                pl.IsClosed = False
                figs.Add(pl.ToVdPolyline(doc, System.Drawing.Color.Magenta, VdConstLineWeight.LW_80))
            Else
                ' Only the first segment of the other pipe's 2D polyline is checked. It yields a
                ' marker only if that segment is vertical, measured against the selected pipe's
                ' floor, with a radius of half of dTotalU.
                figs.AddRange(GetElevatedLineSegmentFigure(doc, p.GetFinalPolyline2D.FirstSegment,
                                                           pipe.Floor, System.Drawing.Color.Magenta, System.Drawing.Color.Magenta, VdConstLineWeight.LW_80, pipe.dTotalU / 2))
            End If
        Next

        For Each fitting As PipeFitting In pipe.PipeRoute.Fittings
            figs.AddRange(GetFittingFigures(doc, fitting.Point, fitting.ConnectedPoints2D, System.Drawing.Color.Magenta, fitting.ConnectionOffset2D, VdConstLineWeight.LW_80))
        Next
        Return figs
    End Function

    ''' <summary>
    ''' Draws the pipe body on the active floor: the final 2D polyline with the pipe's fillet
    ''' radius, pen width and line type scale. It also takes the pipe's line type when the document
    ''' holds one of that name. Flow triangles follow, and in debug mode a red "099" bounding box.
    ''' </summary>
    Private Shared Function GetPipeActiveFloorFigures(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe, ByVal pipeColor As System.Drawing.Color, units As Global.VelmeMex.Units) As IEnumerable(Of vdFigure)
        Dim figs As New List(Of vdFigure)

        Dim pLine As Geometry.Polyline = pipe.GetFinalPolyline2D()
        Dim pipeVdPl As vdPolyline = pLine.ToVdPolyline(doc, pipeColor, VdConstLineWeight.LW_ByLayer)
        pipeVdPl.FilletRadius(pipe.FilletRadius)
        pipeVdPl.PenWidth = pipe.PenWidth
        pipeVdPl.LineTypeScale = pipe.LineTypeScale
        Dim lineType As vdLineType = doc.LineTypes.FindName(pipe.LineType)
        ' When the name is not found, the polyline keeps its default line type.
        If Not lineType Is Nothing Then pipeVdPl.LineType = lineType
        figs.Add(pipeVdPl)

        figs.AddRange(GetFlowTrianglesFigures(doc, pipe, pipeColor))
        ' Sets "012" on figs(figs.Count - 1) only: the last flow triangle, or the pipe polyline
        ' itself when no segment was long enough for a triangle.
        Sketcher2D.SetDrawOrder(figs(figs.Count - 1), "012")

        If pipe.Floor.Building.ViewSettings.DebugBoundingBoxes Then
            Dim bBox As vdPolyline = pipe.BoundingBox.ToPolyline.ToVdPolyline(doc, System.Drawing.Color.Red)
            bBox.Label = "099"
            figs.Add(bBox)
        End If

        Return figs
    End Function

    ''' <summary>
    ''' Makes one flow triangle per segment of pipe.Polyline longer than 0.1, at an offset of 0.015
    ''' plus the pipe's pen width. The Select is deferred, so the triangles are created when the
    ''' caller enumerates the result, and again on each further enumeration.
    ''' </summary>
    Private Shared Function GetFlowTrianglesFigures(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe, ByVal pipeColor As System.Drawing.Color) As IEnumerable(Of vdFigure)
        Dim offset As Double = 0.015 + pipe.PenWidth
        Dim pLine As Geometry.Polyline = pipe.Polyline
        Dim segments As List(Of Geometry.Polyline.PolySegment) = pLine.PolySegments.Where(Function(s) s.Length > 0.1).ToList
        Return segments.Select(Function(ls) VelmeMex.Drawings.CommonSketches.GetFlowTriangleFigure(doc, ls, pipeColor, offset))
    End Function

    ''' <summary>
    ''' Collects riser markers for each segment of the pipe; level and sloped segments add nothing.
    ''' The polyline is copied and AddZ is applied with the floor elevation before its Z values are
    ''' compared with floor levels. On the active floor the pipe's own floor and the passed color
    ''' are used. Otherwise the active floor is the reference and pipe.Color is used, so selection
    ''' and Others coloring do not reach markers of pipes on other floors.
    ''' </summary>
    Private Shared Function GetPipeOtherFloorFigures(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe, ByVal pipeColor As System.Drawing.Color, ByVal fillColor As System.Drawing.Color) As IEnumerable(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        Dim pipLine As New Geometry.Polyline(pipe.Polyline)
        pipLine.AddZ(pipe.Floor.Elevation)
        For Each line As Line In pipLine.LineSegments
            If pipe.Floor Is pipe.Floor.Building.ActiveFloor Then
                figs.AddRange(GetElevatedLineSegmentFigure(doc, line, pipe.Floor, pipeColor, fillColor, Nothing, pipe.dTotalU / 2))
            Else
                figs.AddRange(GetElevatedLineSegmentFigure(doc, line, pipe.Floor.Building.ActiveFloor, pipe.Color, fillColor, Nothing, pipe.dTotalU / 2))
            End If
        Next
        Return figs
    End Function

    ''' <summary>
    ''' Works out the end detail of a flexible pipe and draws its end pieces. The ByRef outputs are
    ''' written only for a preinsulated, a corrugated, or a preinsulated corrugated model; a plain
    ''' model leaves the caller's values unchanged. When an offset results, each end of the final 3D
    ''' polyline is pulled in by that offset, and the cut-off length is drawn as a plain cylinder of
    ''' diameter d1U. For corrugated pipes a corrugation transition is also added at the pulled-in
    ''' point.
    ''' </summary>
    Public Shared Function GetFlexiblePipeEdgesAnyDetail(ByVal doc As vdDocument, ByVal flexpipe As ConnectionPipe, ByVal pPlainPipeColor As System.Drawing.Color, ByVal resolution As Integer,
                                                         ByRef AnyInsulationThickness As Double, ByRef AnyCorrugationThickness As Double,
                                                         ByRef AnyOffset As Double, ByRef pipeFinalColor As System.Drawing.Color) As List(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        ' Offsets per case: 0.05 for preinsulated only, 0.075 for preinsulated and corrugated,
        ' 0.05 for corrugated only. Corrugation thickness is 0.002 whenever corrugation is
        ' present.
        If flexpipe.PipeRoute.ModelTable.IsPreInsulation And Not flexpipe.PipeRoute.ModelTable.IsCorrugatedPipe Then
            'means we have a preinsulated pipe and not a corrugated
            AnyInsulationThickness = Global.VelmeMex.Units.ConvertDimensionsToLength(flexpipe.PipeRoute.ModelTable.InsulationThickness, flexpipe.Project.Building.LengthUnit)
            AnyOffset = 0.05
            pipeFinalColor = flexpipe.PipeRoute.ModelTable.PreInsulationColor
        ElseIf flexpipe.PipeRoute.ModelTable.IsPreInsulation And flexpipe.PipeRoute.ModelTable.IsCorrugatedPipe Then
            'means we have a preinsulated pipe and corrugation
            AnyInsulationThickness = Global.VelmeMex.Units.ConvertDimensionsToLength(flexpipe.PipeRoute.ModelTable.InsulationThickness, flexpipe.Project.Building.LengthUnit)
            AnyCorrugationThickness = 0.002
            AnyOffset = 0.075
            pipeFinalColor = flexpipe.PipeRoute.ModelTable.PreInsulationColor
        ElseIf Not flexpipe.PipeRoute.ModelTable.IsPreInsulation And flexpipe.PipeRoute.ModelTable.IsCorrugatedPipe Then
            'means we have corrugation only
            AnyOffset = 0.05
            AnyCorrugationThickness = 0.002
            pipeFinalColor = flexpipe.PipeRoute.ModelTable.CorrugatedPipeColor
        Else
            'we have normal piping (not preinsulated, non corrugated)
        End If
        ' No offset means a plain pipe: nothing is drawn here, and the caller sweeps the full
        ' length.
        If AnyOffset > 0 Then
            Dim DiaOuter As Double = flexpipe.d1U
            Dim pLine As Geometry.Polyline = flexpipe.GetFinalPolyline3D(True, True)
            Dim corrugationParameter_W As Double = 0.003 'corrugation width 3 mm
            Dim corrugationParameter_t As Double = 0.025 'means transition from DiaOuter + W to Diaouter (2.5 cm length)
            Dim lineSegment As VelmeMex.Geometry.Line = pLine.FirstSegment
            'We set the first vertex (beginning of the soft pipe) with a smallest offset distance X from the next vertex
            DirectCast(pLine.FirstVertex, VelmeMex.Geometry.Point).SetOffsetFrom(lineSegment.FromPoint, lineSegment, AnyOffset) 'New vertex has been set
            ' The end piece runs from lineSegment.FromPoint to the moved first vertex and is swept
            ' with fillet 0.
            Dim newpLine As New Geometry.Polyline({lineSegment.FromPoint, pLine.FirstVertex})
            'draw a segment of constant diameter OD
            figs.AddRange(GetPipe3DFigures(doc, newpLine, DiaOuter, 0, pPlainPipeColor, resolution))
            If AnyCorrugationThickness > 0 Then
                ' The corrugation piece is built at the origin and moved to the pulled-in first
                ' vertex by this translation. Its shape comes from the transition length, d1U,
                ' 0.0015 and the corrugation width.
                Dim mr As New VectorDraw.Geometry.Matrix()
                mr.TranslateMatrix(DirectCast(pLine.FirstVertex, VelmeMex.Geometry.Point).TogPoint)
                figs.Add(VelmeMex.Drawings.CommonSketches.GetPipeCorrugatedSegmentFromRevolution(doc, corrugationParameter_t, DiaOuter,
                                                                                               0.0015, corrugationParameter_W, flexpipe.PipeRoute.ModelTable.CorrugatedPipeColor, flexpipe.Project.Building.ViewSettings.ViewType3D, resolution, mr))
            End If

            'now do for the last segment
            lineSegment = pLine.LastSegment
            ' A negative offset measures back from the last segment's ToPoint, so with offset 0.05
            ' the last vertex ends 0.05 short of the pipe end.
            DirectCast(pLine.LastVertex, VelmeMex.Geometry.Point).SetOffsetFrom(lineSegment.ToPoint, lineSegment, -AnyOffset)
            Dim newpLine2 As New Geometry.Polyline({lineSegment.ToPoint, pLine.LastVertex})
            'draw a segment of constant diameter OD
            figs.AddRange(GetPipe3DFigures(doc, newpLine2, DiaOuter, 0, pPlainPipeColor, resolution))
            If AnyCorrugationThickness > 0 Then
                Dim mr As New VectorDraw.Geometry.Matrix()
                mr.TranslateMatrix(DirectCast(pLine.LastVertex, VelmeMex.Geometry.Point).TogPoint)
                figs.Add(VelmeMex.Drawings.CommonSketches.GetPipeCorrugatedSegmentFromRevolution(doc, corrugationParameter_t, DiaOuter,
                                                                                               0.0015, corrugationParameter_W, flexpipe.PipeRoute.ModelTable.CorrugatedPipeColor, flexpipe.Project.Building.ViewSettings.ViewType3D, resolution, mr))
            End If

        End If
        Return figs
    End Function

    ''' <summary>
    ''' Builds a pipe's 3D sketch. The final 3D polyline is swept as a tube of diameter d1U, or
    ''' drawn as one wide polyline when SimplifiedSketching is set, and inlet and outlet accessories
    ''' are appended. For flexible pipes the end pieces come first, and the main polyline is pulled
    ''' in at both ends by the same offset so the body meets them. Any exception while building the
    ''' body falls back to a filleted wide polyline.
    ''' </summary>
    Public Shared Function GetPipe3DSketch(ByVal doc As vdDocument, ByVal pipe As ConnectionPipe, ByVal selected As Boolean, Optional ByVal accessoriesClearance As Double = Nothing, Optional ByVal resolution As Integer = 6) As Sketch
        Dim lst As New List(Of vdFigure)
        Dim IncludeOUTLINE_convexHull As Boolean = False
        Dim pLine As Geometry.Polyline = pipe.GetFinalPolyline3D
        ' The fillet radius is held in meters and converted to the building's length unit; the
        ' 0.005 m minimum fillet segment length below is converted the same way.
        Dim fillet As Double = Global.VelmeMex.Units.UnitConverter.Convert(pipe.FilletRadius, Units.Length.meter, pipe.Floor.Building.LengthUnit)
        Dim DefaultPipeHatchMinLengthPercent As Double = Global.VelmeMex.Units.UnitConverter.Convert(0.005, Units.Length.meter, pipe.Project.Building.LengthUnit)
        ' Green for a selected pipe; otherwise the color from GetPipeColor, which is the physical
        ' or the fluid color depending on the project setting.
        Dim PipeColor As System.Drawing.Color = If(selected, Green, VelmeMex.Piping.Sketches.PipeSketcher.GetPipeColor(pipe.PipeRoute, pipe.PipeFluid))

        ' Kept for the flexible end pieces, which stay in this color while the pipe body may
        ' switch to the insulation or corrugation color.
        Dim PlainPipeColor As System.Drawing.Color = PipeColor

        Dim DiaOuter As Double = pipe.d1U 'always with insulation if any...
        Dim InsulationThickness As Double = 0
        Dim anyCorrugationThickness As Double = 0
        Dim anyOffset As Double = 0
        Dim pipeFinalColor As System.Drawing.Color = PipeColor
        ' The zero values above are overwritten only in the insulated or corrugated cases.
        If pipe.IsFlexible Then 'preInsulation 'corrugation 'offset?
            lst.AddRange(GetFlexiblePipeEdgesAnyDetail(doc, pipe, PlainPipeColor, resolution,
                                                               InsulationThickness, anyCorrugationThickness, anyOffset, pipeFinalColor))
            If anyOffset > 0 Then
                ' Applies to this separately fetched polyline the same end trimming done inside
                ' GetFlexiblePipeEdgesAnyDetail, so the body starts and stops where the end pieces
                ' end.
                Dim lineSegment As VelmeMex.Geometry.Line = pLine.FirstSegment
                'We set the first vertex (beginning of the soft pipe) with a smallest offset distance X from the next vertex
                DirectCast(pLine.FirstVertex, VelmeMex.Geometry.Point).SetOffsetFrom(lineSegment.FromPoint, lineSegment, anyOffset)
                lineSegment = pLine.LastSegment
                DirectCast(pLine.LastVertex, VelmeMex.Geometry.Point).SetOffsetFrom(lineSegment.ToPoint, lineSegment, -anyOffset)
                ' The body takes the preinsulation or corrugation color unless the pipe is
                ' selected.
                PipeColor = If(selected, Green, pipeFinalColor)
            End If
        End If

        Try
            ' Local flag fixed at False above; the black outline is added only if that value is
            ' changed.
            If IncludeOUTLINE_convexHull Then
                lst.Add(pLine.ToVdPolyline(doc, System.Drawing.Color.Black, VdConstLineWeight.LW_50))
            End If
            If pipe.SimplifiedSketching Then
                Dim pComplete As vdPolyline = pLine.ToVdPolyline(doc, PipeColor, VdConstLineWeight.LW_0)
                ' Total visible width is d1U plus insulation and corrugation on both sides.
                ' Example: d1U 0.032, insulation 0.02 and corrugation 0.002 give 0.076.
                pComplete.PenWidth = DiaOuter + (2 * (InsulationThickness + anyCorrugationThickness))
                pComplete.FilletRadius(fillet)
                lst.Add(pComplete)
            Else
                lst.AddRange(VelmeMex.Piping.Sketches.PipeSketcher.GetPipe3DFigures(doc, pLine, DiaOuter, fillet, PipeColor, resolution, DefaultPipeHatchMinLengthPercent))
            End If
        Catch ex As Exception
            ' The fallback ignores SimplifiedSketching and always yields one wide filleted
            ' polyline, using the same width rule.
            Dim p As vdPolyline = pLine.GetFilletedPolyline(fillet, resolution, Nothing, Nothing, DefaultPipeHatchMinLengthPercent).ToVdPolyline(doc, PipeColor)
            p.PenWidth = DiaOuter + (2 * (InsulationThickness + anyCorrugationThickness))
            lst.Add(p)
        End Try
        'sketch Accessories too...
        If pipe.InletAccessories.Count > 0 Then
            ' Accessories use the building's cylinder resolution and 3D view type, not the
            ' resolution parameter.
            lst.AddRange(pipe.InletAccessories.Get3DFigures(doc, 0, True, pipe.Project.Building.ViewSettings.CylinderResolution, pipe.Project.Building.ViewSettings.ViewType3D))
        End If
        If pipe.OutletAccessories.Count > 0 Then
            lst.AddRange(pipe.OutletAccessories.Get3DFigures(doc, 0, True, pipe.Project.Building.ViewSettings.CylinderResolution, pipe.Project.Building.ViewSettings.ViewType3D))
        End If
        Return New Sketch(pipe, lst)
    End Function

    ''' <summary>
    ''' Chooses the 3D pipe color from project settings. With PipePhysicalColor it uses the route's
    ''' model table color, falling back to YellowGreen when the route has no model table. With any
    ''' other setting it uses the color for the running fluid.
    ''' </summary>
    Public Shared Function GetPipeColor(ByVal pipeRoute As PipeRoute, ByVal pipefluid As PipeRunningFluid) As System.Drawing.Color
        Dim c As System.Drawing.Color = System.Drawing.Color.YellowGreen
        With pipeRoute.Project.PipeSettings
            Select Case .RigidPipe3DColor
                Case PipeSettings.ColorOfRigid3DPipes.PipePhysicalColor
                    ' The null-conditional yields a nullable color, and If(...) returns c when
                    ' ModelTable is Nothing.
                    c = If(pipeRoute.ModelTable?.PipeColor, c)
                Case Else
                    c = .GetFluidColor(pipefluid)
            End Select
        End With
        Return c
    End Function

#Region "Pipe Geometry"
    ''' <summary>
    ''' Used only by GetPipeAngleFitting_NotUsed to decide whether the bend is flipped and which end
    ''' is matched to the connection point.
    ''' </summary>
    Public Enum FittingType
        LowerPipeHorizontal = 1
        LowerPipeVertical = 2
    End Enum
    ''' <summary>
    ''' Bottom selects one bend end for alignment; Top and Undefined both take the Else branches in
    ''' GetPipeAngleFitting_NotUsed.
    ''' </summary>
    Public Enum ConnectionPointTypes
        Bottom = 1
        Top = 2
        Undefined = 3
    End Enum

    ''' <summary>
    ''' Sweeps a circle of radius PipeDiameter/2 along the filleted polyline, one polyface per
    ''' polysegment. Bulges are copied onto each two-vertex path so that fillet arcs are swept as
    ''' arcs. Segments with a vertical slope under π/3 are swept with the next segment's direction
    ''' and the reversed previous segment's direction as end vectors. Steeper segments get no end
    ''' vectors. A resolution of 0 skips the sweep and returns the filleted polyline as a single
    ''' line figure.
    ''' </summary>
    Public Shared Function GetPipe3DFigures(ByVal doc As vdDocument, ByVal polyline As Geometry.Polyline, ByVal PipeDiameter As Double, ByVal FilletRadius As Double, ByVal Color As System.Drawing.Color, Optional ByVal CylinderResolution As Integer = 6, Optional ByVal MinFilletSegmentLength As Double = Nothing) As List(Of vdFigure)
        Dim list As New List(Of vdFigure)
        Dim mitersList As New List(Of vdFigure)
        Dim pp As Geometry.Polyline = polyline.GetFilletedPolyline(FilletRadius, CylinderResolution, doc, mitersList, MinFilletSegmentLength)
        If Not CylinderResolution = 0 Then
            Dim pngon As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0), CylinderResolution, PipeDiameter / 2)
            Dim circle As New vdCircle(doc, New VectorDraw.Geometry.gPoint(0, 0), PipeDiameter / 2)
            For Each pS As Geometry.Polyline.PolySegment In pp.PolySegments
                Dim pf As New vdPolyface(doc)
                pf.setDocumentDefaults()
                Dim pln As New vdPolyline(doc, New VectorDraw.Geometry.Vertexes(New VectorDraw.Geometry.Vertex() {pS.StartVertex.ToVdVertex, pS.EndVertex.ToVdVertex}))
                pln.VertexList(0).Bulge = pS.StartVertex.Bulge : pln.VertexList(1).Bulge = pS.EndVertex.Bulge
                If pS.VerticalSlope < Math.PI / 3 Then
                    Dim prevSegm As Geometry.Polyline.PolySegment = pS
                    Dim nextSegm As Geometry.Polyline.PolySegment = pS
                    ' IndexOf locates the current segment on each pass; at the ends of the list
                    ' the missing neighbour stays equal to pS, so the segment's own direction is
                    ' used.
                    If pp.PolySegments.IndexOf(pS) > 0 Then
                        prevSegm = pp.PolySegments.Item(pp.PolySegments.IndexOf(pS) - 1)
                    End If
                    If pp.PolySegments.IndexOf(pS) < pp.PolySegments.Count - 1 Then
                        nextSegm = pp.PolySegments.Item(pp.PolySegments.IndexOf(pS) + 1)
                    End If
                    pf.Generate3dPathSection(pln, circle, New VectorDraw.Geometry.gPoint(0, 0), CylinderResolution, 1, New VectorDraw.Geometry.Vector(nextSegm.StartVertex.ToVdVertex, nextSegm.EndVertex.ToVdVertex),
                                             New VectorDraw.Geometry.Vector(prevSegm.EndVertex.ToVdVertex, prevSegm.StartVertex.ToVdVertex))
                Else
                    pf.Generate3dPathSection(pln, circle, New VectorDraw.Geometry.gPoint(0, 0), CylinderResolution, 1)
                End If
                pf.PenColor.SystemColor = Color
                list.Add(pf)
            Next
        Else
            list.Add(pp.ToVdPolyline(doc, Color))
        End If
        Return list
    End Function
    ''' <summary>
    ''' Older 3D builder that works on the level runs and vertical risers from GetPipeSegments. Each
    ''' level run is swept or drawn flat by GetSameZPipe3DFigures. Where a run meets a riser, a
    ''' quarter torus of FilletRadius is placed. Each riser becomes an extruded n-gon prism with
    ''' both ends capped. Runs and risers are already shortened by FilletRadius, so the torus bends
    ''' fill the gaps.
    ''' </summary>
    Public Shared Function GetPipe3DFigures_OLD(ByVal doc As vdDocument, ByVal polyline As Geometry.Polyline, ByVal PipeDiameter As Double, ByVal FilletRadius As Double, ByVal Color As System.Drawing.Color,
                                                Optional ByVal NrOfFaces As Integer = 10, Optional ByVal Penwidth As Double = Nothing) As List(Of vdFigure)
        Dim list As New List(Of vdFigure)
        Dim segments As List(Of PipeSegment) = GetPipeSegments(polyline, FilletRadius)
        ' With a debugger attached, black spheres mark the polyline's first and last points.
        If Debugger.IsAttached Then
            Dim pface As New vdPolyface(doc)
            pface.CreateSphere((polyline.Points(0)).TogPoint, PipeDiameter / 2, 6, 6)
            pface.PenColor.SystemColor = System.Drawing.Color.Black
            list.Add(pface)
            pface = New vdPolyface(doc)
            pface.CreateSphere((polyline.Points(polyline.Points.Count - 1)).TogPoint, PipeDiameter / 2, 6, 6)
            pface.PenColor.SystemColor = System.Drawing.Color.Black
            list.Add(pface)
        End If

        For Each s As PipeSegment In segments
            If TypeOf s Is HorizontalPipeSegment Then
                Dim h As HorizontalPipeSegment = CType(s, HorizontalPipeSegment)
                Dim sameZfig As vdFigure = GetSameZPipe3DFigures(doc, h.Polyline, PipeDiameter, FilletRadius, Color, NrOfFaces, Penwidth)
                list.Add(sameZfig)
                If h.HasPrevious Then
                    Dim v As VerticalPipeSegment = TryCast(h.Previous, VerticalPipeSegment)
                    If Not v Is Nothing Then
                        Dim mCorner As New VectorDraw.Geometry.Matrix()
                        ' Aligns the bend with the run's first direction. If the previous segment
                        ' is higher than this run (its Z is the riser midpoint), the riser comes
                        ' down onto the run and the bend sits at the riser's bottom. Otherwise the
                        ' bend sits at its top with the torus inverted.
                        mCorner.RotateZMatrix(h.FirstLineAngle)
                        Dim IsInversedTorus As Boolean = False
                        If h.Previous.Z > h.Z Then
                            mCorner.TranslateMatrix(v.Bottom.TogPoint)
                        Else
                            mCorner.TranslateMatrix(v.Top.TogPoint)
                            IsInversedTorus = True
                        End If
                        Dim pF As vdPolyface = VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2, IsInversedTorus, FilletRadius, PipeDiameter / 2, NrOfFaces, 4, Color,
                                                                                mCorner)
                        list.Add(pF)
                    End If
                End If
                If h.HasNext Then
                    Dim v As VerticalPipeSegment = TryCast(h.Next_, VerticalPipeSegment)
                    If Not v Is Nothing Then
                        Dim mCorner As New VectorDraw.Geometry.Matrix()
                        ' Turned by π because the run leaves toward the riser at its end, the
                        ' opposite sense to the start bend.
                        mCorner.RotateZMatrix(h.LastLineAngle + Math.PI)
                        Dim IsInversedTorus As Boolean = False
                        If h.Next_.Z > h.Z Then
                            mCorner.TranslateMatrix(v.Bottom.TogPoint)
                        Else
                            mCorner.TranslateMatrix(v.Top.TogPoint)
                            IsInversedTorus = True
                        End If
                        Dim pF As vdPolyface = VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 2, IsInversedTorus, FilletRadius, PipeDiameter / 2, NrOfFaces, 4, Color, mCorner)
                        list.Add(pF)
                    End If
                End If
            ElseIf TypeOf s Is VerticalPipeSegment Then
                Dim vs As VerticalPipeSegment = CType(s, VerticalPipeSegment)
                ' The prism base is an n-gon at the riser's Bottom, extruded by its height with
                ' the Both style; for example, Bottom at Z 0.1 and Top at Z 0.3 give length 0.2.
                Dim pngon As Geometry.Polyline = Polyline.GetNGon(vs.Bottom, NrOfFaces, PipeDiameter / 2)
                Dim lenght As Double = Math.Abs(vs.Top.Z - vs.Bottom.Z)
                list.AddRange(VelmeMex.Drawings.CommonSketches.GetExtruded3DPolyline(doc, pngon, lenght, Color, VelmeMex.Drawings.CommonSketches.KapakiaStyles.Both, Nothing, Nothing, Nothing))
            End If
        Next
        Return list
    End Function

    ''' <summary>
    ''' Draws one level run as a copy of the polyline with repeated vertices removed, then filleted.
    ''' A positive Penwidth returns it as a wide polyline, and resolution 0 returns it as a thin
    ''' one. Otherwise an n-gon of radius PipeDiameter/2 is swept along it into a polyface.
    ''' </summary>
    Private Shared Function GetSameZPipe3DFigures(ByVal doc As vdDocument, ByVal polyline As Geometry.Polyline, ByVal PipeDiameter As Double, ByVal FilletRadius As Double, ByVal Color As System.Drawing.Color,
                                           Optional ByVal CylinderResolution As Integer = 10, Optional ByVal Penwidth As Double = Nothing) As vdFigure
        Dim p1 As New Geometry.Polyline(polyline)
        p1.RemoveSameVertexes()
        Dim vp As vdPolyline = p1.ToVdPolyline(doc)
        vp.FilletRadius(FilletRadius)
        vp.PenColor.SystemColor = Color
        If Penwidth > 0 Then
            vp.PenWidth = Penwidth
            Return vp
        ElseIf CylinderResolution = 0 Then
            Return vp
        Else
            Dim pf As New vdPolyface
            pf.SetUnRegisterDocument(doc)
            pf.setDocumentDefaults()
            Dim pngon As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0), CylinderResolution, PipeDiameter / 2)
            Dim vpngon As vdPolyline = pngon.ToVdPolyline(doc)
            pf.Generate3dPathSection(vp, vpngon, New VectorDraw.Geometry.gPoint(0, 0), CylinderResolution, 1)
            pf.PenColor.SystemColor = Color
            Return pf
        End If
    End Function

    ''' <summary>
    ''' Builds a 90° bend from 3D faces. Five rings of the n-gon cross-section at x = -Radius are
    ''' rotated about Y in π/8 steps from 0 to π/2, and adjacent rings are joined by one quad per
    ''' ring vertex; k wraps to 0 to close each ring. A green and a red reference circle go through
    ''' every transform with the faces. Their final centres decide the shift that puts the chosen
    ''' bend end on ConnectionPoint.
    ''' </summary>
    Private Shared Function GetPipeAngleFitting_NotUsed(ByVal document As vdDocument, ByVal Radius As Double, ByVal PipeDiameter As Double, ByVal Color As System.Drawing.Color, ByVal type As FittingType,
                                               ByVal ConnectionPoint As Geometry.Point, ByVal ConnectionPointType As ConnectionPointTypes, ByVal Angle_z As Double, ByVal NrOfFaces As Integer) As List(Of vdFigure)

        Dim CrossSectionPolyline As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(-Radius, 0, 0), NrOfFaces, PipeDiameter / 2)
        Dim circ As New vdCircle
        circ.SetUnRegisterDocument(document)
        circ.setDocumentDefaults()
        circ.Center = New VectorDraw.Geometry.gPoint(-Radius, 0)
        circ.Radius = PipeDiameter
        circ.PenColor.SystemColor = System.Drawing.Color.Green
        Dim displayedFigures As New List(Of vdFigure)
        Dim l As New List(Of vdPolyline)
        For i As Integer = 0 To 4
            Dim pl As vdPolyline = CrossSectionPolyline.ToVdPolyline
            pl.SetUnRegisterDocument(document)
            pl.setDocumentDefaults()
            Dim m As New VectorDraw.Geometry.Matrix
            m.RotateYMatrix(Math.PI / 8 * i)
            pl.Transformby(m)
            l.Add(pl)
        Next
        Dim mRot As New VectorDraw.Geometry.Matrix()
        mRot.RotateYMatrix(Math.PI / 2)
        Dim circ2 As vdCircle = circ.Clone(document)
        circ2.Transformby(mRot)
        circ2.PenColor.SystemColor = System.Drawing.Color.Red
        Dim displayedFigures2 As New List(Of vdFigure)
        ' Four ring pairs are joined, so rings of six vertices make 24 faces.
        For i As Integer = 0 To l.Count - 2
            For j As Integer = 0 To l(i).VertexList.Count - 1
                Dim k As Integer = j + 1
                If k > l(i).VertexList.Count - 1 Then
                    k = 0
                End If
                Dim f1 As VectorDraw.Geometry.gPoint = l(i).VertexList(j)
                Dim f2 As VectorDraw.Geometry.gPoint = l(i).VertexList(k)
                Dim f3 As VectorDraw.Geometry.gPoint = l(i + 1).VertexList(k)
                Dim f4 As VectorDraw.Geometry.gPoint = l(i + 1).VertexList(j)
                Dim vd As New vd3DFace()
                vd.SetUnRegisterDocument(document)
                vd.setDocumentDefaults()
                vd.VertexList(0) = f1
                vd.VertexList(1) = f2
                vd.VertexList(2) = f3
                vd.VertexList(3) = f4
                vd.PenColor.SystemColor = Color
                displayedFigures2.Add(vd)
                displayedFigures.Add(vd)
            Next
        Next
        displayedFigures.Add(circ)
        displayedFigures.Add(circ2)
        'translate to (Radius, 0, 0) so circle centres coincide(both are moved from (0,0,0) to (centresDist,0,0)
        Dim mTr As New VectorDraw.Geometry.Matrix
        mTr.TranslateMatrix(Radius, 0, 0)
        For Each fig As vdFigure In displayedFigures
            fig.Transformby(mTr)
        Next
        'if lower pipe is horizontal
        If type = FittingType.LowerPipeHorizontal Then
            Dim mFlipHOrizontally As New VectorDraw.Geometry.Matrix()
            mFlipHOrizontally.RotateYMatrix(Math.PI)
            For Each fig As vdFigure In displayedFigures
                fig.Transformby(mFlipHOrizontally)
            Next
        End If
        Dim m2 As New VectorDraw.Geometry.Matrix()
        m2.RotateZMatrix(Angle_z)
        For Each fig As vdFigure In displayedFigures
            fig.Transformby(m2)
        Next
        ' The centres are read after all transforms, so they give where the two bend ends now lie.
        Dim lowerPipeCircleCentre As New Geometry.Point(circ.Center, -1, -1)
        Dim addZ As New Geometry.Point(circ2.Center, -1, -1)
        Dim m3 As New VectorDraw.Geometry.Matrix()
        ' Chooses which reference centre is moved to the origin before m3 moves it on to
        ' ConnectionPoint. Bottom with a horizontal lower pipe, or Top with a vertical one, uses
        ' circ2; the other pairs use circ.
        If type = FittingType.LowerPipeHorizontal Then
            If ConnectionPointType = ConnectionPointTypes.Bottom Then
                m3.TranslateMatrix(-1 * addZ.TogPoint)
            Else
                m3.TranslateMatrix(-1 * lowerPipeCircleCentre.TogPoint)
            End If
        Else
            If ConnectionPointType = ConnectionPointTypes.Bottom Then
                m3.TranslateMatrix(-1 * lowerPipeCircleCentre.TogPoint)
            Else
                m3.TranslateMatrix(-1 * addZ.TogPoint)
            End If
        End If
        m3.TranslateMatrix(ConnectionPoint.TogPoint)
        For Each fig As vdFigure In displayedFigures
            fig.Transformby(m3)
        Next
        ' Returns only the faces; the reference circles are transformed but not returned.
        Return displayedFigures2

    End Function
    ''' <summary>
    ''' Base of the segment chain built by GetPipeSegments. Previous and Next_ link neighbours in
    ''' path order, and Z gives one height per segment for comparing runs with risers.
    ''' </summary>
    Public MustInherit Class PipeSegment
        Public Previous As PipeSegment
        Public Next_ As PipeSegment
        Public MustOverride ReadOnly Property Z As Double
        Public MustOverride Function ToVdFigure(ByVal doc As vdDocument, ByVal Color As System.Drawing.Color) As vdFigure
        Public ReadOnly Property HasPrevious As Boolean
            Get
                Return Not Previous Is Nothing
            End Get
        End Property
        Public ReadOnly Property HasNext As Boolean
            Get
                Return Not Next_ Is Nothing
            End Get
        End Property
    End Class
    ''' <summary>
    ''' A riser between two points. Top holds the copy with the greater Z and Bottom the other; with
    ''' equal Z, p2 becomes Top. GetPipeSegments later moves these Z values to leave room for bends.
    ''' </summary>
    Public Class VerticalPipeSegment
        Inherits PipeSegment
        Public Top As Geometry.Point
        Public Bottom As Geometry.Point
        Public Sub New(ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point,
                       Optional ByVal Prev As PipeSegment = Nothing, Optional ByVal Nex As PipeSegment = Nothing)
            If p1.Z > p2.Z Then
                Top = p1.Copy
                Bottom = p2.Copy
            Else
                Top = p2.Copy
                Bottom = p1.Copy
            End If
            Me.Previous = Prev
            Me.Next_ = Nex
        End Sub
        ''' <summary>
        ''' GetPipeSegments lowers Top by the fillet radius when this is true.
        ''' </summary>
        Public ReadOnly Property AttachedToTop As Boolean
            Get
                If HasPrevious Then
                    ' Only horizontal neighbours count; any other type is not attached. A match
                    ' within 0.001 in Z counts as
                    ' attached.
                    Dim hPrev As HorizontalPipeSegment = TryCast(Previous, HorizontalPipeSegment)
                    If hPrev IsNot Nothing AndAlso Math.Abs(hPrev.Z - Top.Z) < 0.001 Then
                        Return True
                    End If
                End If
                If HasNext Then
                    Dim hNext As HorizontalPipeSegment = TryCast(Next_, HorizontalPipeSegment)
                    If hNext IsNot Nothing AndAlso Math.Abs(hNext.Z - Top.Z) < 0.001 Then
                        Return True
                    End If
                End If
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Same test against Bottom; GetPipeSegments raises Bottom by the fillet radius when it
        ''' holds.
        ''' </summary>
        Public ReadOnly Property AttachedToBottom As Boolean
            Get
                If HasPrevious Then
                    Dim hPrev As HorizontalPipeSegment = TryCast(Previous, HorizontalPipeSegment)
                    If hPrev IsNot Nothing AndAlso Math.Abs(hPrev.Z - Bottom.Z) < 0.001 Then
                        Return True
                    End If
                End If
                If HasNext Then
                    Dim hNext As HorizontalPipeSegment = TryCast(Next_, HorizontalPipeSegment)
                    If hNext IsNot Nothing AndAlso Math.Abs(hNext.Z - Bottom.Z) < 0.001 Then
                        Return True
                    End If
                End If
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Midpoint height; for example, Top 0.8 and Bottom 0.4 give 0.6. GetPipe3DFigures_OLD
        ''' compares it with a run's Z to tell whether the riser lies above or below.
        ''' </summary>
        Public Overrides ReadOnly Property Z As Double
            Get
                Return (Top.Z + Bottom.Z) / 2
            End Get
        End Property
        ''' <summary>
        ''' Thick line from Top to Bottom, used for inspecting segment output.
        ''' </summary>
        Public Overrides Function ToVdFigure(ByVal doc As vdDocument, ByVal Color As System.Drawing.Color) As vdFigure
            Dim l As New Geometry.Line(Top, Bottom, "")
            Return l.ToVdline(doc, Color, VdConstLineWeight.LW_100)
        End Function
    End Class
    ''' <summary>
    ''' A level run, held as a polyline of consecutive same-Z vertices. GetPipeSegments creates it
    ''' only with two or more vertices, which FirstLineAngle and LastLineAngle need.
    ''' </summary>
    Public Class HorizontalPipeSegment
        Inherits PipeSegment
        Public Polyline As Geometry.Polyline
        Public Sub New(ByVal p As Geometry.Polyline, Optional ByVal Prev As PipeSegment = Nothing, Optional ByVal Nex As PipeSegment = Nothing)
            Me.Polyline = p
            Me.Previous = Prev
            Me.Next_ = Nex
        End Sub
        ''' <summary>
        ''' The first vertex's height stands for the whole run, since all its vertices share Z
        ''' within 0.0001.
        ''' </summary>
        Public Overrides ReadOnly Property Z As Double
            Get
                Return CType(Polyline.Vertexes(0), Geometry.Point).Z
            End Get
        End Property
        Public ReadOnly Property FirstLineAngle As Double
            Get
                Dim p1 As Geometry.Point = CType(Polyline.Vertexes(0), Geometry.Point)
                Dim p2 As Geometry.Point = CType(Polyline.Vertexes(1), Geometry.Point)
                Return p1.GetAngle(p2)
            End Get
        End Property
        Public ReadOnly Property LastLineAngle As Double
            Get
                Dim p1 As Geometry.Point = CType(Polyline.Vertexes(Polyline.Vertexes.Count - 2), Geometry.Point)
                Dim p2 As Geometry.Point = CType(Polyline.Vertexes(Polyline.Vertexes.Count - 1), Geometry.Point)
                Return p1.GetAngle(p2)
            End Get
        End Property
        Public ReadOnly Property FirstVertex As Geometry.Vertex
            Get
                Return CType(Polyline.Vertexes(0), Geometry.Vertex)
            End Get
        End Property
        Public ReadOnly Property LastVertex As Geometry.Vertex
            Get
                Return CType(Polyline.Vertexes(Polyline.Vertexes.Count - 1), Geometry.Vertex)
            End Get
        End Property
        Public Overrides Function ToVdFigure(ByVal doc As vdDocument, ByVal Color As System.Drawing.Color) As vdFigure
            Return Polyline.ToVdPolyline(doc, Color, VdConstLineWeight.LW_100)
        End Function
    End Class
    ''' <summary>
    ''' Splits a 3D polyline into alternating level runs and risers. Consecutive vertices within
    ''' 0.0001 in Z are gathered. On a Z change, the gathered vertices become a
    ''' HorizontalPipeSegment if there are two or more, and the step from the last gathered vertex
    ''' to the new one becomes a VerticalPipeSegment. A leftover group of two or more ends the list.
    ''' Neighbours are then linked, and each segment is shortened by FilletRadius where it meets
    ''' another.
    ''' </summary>
    Private Shared Function GetPipeSegments(ByVal p As Geometry.Polyline, ByVal FilletRadius As Double) As List(Of PipeSegment)
        Dim list As New List(Of PipeSegment)
        Dim vs As New List(Of Geometry.Vertex)
        For i As Integer = 0 To p.Vertexes.Count - 1
            Dim v As Geometry.Vertex = p.Vertexes(i)
            If vs.Count = 0 Then
                vs.Add(v)
            Else
                Dim vprev As Geometry.Vertex = p.Vertexes(i - 1)
                If Math.Abs(CType(v, Geometry.Point).Z - CType(vprev, Geometry.Point).Z) < 0.0001 Then
                    vs.Add(v)
                Else
                    ' A single gathered vertex means two Z changes in a row, so only the riser is
                    ' added, and stacked risers stay separate segments.
                    If vs.Count = 1 Then
                        Dim vs1 As Geometry.Vertex = vs.Item(vs.Count - 1)
                        Dim vs2 As Geometry.Vertex = p.Vertexes(i)
                        list.Add(New VerticalPipeSegment(vs1, vs2))
                    ElseIf vs.Count > 1 Then
                        Dim hseg As New HorizontalPipeSegment(New Geometry.Polyline(vs))
                        list.Add(hseg)
                        Dim vs1 As Geometry.Vertex = vs.Item(vs.Count - 1)
                        Dim vs2 As Geometry.Vertex = p.Vertexes(i)
                        list.Add(New VerticalPipeSegment(vs1, vs2))
                    End If
                    ' The current vertex starts the next group, so it is shared by the riser just
                    ' added and the run that follows.
                    vs.Clear()
                    vs.Add(v)
                End If
            End If
        Next
        If vs.Count > 1 Then
            Dim hseg As New HorizontalPipeSegment(New Geometry.Polyline(vs))
            list.Add(hseg)
        End If
        ' Linking happens after the whole list is built; the constructors' Previous and Next_
        ' arguments are not used here.
        For i As Integer = 0 To list.Count - 1
            If i > 0 Then
                list.Item(i).Previous = list.Item(i - 1)
            End If
            If i < list.Count - 1 Then
                list.Item(i).Next_ = list.Item(i + 1)
            End If
        Next
        'now shorten horizontal pline/vertical to account for fillet
        For Each s As PipeSegment In list
            If TypeOf s Is HorizontalPipeSegment Then
                Dim hSeg As HorizontalPipeSegment = CType(s, HorizontalPipeSegment)
                ' Horizontal runs lose FilletRadius at each linked end. Risers shrink only at ends
                ' that meet a run at the same height. Example with radius 0.1: a riser from Z 0 to
                ' 0.4 with runs at both heights becomes 0.1 to 0.3.
                If hSeg.HasPrevious Then
                    hSeg.Polyline.ShortenSegment(True, FilletRadius)
                End If
                If hSeg.HasNext Then
                    hSeg.Polyline.ShortenSegment(False, FilletRadius)
                End If
            ElseIf TypeOf s Is VerticalPipeSegment Then
                Dim vSeg As VerticalPipeSegment = CType(s, VerticalPipeSegment)
                If vSeg.AttachedToBottom Then
                    vSeg.Bottom.Z += FilletRadius
                End If
                If vSeg.AttachedToTop Then
                    vSeg.Top.Z -= FilletRadius
                End If
            End If
        Next
        Return list
    End Function

#End Region
#Region "Pipe Accessories"

    ''' <summary>
    ''' Builds the matrix that places an accessory, laid along local Y as the inverted-model shift
    ''' in GetPipingAccessory3DFigures shows, at the inlet point and facing along PipeDirection.
    ''' Rotations run in the order written: about Y by AccessoryAngleAxis degrees, about Z by 3π/2
    ''' plus the pipe's 2D direction angle, and about X by the pipe slope. A translation to
    ''' InletConnectionPoint follows. PipeDirection needs a non-zero length, because its length
    ''' divides the Z drop.
    ''' </summary>
    Private Shared Function GetAccessoryDirectionTransformationMatrix(ByVal PipeDirection As Geometry.Line, ByVal AccessoryAngleAxis As Double, ByVal InletConnectionPoint As Geometry.Point) As VectorDraw.Geometry.Matrix
        Dim m As New VectorDraw.Geometry.Matrix
        Dim v As New VectorDraw.Geometry.Vector(PipeDirection.FromPoint.TogPoint, PipeDirection.ToPoint.TogPoint)
        Dim z As Double = (3 * Math.PI / 2) + v.Angle2DDirection
        ' Example: a pipe falling 1 over a length of 2 gives Asin(0.5) = π/6; a level pipe gives
        ' 0.
        Dim x As Double = Math.Asin((PipeDirection.FromPoint.Z - PipeDirection.ToPoint.Z) / PipeDirection.Length) 'the oposite angle of our triangle desired
        m.RotateYMatrix(Geometry.Angle.DToR(AccessoryAngleAxis)) : m.RotateZMatrix(z) : m.RotateXMatrix(x)
        m.TranslateMatrix(InletConnectionPoint.TogPoint)

        'this is minimum angle to transfer start pipe vector to end pipe vector
        Dim q As New VectorDraw.Geometry.Quaternion(New VectorDraw.Geometry.Vector(New VectorDraw.Geometry.gPoint(0, 1, 0)),
                                                    New VectorDraw.Geometry.Vector(PipeDirection.FromPoint.TogPoint, PipeDirection.ToPoint.TogPoint))
        Dim m2 As New VectorDraw.Geometry.Matrix(q)
        m2.TranslateMatrix(InletConnectionPoint.TogPoint)
        Return m
    End Function

    ''' <summary>
    ''' Gets the accessory's 3D figures from its modeler, optionally reverses them, then orients and
    ''' places them with GetAccessoryDirectionTransformationMatrix. Reversing turns the model half a
    ''' turn about Z and shifts it along Y by its assembled or plain length divided by 1000. A body
    ''' spanning Y from 0 to L is turned to span -L to 0 and moved back to 0 to L. With a debugger
    ''' attached, a tiny magenta sphere marks the inlet point.
    ''' </summary>
    Public Shared Function GetPipingAccessory3DFigures(ByVal AccessoryModel As PipeAccessoryModel, ByVal InvertDirection As Boolean, ByVal RotationOnAxis As Double,
                                                      ByVal doc As vdDocument, ByVal InletConnectionPoint As Geometry.Point, ByVal PipeDirection As Geometry.Line,
                                                      ByVal AssembyView As Boolean, ByVal CurveResolution As Integer, ByVal RenderMode As ViewTypes3D) As List(Of vdFigure)

        Dim figs As List(Of vdFigure) = AccessoryModel.Modeler.GetAccessoryModel3DFigures(doc, RenderMode, AccessoryModel.PipeAccessoryTable.Color, AssembyView, CurveResolution)

        'unitization----------------------------------------------------------------------------------------
        Dim AccessoryUnitMatrix As New VectorDraw.Geometry.Matrix
        If InvertDirection Then
            AccessoryUnitMatrix.RotateZMatrix(Math.PI)
            If AssembyView Then
                AccessoryUnitMatrix.TranslateMatrix(New VectorDraw.Geometry.gPoint(0, AccessoryModel.AssembledLength / 1000, 0))
            Else
                AccessoryUnitMatrix.TranslateMatrix(New VectorDraw.Geometry.gPoint(0, AccessoryModel.Length / 1000, 0))
            End If

        End If
        Dim AccessoryDirectionMatrix As VectorDraw.Geometry.Matrix = GetAccessoryDirectionTransformationMatrix(PipeDirection, RotationOnAxis, InletConnectionPoint)
        ' The unit matrix is applied before the direction matrix, so the reversal happens in model
        ' space before the accessory is placed in the world.
        For Each fig As vdFigure In figs
            fig.Transformby(AccessoryUnitMatrix)
            fig.Transformby(AccessoryDirectionMatrix)
        Next
        'end of unit orientation--------------------------------------------------------------------------------------
        'code below just displays a sphere on every connection point: for checking
        If Debugger.IsAttached Then
            Dim f As vdPolyface = New vdPolyface(doc)
            f.CreateSphere(InletConnectionPoint.TogPoint, 0.001, 6, 6)
            f.PenColor.SystemColor = System.Drawing.Color.Magenta
            figs.Add(f)
        End If
        'end of code that just displays a sphere on every connection point: for checking
        Return figs
    End Function

    ''' <summary>
    ''' Places a pipe's inlet or outlet accessories one after another along its first or last
    ''' segment, with optional direction arrows before and after the chain. Each accessory is drawn
    ''' at the current point, which then advances by the accessory's assembled or plain length plus
    ''' Clearance, both divided by 1000. A polyline with fewer than two vertices throws when a
    ''' debugger is attached and otherwise returns an empty list.
    ''' </summary>
    Public Shared Function GetPipingAccessories3DFigures(ByVal pipe As ConnectionPipe, ByVal doc As vdDocument, Optional ByVal Position As PipeAccessory.AccessoriesPositions = PipeAccessory.AccessoriesPositions.Inlet,
                                                    Optional ByVal Clearance As Double = Nothing, Optional ByVal AssemblyView As Boolean = True, Optional ByVal CurveResolution As Integer = 8, Optional ByVal RenderMode As ViewTypes3D = ViewTypes3D.Wireframe,
                                                    Optional ByVal AddDirectionArrows As Boolean = False) As List(Of vdFigure)
        Dim figs As New List(Of vdFigure)
        Dim accessoriesCollection As IList(Of PipeAccessory)
        Dim PipeDirectionLine As Geometry.Line
        Dim StartPointConnectionFirstAccessory As Geometry.Point
        Dim p As Geometry.Polyline = pipe.GetFinalPolyline3D
        Dim VerticesNumber As Integer = p.Vertexes.Count
        If VerticesNumber < 2 Then
            If Debugger.IsAttached Then
                Throw New Exception("Pipe: " & pipe.Name & ", on PipeRoute:" & pipe.PipeRoute.Name & ", has less than 2 vertexes on GetFinalPolyline3d. Send this project to sam for inspection")
            Else
                Return figs
            End If
        End If
        If Position = PipeAccessory.AccessoriesPositions.Inlet Then
            accessoriesCollection = pipe.InletAccessories
            PipeDirectionLine = New Geometry.Line(CType(p.Vertexes(0), Geometry.Point), CType(p.Vertexes(1), Geometry.Point), "")
            StartPointConnectionFirstAccessory = New Geometry.Point(p.Vertexes(0))
            ' Inlet chains start InletAccessories.Length back from the first vertex, along the
            ' first segment.
            StartPointConnectionFirstAccessory.SetOffsetFrom(StartPointConnectionFirstAccessory, p.LineSegments(0), -1 * pipe.InletAccessories.Length)
        Else
            accessoriesCollection = pipe.OutletAccessories
            PipeDirectionLine = New Geometry.Line(CType(p.Vertexes(VerticesNumber - 2), Geometry.Point), CType(p.Vertexes(VerticesNumber - 1), Geometry.Point), "")
            ' Outlet chains start at the last vertex and run on in the last segment's direction.
            StartPointConnectionFirstAccessory = New Geometry.Point(p.Vertexes(VerticesNumber - 1))
        End If
        Dim colorForArrow As System.Drawing.Color
        ' Arrow color by fluid: red for heating supply, blue for heating return, gray otherwise.
        Select Case pipe.PipeFluid
            Case PipeRunningFluid.HeatingWaterSupply
                colorForArrow = System.Drawing.Color.Red
            Case PipeRunningFluid.HeatingWaterReturn
                colorForArrow = System.Drawing.Color.Blue
            Case Else
                colorForArrow = System.Drawing.Color.Gray
        End Select

        If AddDirectionArrows Then
            Dim ArrowHeadSize As Double = pipe.d1U * 2
            Dim ArrowStartPoint As New Geometry.Point()
            ' The arrow before the chain starts Clearance/1000 plus one head size behind the chain
            ' start. Example: d1U 0.02 gives a head of 0.04, and Clearance 10 places the arrow
            ' 0.05 back.
            ArrowStartPoint.SetOffsetFrom(StartPointConnectionFirstAccessory, PipeDirectionLine, -Clearance / 1000 - ArrowHeadSize)
            Dim ArrowDirectionAxisMatrix As VectorDraw.Geometry.Matrix = GetAccessoryDirectionTransformationMatrix(PipeDirectionLine, 0, ArrowStartPoint)
            figs.AddRange(VelmeMex.Products.Sketches.CommonSketches.Arrow(doc, pipe.d1U, ArrowHeadSize, colorForArrow, ArrowDirectionAxisMatrix, CurveResolution))
        End If

        For Each acc As PipeAccessory In accessoriesCollection
            figs.AddRange(GetPipingAccessory3DFigures(acc.Model, acc.InvertDirection, acc.RotationOnAxis, doc, StartPointConnectionFirstAccessory, PipeDirectionLine,
                                                           AssemblyView, CurveResolution, RenderMode))
            If AssemblyView Then
                ' SetOffsetFrom with the point itself as the origin moves the point forward along
                ' the pipe direction in place.
                StartPointConnectionFirstAccessory.SetOffsetFrom(StartPointConnectionFirstAccessory, PipeDirectionLine, (acc.AssembledLength + Clearance) / 1000)
            Else
                StartPointConnectionFirstAccessory.SetOffsetFrom(StartPointConnectionFirstAccessory, PipeDirectionLine, (acc.Length + Clearance) / 1000)
            End If
        Next

        If AddDirectionArrows Then
            Dim ArrowHeadSize As Double = pipe.d1U * 2
            Dim ArrowStartPoint As New Geometry.Point()
            ' The closing arrow starts Clearance/1000 past where the last accessory ended.
            ArrowStartPoint.SetOffsetFrom(StartPointConnectionFirstAccessory, PipeDirectionLine, Clearance / 1000)
            Dim ArrowDirectionAxisMatrix As VectorDraw.Geometry.Matrix = GetAccessoryDirectionTransformationMatrix(PipeDirectionLine, 0, ArrowStartPoint)
            figs.AddRange(VelmeMex.Products.Sketches.CommonSketches.Arrow(doc, pipe.d1U, ArrowHeadSize, colorForArrow, ArrowDirectionAxisMatrix, CurveResolution))
        End If

        Return figs
    End Function
#End Region

    ''' <summary>
    ''' Draws a 2D connection vector: a dashed line, a circle of 0.015 base units at the connection
    ''' end, and a flow triangle of 0.006 base units, both sizes converted to lenUnit. For an inlet
    ''' the vector is flipped and the circle drawn at the flipped FromPoint. In both cases the
    ''' circle therefore sits on the original ToPoint, while the triangle follows the flipped
    ''' direction.
    ''' </summary>
    Public Shared Function GetConnectionVectorFigs2D(ByVal doc As vdDocument, ByVal vector As Line, ByVal lenUnit As Integer,
                                                     ByVal color As System.Drawing.Color, ByVal isInlet As Boolean) As List(Of vdFigure)

        Dim figs As New List(Of vdFigure)
        Dim flechSize As Double = Global.VelmeMex.Units.ConvertFromBaseUnit(0.006, lenUnit)
        Dim beginingClearance As Double = Global.VelmeMex.Units.ConvertFromBaseUnit(0.015, lenUnit)
        ' The line type scale is fixed and is not converted to lenUnit.
        Dim ltsc As Double = 0.018
        If isInlet Then
            vector = vector.GetFlipped
        End If

        Dim vLine As vdLine = vector.ToVdline(doc, color)
        vLine.LineType = doc.LineTypes.FindName("DASHED") : vLine.LineTypeScale = ltsc
        Dim conPnt As Geometry.Point = If(isInlet, vector.FromPoint, vector.ToPoint)
        Dim crcl As New vdCircle(doc, conPnt.TogPoint, beginingClearance) : crcl.PenColor.SystemColor = color : crcl.Label = "013"
        Dim flwSign As vdFigure = VelmeMex.Drawings.CommonSketches.GetFlowTriangleFigure(doc, vector, color, flechSize)
        figs.AddRange(New vdFigure() {vLine, crcl, flwSign})
        Return figs
    End Function

    ''' <summary>
    ''' Debug helper: builds a twelve-vertex path of level runs and risers and adds it in green. It
    ''' then adds the segments from GetPipeSegments in blue and zooms to fit.
    ''' </summary>
    Private Shared Sub TestPipe(ByVal doc As vdDocument)
        Dim p As New Geometry.Polyline
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0, 0))
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0.4, 0))
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0.4, 0.4))
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0.8, 0.4))
        p.Vertexes.Add(New Geometry.Vertex(0.8, 0.8, 0.4))
        p.Vertexes.Add(New Geometry.Vertex(0.8, 0.8, 0.8))
        p.Vertexes.Add(New Geometry.Vertex(0.8, 0.4, 0.8))
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0.4, 0.8))
        p.Vertexes.Add(New Geometry.Vertex(0.4, 0, 0.8))
        p.Vertexes.Add(New Geometry.Vertex(0, 0, 0.8))
        p.Vertexes.Add(New Geometry.Vertex(0, 0, 0.4))
        p.Vertexes.Add(New Geometry.Vertex(-0.4, 0, 0.4))
        Dim v As vdPolyline = p.ToVdPolyline(doc, System.Drawing.Color.Green)
        doc.Model.Entities.AddItem(v)
        ' With this path GetPipeSegments gives seven segments: runs at Z 0, 0.4, 0.8 and 0.4 with
        ' three risers between them. The five vertices from (0.8,0.8,0.8) to (0,0,0.8) form one
        ' run, and with fillet 0.10 the first riser shrinks from Z 0–0.4 to 0.1–0.3.
        Dim segments As List(Of PipeSegment) = GetPipeSegments(p, 0.10)

        For Each s As PipeSegment In segments
            doc.Model.Entities.AddItem(s.ToVdFigure(doc, System.Drawing.Color.Blue))
        Next
        doc.ZoomExtents() : doc.Redraw(True)
    End Sub
End Class

End Namespace
