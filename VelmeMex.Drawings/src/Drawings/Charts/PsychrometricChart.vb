' Builds a psychrometric chart: temperature on the x axis against humidity ratio, bounded above by
' the water-vapour saturation curve for the given altitude. It can also hold optional summer and
' winter comfort zones, user polylines, marks, texts and block inserts, plus a legend and a title.
' The constructor turns altitude into barometric pressure first, because the saturation curve
' depends on it. It then builds the curve in drawing units and hands it to the axes. Add methods
' only append elements. Draw renders the axes, then the elements sorted by type, then the legend
' and the title.
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings.Charts
    Public Class PsychrometricChart
        Inherits Chart
        Private _ShowLegend As Boolean = True
        Private _Altitude As Double = 0
        Private _UpperLimitPolyline As Geometry.Polyline
        ''' <summary>
        ''' Initialised for altitude 0 before the constructor body runs; the constructor recomputes
        ''' it once the real altitude is set.
        ''' </summary>
        Private p0 As Double = Physics.Psychrometry.BarometricPressure(Me._Altitude)
        Public Sub New(Altitude As Double, addRelativeHumidityCurves As Boolean, addtwbulbslopelines As Boolean, AddSummerComfortZoneFlag As Boolean,
                       AddWinterComfortZoneFlag As Boolean, sTitle As String, AxesWidth As Double, AxesHeight As Double, sXAxisLabel As String, nXMin As Double,
                       nXMax As Double, nNrOfXAxisIndicators As Integer, sXAxisValuesNumberFormat As String, lShowXAxisLines As Boolean, sYAxisLabel As String,
                       nYMin As Double, nYMax As Double, nNrOfYAxisIndicators As Integer, sYAxisValuesNumberFormat As String, lShowYAxisLines As Boolean,
                       Optional cAxesPenColor As Color = Nothing, Optional nAxesPenWidth As Single = 0, Optional nAxesValuesTextHeight As Double = -1,
                       Optional nAxesLabelsTextHeight As Double = -1, Optional nTextPadding As Double = -1, Optional nTitleHeight As Double = 5,
                       Optional lShowLegend As Boolean = True)
            Me._Altitude = Altitude
            ' Field initialisers have already run with altitude 0. The pressure must therefore be
            ' recomputed here, before GetTransformedUpperLimitPolyline divides by it.
            p0 = Physics.Psychrometry.BarometricPressure(Me._Altitude)
            Me._Title = sTitle
            ' Text sizes default in proportion to the axes width: width 700 gives value text 10,
            ' label text 14 and padding 8.75.
            If nAxesValuesTextHeight < 0 Then nAxesValuesTextHeight = AxesWidth / 70
            If nAxesLabelsTextHeight < 0 Then nAxesLabelsTextHeight = AxesWidth / 50
            If nTextPadding < 0 Then nTextPadding = AxesWidth / 80
            Me._TitleHeight = nTitleHeight
            ' Built before the axes because the axes object takes the curve as an argument.
            _UpperLimitPolyline = GetTransformedUpperLimitPolyline(AxesWidth, nXMin, nXMax, AxesHeight, nYMin, nYMax)
            Me._Axes = New PsychrometricAxes(Altitude, addtwbulbslopelines, addRelativeHumidityCurves, _UpperLimitPolyline,
                                 AxesWidth, AxesHeight, sXAxisLabel, nXMin, nXMax, nNrOfXAxisIndicators, sXAxisValuesNumberFormat, lShowXAxisLines, sYAxisLabel,
                                 nYMin, nYMax, nNrOfYAxisIndicators, sYAxisValuesNumberFormat,
                                 lShowYAxisLines, cAxesPenColor, nAxesPenWidth, nAxesValuesTextHeight, nAxesLabelsTextHeight, nTextPadding,
                                 Charts.Axes.XAxisNumbersAngles.Horizontal)
            ' Comfort zones are ordinary elements, so they are sorted and drawn with the user's
            ' elements.
            If AddSummerComfortZoneFlag Then AddSummerComfortZone()
            If AddWinterComfortZoneFlag Then AddWinterComfortZone()
            ' Uses the axis-label text height and default padding; the legend is always created
            ' but drawn only when lShowLegend was True.
            Me._Legend = New Legend(Me, nAxesLabelsTextHeight, -1, False, Charts.Legend.Placements.InsideTopRight)
            Me._ShowLegend = lShowLegend
        End Sub

        Public Sub AddPolyline(DataPolyline As Geometry.Polyline, Optional Label As String = "", Optional cPenColor As Color = Nothing,
                               Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0,
                               Optional FillPattern As Element.FillPatterns = Element.FillPatterns.None, Optional FillColor As Color = Nothing,
                               Optional alphablending As Byte = 255)
            ' Appears in the legend only when the label is not blank after trimming.
            Me._Elements.Add(New Polyline(Me, DataPolyline, Label.Trim <> "", Label, cPenColor, LineType, PenWidth, FillPattern, FillColor, alphablending))
        End Sub
        Public Sub AddMark(DataPoint As Point, Optional radius As Double = 0.5, Optional cPenColor As Color = Nothing,
                           Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0,
                           Optional FillPattern As Element.FillPatterns = Element.FillPatterns.Solid, Optional FillColor As Color = Nothing,
                           Optional textOnCenter As String = "")
            ' Pen and fill colours left at their default fall back to red and light yellow; marks
            ' are always created with an empty label.
            Dim _cPenColor As Color = If(cPenColor <> Nothing, cPenColor, Color.Red)
            Dim _FillColor As Color = If(FillColor <> Nothing, FillColor, Color.LightYellow)
            Me._Elements.Add(New Mark(Me, DataPoint, radius, False, "", _cPenColor, LineType, PenWidth, FillPattern, _FillColor, textOnCenter))
        End Sub

        Public Sub AddText(DataPoint As Point, text As String, textheight As Double,
                  Optional cPenColor As Color = Nothing,
                           Optional HorJustify As VectorDraw.Professional.Constants.VdConstHorJust = CType(0, VectorDraw.Professional.Constants.VdConstHorJust),
                           Optional VerJustify As VectorDraw.Professional.Constants.VdConstVerJust = CType(8, VectorDraw.Professional.Constants.VdConstVerJust),
                           Optional sLayer As String = "0",
                          Optional RotationRad As Double = 0.0)
            ' A colour left at its default falls back to black.
            Dim _cPenColor As Color = If(cPenColor <> Nothing, cPenColor, Color.Black)
            Me._Elements.Add(New Text(Me, DataPoint, text, textheight, _cPenColor, HorJustify, VerJustify, sLayer, RotationRad))
        End Sub
        Public Sub AddInsertBlock(DataPoint As Point, blockname As String, Optional scale As Double = 1, Optional rotation As Double = 0,
                                  Optional attributes As Dictionary(Of String, String) = Nothing)
            Me._Elements.Add(New BlockInsert(Me, DataPoint, blockname, scale, rotation, attributes))
        End Sub
        Public Function GetTransformedUpperLimitPolyline(Width As Double, Xmin As Double, Xmax As Double, Height As Double, Ymin As Double,
                                          Ymax As Double) As Geometry.Polyline
            ' For each sample temperature, the saturation pressure gives the humidity ratio ws =
            ' 621.98·pws/(p0 − pws), which is in grams per kilogram of dry air when both pressures
            ' share a unit. Each (x, ws) pair is then mapped to drawing units.
            Dim pws As Double, x As Double, ws As Double
            Dim locpts As New ExtendedList(Of Point)
            ' Steps by 1 from Xmin. With Xmin 0 and Xmax 50.5 the last sample is at 50, giving 51
            ' points, and an Xmax below Xmin gives an empty polyline.
            For x = Xmin To Xmax
                pws = Physics.Psychrometry.WaterVaporSaturationPressure(x)
                ws = 621.98 * pws / (p0 - pws)
                Dim locpt As New Point(x, ws)
                Dim pt As Point = TransformPoint(locpt, Width, Xmin, Xmax, Height, Ymin, Ymax)
                locpts.Add(pt)
            Next
            Return New Geometry.Polyline(locpts, False)
        End Function
        Private Function TransformPoint(DataPoint As Point, Width As Double, Xmin As Double, Xmax As Double, Height As Double, Ymin As Double,
                                       Ymax As Double) As Point
            ' Linear map with the lower limits at zero: width 700 over 0 to 50 gives 14 units per
            ' degree, so x = 20 maps to 280. Equal limits give an infinite or NaN scale, since
            ' Double division does not throw.
            Dim kx As Double = Width / (Xmax - Xmin)
            Dim ky As Double = Height / (Ymax - Ymin)
            Dim X As Double = (DataPoint.X - Xmin) * kx 'Width to best fit
            Dim Y As Double = (DataPoint.Y - Ymin) * ky 'Height to best fit
            Return New Point(X, Y)
        End Function
        Public Sub AddSummerComfortZone()
            Dim locpts As New ExtendedList(Of Point)
            ' Corners are in data units, and the first point is repeated at the end so the outline
            ' returns to its start.
            locpts.Add(New Point(23.33, 4.48))
            locpts.Add(New Point(27.22, 4.48))
            locpts.Add(New Point(26.11, 12.17))
            locpts.Add(New Point(22.78, 13.6))
            locpts.Add(New Point(23.33, 4.48))
            ' The empty label keeps the zone out of the legend, and alpha 30 of 255 makes the blue
            ' fill faint.
            AddPolyline(New Geometry.Polyline(locpts, False), "", Color.Blue, Constants.LineTypes.SOLID, 0, Element.FillPatterns.Solid, Color.Blue, 30)
        End Sub
        Public Sub AddWinterComfortZone()
            Dim locpts As New ExtendedList(Of Point)
            locpts.Add(New Point(20.56, 4.45))
            locpts.Add(New Point(24.44, 4.45))
            locpts.Add(New Point(23.33, 10.49))
            locpts.Add(New Point(20.0, 11.89))
            locpts.Add(New Point(20.56, 4.45))
            ' Same shape rules as the summer zone, filled faintly in red.
            AddPolyline(New Geometry.Polyline(locpts, False), "", Color.Red, Constants.LineTypes.SOLID, 0, Element.FillPatterns.Solid, Color.Red, 30)
        End Sub
        ''' <summary>
        ''' Matches exact types only, so subclasses of Polyline or Mark rank 2.
        ''' </summary>
        Private Shared Function DrawRank(e As Element) As Integer
            If e.GetType Is GetType(Polyline) Then Return 0
            If e.GetType Is GetType(Mark) Then Return 1
            Return 2
        End Function
        Public Overloads Overrides Sub Draw(Document As Document, Optional InsertionPoint As Point = Nothing)
            _Document = Document
            FiguresGroup.ClearFigures(True)
            If Not Me._Axes Is Nothing Then Me._Axes.Draw(Document)
            ' Puts polylines first, marks next and everything else last, so marks are drawn after
            ' filled zones; the two explicit checks agree with DrawRank. List.Sort is not stable,
            ' so elements of one rank may change order. The legend reads this same list, so its
            ' rows follow the sorted order.
            _Elements.Sort(Function(ByVal x As Element, ByVal y As Element)
                               If x.GetType Is y.GetType Then Return 0
                               If x.GetType Is GetType(Mark) AndAlso y.GetType Is GetType(Polyline) Then Return 1
                               If x.GetType Is GetType(Polyline) AndAlso y.GetType Is GetType(Mark) Then Return -1
                               Return DrawRank(x).CompareTo(DrawRank(y))
                           End Function)
            For Each Element As Element In _Elements
                Element.Draw(Document)
            Next
            ' Drawn after the elements, so the legend is brought in front of them.
            If Me._ShowLegend Then Me.Legend.Draw(Document)
            If _Title <> "" Then
                ' Taken after the axes, elements and legend are drawn, so the title is centred
                ' over everything and placed one title height above its top.
                Dim box As VectorDraw.Geometry.Box = _Document.GetBoundingBox
                Dim DataPoint As New Point(box.MidPoint.x, box.Top + _TitleHeight)
                Dim text As vdText = Document.CreateText(True, _Title, DataPoint.TogPoint, _TitleHeight, 0, Constants.PenColors.ByLayer,
                                               CType(6, VectorDraw.Professional.Constants.VdConstHorJust),
                                               CType(8, VectorDraw.Professional.Constants.VdConstVerJust), "0", 0)
                Me.FiguresGroup.AddFigure(text)
            End If
        End Sub
    End Class
End Namespace
