' Draws the time–current characteristic curves of protective devices on logarithmic axes into a
' drawing document. It can also turn mouse movement over the chart into a readout that snaps to
' curves, plus mark and line events. Draw clears the document, widens the axes by factors of ten
' so that every device curve fits, and builds one CharacteristicCurve per device plus an optional
' fuse curve. It then draws the axes, curves, extra selectivity figures, legend and title, in that
' order. The axis limits given to the constructor or to ResetExtremes are the base from which each
' Draw expands.
Imports VelmeMex.Electrical
Imports VelmeMex.Drawings.Constants
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Doc
Imports TS = VelmeMex.Drawings

Namespace Global.VelmeMex.Drawings.Charts

    ''' <summary>
    ''' Keeps the base LineChart's element list, document and legend but swaps its axes for LogAxes.
    ''' Every element it adds is a CharacteristicCurve, which the casts in GetLegendPlacement and
    ''' Curves rely on.
    ''' </summary>
    Public Class CharacteristicsChart
        Inherits LineChart

        Private _Width As Double
        Private _Height As Double
        ''' <summary>
        ''' These are the base limits in natural units. Only the constructor and ResetExtremes
        ''' change them, so ExpandAxes always widens from these values and never builds on an
        ''' earlier expansion.
        ''' </summary>
        Private _XMin As Double
        Private _XMax As Double
        Private _YMin As Double
        Private _YMax As Double
        ''' <summary>
        ''' Cursor mode, read on every redraw and every click.
        ''' </summary>
        Private _Behaviour As Actions
        ''' <summary>
        ''' The control whose events drive the cursor features. It is Nothing for a static chart,
        ''' which is also the only case where Draw accepts an InsertionPoint.
        ''' </summary>
        Private _vd As VectorDraw.Professional.Control.VectorDrawBaseControl

        ''' <summary>
        ''' The defaults give a current axis from 10 A to 100000 A and a time axis from 0.001 s to
        ''' 10000 s, both spanning whole decades, in a 280 by 180 area.
        ''' </summary>
        Public Sub New(
                      Optional nWidth As Double = 280,
                      Optional nHeight As Double = 180,
                      Optional nXMin As Double = 10,
                      Optional nXMax As Double = 100000,
                      Optional sXDesc As String = "I [A]",
                      Optional nYMin As Double = 0.001,
                      Optional nYMax As Double = 10000,
                      Optional sYDesc As String = "t [s]",
                      Optional vd As VectorDraw.Professional.Control.VectorDrawBaseControl = Nothing,
                      Optional Behaviour As Actions = Actions.DoNothing
                      )

            ' The base constructor gets fixed linear-axis arguments, but its axes are replaced on
            ' the next statement, so these values do not shape the chart.
            MyBase.New("",
                        200, 200,
                        "X axis", 0, 100, 10, "N0", False,
                        "Y axis", 0, 100, 10, "N0", False,
                        Nothing, 0, -1, -1, -1, 4, True)

            ' The logarithmic axes take the caller's size and limits; tick labels use N0 for
            ' current and N1 for time.
            _Axes = New LogAxes(nWidth, nHeight,
                              sXDesc, nXMin, nXMax, 10, "N0",
                              sYDesc, nYMin, nYMax, 10, "N1",
                              Nothing, 0, 2.5, 3, 3, True)

            _Legend = New Legend(Me, 2.5, 1, True, Legend.Placements.InsideTopLeft)

            _vd = vd
            _Behaviour = Behaviour
            _Width = nWidth
            _Height = nHeight
            _XMin = nXMin
            _XMax = nXMax
            _YMin = nYMin
            _YMax = nYMax

            ' Handlers are attached only here. A chart built with DoNothing, or without a control,
            ' never reacts to the mouse, even if CurrentAction is changed later.
            If _Behaviour <> Actions.DoNothing AndAlso _vd IsNot Nothing Then
                AddHandler _vd.ActionDraw, AddressOf ActionDraw
                AddHandler _vd.vdMouseUp, AddressOf MouseUp
            End If

        End Sub

#Region "Draw routines"

        ''' <summary>
        ''' Rebuilds the chart from scratch on each call. DeviceCurves and ExtraElements must not be
        ''' Nothing, because both are enumerated.
        ''' </summary>
        Public Sub Draw(
                       DeviceCurves As List(Of Elements.IProtectiveDeviceCurves),
                       ExtraElements As List(Of Elements.SelectivityFigure),
                       LegendPlacement As Legend.Placements,
                       Document As Drawings.Document,
                       lAddPPCFuseCurve As Boolean,
                       PPCFuseIn As Double,
                       Optional CurveType As Electrical.Libraries.CharacteristicDevice.CurvesTypes = Electrical.Libraries.CharacteristicDevice.CurvesTypes.Tripping,
                       Optional ExpandAxesToFitAllCurves As Boolean = True,
                       Optional InsertionPoint As Geometry.Point = Nothing,
                       Optional ActiveDevice As Electrical.Elements.IProtectiveDeviceCurves = Nothing
                       )

            ' Emptying both the element list and the document's entities first keeps repeated
            ' calls from stacking old curves on top of each other.
            _Elements.Clear()
            _Document = Document

            _Document.ClearEntities(False)

            ' The expansion looks only at the device curves of the chosen type; the optional fuse
            ' curve added below is not taken into account.
            If ExpandAxesToFitAllCurves Then
                ExpandAxes(DeviceCurves, CurveType)
            End If

            For Each d As Electrical.Elements.IProtectiveDeviceCurves In DeviceCurves
                Dim tx As Integer = 50
                ' The active device's curve gets 180 instead of 50 as the last constructor
                ' argument, which sets it apart from the others.
                If d Is ActiveDevice Then tx = 180
                Dim Curve As CharacteristicCurve = New CharacteristicCurve(d, Me, CurveType, d.PenWidth, d.LineColor, d.LineType, d.LineWeight, tx)
                ' Additional tags are shown only when the chart draws tripping curves.
                Curve.ShowAdditionalTag = CurveType = Electrical.Libraries.CharacteristicDevice.CurvesTypes.Tripping
                _Elements.Add(Curve)
            Next

            ' The fuse curve needs both the flag and a positive rating. It is looked up by rating
            ' in a fixed group of the shared characteristics library and is always drawn as a
            ' black dash-dot tripping curve, whatever CurveType is.
            If lAddPPCFuseCurve And PPCFuseIn > 0 Then
                Dim CG As Electrical.Libraries.CharacteristicsGroup = Electrical.Libraries.Characteristics.SharedLib.GetGroup(New Guid("f91cfb3a-7aea-4b74-836c-9f1fcb80ba26"))
                Dim CD As Electrical.Libraries.CharacteristicDevice = CG.GetDevice(PPCFuseIn)
                Dim Curve As CharacteristicCurve = New CharacteristicCurve(CD, Me, Electrical.Libraries.CharacteristicDevice.CurvesTypes.Tripping, 0.3, System.Drawing.Color.Black, LineTypes.DASHDOT, 0, 50)
                Curve.ShowAdditionalTag = True
                _Elements.Add(Curve)
            End If

            ' Order matters: axes first, then curves, then the selectivity figures (each handed
            ' this chart before drawing), then the legend on top.
            LogAxes.Draw(Document)

            For Each e As Element In _Elements
                e.Draw(Document)
            Next

            For Each f As Elements.SelectivityFigure In ExtraElements
                f.Chart = Me
                f.Draw(Document)
            Next

            Me.Legend.Placement = LegendPlacement
            ' AutoSelect is resolved only after the curves are built and drawn, because
            ' GetLegendPlacement tests the legend box against their chart polylines.
            If Me.Legend.Placement = Legend.Placements.AutoSelect Then
                Me.Legend.Placement = GetLegendPlacement(Document.vdDoc)
            End If
            Me.Legend.Draw(Document)

            If InsertionPoint IsNot Nothing Then
                ' Moving the chart is refused when a control is attached, because the cursor code
                ' works in untranslated chart coordinates; for example, the AddLine guide runs
                ' from y = 0 to the axes height.
                If _vd IsNot Nothing Then Throw New Exception("Λυπάμαι αλλά δε μπορείς να έχεις ΚΑΙ λειτουργικότητα για ActionDraw ΚΑΙ παραμετρικό InsertionPoint ταυτόχρονα!")
                Dim VdMatrix As New VectorDraw.Geometry.Matrix
                VdMatrix.TranslateMatrix(InsertionPoint.TogPoint)
                ' Every figure built so far is shifted by the same translation matrix, so the
                ' layout stays intact.
                For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In Me.AllFigures
                    f.Transformby(VdMatrix)
                Next
            End If

            If Me.Title <> "" Then
                ' The text is centred over the drawing and top-justified one title height above
                ' the bounding box top, so text of that height ends at the current top edge.
                Dim CenterPoint As New Geometry.Point(_Document.GetBoundingBox.MidPoint.x, _Document.GetBoundingBox.Top + Me.TitleHeight)
                Dim t As vdText = _Document.CreateText(True, Me.Title, CenterPoint.TogPoint, Me.TitleHeight, 0, PenColors.ByLayer, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVTop)
                FiguresGroup.AddFigure(t)
            End If

        End Sub

        ''' <summary>
        ''' Tries a legend-sized box in the top-right corner of the axes, then one in the top-left,
        ''' each inset by the margin d, and picks the first whose outline no curve crosses. If both
        ''' are crossed it still returns top-right; with no curves it returns top-left at once.
        ''' </summary>
        Private Function GetLegendPlacement(Document As VectorDraw.Professional.vdObjects.vdDocument) As Legend.Placements

            If _Elements.Count = 0 Then Return Legend.Placements.InsideTopLeft

            Dim LegendWidth As Double = Me.Legend.PrecalculatedWidth(Document)
            Dim LegendHeight As Double = Me.Legend.PrecalculatedHeight
            ' The margin d is the unit string "1udmm" converted to a natural value for this
            ' document.
            Dim d As Double = Geometry.Unit.GetNaturalValuefromString("1udmm", Document)

            ' Γεμίζει τη λίστα με τις καμπύλες που έχουν θέση πάνω στο διάγραμμα
            Dim CurvesOnChart As New List(Of Geometry.Polyline)
            For Each e As Element In _Elements
                ' This cast relies on Draw adding only CharacteristicCurve elements.
                Dim c As CharacteristicCurve = CType(e, CharacteristicCurve)
                CurvesOnChart.Add(c.PolylineOnChart)
            Next

            ' Ελέγχει αν το πάνω-δεξιά τεταρτημόριο έχει τομή με τις καμπύλες
            Dim TopRight As New Geometry.Box(Me.LogAxes.Height - d, Me.LogAxes.Height - LegendHeight - d, Me.LogAxes.Width - LegendWidth - d, Me.LogAxes.Width - d)
            Dim b As Boolean = TopRight.ToPolyline.IntersectsOutline(CurvesOnChart)

            ' Αν δεν έχει τομή δεξιά-πάνω, εντάξει βάλε εκεί!
            If b = False Then Return Legend.Placements.InsideTopRight

            ' Αν έχει τομή το δεξιά-πάνω τεταρτημόριο τότε ψάξ'το πάνω-αριστερά
            Dim TopLeft As New Geometry.Box(Me.LogAxes.Height - d, Me.LogAxes.Height - LegendHeight - d, d, d + LegendWidth)
            b = TopLeft.ToPolyline.IntersectsOutline(CurvesOnChart)

            ' Αν δεν έχει τομή πάνω-αριστερά βάλ'το εκεί
            If b = False Then Return Legend.Placements.InsideTopLeft

            ' Σε οποιαδήποτε άλλη περίπτωση βάλ'το δεξιά-πάνω
            Return Legend.Placements.InsideTopRight
        End Function

#End Region

        ''' <summary>
        ''' Widens each limit by whole factors of ten until every device polyline of the chosen type
        ''' fits, then hands the result to LogAxes only.
        ''' </summary>
        Private Sub ExpandAxes(Devices As List(Of Elements.IProtectiveDeviceCurves), CurveType As Electrical.Libraries.CharacteristicDevice.CurvesTypes)
            Dim XMin As Double = _XMin
            Dim XMax As Double = _XMax
            Dim YMin As Double = _YMin
            Dim YMax As Double = _YMax

            Dim PolyLines As New List(Of Geometry.Polyline)
            For Each d As Electrical.Elements.IProtectiveDeviceCurves In Devices
                PolyLines.Add(d(CurveType))
            Next

            For Each p As Geometry.Polyline In PolyLines

                ' Non-positive edges are skipped, because dividing by ten never reaches them.
                ' Example: XMin 10 with a curve starting at 0.3 steps to 1, then 0.1.
                If p.Left > 0 AndAlso p.Left < XMin Then
                    Do Until XMin <= p.Left
                        XMin /= 10
                    Loop
                End If

                ' Example: XMax 100000 with a curve reaching 250000 becomes 1000000, so the limit
                ' stays the base times a power of ten.
                If p.Right > XMax Then
                    Do Until XMax >= p.Right
                        XMax *= 10
                    Loop
                End If

                If p.Top > YMax Then
                    Do Until YMax >= p.Top
                        YMax *= 10
                    Loop
                End If

                If p.Bottom > 0 AndAlso p.Bottom < YMin Then
                    Do Until YMin <= p.Bottom
                        YMin /= 10
                    Loop
                End If

            Next

            ' Only the axes get the widened limits; _XMin through _YMax keep their base values for
            ' the next Draw.
            Me.LogAxes.ResetExtremes(XMin, XMax, YMin, YMax)

        End Sub

#Region "Axes Transformations"

        Public Overrides ReadOnly Property Axes As Axes
            Get
                Return _Axes
            End Get
        End Property

        ''' <summary>
        ''' Casts the inherited axes, which the constructor set to LogAxes.
        ''' </summary>
        Protected ReadOnly Property LogAxes As LogAxes
            Get
                Return CType(_Axes, LogAxes)
            End Get
        End Property

        ''' <summary>
        ''' Each transform forwards to LogAxes. The forward ones map natural current and time values
        ''' to chart drawing coordinates, and the Reverse ones map drawing coordinates back, as the
        ''' cursor code does.
        ''' </summary>
        Public Function TransformX(X As Double) As Double
            Return Me.LogAxes.TransformX(X)
        End Function

        Public Function TransformY(Y As Double) As Double
            Return Me.LogAxes.TransformY(Y)
        End Function

        Public Function ReverseTransformX(X As Double) As Double
            Return Me.LogAxes.ReverseTransformX(X)
        End Function

        Public Function ReverseTransformY(Y As Double) As Double
            Return Me.LogAxes.ReverseTransformY(Y)
        End Function

        Public Function Transform(p As Geometry.Point) As Geometry.Point
            Return Me.LogAxes.Transform(p)
        End Function

        Public Sub Transform(pl As Geometry.Polyline)
            Me.LogAxes.Transform(pl)
        End Sub

        Public Sub Transform(l As Geometry.Line)
            Me.LogAxes.Transform(l)
        End Sub

        Public Function ReverseTransform(p As Geometry.Point) As Geometry.Point
            Return Me.LogAxes.ReverseTransform(p)
        End Function

        ''' <summary>
        ''' Unlike ExpandAxes, this also stores the limits as the new base, so later Draw calls
        ''' expand from them.
        ''' </summary>
        Public Sub ResetExtremes(nXMin As Double, nXMax As Double, nYMin As Double, nYMax As Double)
            _XMin = nXMin
            _XMax = nXMax
            _YMin = nYMin
            _YMax = nYMax
            Me.LogAxes.ResetExtremes(nXMin, nXMax, nYMin, nYMax)
        End Sub

        ''' <summary>
        ''' Builds a new list on each read; the cast relies on every element being a
        ''' CharacteristicCurve, as Draw ensures.
        ''' </summary>
        Public ReadOnly Property Curves As List(Of CharacteristicCurve)
            Get
                Dim l As New List(Of CharacteristicCurve)
                For Each e As Element In _Elements
                    l.Add(CType(e, CharacteristicCurve))
                Next
                Return l
            End Get
        End Property

#End Region

#Region "Cursor Actions"

        ''' <summary>
        ''' DoNothing also decides, at construction time, whether the mouse handlers are attached at
        ''' all.
        ''' </summary>
        Public Enum Actions
            JustBrowsing = 1
            AddMark = 2
            AddLine = 3
            DoNothing = 4
        End Enum

        Public Event AddMark(NaturalPoint As Geometry.Point)
        Public Event AddLine(NaturalPoint As Geometry.Point)

        ''' <summary>
        ''' Acts only on the left button, and only when the active action is the plain
        ''' ActionManager. It converts the raw OrthoPoint to natural values before raising the
        ''' event, not the snapped point that ActionDraw shows.
        ''' </summary>
        Private Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef Cancel As Boolean)
            If Not TypeOf _vd.ActiveDocument.ActiveLayOut.ActiveAction Is VectorDraw.Professional.Actions.ActionManager Then Exit Sub
            If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
            If _Behaviour = Actions.AddMark Then
                Dim Location As Geometry.Point = New Geometry.Point(CType(_vd.ActiveDocument.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint)

                Location = LogAxes.ReverseTransform(Location)

                RaiseEvent AddMark(Location)

            ElseIf _Behaviour = Actions.AddLine Then
                Dim Location As Geometry.Point = New Geometry.Point(CType(_vd.ActiveDocument.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint)

                Location = LogAxes.ReverseTransform(Location)

                RaiseEvent AddLine(Location)

            End If
        End Sub

        Public Property CurrentAction As Actions
            Get
                Return _Behaviour
            End Get
            Set(value As Actions)
                _Behaviour = value
            End Set
        End Property

        ''' <summary>
        ''' Needs the control; it is read only by the cursor routines, which run only when _vd is
        ''' set.
        ''' </summary>
        Private ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
            Get
                Return _vd.ActiveDocument
            End Get
        End Property

        ''' <summary>
        ''' Runs on each cursor redraw. It snaps the cursor to a nearby curve, converts the position
        ''' to natural values and paints temporary figures straight onto the action's render, not
        ''' into the document's entities.
        ''' </summary>
        Private Sub ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean)

            If Not TypeOf action Is VectorDraw.Professional.Actions.ActionManager Then Exit Sub

            Dim Garbage As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim ActionManager As BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)

            Dim TransPoint As New Geometry.Point(ActionManager.OrthoPoint)
            ' SnapToCurve may move TransPoint onto a curve through ByRef, so NaturalPoint on the
            ' next line reads the snapped position.
            Dim d As CharacteristicCurve = SnapToCurve(TransPoint, 5)
            Dim NaturalPoint As Geometry.Point = Me.LogAxes.ReverseTransform(TransPoint)

            ' The test uses the snapped point. Outside the axes the default cursor is restored and
            ' nothing is drawn.
            If Me.Axes.BoundingBox.IsPointInside(TransPoint, 0) Then
                Select Case _Behaviour
                    Case Actions.JustBrowsing
                        Dim LineColor As System.Drawing.Color = System.Drawing.Color.Black
                        ' In browse mode the mark takes the colour of the snapped curve, or black
                        ' when no curve is within reach.
                        If d IsNot Nothing Then LineColor = d.PenColor
                        _vd.SetCursor(CursorType.Pan)
                        Garbage.AddRange(Me.GetCursorFigures(Me.Document, TransPoint, NaturalPoint, LineColor))
                    Case Actions.AddMark
                        _vd.SetCursor(CursorType.Pan)
                        Garbage.AddRange(Me.GetCursorFigures(Me.Document, TransPoint, NaturalPoint, System.Drawing.Color.Black))
                    Case Actions.AddLine
                        ' The guide line spans the full axes height at the cursor's X, starting
                        ' from y 0, and the label shows current only because Time is False.
                        Dim p1 As New Geometry.Point(TransPoint.X, 0)
                        Dim p2 As New Geometry.Point(TransPoint.X, Me.Axes.Height)
                        Dim l As New vdLine(Me.Document, p1.TogPoint, p2.TogPoint)
                        l.PenColor.SystemColor = System.Drawing.Color.Black
                        Garbage.Add(l)
                        _vd.SetCursor(CursorType.Pan)
                        Garbage.AddRange(Me.GetCursorFigures(Me.Document, TransPoint, NaturalPoint, System.Drawing.Color.Red, False))
                End Select
            Else
                _vd.SetCursor(CursorType.Default)
            End If

            ' Figures are drawn in list order, so later ones cover earlier ones.
            For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In Garbage
                f.Draw(ActionManager.Render)
            Next

        End Sub

        ''' <summary>
        ''' Height of the title text, twice that of the axes' values.
        ''' </summary>
        Public ReadOnly Property TitleHeight As Double
            Get
                Return Me.Axes.AxesValuesTextHeight * 2
            End Get
        End Property

        ''' <summary>
        ''' The two lines of an X, each Size long, crossing at Center, in XColor. They belong to the
        ''' document but are not added to it: the cursor draws them and throws them away.
        ''' </summary>
        Private Shared Function GetXMark(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                         Center As VectorDraw.Geometry.gPoint,
                                         Size As Double,
                                         XColor As System.Drawing.Color) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim h As Double = Size / 2
            Dim marks As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' With d = 1 the line rises and with d = -1 it falls. Example: Center (0,0) and Size 2
            ' give (-1,-1) to (1,1) and (-1,1) to (1,-1).
            For Each d As Integer In {1, -1}
                Dim line As New vdLine(New VectorDraw.Geometry.gPoint(Center.x - h, Center.y - d * h, Center.z), New VectorDraw.Geometry.gPoint(Center.x + h, Center.y + d * h, Center.z))
                line.SetUnRegisterDocument(Document)
                line.setDocumentDefaults()
                line.PenColor.SystemColor = XColor
                marks.Add(line)
            Next
            Return marks
        End Function

        ''' <summary>
        ''' Builds the X mark, a value label below the point and a white solid mask behind the
        ''' label. The mask comes before the text in the list, so the text stays readable over the
        ''' curves.
        ''' </summary>
        Private Function GetCursorFigures(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                          TransPoint As Geometry.Point,
                                          NaturalPoint As Geometry.Point,
                                          XColor As System.Drawing.Color,
                                          Optional Time As Boolean = True
                                          ) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Garbage As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Garbage.AddRange(GetXMark(Document, TransPoint.TogPoint, Me.Axes.AxesValuesTextHeight, XColor))

            ' N1 and N2 give one and two decimals in the current culture; for example, 1234.567
            ' and 0.0456 become 1,234.6 and 0.05 under English formatting.
            Dim Text As String = _Axes.XAxisSymbol & " = " & NaturalPoint.X.ToString("N1") & " " & _Axes.XAxisUnit
            If Time Then Text = Text & " / " & _Axes.YAxisSymbol & " = " & NaturalPoint.Y.ToString("N2") & " " & _Axes.YAxisUnit
            ' The label anchor sits 1.7 text heights straight below the point (angle −π/2), and
            ' the top-justified text hangs down from there, clear of the mark, which reaches only
            ' half a text height.
            Dim p As Geometry.Point = TransPoint.Polar(-System.Math.PI / 2, Me.Axes.AxesValuesTextHeight * 1.7)
            Dim t As New vdText(Document, Text, p.TogPoint, Me.Axes.AxesValuesTextHeight)
            t.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter
            t.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdTextVTop

            Dim l As Geometry.Box = New Geometry.Box(t.BoundingBox)
            ' The mask is grown by 0.6 text heights around the text's bounding box.
            l.Expand(Me.Axes.AxesValuesTextHeight * 0.6)

            Dim MaskRectangle As VectorDraw.Professional.vdFigures.vdRect = New VectorDraw.Professional.vdFigures.vdRect(Document, l.BottomLeft.TogPoint, l.Width, l.Height, 0)
            MaskRectangle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
            MaskRectangle.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            MaskRectangle.HatchProperties.FillColor.SystemColor = System.Drawing.Color.White
            Garbage.Add(MaskRectangle)

            Garbage.Add(t)

            Return Garbage

        End Function

        ''' <summary>
        ''' Returns the first curve, in element order, whose bounding box holds the point and whose
        ''' projection lies closer than Offset, and moves TransPoint onto that projection. Otherwise
        ''' it returns Nothing and leaves TransPoint unchanged. Example with Offset 5: a projection
        ''' 3 units away snaps, one 6 units away does not.
        ''' </summary>
        Private Function SnapToCurve(ByRef TransPoint As Geometry.Point, Offset As Double) As CharacteristicCurve

            For Each e As Element In _Elements
                If TypeOf e Is CharacteristicCurve Then
                    Dim CharCurve As CharacteristicCurve = CType(e, CharacteristicCurve)
                    If e.BoundingBox.IsPointInside(TransPoint, 0) Then
                        Dim p As Geometry.Point = TransPoint.GetProjection(CharCurve.PolylineOnChart)
                        ' A point with no projection onto this polyline moves on to the next
                        ' curve.
                        If p Is Nothing Then Continue For
                        If p.Distance2D(TransPoint) < Offset Then
                            TransPoint.X = p.X
                            TransPoint.Y = p.Y
                            Return CharCurve
                        End If
                    End If
                End If
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' Builds a plus sign centred on Point from a vertical and a horizontal line, each Radius
        ''' long; for example, Radius 4 puts the ends 2 units above, below, left and right.
        ''' </summary>
        Private Function GetCrossFigures(Document As VectorDraw.Professional.vdObjects.vdDocument, Radius As Double, Point As Geometry.Point, Color As System.Drawing.Color, LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight) As List(Of VectorDraw.Professional.vdFigures.vdLine)

            Dim p1 As Geometry.Point = Point.Polar(System.Math.PI / 2, Radius / 2)
            Dim p2 As Geometry.Point = Point.Polar(3 * System.Math.PI / 2, Radius / 2)

            Dim p3 As Geometry.Point = Point.Polar(0, Radius / 2)
            Dim p4 As Geometry.Point = Point.Polar(System.Math.PI, Radius / 2)

            Dim Lines As New List(Of VectorDraw.Professional.vdFigures.vdLine)

            Dim L1 As New VectorDraw.Professional.vdFigures.vdLine(Document, p1.TogPoint, p2.TogPoint)
            L1.LineWeight = LineWeight
            L1.PenColor.SystemColor = Color
            Lines.Add(L1)

            Dim L2 As New VectorDraw.Professional.vdFigures.vdLine(Document, p3.TogPoint, p4.TogPoint)
            L2.LineWeight = LineWeight
            L2.PenColor.SystemColor = Color
            Lines.Add(L2)

            Return Lines

        End Function

#End Region

    End Class

End Namespace
