' Builds a line chart on top of Chart. The constructor sets the title, creates an Axes instance
' and a Legend, and fills in text sizes the caller leaves negative. AddPolyline and AddMark append
' elements to the shared _Elements list, and each element keeps a reference to this chart. Draw
' clears the chart's figures and draws the axes. It then sorts the elements so polylines come
' before marks, draws each one, draws the legend, and finally places the title above the bounding
' box of everything already on the document. Two shared example functions return ready-made
' charts.
Imports Microsoft.VisualBasic.CompilerServices
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Drawings.Charts

    Public Class LineChart

        Inherits Chart

        ''' <summary>
        ''' Controls only whether Draw renders the legend; the Legend object is created either way.
        ''' </summary>
        Private _ShowLegend As Boolean = True

        ''' <summary>
        ''' Negative text sizes act as "not given" and are derived from AxesWidth. The whole chart
        ''' scales with the axes, so most callers only pass sizes and ranges.
        ''' </summary>
        Sub New(Optional sTitle As String = "", Optional AxesWidth As Double = 200, Optional AxesHeight As Double = 200, Optional sXAxisLabel As String = "X axis", Optional nXMin As Double = 0, Optional nXMax As Double = 100, Optional nNrOfXAxisIndicators As Integer = 10, Optional sXAxisValuesNumberFormat As String = "N0", Optional lShowXAxisLines As Boolean = False, Optional sYAxisLabel As String = "Y axis", Optional nYMin As Double = 0, Optional nYMax As Double = 100, Optional nNrOfYAxisIndicators As Integer = 10, Optional sYAxisValuesNumberFormat As String = "N0", Optional lShowYAxisLines As Boolean = False, Optional cAxesPenColor As System.Drawing.Color = Nothing, Optional nAxesPenWidth As Single = 0, Optional nAxesValuesTextHeight As Double = -1, Optional nAxesLabelsTextHeight As Double = -1, Optional nTextPadding As Double = -1, Optional nTitleHeight As Double = 4, Optional ByVal lShowLegend As Boolean = True)

            _Title = sTitle

            ' Sizes derived from the axes width: with the default 200 this gives about 2.86 for
            ' value text, 4 for axis labels and 2.5 for padding.
            If nAxesValuesTextHeight < 0 Then nAxesValuesTextHeight = AxesWidth / 70
            If nAxesLabelsTextHeight < 0 Then nAxesLabelsTextHeight = AxesWidth / 50
            If nTextPadding < 0 Then nTextPadding = AxesWidth / 80
            _TitleHeight = nTitleHeight

            ' The axes must exist before any element is added, because Mark turns its data point
            ' into a chart point through the chart's Axes when it is constructed.
            _Axes = New VelmeMex.Drawings.Charts.Axes(AxesWidth, AxesHeight, sXAxisLabel, nXMin, nXMax, nNrOfXAxisIndicators, sXAxisValuesNumberFormat, lShowXAxisLines, sYAxisLabel, nYMin, nYMax, nNrOfYAxisIndicators, sYAxisValuesNumberFormat, lShowYAxisLines, cAxesPenColor, nAxesPenWidth, nAxesValuesTextHeight, nAxesLabelsTextHeight, nTextPadding)

            ' The legend starts inside the top-right corner with the same text height as the axis
            ' labels. Callers can change Placement and WhiteBackground afterwards through the
            ' Legend property, as Example_Chart1 does.
            _Legend = New VelmeMex.Drawings.Charts.Legend(Me, nAxesLabelsTextHeight, -1, False, VelmeMex.Drawings.Charts.Legend.Placements.InsideTopRight)

            _ShowLegend = lShowLegend

        End Sub

        Public Sub AddPolyline(DataPolyline As VelmeMex.Geometry.Polyline, Optional Label As String = "", Optional cPenColor As System.Drawing.Color = Nothing, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As [Element].FillPatterns = [Element].FillPatterns.None, Optional FillColor As System.Drawing.Color = Nothing)
            ' The polyline appears in the legend only when its label has non-blank text after
            ' trimming. An empty or all-space label keeps it out of the legend.
            _Elements.Add(New Charts.Polyline(Me, DataPolyline, Not Label.Trim = "", Label, cPenColor, LineType, PenWidth, FillPattern, FillColor))
        End Sub

        ''' <summary>
        ''' Marks are always kept out of the legend and get no label. A color left at its default
        ''' becomes red for the pen and light yellow for the fill.
        ''' </summary>
        Public Sub AddMark(DataPoint As VelmeMex.Geometry.Point, Optional radius As Double = 0.5, Optional cPenColor As System.Drawing.Color = Nothing, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As [Element].FillPatterns = [Element].FillPatterns.Solid, Optional FillColor As System.Drawing.Color = Nothing)

            Dim cPenColor_Def As System.Drawing.Color
            ' An omitted Color argument arrives as the empty Color value, which is what this
            ' comparison detects.
            If Not cPenColor = Nothing Then
                cPenColor_Def = cPenColor
            Else
                cPenColor_Def = System.Drawing.Color.Red
            End If

            Dim cFillColor_Def As System.Drawing.Color
            If Not FillColor = Nothing Then
                cFillColor_Def = FillColor
            Else
                cFillColor_Def = System.Drawing.Color.LightYellow
            End If

            ' The chart is passed in so the mark can map its data point through this chart's axes.
            _Elements.Add(New Charts.Mark(Me, DataPoint, radius, False, "", cPenColor_Def, LineType, PenWidth, FillPattern, cFillColor_Def))

        End Sub

        Private Function GetFirstUnusedColor() As System.Drawing.Color

            Dim colors As New List(Of System.Drawing.Color) From {System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, System.Drawing.Color.Cyan, System.Drawing.Color.Brown, System.Drawing.Color.Magenta, System.Drawing.Color.Yellow}
            For Each c In colors
                If Not ColorIsUsed(c) Then Return c
            Next

            Return GetRandomColor()

        End Function

        Private Function ColorIsUsed(c As System.Drawing.Color) As Boolean

            For Each obj In _Elements
                If TypeOf obj Is Polyline Then
                    Dim pol = CType(obj, Polyline)
                    If Not pol.PenColor = Nothing Then
                        If pol.PenColor.R = c.R AndAlso
                           pol.PenColor.G = c.G AndAlso
                           pol.PenColor.B = c.B Then
                            Return True
                        End If
                    End If
                End If
            Next

            Return False

        End Function

        Private Function GetRandomColor() As System.Drawing.Color
            Dim iRed As Integer = CInt(Int(255 * Rnd()))
            Dim iGreen As Integer = CInt(Int(255 * Rnd()))
            Dim iBlue As Integer = CInt(Int(255 * Rnd()))
            Return System.Drawing.Color.FromArgb(iRed, iGreen, iBlue)
        End Function

        Public Shared Function Example_Chart1() As Chart

            ' X runs from 1980 to 2015, and the "0000" format prints years without thousands
            ' separators. Y runs from 150 to 300. The skipped argument keeps Y grid lines off.
            Dim LCh As New LineChart("Revenue per year", 200, 100, "Year", 1980, 2015, 10, "0000", False, "EURO (k)", 150, 300, 10, "N0",, Nothing, 0)

            ' Legend settings are changed after construction, through the object the constructor
            ' created.
            With LCh.Legend
                .Placement = VelmeMex.Drawings.Charts.Legend.Placements.InsideBottomRight
                .WhiteBackground = True
            End With

            Dim l1 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(1980, 289), New VelmeMex.Geometry.Point(1985, 259), New VelmeMex.Geometry.Point(1990, 221), New VelmeMex.Geometry.Point(2000, 186), New VelmeMex.Geometry.Point(2014, 152)})
            Dim l2 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(1980, 180), New VelmeMex.Geometry.Point(1987, 190), New VelmeMex.Geometry.Point(1992, 220), New VelmeMex.Geometry.Point(1998, 240), New VelmeMex.Geometry.Point(2015, 298)})
            Dim l3 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(1982, 190), New VelmeMex.Geometry.Point(1988, 212), New VelmeMex.Geometry.Point(1991, 211), New VelmeMex.Geometry.Point(1998, 156), New VelmeMex.Geometry.Point(2013, 297)})

            ' The three series use explicit colors, line types and pen widths, so they differ both
            ' in color and in dash pattern.
            LCh.AddPolyline(l1, "Revenue", System.Drawing.Color.Red, Constants.LineTypes.DASHED, 1.0)
            LCh.AddPolyline(l2, "Expenses", System.Drawing.Color.Blue, Constants.LineTypes.SOLID, 0.2)
            LCh.AddPolyline(l3, "Equity", System.Drawing.Color.Green, Constants.LineTypes.DOT, 0.8)

            Return LCh

        End Function

        Public Shared Function Example_Chart2() As Chart

            ' Uses every constructor default: 200 by 200 axes with both ranges from 0 to 100.
            Dim LCh As New LineChart()

            Dim l1 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(0, 0), New VelmeMex.Geometry.Point(30, 20), New VelmeMex.Geometry.Point(58, 77)})
            Dim l2 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(0, 99), New VelmeMex.Geometry.Point(29, 11), New VelmeMex.Geometry.Point(47, 88)})
            Dim l3 As New VelmeMex.Geometry.Polyline({New VelmeMex.Geometry.Point(23, 51), New VelmeMex.Geometry.Point(32, 53), New VelmeMex.Geometry.Point(98, 2)})

            Dim ls As New List(Of VelmeMex.Geometry.Polyline) From {l1, l2, l3}

            ' No color is passed here, so each polyline gets the empty Color and its appearance is
            ' left to Charts.Polyline.
            LCh.AddPolyline(l1, "sales")
            LCh.AddPolyline(l3, "expenses")
            LCh.AddPolyline(l2, "revenue")

            Return LCh

        End Function

        ''' <summary>
        ''' The order matters: axes, then elements, then legend, then title. The title is positioned
        ''' from the document's bounding box, so it must come last to sit above everything else.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Document As Drawings.Document, Optional InsertionPoint As VelmeMex.Geometry.Point = Nothing)

            ' Stores the document so later steps, such as the title placement, can query its
            ' extents.
            _Document = Document

            ' Clear figures on document

            FiguresGroup.ClearFigures()

            ' Draw axes 
            If Not _Axes Is Nothing Then _Axes.Draw(Document)

            ' Draw the lines of the series first
            _Elements.Sort(Function(x, y)
                               ' Sorts so polylines precede marks, which places the marks over the
                               ' lines. Elements of the same type compare as equal.
                               If Not x.GetType Is y.GetType Then
                                   If x.GetType Is GetType(Mark) AndAlso y.GetType Is GetType(Polyline) Then Return 1
                                   If x.GetType Is GetType(Polyline) AndAlso y.GetType Is GetType(Mark) Then Return -1
                                   Return -1
                               End If
                               Return 0
                           End Function
                           )

            ' Each element draws itself onto the same document, after the axes.
            For Each obj In _Elements
                obj.Draw(Document)
            Next

            ' Draw a Legend
            If _ShowLegend Then
                _Legend.Draw(Document)
            End If

            ' Draw chart title
            If Not _Title = "" Then
                Dim rPoint As VelmeMex.Geometry.Point
                ' The bounding box already includes the axes, elements and legend drawn above.
                Dim dbox As VectorDraw.Geometry.Box = Me._Document.GetBoundingBox
                ' The title is centered horizontally and raised one title height above the current
                ' top. Bottom justification keeps its text above that line.
                rPoint = New VelmeMex.Geometry.Point(dbox.MidPoint.x, dbox.Top + _TitleHeight)

                Dim vT As VectorDraw.Professional.vdFigures.vdText
                vT = Document.CreateText(True, _Title, rPoint.TogPoint, _TitleHeight, 0, Constants.PenColors.ByLayer, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerBottom)
                _fGroup.AddFigure(vT)

            End If


        End Sub

    End Class

End Namespace
