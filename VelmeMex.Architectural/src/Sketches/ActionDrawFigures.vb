' Builds temporary VectorDraw figures that serve as on-screen feedback while the user draws: snap
' and grip markers, ruler and guide lines, an angle helper, X marks, a selection window and
' element outlines. Every builder follows the same sequence: create the figure, hand it the
' document with SetUnRegisterDocument, call setDocumentDefaults, then set geometry and pen. Marker
' sizes are given in screen pixels and multiplied by the active layout's PixelSize, so markers
' keep their on-screen size at any zoom. All methods are shared and keep no state between calls;
' each call returns new figures.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports System.Math

Namespace Sketches
    Public Class ActionDrawFigures
        ' INTERACTIVE FIGURES
        ' Produce figures for interactive drawing
        Const GripPixelSize = 5


        ''' <summary>
        ''' Returns one solid-filled circle on the snapped point. The "SnapToPoint" label lets
        ''' callers pick this marker out from other figures.
        ''' </summary>
        Public Shared Function GetSnapToPointFigures(ByVal document As vdDocument, ByVal point As gPoint, Optional ByVal color As Drawing.Color = Nothing) As List(Of vdPrimaries.vdFigure)
            Dim Figures As New List(Of vdPrimaries.vdFigure)
            Dim Figure1 As New vdCircle

            Figure1.SetUnRegisterDocument(document)
            Figure1.setDocumentDefaults()
            Figure1.Center = point
            Figure1.Radius = document.ActiveLayOut.PixelSize * GripPixelSize
            ' An omitted color arrives as the empty default Color, so the marker falls back to
            ' pure blue.
            If color = Nothing Then
                Figure1.PenColor.SystemColor = Drawing.Color.FromArgb(0, 0, 255)
            Else
                Figure1.PenColor.SystemColor = color
            End If
            Figure1.HatchProperties = New vdHatchProperties
            Figure1.HatchProperties.FillMode = Global.VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            Figure1.Label = "SnapToPoint"
            Figures.Add(Figure1)

            Return Figures
        End Function

        ''' <summary>
        ''' Same filled 5-pixel circle as the snap-to-point marker, but always green and without a
        ''' label.
        ''' </summary>
        Public Shared Function GetConnectToWallFigures(ByVal d As vdDocument, ByVal p As gPoint) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)
            Dim figure1 As New vdCircle

            figure1.SetUnRegisterDocument(d)
            figure1.setDocumentDefaults()
            figure1.Center = p
            figure1.Radius = d.ActiveLayOut.PixelSize * GripPixelSize
            figure1.PenColor.SystemColor = Drawing.Color.Green
            figure1.HatchProperties = New vdHatchProperties
            figure1.HatchProperties.FillMode = Global.VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            figures.Add(figure1)


            Return figures
        End Function

        ''' <summary>
        ''' Unlike the other snap markers, this circle has no hatch, so it is drawn as a green ring.
        ''' The literal 5 matches GripPixelSize.
        ''' </summary>
        Public Shared Function GetSnapToFloorPlanFigures(ByVal d As vdDocument, ByVal p As gPoint) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)
            Dim figure1 As New vdCircle

            figure1.SetUnRegisterDocument(d)
            figure1.setDocumentDefaults()
            figure1.Center = p
            figure1.Radius = d.ActiveLayOut.PixelSize * 5
            figure1.PenColor.SystemColor = Drawing.Color.Green
            figures.Add(figure1)


            Return figures
        End Function

        ''' <summary>
        ''' Returns a 7-pixel square outline centred on the grip. The square is positioned by its
        ''' lower-left corner, so half the side is subtracted from the grip coordinates. Example:
        ''' PixelSize 0.01 gives s = 0.07, and a grip at (1,1) gives a corner at (0.965,0.965).
        ''' </summary>
        Public Shared Function GripHighlight(d As vdDocument, grip As aPoint) As vdFigure
            Dim f As New vdRect
            f.SetUnRegisterDocument(d)
            f.setDocumentDefaults()
            Dim s As Double
            s = d.ActiveLayOut.PixelSize * 7
            f.Width = s
            f.Height = s
            f.InsertionPoint = New gPoint(grip.X - s / 2, grip.Y - s / 2)
            f.PenColor.IsForGround = True
            f.LineWeight = Global.VectorDraw.Professional.Constants.VdConstLineWeight.VdLW_100
            Return f
        End Function

        ''' <summary>
        ''' Returns one dashed line through p that extends without end in both directions along
        ''' Angle. It is light green unless a colour is passed.
        ''' </summary>
        Public Shared Function GetSnapToRulerFigures(ByVal d As vdDocument, ByVal p As gPoint, ByVal Angle As Double, Optional ByVal lineColor As Drawing.Color = Nothing) As List(Of vdPrimaries.vdFigure)
            Dim Figures As New List(Of vdPrimaries.vdFigure)

            Dim figureBase1 As New vdFigures.vdInfinityLine
            figureBase1.SetUnRegisterDocument(d)
            figureBase1.setDocumentDefaults()
            figureBase1.BasePoint = p
            figureBase1.InfinityType = vdFigures.vdInfinityLine.InfinityTypes.TwoWay
            figureBase1.LineType = d.LineTypes.FindName("DASHED")
            ' A small line type scale shortens the dash pattern so the dashes stay visible at
            ' sketch scale.
            figureBase1.LineTypeScale = 0.1
            If lineColor = Nothing Then
                figureBase1.PenColor.SystemColor = Drawing.Color.LightGreen
            Else
                figureBase1.PenColor.SystemColor = lineColor
            End If
            figureBase1.Direction = New Vector(Angle)

            Figures.Add(figureBase1)

            Return Figures
        End Function

        ''' <summary>
        ''' Builds an angle indicator at p1 for the direction p1→p2, measured from the positive X
        ''' axis. It consists of an arc, a degree label and a short reference line along angle 0.
        ''' The arc always covers the smaller sweep, at most π, either above or below the axis.
        ''' </summary>
        Public Shared Function GetLineHelperFigures(d As vdDocument, p1 As gPoint, p2 As gPoint, Optional TextSize As Double = -1) As List(Of vdFigure)
            Dim angle As Double = p1.GetAngle(p2)
            Dim distance As Double = p1.Distance2D(p2)

            Dim ang1, ang2 As Double
            ' End of the reference line: 2 units from p1 along angle 0.
            Dim p3 As gPoint = p1.Polar(0, 2)
            Dim figs As New List(Of vdFigure)

            ' Arcs run from StartAngle to EndAngle counterclockwise. Below π the arc spans
            ' 0→angle. Otherwise it spans angle→0, which wraps through 2π. Example: angle 3π/2
            ' draws the quarter arc under the axis.
            If angle < PI Then
                ang1 = 0
                ang2 = angle
            Else
                ang1 = angle
                ang2 = 0
            End If

            ' Arc
            Dim arc As New VectorDraw.Professional.vdFigures.vdArc
            arc.SetUnRegisterDocument(d)
            arc.setDocumentDefaults()
            arc.Center = p1
            arc.StartAngle = ang1
            arc.EndAngle = ang2
            arc.PenColor = New VectorDraw.Professional.vdObjects.vdColor(Drawing.Color.Gray)

            ' The radius is capped at 1 so the arc stays near p1; a 0.4-unit segment gets an arc
            ' of radius 0.4.
            If distance > 1 Then
                arc.Radius = 1
            Else
                arc.Radius = distance
            End If
            figs.Add(arc)

            ' Text

            Dim txt As New VectorDraw.Professional.vdFigures.vdText
            txt.SetUnRegisterDocument(d)
            txt.setDocumentDefaults()

            If angle < PI Then
                txt.TextString = StringFunctions.DoubleToString(Geometry.Angle.RToD(angle, False), 1) & "°"
                ' The label sits on the arc's bisector, 0.2 beyond the arc. Its rotation of
                ' bisector − π/2 lays the text tangent to the arc.
                txt.InsertionPoint = p1.Polar(angle / 2, arc.Radius + 0.2)
                txt.Rotation = -PI / 2 + angle / 2
            Else
                ' a2 is the clockwise sweep from the axis down to the line. Example: angle 3π/2
                ' gives a2 = π/2, a label "90.0°" at 7π/4 and a rotation of π/4, again tangent to
                ' the arc.
                Dim a2 As Double = 2 * PI - angle
                txt.InsertionPoint = p1.Polar(angle + a2 / 2, arc.Radius + 0.2)
                txt.TextString = StringFunctions.DoubleToString(Geometry.Angle.RToD(a2, False), 1) & "°"
                Dim r As Double
                r = (angle - PI) / 2
                txt.Rotation = r
            End If

            txt.HorJustify = VdConstHorJust.VdTextHorMid
            txt.VerJustify = VdConstVerJust.VdTextVerBaseline


            ' The default height is 0.1 drawing units. Any TextSize above -1, including 0,
            ' replaces it, so -1 acts as "not given".
            txt.Height = 0.1
            If TextSize > -1 Then
                txt.Height = TextSize
            End If

            txt.PenColor.SystemColor = Drawing.Color.DarkGray
            figs.Add(txt)

            Dim line As New VectorDraw.Professional.vdFigures.vdLine
            line.SetUnRegisterDocument(d)
            line.setDocumentDefaults()
            line.StartPoint = p1
            line.EndPoint = p3
            line.PenColor = New VectorDraw.Professional.vdObjects.vdColor(Drawing.Color.Gray)
            figs.Add(line)

            Return figs
        End Function

        ''' <summary>
        ''' Returns two crossing lines forming an X centred on point. Each arm reaches radiusPixels
        ''' screen pixels from the centre, on the 45°, 135°, 225° and 315° diagonals. Both lines are
        ''' labelled "X".
        ''' </summary>
        Public Shared Function GetMarkX(ByVal document As vdDocument, ByVal point As Point, Optional ByVal color As Drawing.Color = Nothing, Optional ByVal radiusPixels As Integer = 10, Optional ByVal lineWeight As Global.VectorDraw.Professional.Constants.VdConstLineWeight = Global.VectorDraw.Professional.Constants.VdConstLineWeight.VdLW_0) As List(Of vdPrimaries.vdFigure)
            Dim radius As Double

            radius = document.ActiveLayOut.PixelSize * radiusPixels

            Dim Figures As New List(Of vdPrimaries.vdFigure)

            Dim Figure1 As New vdLine

            Figure1.SetUnRegisterDocument(document)
            Figure1.setDocumentDefaults()
            ' Without a colour argument, the lines keep the pen set by the document defaults.
            If color <> Nothing Then
                Figure1.PenColor.SystemColor = color
            End If
            Figure1.StartPoint = point.Polar(3 * PI / 4, radius).TogPoint
            Figure1.EndPoint = point.Polar(7 * PI / 4, radius).TogPoint
            Figure1.LineWeight = lineWeight
            Figures.Add(Figure1)

            Dim Figure2 As New vdLine

            Figure2.SetUnRegisterDocument(document)
            Figure2.setDocumentDefaults()
            If color <> Nothing Then
                Figure2.PenColor.SystemColor = color
            End If
            Figure2.StartPoint = point.Polar(PI / 4, radius).TogPoint
            Figure2.EndPoint = point.Polar(5 * PI / 4, radius).TogPoint
            Figure2.LineWeight = lineWeight
            Figures.Add(Figure2)

            Figures.ForEach(
            Sub(f)
                f.Label = "X"
            End Sub)

            Figures.ForEach(
            Sub(f)
                ' Pens that are unset, black or white are switched to the foreground pen. The hex
                ' names "ff000000" and "ffffffff" catch black and white colours built from ARGB
                ' values, which do not compare equal to the named Color.Black.
                If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Drawing.Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" OrElse f.PenColor.SystemColor.Name = "ffffffff" Then
                    f.PenColor.IsForGround = True
                End If
            End Sub)

            Return Figures
        End Function

        ''' <summary>
        ''' Fixed palette of seven colours. A new list is built on every call, so callers may change
        ''' it.
        ''' </summary>
        Public Shared Function CycleColors() As List(Of Drawing.Color)
            Return New List(Of Drawing.Color) From {Drawing.Color.Red, Drawing.Color.Green, Drawing.Color.LightBlue, Drawing.Color.Yellow, Drawing.Color.Magenta, Drawing.Color.Cyan, Drawing.Color.Pink}
        End Function

        ''' <summary>
        ''' Returns one unfilled circle marker, green by default, with a radius of 5 pixels.
        ''' </summary>
        Public Shared Function GetSnapToWallLineFigures(ByVal d As vdDocument, ByVal g As gPoint, Optional ByVal penColor As Drawing.Color = Nothing) As List(Of vdFigure)
            Dim color As Drawing.Color
            If penColor = Nothing Then
                color = Drawing.Color.Green
            Else
                color = penColor
            End If


            ' Draw circle
            Dim c As New vdCircle
            c.SetUnRegisterDocument(d)
            c.setDocumentDefaults()
            c.PenColor.SystemColor = color

            ' When no document is given, fact stays 1, so the radius becomes 5 drawing units
            ' instead of 5 pixels.
            Dim fact As Double = 1
            If d IsNot Nothing Then
                fact = d.ActiveLayOut.PixelSize
            End If

            c.Radius = 5 * fact
            c.Center = g

            Dim list As New List(Of vdFigure)
            list.Add(c)

            Return list
        End Function

        ''' <summary>
        ''' Returns a single circle. A Radius of -1 means a 5-pixel marker; any other value is used
        ''' as drawing units. Filled adds a solid hatch.
        ''' </summary>
        Public Shared Function GetCircle(ByVal d As vdDocument, ByVal g As gPoint, ByVal Color As Drawing.Color, Optional Radius As Double = -1, Optional Filled As Boolean = False) As vdFigure
            Dim c As New vdCircle
            c.SetUnRegisterDocument(d)
            c.setDocumentDefaults()
            c.PenColor.SystemColor = Color
            If Radius = -1 Then
                c.Radius = 5 * d.ActiveLayOut.PixelSize
            Else
                c.Radius = Radius
            End If
            If Filled Then
                c.HatchProperties = New vdHatchProperties
                c.HatchProperties.FillMode = Global.VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            End If
            c.Center = g

            Return c
        End Function

        ''' <summary>
        ''' Draws the guide line as a blue dashed segment between the line's two end points.
        ''' </summary>
        Public Shared Function GetGuideLine(ByVal d As vdDocument, ByVal Guideline As Geometry.Line) As vdFigure
            Dim l As New vdLine
            l.SetUnRegisterDocument(d)
            l.setDocumentDefaults()
            l.PenColor.SystemColor = Drawing.Color.Blue
            l.LineType = d.LineTypes.FindName("DASHED")
            l.LineTypeScale = 0.1
            l.StartPoint = Guideline.FromPoint.TogPoint
            l.EndPoint = Guideline.ToPoint.TogPoint
            Return l
        End Function

        ''' <summary>
        ''' Plain solid segment in the given colour, copying the endpoints of a Geometry.Line.
        ''' </summary>
        Public Shared Function GetLine(ByVal d As vdDocument, ByVal Line As Geometry.Line, ByVal Color As Drawing.Color) As vdFigures.vdLine
            Dim l As New vdLine
            l.SetUnRegisterDocument(d)
            l.setDocumentDefaults()
            l.PenColor.SystemColor = Color
            l.StartPoint = Line.FromPoint.TogPoint
            l.EndPoint = Line.ToPoint.TogPoint
            Return l
        End Function

        ''' <summary>
        ''' Rectangle the size of the box, placed by its bottom-left corner.
        ''' </summary>
        Public Shared Function GetBox(ByVal d As vdDocument, ByVal box As Geometry.Box, ByVal Color As Drawing.Color) As vdFigures.vdRect
            Dim r As New vdRect
            r.SetUnRegisterDocument(d)
            r.setDocumentDefaults()
            r.PenColor.SystemColor = Color
            r.Width = box.Width
            r.Height = box.Height
            r.InsertionPoint = box.BottomLeft.TogPoint
            Return r
        End Function

        ''' <summary>
        ''' Overload that takes the two endpoints directly instead of a Geometry.Line.
        ''' </summary>
        Public Shared Function GetLine(ByVal d As vdDocument, ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point, ByVal Color As Drawing.Color) As vdFigure
            Dim l As New vdLine
            l.SetUnRegisterDocument(d)
            l.setDocumentDefaults()
            l.PenColor.SystemColor = Color
            l.StartPoint = p1.TogPoint
            l.EndPoint = p2.TogPoint
            Return l
        End Function

        ''' <summary>
        ''' Draws a dashed measurement line with its length (and optionally its angle) written at
        ''' the midpoint. The dashes stop short of the middle to leave room for the text. The text
        ''' width is estimated as 0.8 × TextHeight per character. When the line is shorter than that
        ''' estimate, only the full dashed line is returned, with no text.
        ''' </summary>
        Public Shared Function GetGuideLine(ByVal d As vdDocument, ByVal l As Line, ByVal TextHeight As Double, ByVal DecimalPlaces As Integer, ByVal Color As Drawing.Color, Optional Unit As String = "m", Optional AddAngle As Boolean = False) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            ' "N" formatting rounds to DecimalPlaces and adds culture-specific group separators;
            ' the unit is appended with no space.
            Dim text As String = l.Length.ToString("N" & DecimalPlaces)
            text = text & Unit
            If AddAngle Then
                text = text & ", " & Angle.RToD(l.Angle, False).ToString("N1") & "°"
            End If
            ' Example: "5.12m" (5 characters) at height 0.2 gives gap 0.8. A 5.123-unit line then
            ' gets two dashed halves of 5.123/2 − 0.4 = 2.1615 units, measured inward from each
            ' end.
            Dim gap As Double = TextHeight * text.Length * 0.8
            If l.Length > gap Then
                Dim line1 As New vdLine
                line1.SetUnRegisterDocument(d)
                line1.setDocumentDefaults()
                line1.StartPoint = l.FromPoint.TogPoint
                line1.EndPoint = l.FromPoint.Polar(l.Angle, l.Length / 2 - gap / 2).TogPoint
                line1.PenColor.SystemColor = Color
                line1.LineType = d.LineTypes.FindName("DASHED")
                line1.LineTypeScale = 0.2
                figs.Add(line1)

                Dim line2 As New vdLine
                line2.SetUnRegisterDocument(d)
                line2.setDocumentDefaults()
                line2.StartPoint = l.ToPoint.TogPoint
                ' The second half starts at ToPoint and runs back toward the middle (angle + π),
                ' mirroring the first half.
                line2.EndPoint = l.ToPoint.Polar(l.Angle + PI, l.Length / 2 - gap / 2).TogPoint
                line2.PenColor.SystemColor = Color
                line2.LineType = d.LineTypes.FindName("DASHED")
                line2.LineTypeScale = 0.2
                figs.Add(line2)

                Dim t As New vdText
                t.SetUnRegisterDocument(d)
                t.setDocumentDefaults()
                t.InsertionPoint = l.FromPoint.Polar(l.Angle, l.Length / 2).TogPoint
                t.HorJustify = VdConstHorJust.VdTextHorMid
                t.VerJustify = VdConstVerJust.VdTextVerBaseline
                Dim r As Double
                r = l.Angle
                ' Keeps the text readable rather than upside down, for line angles between 0 and
                ' 2π. Above 3π/2 the angle is kept as is; (π, 3π/2] is reduced by π; (π/2, π] is
                ' increased by π. Example: a 200° line gets text at 20°.
                If r > 3 / 2 * PI Then

                ElseIf r > PI Then
                    r = r - PI
                ElseIf r > PI / 2 Then
                    r = (r + PI)
                End If
                t.Rotation = r
                t.Height = TextHeight
                t.TextString = text
                t.PenColor.SystemColor = Color
                figs.Add(t)
            Else
                Dim line1 As New vdLine
                line1.SetUnRegisterDocument(d)
                line1.setDocumentDefaults()
                line1.StartPoint = l.FromPoint.TogPoint
                line1.EndPoint = l.ToPoint.TogPoint
                line1.PenColor.SystemColor = Color
                line1.LineType = d.LineTypes.FindName("DASHED")
                line1.LineTypeScale = 0.2
                figs.Add(line1)
            End If

            Return figs
        End Function

        ' Sketches
        Public Shared Function GetSelectionWindowFigure(d As vdDocument, p1 As gPoint, p2 As gPoint) As vdPrimaries.vdFigure
            Dim p As New vdFigures.vdPolyline

            p.SetUnRegisterDocument(d)
            p.setDocumentDefaults()

            Dim b As New Geometry.Box(New Geometry.Point(p1, -1, -1), New Point(p2, -1, -1))

            p.VertexList.Add(b.BottomLeft.TogPoint)
            p.VertexList.Add(b.TopLeft.TogPoint)
            p.VertexList.Add(b.TopRight.TogPoint)
            p.VertexList.Add(b.BottomRight.TogPoint)
            ' The close flag adds the edge from the last vertex back to the first, so the outline
            ' is complete and the hatch has a closed area to fill.
            p.Flag = VdConstPlineFlag.PlFlagCLOSE

            p.PenColor.SystemColor = Drawing.Color.Blue

            p.HatchProperties = New vdHatchProperties
            p.HatchProperties.FillMode = Global.VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            p.HatchProperties.FillColor.SystemColor = System.Drawing.Color.FromArgb(232, 241, 255)
            ' Sets the alpha blending on the light fill colour.
            p.HatchProperties.FillColor.AlphaBlending = 100

            Return p
        End Function

        ''' <summary>
        ''' Concatenates the outline figures of each element in list order. Elements that have no
        ''' outline case contribute nothing.
        ''' </summary>
        Public Shared Function GetElementsOutlineFigures(d As vdDocument, elements As List(Of Element)) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)
            For Each element In elements
                result.AddRange(ActionDrawFigures.GetElementOutlineFigures(d, element))
            Next
            Return result
        End Function

        ''' <summary>
        ''' Only walls produce an outline; any other element type returns an empty list. Select Case
        ''' True runs the first Case whose TypeOf test succeeds.
        ''' </summary>
        Public Shared Function GetElementOutlineFigures(d As vdDocument, element As Element) As List(Of vdFigure)
            Dim result As New List(Of vdFigure)

            Select Case True

                Case TypeOf element Is Wall
                    Dim vertices As New List(Of Geometry.Point)
                    Dim wall As Wall
                    wall = element

                    vertices.Add(wall.FromPoint)
                    vertices.Add(wall.ToPoint)
                    Dim secondLine As Geometry.Line
                    ' The opposite face is the wall's left line shifted by the wall thickness,
                    ' perpendicular to it at angle − π/2.
                    secondLine = wall.LeftLine.GetDisplaced(wall.LeftLine.Angle - PI / 2, wall.Thickness)

                    ' The opposite edge is added ToPoint first, then FromPoint, so the four
                    ' vertices run around the outline instead of crossing it.
                    vertices.Add(secondLine.ToPoint)
                    vertices.Add(secondLine.FromPoint)

                    ' The vertex list is turned into a closed VectorDraw polyline with line weight
                    ' 0 for display.
                    result.Add(New Geometry.Polyline(vertices, False).ToVdPolyline(d, Nothing, Global.VectorDraw.Professional.Constants.VdConstLineWeight.VdLW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

            End Select

            Return result
        End Function


    End Class
End Namespace
