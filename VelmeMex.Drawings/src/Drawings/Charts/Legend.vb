' Builds a chart legend as a group of vector figures. Each element of the owning chart that is
' flagged to show in the legend gets one row: a short sample line in the element's pen colour,
' width and line type, with its label to the right. A border rectangle frames the rows. Draw
' clears and rebuilds the group on every call and lays the rows out upward from near the origin.
' It then translates the whole group to a spot chosen by the placement, measured against the axes
' when the chart has them. Rows come from the chart's element list at draw time, so elements added
' later appear on the next Draw.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures

Namespace Drawings.Charts
    Public Class Legend
        Inherits Element
        ''' <summary>
        ''' Owning chart; labels, pens and the shown-row count are read from its element list each
        ''' time they are needed.
        ''' </summary>
        Private _Chart As Chart
        Private _TextHeight As Double
        Private _Padding As Double
        Private _WhiteBackground As Boolean
        Private _Placement As Placements
        ''' <summary>
        ''' Gap between the border and the chart edge the legend is aligned to; set equal to the
        ''' padding in the constructor.
        ''' </summary>
        Private _Margin As Double
        Sub New(Chart As Chart, nTextHeight As Double, Optional nPadding As Double = -1, Optional WhiteBackground As Boolean = False,
                Optional Placement As Placements = Placements.InsideTopRight)
            MyBase.New
            _Chart = Chart
            _TextHeight = nTextHeight
            _Padding = nPadding
            _WhiteBackground = WhiteBackground
            _Placement = Placement
            ' A negative padding, which is the default, means 0.7 of the text height: text height
            ' 10 gives padding 7, which also becomes the margin.
            If _Padding < 0 Then _Padding = _TextHeight * 0.7
            _Margin = _Padding
        End Sub
        Private ReadOnly Property SampleLineLength As Double
            Get
                ' Five text heights long, so height 10 gives 50-unit sample lines.
                Return _TextHeight * 5
            End Get
        End Property
        Private ReadOnly Property MaxLabelWidth As Double
            Get
                ' Rough width at 0.8 text height per character: a 12-character label at height 10
                ' gives 96.
                Return MaxLabelLength * 0.8 * _TextHeight
            End Get
        End Property
        Private ReadOnly Property MaxLabelLength As Integer
            Get
                ' Takes the longest label over every element, whether shown in the legend or not;
                ' with no elements the result is 0.
                Dim Res As Integer = 0
                For Each Element As Element In _Chart.Elements
                    If Element.Label.Length > Res Then Res = Element.Label.Length
                Next
                Return Res
            End Get
        End Property
        ''' <summary>
        ''' Frames whatever is already in the group, so it must run after DrawLines and DrawTexts;
        ''' the box is their combined extent grown by one padding on every side.
        ''' </summary>
        Private Sub DrawBorder(Document As Document)
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim box As VectorDraw.Geometry.Box = FiguresGroup.GetBoundingBox(True)
            box.ExpandBy(_Padding)
            Dim Border As vdPolyline
            ' With a white background the border is created filled with white, which covers chart
            ' lines behind the legend once Draw moves it ahead of the rows; otherwise no fill
            ' colour is given.
            If _WhiteBackground Then
                Border = Document.CreatePline(True, Constants.PenColors.ByLayer, 0.0!, "0", box.TogPoints,
                                                Geometry.Polyline.ClosedFlagArgument.CLOSED, True, Color.White)
            Else
                Border = Document.CreatePline(True, Constants.PenColors.ByLayer, 0.0!, "0", box.TogPoints, Geometry.Polyline.ClosedFlagArgument.OPEN,
                                                False, Nothing)
            End If
            FiguresGroup.AddFigure(Border)
        End Sub
        ''' <summary>
        ''' Adds one horizontal sample line per shown element, placed half a text height above the
        ''' matching label's insertion point.
        ''' </summary>
        Private Sub DrawLines(Document As Document)
            Dim InsPoint As New Point(_Padding, _Padding + _TextHeight / 2)
            ' Walking the list backwards while stepping upward puts the last element on the bottom
            ' row and the first on the top row; DrawTexts walks the same way, so lines and labels
            ' pair up.
            For index = _Chart.Elements.Count - 1 To 0 Step -1
                Dim Element As Element = _Chart.Elements(index)
                If Element.ShowInLegend Then
                    Dim InsPoint2 As Point = InsPoint.Polar(0, SampleLineLength)
                    Dim Line As vdLine = Document.CreateLine(True, Element.PenColor, Element.PenWidth, "0",
                        InsPoint.TogPoint, InsPoint2.TogPoint, Constants.LineTypes.SOLID, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)
                    ' The line type is found in the document by the name of the element's line
                    ' type enum value, and its scale is enlarged fivefold.
                    Line.LineType = Document.vdDoc.LineTypes.FindName(Element.LineType.ToString)
                    Line.LineTypeScale = Element.LineTypeScale * 5
                    FiguresGroup.AddFigure(Line)
                    ' Rows are one text height plus one padding apart: with height 10 and padding
                    ' 7 the lines sit at y = 12, 29 and 46.
                    InsPoint = InsPoint.Polar(System.Math.PI / 2, _TextHeight + _Padding)
                End If
            Next
        End Sub
        Private ReadOnly Property ShownElementCount As Integer
            Get
                Dim Res As Integer = 0
                For Each Element As Element In _Chart.Elements
                    If Element.ShowInLegend Then Res += 1
                Next
                Return Res
            End Get
        End Property
        Public ReadOnly Property PrecalculatedHeight As Double
            Get
                ' Counts only the elements shown in the legend. With 3 shown elements, text height
                ' 10 and padding 7 this gives 3 * 17 + 7 = 58.
                Return ShownElementCount * (_TextHeight + _Padding) + _Padding
            End Get
        End Property
        ''' <summary>
        ''' Creates each label as a text at the origin at the legend text height and returns the
        ''' width of their combined extent; the sample line and paddings are not included.
        ''' </summary>
        Public ReadOnly Property PrecalculatedWidth(Document As VectorDraw.Professional.vdObjects.vdDocument) As Double
            Get
                ' Starting from a zero box at the origin keeps x = 0 inside the extent, so the
                ' width is measured from the origin.
                Dim box As New Box(0, 0, 0, 0)
                For Each Element As Element In _Chart.Elements
                    Dim Text As New VectorDraw.Professional.vdFigures.vdText(Document, Element.Label,
                                                         New VectorDraw.Geometry.gPoint(0, 0), _TextHeight)
                    Dim textbox As New Box(Text.BoundingBox)
                    box.ExpandToInclude(textbox)
                Next
                Return box.Width
            End Get
        End Property
        Private Function DrawTexts(Document As Document) As Box
            ' Labels begin two paddings plus one sample line from the left: padding 7 and height
            ' 10 give x = 64, with rows at y = 7, 24 and 41.
            Dim InsPoint As New Point(2 * _Padding + SampleLineLength, _Padding)
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            For index = _Chart.Elements.Count - 1 To 0 Step -1
                Dim Element As Element = _Chart.Elements(index)
                If Element.ShowInLegend Then
                    Dim Text As VectorDraw.Professional.vdFigures.vdText = Document.CreateText(True, Element.Label, InsPoint.TogPoint,
                                                                           _TextHeight, 0, Constants.PenColors.ByLayer,
                                                                           CType(0, VectorDraw.Professional.Constants.VdConstHorJust),
                                                                           CType(8, VectorDraw.Professional.Constants.VdConstVerJust),
                                                                           "0", 0)
                    FiguresGroup.AddFigure(Text)
                    Figures.Add(Text)
                    InsPoint = InsPoint.Polar(System.Math.PI / 2, _TextHeight + _Padding)
                End If
            Next
            ' Returns the extent of the labels alone, without the sample lines.
            Return vdUtil.Figures.GetBoundingBox(Figures)
        End Function
        Public Overrides Sub Draw(Document As Document)
            FiguresGroup.ClearFigures(True)
            ' With no elements shown in the legend nothing is drawn, not even the border.
            If ShownElementCount = 0 Then Exit Sub
            Dim ChartWidth As Double = Document.GetBoundingBox.Width
            Dim ChartHeight As Double = Document.GetBoundingBox.Height
            ' When the chart has axes, placement is measured against the axes' size instead of the
            ' document's whole extent.
            If Not _Chart.Axes Is Nothing Then ChartWidth = _Chart.Axes.Width
            If Not _Chart.Axes Is Nothing Then ChartHeight = _Chart.Axes.Height
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' The order is required: DrawBorder measures the lines and texts already in the group.
            DrawLines(Document)
            DrawTexts(Document)
            DrawBorder(Document)
            ' The border was added last; moving it to the first slot puts it ahead of the sample
            ' lines and labels in the group's drawing order.
            Dim Figure As VectorDraw.Professional.vdPrimaries.vdFigure = FiguresGroup(False)(FiguresGroup(True).Count - 1)
            FiguresGroup.RemoveFigure(Figure)
            FiguresGroup.InsertFigure(0, Figure)
            ' This extent includes the border, so it is the full legend size. Because the rows
            ' were built from near the origin, translating by LegendLocation puts the legend's
            ' lower-left corner at about that point.
            Dim LegendBox As VectorDraw.Geometry.Box = FiguresGroup.GetBoundingBox(True)
            Dim Matrix As New VectorDraw.Geometry.Matrix
            Dim LegendLocation As Geometry.Point = Nothing
            Select Case _Placement
                Case Placements.InsideBottomRight
                    ' Leaves two margins below the legend but only one on the right.
                    LegendLocation = New Point(ChartWidth - LegendBox.Width - _Margin, _Margin * 2)
                Case Placements.InsideTopLeft
                    LegendLocation = New Point(_Margin, ChartHeight - LegendBox.Height - _Margin)
                Case Placements.InsideTopRight, Placements.AutoSelect
                    ' AutoSelect is placed exactly like InsideTopRight. With axes 200 by 100, a 60
                    ' by 58 legend and margin 7, the location is (133, 35).
                    LegendLocation = New Point(ChartWidth - LegendBox.Width - _Margin, ChartHeight - LegendBox.Height - _Margin)
                Case Placements.OutsideTop_RightAlignment
                    ' Right edge flush with the chart; the legend sits one margin plus a fixed 10
                    ' units above the top.
                    LegendLocation = New Point(ChartWidth - LegendBox.Width, ChartHeight + _Margin + 10)
                Case Placements.BottomOutsideRight
                    ' Sits as far below the chart as OutsideTop_RightAlignment sits above it.
                    LegendLocation = New Point(ChartWidth - LegendBox.Width, -LegendBox.Height - _Margin - 10)
                Case Placements.OutsideRight_TopAlignment
                    ' One margin to the right of the chart, with its top flush with the chart's
                    ' top.
                    LegendLocation = New Point(ChartWidth + _Margin, ChartHeight - LegendBox.Height)
            End Select
            Matrix.TranslateMatrix(LegendLocation.TogPoint)
            FiguresGroup.TransformBy(Matrix, True)
            Document.BringGroupToFront(FiguresGroup, True)
        End Sub
        ''' <summary>
        ''' Values are explicit and not contiguous; Draw has a case for every listed value.
        ''' </summary>
        Enum Placements
            InsideTopRight = 1
            InsideBottomRight = 2
            OutsideTop_RightAlignment = 3
            OutsideRight_TopAlignment = 4
            ''' <summary>Inside the axes, in their top-left corner.</summary>
            InsideTopLeft = 5
            ''' <summary>Outside the axes, below them, right-aligned to the chart edge.</summary>
            BottomOutsideRight = 6
            AutoSelect = 10
        End Enum
        ''' <summary>
        ''' Read only when Draw runs, so a change shows on the next Draw.
        ''' </summary>
        Public Property Placement As Legend.Placements
            Get
                Return _Placement
            End Get
            Set(value As Legend.Placements)
                _Placement = value
            End Set
        End Property
        ''' <summary>
        ''' Read by DrawBorder, so a change shows on the next Draw.
        ''' </summary>
        Public Property WhiteBackground As Boolean
            Get
                Return _WhiteBackground
            End Get
            Set(value As Boolean)
                _WhiteBackground = value
            End Set
        End Property
    End Class
End Namespace
