' Builds VectorDraw figures for 2-D plan sketches: a four-point compass, a two-tone north arrow
' with its circle and label, selection highlights, and a line that joins two boxes with a mark at
' each end. Each builder attaches its new figures to the given document with SetUnRegisterDocument
' and setDocumentDefaults, then sets their geometry and colours. The figures are returned to the
' caller rather than added to the document. Draw order is carried in each figure's Label, set
' either directly or through SetDrawOrder. The north-arrow sketch and the north-arrow preview get
' their geometry from SetNorthAngleArrowFigures and differ only in colouring and labelling.
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Localization
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports gPoint = VectorDraw.Geometry.gPoint

Namespace Sketches

    Public Class Sketcher2D

        ''' <summary>
        ''' Shared across all calls and Nothing until LoadResourceStrings runs; GetCompassFigures
        ''' reads it without a check, so LoadResourceStrings must be called first.
        ''' </summary>
        Private Shared _Strings As LocalizedStrings

        ''' <summary>
        ''' Replaces the shared table for all callers; the resource name is a fixed prefix with the
        ''' language appended, so calling it again switches the letters of later compass sketches.
        ''' </summary>
        Public Shared Sub LoadResourceStrings(ByVal Language As String)
            _Strings = New LocalizedStrings("Architectural\Sketcher2D_" & Language)
        End Sub

        ''' <summary>
        ''' Picks which figures SetDrawOrder overwrites; Replace and Overwrite have the same value
        ''' as ToAllFigures, so a comparison cannot tell them apart.
        ''' </summary>
        Public Enum SetDrawOrderMethod
            ToAllFigures
            OnlyToFiguresWithBlankLabel
            ''' <summary>Other names: every figure gets the draw order, replacing (overwriting) the one it had.</summary>
            Replace = ToAllFigures
            Overwrite = ToAllFigures
        End Enum

        ''' <summary>
        ''' The draw order is stored as the figure's Label string. With OnlyToFiguresWithBlankLabel,
        ''' only figures whose Label is Nothing, empty or whitespace get the new value, and labelled
        ''' ones keep theirs. Otherwise the caller's own list is walked and every figure is
        ''' overwritten.
        ''' </summary>
        Public Shared Sub SetDrawOrder(ByVal figs As List(Of vdFigure), ByVal drawOrder As String, Optional ByVal setDrawOrderMethod As SetDrawOrderMethod = Sketcher2D.SetDrawOrderMethod.ToAllFigures)
            Dim figsToProcess = figs
            If setDrawOrderMethod = Sketcher2D.SetDrawOrderMethod.OnlyToFiguresWithBlankLabel Then figsToProcess = figs.Where(Function(f) String.IsNullOrWhiteSpace(f.Label)).ToList
            figsToProcess.ForEach(Sub(f) f.Label = drawOrder)
        End Sub

        ''' <summary>
        ''' Single-figure form of the method above; it always overwrites the Label.
        ''' </summary>
        Public Shared Sub SetDrawOrder(v As vdFigure, drawOrder As String)
            v.Label = drawOrder
        End Sub

        ''' <summary>
        ''' Returns eight figures: for each cardinal direction, a filled gray triangle and a centred
        ''' letter, placed Radius from Center. NorthAngle is in degrees, and each step adds 90
        ''' degrees, so N sits at NorthAngle, W at +90, S at +180 and E at +270. For example, Center
        ''' (0,0), Radius 5, NorthAngle 90 and TriangleHeight 1 give the N triangle with apex (0,6)
        ''' and base corners (1,5) and (-1,5), and its letter centred at (0,7).
        ''' </summary>
        Public Shared Function GetCompassFigures(
                ByVal Center As Point,
                ByVal Radius As Double,
                ByVal NorthAngle As Double,
                ByVal Language As String,
                ByVal d As vdDocument,
                Optional ByVal TriangleHeight As Double = 1,
                Optional ByVal TextHeight As Double = 1) As List(Of vdFigure)

            Dim l As New List(Of vdFigure)

            Dim cgp As gPoint = Center.TogPoint

            For i = 0 To 3
                Dim a As Double = Angle.DToR(NorthAngle) + (i * Math.PI / 2)
                Dim gp As gPoint = cgp.Polar(a, Radius)

                ' The apex points outward along the direction, and both base corners lie on the
                ' perpendicular through gp. The triangle is therefore 2*TriangleHeight wide and
                ' TriangleHeight tall.
                Dim t1 As gPoint = gp.Polar(a, TriangleHeight)
                Dim t2 As gPoint = gp.Polar(a - Math.PI / 2, TriangleHeight)
                Dim t3 As gPoint = gp.Polar(a + Math.PI / 2, TriangleHeight)

                Dim p As New vdPolyline
                p.SetUnRegisterDocument(d)
                p.setDocumentDefaults()
                p.VertexList.Add(t1)
                p.VertexList.Add(t2)
                p.VertexList.Add(t3)
                ' Closing the outline lets the solid hatch fill the triangle.
                p.Flag = VdConstPlineFlag.vdPLINE_CLOSED
                p.HatchProperties = New vdHatchProperties
                p.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                p.PenColor.SystemColor = System.Drawing.Color.Gray
                l.Add(p)

                ' The letter sits one drawing unit beyond the apex, along the same direction.
                Dim dp As gPoint = gp.Polar(a, TriangleHeight + 1)
                Dim t As New vdText
                t.SetUnRegisterDocument(d)
                t.setDocumentDefaults()
                Dim text As String = ""
                ' i follows the sweep from north in steps of +90 degrees, which is why W comes
                ' before E.
                Select Case i
                    Case 0
                        text = _Strings.LocalizedString("N")
                    Case 1
                        text = _Strings.LocalizedString("W")
                    Case 2
                        text = _Strings.LocalizedString("S")
                    Case 3
                        text = _Strings.LocalizedString("E")
                End Select
                t.TextString = text
                t.InsertionPoint = dp
                t.Height = TextHeight
                t.PenColor.SystemColor = System.Drawing.Color.Gray
                t.HorJustify = VdConstHorJust.VdTextHCenter
                t.VerJustify = VdConstVerJust.VdTextVCenter
                t.Invalidate()
                l.Add(t)
            Next

            Return l

        End Function

        ''' <summary>
        ''' Builds a small labelled dot: text 0.1 high, centred 0.1 below p (at -90 degrees), and a
        ''' solid circle of radius 0.03 at p, both drawn in Color.
        ''' </summary>
        Private Shared Function MarkPoint(d As VectorDraw.Professional.vdObjects.vdDocument, p As gPoint, Text As String, Color As System.Drawing.Color) As List(Of vdFigure)

            Dim l As New List(Of vdFigure)

            Dim tf As New vdText
            tf.SetUnRegisterDocument(d)
            tf.setDocumentDefaults()
            tf.InsertionPoint = p.Polar(-Math.PI / 2, 0.1)
            tf.Height = 0.1
            tf.PenColor.SystemColor = Color
            tf.HorJustify = VdConstHorJust.VdTextHCenter
            tf.VerJustify = VdConstVerJust.VdTextVCenter
            tf.TextString = Text
            l.Add(tf)

            Dim cf As New vdCircle
            cf.SetUnRegisterDocument(d)
            cf.setDocumentDefaults()
            cf.Center = p
            cf.Radius = 0.03
            cf.HatchProperties = New vdHatchProperties
            cf.PenColor.SystemColor = Color
            cf.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            cf.HatchProperties.FillColor.SystemColor = Color
            l.Add(cf)

            Return l

        End Function

        ''' <summary>
        ''' Builds the stored sketch of a NorthAngle element from its Center, Angle and Size: a
        ''' circle, two half-arrow polylines and the N label. Their geometry comes from
        ''' SetNorthAngleArrowFigures. A selected sketch is green, with halfArrow1 light green.
        ''' Otherwise the circle, halfArrow2 and the text use the foreground colour and halfArrow1
        ''' is dark gray, so the arrow always reads as two-tone. ShowAngle stays at its default, so
        ''' the label is just the north letter.
        ''' </summary>
        Public Shared Function GetNorthAngleSketch(
            ByVal document As vdDocument,
            ByVal northAngle As NorthAngle,
            ByVal selected As Boolean,
            ByVal language As String) As Sketch

            Dim ret As New Sketch(northAngle)

            Dim c As New vdCircle
            c.SetUnRegisterDocument(document)
            c.setDocumentDefaults()

            Dim halfArrow1 As New vdPolyline
            halfArrow1.SetUnRegisterDocument(document)
            halfArrow1.setDocumentDefaults()

            Dim halfArrow2 As New vdPolyline
            halfArrow2.SetUnRegisterDocument(document)
            halfArrow2.setDocumentDefaults()

            Dim vText As New vdText
            vText.SetUnRegisterDocument(document)
            vText.setDocumentDefaults()

            SetNorthAngleArrowFigures(
                northAngle.Center,
                northAngle.Angle,
                northAngle.Size,
                language,
                c,
                halfArrow1,
                halfArrow2,
                vText
            )

            If selected Then
                c.PenColor.SystemColor = System.Drawing.Color.Green
                halfArrow1.PenColor.SystemColor = System.Drawing.Color.LightGreen
                halfArrow2.PenColor.SystemColor = System.Drawing.Color.Green
                vText.PenColor.SystemColor = System.Drawing.Color.Green
            Else
                c.PenColor.IsForGround = True
                halfArrow1.PenColor.SystemColor = System.Drawing.Color.DarkGray
                halfArrow2.PenColor.IsForGround = True
                vText.PenColor.IsForGround = True
            End If

            ' Order in Figures is the two halves, then the circle, then the text.
            ret.Figures.AddRange(
                {halfArrow1, halfArrow2, c, vText}
            )

            ' All four figures share one draw-order label, the same value GetConnectionLineFigs
            ' sets through SetDrawOrder.
            halfArrow1.Label = "018"
            halfArrow2.Label = "018"
            c.Label = "018"
            vText.Label = "018"

            Return ret

        End Function

        ''' <summary>
        ''' Sets geometry on figures the caller has already created and attached. The ByRef
        ''' parameters are never reassigned; only their properties and vertex lists change. Vertices
        ''' are appended, so a polyline that arrives non-empty keeps its earlier points.
        ''' </summary>
        Private Shared Sub SetNorthAngleArrowFigures(
            Center As Point,
            Angle As Double,
            Size As Double,
            language As String,
            ByRef Circle As vdCircle,
            ByRef HalfArrow1 As vdPolyline,
            ByRef HalfArrow2 As vdPolyline,
            ByRef vText As vdText,
            Optional ShowAngle As Boolean = False)

            Circle.Center = Center.TogPoint
            Circle.Radius = Size

            Dim overlapAngleREx As Double = 0.4487989505128276 '25.7 degrees

            Dim bearingR As Double = Geometry.Angle.DToR(Angle)

            ' Both halves share the tip on the circle and an inner point Size/3 behind the centre.
            ' Their outer corners lie on the circle at the back, turned by the overlap angle to
            ' opposite sides of the bearing, so together they form one arrow split along its axis.
            ' Example: Center (0,0), Size 3, Angle 90 gives the tip (0,3), the inner point (0,-1),
            ' and back corners at 244.3 and 295.7 degrees on the circle.
            HalfArrow1.VertexList.Add(Center.Polar(bearingR, Size).TogPoint)
            HalfArrow1.VertexList.Add(Center.Polar(bearingR + Math.PI - overlapAngleREx, Size).TogPoint)
            HalfArrow1.VertexList.Add(Center.Polar(bearingR + Math.PI, Size / 3).TogPoint)
            ' Closed so that the solid hatch fills each half.
            HalfArrow1.Flag = VdConstPlineFlag.vdPLINE_CLOSED
            HalfArrow1.HatchProperties = New vdHatchProperties
            HalfArrow1.HatchProperties.FillMode = VdConstFill.VdFillModeSolid

            HalfArrow2.VertexList.Add(Center.Polar(bearingR, Size).TogPoint)
            HalfArrow2.VertexList.Add(Center.Polar(bearingR + Math.PI + overlapAngleREx, Size).TogPoint)
            HalfArrow2.VertexList.Add(Center.Polar(bearingR + Math.PI, Size / 3).TogPoint)
            HalfArrow2.Flag = VdConstPlineFlag.vdPLINE_CLOSED
            HalfArrow2.HatchProperties = New vdHatchProperties
            HalfArrow2.HatchProperties.FillMode = VdConstFill.VdFillModeSolid

            If ShowAngle Then

                ' A single 360 is subtracted, so 370 is shown as 10.0. Angle is ByVal, so the
                ' caller's value is unchanged, and the text position below uses the reduced angle,
                ' which points the same way. N1 formatting follows the current culture.
                If Angle >= 360 Then Angle -= 360
                vText.TextString = Angle.ToString("N1") & "° (" & Geometry.Coordinates.orienToStr(Geometry.Coordinates.Orientations.N, language) & ")"

            Else

                vText.TextString = Geometry.Coordinates.orienToStr(Geometry.Coordinates.Orientations.N, language)

            End If

            ' The label is a third of the radius tall and centred 1.3*Size out along the bearing,
            ' just beyond the tip; with Size 3 and Angle 90 it is 1 high, at (0,3.9).
            vText.Height = Size / 3
            vText.InsertionPoint = Center.Polar(Geometry.Angle.DToR(Angle), Size * 1.3).TogPoint
            vText.HorJustify = VdConstHorJust.VdTextHCenter
            vText.VerJustify = VdConstVerJust.VdTextVCenter

        End Sub

        ''' <summary>
        ''' Builds the same arrow as GetNorthAngleSketch, in fixed grays and optionally with the
        ''' numeric angle. The figures are returned as a plain list with no draw-order labels, in
        ''' the order halves, text, circle.
        ''' </summary>
        Public Shared Function GetNorthAnglePreview(
            ByVal d As vdDocument,
            ByVal Center As VelmeMex.Geometry.Point,
            ByVal Size As Double,
            ByVal Angle As Double,
            ByVal language As String,
            Optional ShowAngle As Boolean = False) As List(Of vdFigure)

            Dim c As New vdCircle
            c.SetUnRegisterDocument(d)
            c.setDocumentDefaults()

            Dim halfArrow1 As New vdPolyline
            halfArrow1.SetUnRegisterDocument(d)
            halfArrow1.setDocumentDefaults()

            Dim halfArrow2 As New vdPolyline
            halfArrow2.SetUnRegisterDocument(d)
            halfArrow2.setDocumentDefaults()

            Dim vText As New vdText
            vText.SetUnRegisterDocument(d)
            vText.setDocumentDefaults()

            SetNorthAngleArrowFigures(
                Center, Angle, Size, language, c, halfArrow1, halfArrow2, vText, ShowAngle
            )

            c.PenColor.SystemColor = System.Drawing.Color.Gray
            halfArrow1.PenColor.SystemColor = System.Drawing.Color.Gray
            halfArrow2.PenColor.SystemColor = System.Drawing.Color.LightGray
            vText.PenColor.SystemColor = System.Drawing.Color.Gray

            Dim l As New List(Of vdFigure)

            l.Add(halfArrow1)
            l.Add(halfArrow2)
            l.Add(vText)
            l.Add(c)

            Return l

        End Function

        ''' <summary>
        ''' Returns one semi-transparent light-green rectangle covering the box. Its corners go
        ''' bottom-left, top-left, top-right, bottom-right, and MarkPolylineAsSelected closes the
        ''' outline and fills it.
        ''' </summary>
        Public Shared Function GetMarkAsSelectedFigures(Document As vdDocument, bb As Box) As List(Of vdFigure)

            Dim p As New vdPolyline
            p.SetUnRegisterDocument(Document)
            p.setDocumentDefaults()
            p.VertexList.Add(bb.Left, bb.Bottom)
            p.VertexList.Add(bb.Left, bb.Top)
            p.VertexList.Add(bb.Right, bb.Top)
            p.VertexList.Add(bb.Right, bb.Bottom)
            MarkPolylineAsSelected(p)

            Dim l As New List(Of vdFigure)
            l.Add(p)
            Return l

        End Function

        ''' <summary>
        ''' Replaces any existing hatch, so the circle's previous fill is lost. It also sets the
        ''' same draw-order label as MarkPolylineAsSelected.
        ''' </summary>
        Public Shared Sub MarkCircleAsSelected(c As vdCircle)
            c.HatchProperties = New vdHatchProperties
            c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            c.HatchProperties.FillColor.SystemColor = System.Drawing.Color.LightGreen
            c.HatchProperties.FillColor.AlphaBlending = 150
            c.Label = "098"
        End Sub

        ''' <summary>
        ''' Forces the polyline closed so the fill covers its whole outline. It then replaces any
        ''' hatch with a light-green solid fill at alpha blending 150 and sets the same draw-order
        ''' label as MarkCircleAsSelected.
        ''' </summary>
        Public Shared Sub MarkPolylineAsSelected(p As vdPolyline)
            p.Flag = VdConstPlineFlag.vdPLINE_CLOSED
            p.HatchProperties = New vdHatchProperties
            p.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            p.HatchProperties.FillColor.SystemColor = System.Drawing.Color.LightGreen
            p.HatchProperties.FillColor.AlphaBlending = 150
            p.Label = "098"
        End Sub

        ''' <summary>
        ''' Builds a line that joins two boxes edge to edge, with a mark at each end, all in color
        ''' and given a draw-order label. The centre-to-centre line is extended by 9999 and cut
        ''' against Box1's outline, and the crossing nearest Box2's centre becomes the start. A line
        ''' from that start to Box2's centre is then cut against Box2's outline, and the crossing
        ''' nearest the start becomes the end. If either cut finds no crossing, l1 stays the
        ''' centre-to-centre line.
        ''' </summary>
        Public Shared Function GetConnectionLineFigs(ByVal doc As vdDocument, ByVal Box1 As Box, ByVal Box2 As Box, ByVal color As System.Drawing.Color) As List(Of vdFigure)

            Dim figs As New List(Of vdFigure)

            Dim l1 As New Line(Box1.ToPolyline.Center, Box2.Center, "")
            Dim el1 As Line = l1.GetExtended(9999)
            Dim ips As List(Of Point) = Box1.ToPolyline().IntersectionPointsWithBulges(el1)

            Dim markR As Double

            If ips.Count > 0 Then

                Dim startPoint As Point = Box2.Center.GetClosest(ips)
                el1 = New Line(startPoint, Box2.Center, "")
                ips = Box2.ToPolyline().IntersectionPoints(el1)

                If ips.Count > 0 Then

                    Dim endPoint As Point = startPoint.GetClosest(ips)
                    l1 = New Line(startPoint, endPoint, "")

                End If

            End If

            figs.Add(l1.ToVdline(doc, color))

            ' Both end marks get radius 0.01 through General.GetMarkPoint.
            markR = 0.01

            figs.Add(General.GetMarkPoint(l1.FromPoint.TogPoint, doc, color, markR))
            figs.Add(General.GetMarkPoint(l1.ToPoint.TogPoint, doc, color, markR))

            SetDrawOrder(figs, "018")

            Return figs

        End Function

        ''' <summary>
        ''' Members that share a number are aliases, so comparisons cannot tell them apart. Shadow,
        ''' Gray or Print act exactly as Pale, and Selection, Error or Move act exactly as Preview,
        ''' in both colour functions below.
        ''' </summary>
        Public Enum SketchType
            Normal = 1
            Pale = 2
            Preview = 3
            ''' <summary>Further kinds of sketch the piping elements draw.</summary>
            Full = 10
            Past = 11
            Others = 12
            ShadowOrMarking = 13
            Template = 15
            BothProjections = 16
            ''' <summary>
            ''' Other names the heating elements use: the pale sketch of a floor drawn behind the active
            ''' one (shadow, shadow plan, inactive or background floor) is Pale; the selection sketch,
            ''' drawn red, is Preview; a regular 2-D sketch is Normal.
            ''' </summary>
            Selection = Preview
            BackgroundFloor = Pale
            InactiveFloor = Pale
            Shadow = Pale
            ShadowPlan = Pale
            Regular2D = Normal
            ''' <summary>The ports of an element drawn as its grips.</summary>
            Grips = 20
            ''' <summary>
            ''' Other names the electrical symbols use for the two kinds above: a see-through (x-ray), gray
            ''' or print sketch is Pale, a blueprint, error or move sketch is Preview; their branches colour
            ''' them as GetProperPenColor2D colours Pale (light gray) and Preview (red).
            ''' </summary>
            xraySketch = Pale
            Gray = Pale
            Print = Pale
            blueprintSketch = Preview
            [Error] = Preview
            Move = Preview
            ''' <summary>An element's elevation view and its detailed drawing.</summary>
            Elevation = 18
            Detailed = 19
        End Enum

        ''' <summary>
        ''' Pale and its aliases give light gray, and Preview and its aliases give red, whatever
        ''' selected is. Any other type, including Full, Grips and Elevation, gives opaque pure
        ''' green when selected and black when not.
        ''' </summary>
        Public Shared Function GetProperPenColor2D(selected As Boolean, ByVal sketchType As SketchType) As System.Drawing.Color
            If sketchType = Sketcher2D.SketchType.Pale Then
                Return System.Drawing.Color.LightGray
            ElseIf sketchType = Sketcher2D.SketchType.Preview Then
                Return System.Drawing.Color.Red
            Else
                If selected Then
                    Return System.Drawing.Color.FromArgb(0, 255, 0)
                ElseIf sketchType = Sketcher2D.SketchType.Normal Then
                    Return System.Drawing.Color.Black
                Else
                    Return System.Drawing.Color.Black
                End If
            End If
        End Function

        ''' <summary>
        ''' Same branching as GetProperPenColor2D: Pale gives light gray and Preview gives white;
        ''' any other type gives pure green when selected and light gray when not.
        ''' </summary>
        Public Shared Function GetProperFillColor2D(selected As Boolean, ByVal sketchType As SketchType) As System.Drawing.Color
            If sketchType = Sketcher2D.SketchType.Pale Then
                Return System.Drawing.Color.LightGray
            ElseIf sketchType = Sketcher2D.SketchType.Preview Then
                Return System.Drawing.Color.White
            Else
                If selected Then
                    Return System.Drawing.Color.FromArgb(0, 255, 0)
                ElseIf sketchType = Sketcher2D.SketchType.Normal Then
                    Return System.Drawing.Color.LightGray
                Else
                    Return System.Drawing.Color.LightGray
                End If
            End If
        End Function

    End Class

End Namespace
