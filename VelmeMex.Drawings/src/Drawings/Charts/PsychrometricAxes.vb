Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry

Namespace Drawings.Charts
''' <summary>
''' Represents the local plan of a Psychrometric chart
''' </summary>
Public Class PsychrometricAxes : Inherits Axes
    ''' <summary>
    ''' The upper limit polyline of the chart.
    ''' </summary>
    Dim _UpperLimitPolyline As VelmeMex.Geometry.Polyline

    ''' <summary>
    ''' The Altitude in m. Used for the calculation of the barometric pressure.
    ''' </summary>
    Dim _Altitude As Double = 0

    ''' <summary>
    ''' If true T wet bulb slope lines will be added.
    ''' </summary>
    Dim _AddTWbulbSlopelines As Boolean = True

    ''' <summary>
    ''' If true relative humidity curves will be added.
    ''' </summary>
    Dim _AddRelativeHumidityCurves As Boolean = True

    ''' <summary>
    ''' Barometric Pressure [Pa].
    ''' </summary>
    Dim p0 As Double = VelmeMex.Physics.Psychrometry.BarometricPressure(_Altitude)

    ''' <summary>
    ''' Create a new instance of the class.
    ''' </summary>
    Public Sub New(
                  Altitude As Double, AddTWbulbSlopelines As Boolean,
                   AddRelativeHumidityCurves As Boolean,
                  limitTranformedPolyline As Geometry.Polyline,
                  Optional Width As Double = 200,
                  Optional Height As Double = 200,
                  Optional sXAxisLabel As String = "X axis",
                  Optional nXMin As Double = 0.0,
                  Optional nXMax As Double = 100.0,
                  Optional nNrOfXAxisIndicators As Integer = 10,
                  Optional sXAxisValuesNumberFormat As String = "N0",
                  Optional lShowXAxisLines As Boolean = False,
                  Optional sYAxisLabel As String = "Y axis",
                  Optional nYMin As Double = 0.0,
                  Optional nYMax As Double = 100.0,
                  Optional nNrOfYAxisIndicators As Integer = 10,
                  Optional sYAxisValuesNumberFormat As String = "N0",
                  Optional lShowYAxisLines As Boolean = False,
                  Optional cPenColor As Color = Nothing,
                  Optional nPenWidth As Single = 0,
                  Optional nAxesValuesTextHeight As Double = 5,
                  Optional nAxesLabelsTextHeight As Double = 10,
                  Optional nTextPadding As Double = 5,
                  Optional nXAxisNumbersAngle As XAxisNumbersAngles = XAxisNumbersAngles.Horizontal
              )

        _Altitude = Altitude

        '' New: (V 1.8.1 & 1.84)
        _UpperLimitPolyline = limitTranformedPolyline

        _AddTWbulbSlopelines = AddTWbulbSlopelines

        _AddRelativeHumidityCurves = AddRelativeHumidityCurves

        ' Base
        _Width = Width
        _Height = Height
        XAxisLabel = sXAxisLabel
        _XMin = nXMin
        _XMax = nXMax
        _ShowXAxisLines = lShowXAxisLines
        YAxisLabel = sYAxisLabel
        _YMin = nYMin
        _YMax = nYMax
        _ShowYAxisLines = lShowYAxisLines
        _PenColor = cPenColor
        _PenWidth = nPenWidth

        _AxesValuesTextHeight = nAxesValuesTextHeight
        _AxesLabelsTextHeight = nAxesLabelsTextHeight

        _TextPadding = nTextPadding

        ' Must run after _XMin, _XMax, _YMin and _YMax are set, since both value lists are built
        ' from them.
        XAxisValues = GetXAxisValues(nNrOfXAxisIndicators, sXAxisValuesNumberFormat)

        YAxisValues = GetYAxisValues(nNrOfYAxisIndicators, sYAxisValuesNumberFormat)

        _XAxisNumbersAngle = nXAxisNumbersAngle

        ' The field initializer for p0 ran while _Altitude was still 0, so the pressure is
        ' computed again with the given altitude.
        p0 = VelmeMex.Physics.Psychrometry.BarometricPressure(_Altitude)

    End Sub

    '! Drawing the axes
    Public Overrides Sub Draw(Document As Document)
        ' Order matters: DrawAxesLabels places the labels from the group's bounding box, so the
        ' numbers must already be in it. Clearing first keeps figures from a previous Draw out of
        ' that box.
        Me.FiguresGroup.ClearFigures(True)

        '' Insert Axes numbers
        DrawNumbers(Document)

        '' Insert axes labels
        DrawAxesLabels(Document)

        '' Insert axes lines
        DrawAxisLines(Document)

        '' Draw Relative Humidity curves
        If _AddRelativeHumidityCurves Then
            DrawRelativeHumidityCurves(Document)
        End If

        '' Draw wet bulb slope lines
        If _AddTWbulbSlopelines Then
            DrawWetBulbSlopeLines(Document)
        End If

    End Sub

    Public Sub DrawRelativeHumidityCurves(Doc As Document)
        Dim els_save, p1, w, x, RH As Double
        ' Curves for RH 10% to 100% in steps of 10%.
        Const dt As Double = 0.1 'RH increment

        RH = dt
        ' The 1.001 limit keeps the 100% curve even if adding 0.1 ten times lands just above 1.
        Do
            Dim pl As New VelmeMex.Geometry.Polyline ' Polyline
            ' from the bottom
            For x = _XMin To _XMax
                ' x advances in whole steps of 1 from _XMin, giving one vertex per unit of x.
                p1 = VelmeMex.Physics.Psychrometry.WaterVaporSaturationPressure(x)
                els_save = RH * p1
                ' Worked example: p1 = 2000 Pa, RH = 0.5 and p0 = 101325 Pa give w =
                ' 621.98·1000/100325 ≈ 6.20.
                w = (621.98 * els_save / (p0 - els_save))
                Dim pn As New VelmeMex.Geometry.Point(x, w, 0, -1, -1)
                Dim pnTr As VelmeMex.Geometry.Point = Transform(pn)
                pl.AddVertexes({pnTr})
                ' The point that crosses the top is added before leaving, so the curve reaches the
                ' top edge and the label sits at that end.
                If pnTr.Y > _Height Then Exit For
            Next
            FiguresGroup.AddFigure(Doc.CreatePline(True, Constants.PenColors.Blue, 0.2, "0", pl.gPoints.ToArray, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Open, False, Nothing, Constants.LineTypes.SOLID, 1, ""))
            ' Get the last point (This is the point in the upper side of the chart)...
            Dim ver_last As Geometry.Vertex = pl.LastVertex '...get the vertex in the last element
            ' ...Get the previous vertex of the last for the zeer level for the incline angle of the text.
            Dim ver_lastprev As Geometry.Vertex = pl.Vertexes(pl.Vertexes.IndexOf(pl.LastVertex) - 2)
            ' ... get the rotation
            Dim rot As Double = ver_lastprev.GetAngle(ver_last)
            ' ... Create the point
            Dim pntText As Geometry.Point = ver_lastprev.Middle(ver_last).PolarUp(0.2)
            ' The label sits above the chord from the third-last to the last vertex and is rotated
            ' to it, so a curve needs at least three vertexes. N0 rounds RH·100, e.g.
            ' 30.000000000000004 to 30.
            FiguresGroup.AddFigure(Doc.CreateText(True, String.Format("RH={0:N0}%", RH * 100), pntText.TogPoint, 2.5, 0, Color.Blue, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, "0", rot))
            ' Continue with RH
            RH = RH + dt
        Loop Until RH > 1.001
    End Sub

    ''' <summary>
    ''' Draws a dashed line from each upper-limit vertex down to the bottom edge, or to the right
    ''' edge if it would pass it.
    ''' </summary>
    Public Sub DrawWetBulbSlopeLines(Doc As Document)
        ' --- start analysis wb slope
        Dim ks As Double = _Width / (_XMax - _XMin)
        Dim kh As Double = _Height / (_YMax - _YMin)
        ' Drop in drawing Y per drawing X for 0.4 y-units per x-unit. Example: Width 200 over x
        ' 0–50 (ks 4) and Height 200 over y 0–30 (kh ≈ 6.67) give ≈ 0.667.
        Dim incrSlop As Double = 0.4 * kh / ks ' Slope increment

        Dim xBottom As Double
        Dim yBottom As Double
        xBottom = 0
        yBottom = 0

        ' Bottom anchor: (0,0)

        For Each ver As Geometry.Vertex In _UpperLimitPolyline.Vertexes
            ' Vertexes are used as drawing coordinates without Transform, so _UpperLimitPolyline
            ' must already be transformed.
            Dim top As New Geometry.Point(ver.X, ver.Y, 0, -1, -1)
            Dim bottom As New Geometry.Point(0, 0, 0, -1, -1)

            Dim topX As Double = top.X
            Dim topY As Double = top.Y

            ' Stops at the first vertex above the top; later vertexes get no line even if they are
            ' lower.
            If topY > _Height Then Exit For

            Dim incSlopA As Double = topY - yBottom
            Dim incSlopB As Double = incSlopA / incrSlop

            ' Example with incrSlop 0.5 from (40, 60): the run is 120, so the end is (160, 0);
            ' with Width 150 it is clipped to (150, 5).
            If topX + incSlopB > xBottom + _Width Then
                bottom.X = xBottom + _Width
                Dim incSlopBB As Double = (topX + incSlopB) - bottom.X
                Dim incSlopAA As Double = incSlopBB * incrSlop
                bottom.Y = topY - incSlopA + incSlopAA
            Else
                bottom.X = topX + incSlopB
                bottom.Y = topY - incSlopA
            End If

            Me.FiguresGroup.AddFigure(Doc.CreateLine(True, Color.Green, 0.2, "0", top.TogPoint, bottom.TogPoint, Constants.LineTypes.DASHED, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnWt000))

            ' Converts back to data x assuming the X axis starts at 0; only exact multiples of 5
            ' get a label, so a fractional twb is never labelled.
            Dim twb As Double = topX / ks

            If twb Mod 5 = 0 Then
                Dim Rot As Double = top.GetAngle(bottom)
                Dim txtTwb As VectorDraw.Professional.vdFigures.vdText = Doc.CreateText(True, String.Format("Twb={0:N0}°C", twb), top.TogPoint, _AxesLabelsTextHeight, 0, Color.Green, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom, "0", Rot)
                Me.FiguresGroup.AddFigure(txtTwb)
                ' A 20-unit leader from top, pointing away from the line, under the
                ' right-justified label that ends at top.
                Dim Right As Geometry.Point = top.Polar(Rot + System.Math.PI, 20)
                Me.FiguresGroup.AddFigure(Doc.CreateLine(True, Color.Green, 0.2, "0", top.TogPoint, Right.TogPoint, Constants.LineTypes.DASHED, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnWt000))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drawing the Axes labels
    ''' </summary>
    ''' <remarks>Overridden because in the case of Psychrometric charts,
    ''' the X label is under the horizontal axis because the last is lifted.</remarks>
    Protected Overrides Sub DrawAxesLabels(Document As Document)

        ' Add Padding for the X label
        Dim pntXLabel As New Point(Me._Width / 2, Me.FiguresGroup.GetBoundingBox(True).Bottom - _TextPadding, 0, -1, -1)

        ' The X label sits _TextPadding below the lowest figure drawn so far, which is below the
        ' numbers.
        Dim txtXLabel As VectorDraw.Professional.vdFigures.vdText
        txtXLabel = Document.CreateText(True, XAxisLabel, pntXLabel.TogPoint, Me._AxesLabelsTextHeight, CSng(PenWidth), Me._PenColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerTop, "0", 0)
        Me.FiguresGroup.AddFigure(txtXLabel)

        ' The bounding box is read again and now includes the X label; half the text height is
        ' added because the rotated text is centred on this point.
        Dim pntYLabel As New Point(Me.FiguresGroup.GetBoundingBox(True).Right + _TextPadding + _AxesLabelsTextHeight / 2, Me._Height / 2, 0, -1, -1)
        txtXLabel = Document.CreateText(True, YAxisLabel, pntYLabel.TogPoint, _AxesLabelsTextHeight, PenWidth, _PenColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", System.Math.PI / 2)
        Me.FiguresGroup.AddFigure(txtXLabel)
    End Sub

    ''' <remarks>Overridden because in the case of Psychrometric charts,
    ''' the X numbers must be lifted.</remarks>
    Protected Overrides Sub DrawNumbers(Document As Document)
        ' Labels are converted back with CInt, so the number format must give text CInt accepts;
        ' only multiples of 5 are written.
        For i As Integer = 0 To XAxisValues.Count - 1

            ' Not every value have indicator 
            Dim value As Integer = CInt(XAxisValues(i))
            If value Mod 5 <> 0 Then Continue For
            Dim txtVal As VectorDraw.Professional.vdFigures.vdText

            txtVal = Document.CreateText(True, XAxisValues(i), XValuePoint(i, True).TogPoint, _AxesValuesTextHeight, PenWidth, _PenColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom, "0", 0)
            ' ---------- start
            Select Case _XAxisNumbersAngle
                ' Each text is created left/bottom and re-justified here. Horizontal text is
                ' centred under the tick; rotated text is right-justified so it ends at the tick.
                Case XAxisNumbersAngles.Horizontal
                    txtVal.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter
                    txtVal.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerTop
                Case XAxisNumbersAngles.Vertical
                    txtVal.Rotation = System.Math.PI / 2
                    txtVal.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight
                Case XAxisNumbersAngles.Angle45
                    txtVal.Rotation = System.Math.PI / 4
                    txtVal.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight
            End Select
            ' !---------- start
            Me.FiguresGroup.AddFigure(txtVal)
        Next

        ' Y numbers go right of the chart, because YValuePoint lies on x = Width.
        For i As Integer = 0 To YAxisValues.Count - 1

            Dim value As Integer = CInt(YAxisValues(i))
            If value Mod 5 <> 0 Then Continue For

            Dim txtVal As VectorDraw.Professional.vdFigures.vdText
            txtVal = Document.CreateText(True, YAxisValues(i), YValuePoint(i, True).TogPoint, _AxesValuesTextHeight, PenWidth, _PenColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)

            Me.FiguresGroup.AddFigure(txtVal)
        Next
    End Sub

    ''' <summary>
    ''' Drawing grid lines
    ''' </summary>
    Private Sub DrawAxisLines(Document As Document)
        '==========================================
        'Grid lines
        ' Bottom anchor: (0,0)
        '==========================================

        '' Vertical Lines X
        If _ShowXAxisLines Then
            ' Line i ends at vertex i of the upper limit, so that polyline needs at least as many
            ' vertexes as XAxisValues, matched by index. The end is clamped to Height.
            For i As Integer = 0 To XAxisValues.Count - 1
                Dim pntTop As gPoint = XValuePoint(i, False).TogPoint ' Bottom
                Dim pntBottom As New gPoint(pntTop.x, CType(_UpperLimitPolyline.Vertexes(i), Geometry.Point).Y)
                If pntBottom.y > Me.Height Then pntBottom.y = Me.Height
                Me.FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, PenWidth, "0", pntTop, pntBottom, Constants.LineTypes.SOLID, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnWt000))
            Next
        End If

        '' Horizontal lines Y
        ' Draw lines in y from the top of the _UpperLimitPolyline
        If _ShowYAxisLines Then
            Dim pl As New VelmeMex.Geometry.Polyline

            ' Outline of the upper limit, keeping vertexes up to 5% above the chart top.
            _UpperLimitPolyline.Vertexes.ToList.ForEach(Sub(v)
                                                            If CType(v, Geometry.Point).Y <= Me.Height * 1.05 Then _
                                                                pl.AddVertexes({v})
                                                        End Sub)

            Me.FiguresGroup.AddFigure(Document.CreatePline(True, Constants.PenColors.Blue, 0, "0", pl.gPoints.ToArray, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Open, False, Nothing, Constants.LineTypes.SOLID, 1, ""))

            ' _UpperLimitPolyline
            For i As Integer = 0 To YAxisValues.Count - 1
                Dim pntLeft As gPoint = YValuePoint(i, False).TogPoint ' Bottom
                'The polyline segment that has the point "pntLeft.y"
                Dim iLoc As Integer = 0
                ' Finds the first vertex above this grid line's Y; if there is none, iLoc stays 0
                ' and the line starts at the first vertex's X.
                For Each v As Geometry.Vertex In _UpperLimitPolyline.Vertexes
                    If CType(v, Geometry.Point).Y > pntLeft.y Then
                        iLoc = _UpperLimitPolyline.Vertexes.IndexOf(v)
                        Exit For
                    End If
                Next
                ' The line starts at that vertex's X, not at an interpolated point on the segment.
                pntLeft.x = CType(_UpperLimitPolyline.Vertexes(iLoc), Geometry.Point).X
                Dim pntRight As New gPoint(Me._Width, pntLeft.y)
                Me.FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, PenWidth, "0", pntLeft, pntRight, Constants.LineTypes.SOLID, VectorDraw.Professional.Constants.VdConstLineWeight.VdLnWt000))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Get point in the X axis according to the Index.
    ''' </summary>
    ''' <param name="Index">The index of the point.</param>
    ''' <param name="lAddTextPadding">Indicates if the point will be outside the axes padded the text padding.</param>
    ''' <returns>The point which corresponds to index.</returns>
    Private Function XValuePoint(Index As Integer, Optional lAddTextPadding As Boolean = True) As Geometry.Point
        ' Count − 1 intervals span Width, e.g. 11 values over 200 give 20 per step; at least two
        ' values are needed.
        Dim stepDistance As Double = _Width / (XAxisValues.Count - 1)
        Dim px As New Geometry.Point(Index * stepDistance, 0, 0, -1, -1)

        Return If(lAddTextPadding, px.PolarDown(_TextPadding), px)
    End Function

    ''' <summary>
    ''' Get point in the X axis according to the Index.
    ''' </summary>
    ''' <param name="Index">The index of the point.</param>
    ''' <param name="lAddTextPadding">Indicates if the point will be outside the axes padded the text padding.</param>
    ''' <returns>The point which corresponds to index.</returns>
    ''' <remarks>Returns the point at the upper limit polyline.</remarks>
    Private Function XValueUpperPoint(Index As Integer, Optional lAddTextPadding As Boolean = True) As Geometry.Point
        Dim stepDistance As Double = _Width / (XAxisValues.Count - 1)
        ' Index doubles as the upper-limit vertex index. A point above Height gives Nothing, and
        ' the padding is twice _TextPadding upward.
        Dim px As New Geometry.Point(Index * stepDistance, CType(_UpperLimitPolyline.Vertexes(Index), Geometry.Point).Y, 0, -1, -1)

        'Return value
        'Note that upper limit polyline has many vertexes - Index will point at the desired one
        If px.Y > Me.Height Then
            Return Nothing
        Else
            Return If(lAddTextPadding, px.PolarUp(2 * _TextPadding), px)
        End If

    End Function

    ''' <summary>
    ''' Gets the point in the y axis according to the Index.
    ''' </summary>
    ''' <param name="Index">The index of the point.</param>
    ''' <param name="lAddTextPadding">Indicates if the point will be outside the axes padded the text padding.</param>
    ''' <returns>The point which corresponds to index.</returns>
    Private Function YValuePoint(Index As Integer, Optional lAddTextPadding As Boolean = True) As Geometry.Point
        Dim stepDistance As Double = _Height / (YAxisValues.Count - 1)
        ' On the right edge (x = Width); padding moves it further right.
        Dim py As New Geometry.Point(Me.Width, Index * stepDistance, 0, -1, -1)

        Return If(lAddTextPadding, py.PolarRight(_TextPadding), py)
    End Function

    Private Function GetXAxisValues(NrOfXAxisIndicators As Integer, XAxisValuesNumberFormat As String) As List(Of String)
        Dim mXAxisValues As New List(Of String)

        ' N intervals give N + 1 labels, e.g. 0–100 with 10 gives 0, 10, …, 100; N must be
        ' positive.
        Dim step2 As Double = (_XMax - _XMin) / NrOfXAxisIndicators

        For i As Integer = 0 To NrOfXAxisIndicators
            Dim ii As Double = _XMin + step2 * i
            mXAxisValues.Add(ii.ToString(XAxisValuesNumberFormat))
        Next

        Return mXAxisValues
    End Function

    Private Function GetYAxisValues(NrOfYAxisIndicators As Integer, YAxisValuesNumberFormat As String) As List(Of String)
        Dim mYAxisValues As New List(Of String)

        Dim step1 As Double = (_YMax - _YMin) / NrOfYAxisIndicators

        ' A fractional step is kept as it is, so the last label equals YMax:
        ' range 0–25 in 10 steps gives 2.5, labels 0 to 25.

        For j As Integer = 0 To NrOfYAxisIndicators
            Dim ii As Double = _YMin + step1 * j
            mYAxisValues.Add(ii.ToString(YAxisValuesNumberFormat))
        Next
        Return mYAxisValues
    End Function
End Class
End Namespace
