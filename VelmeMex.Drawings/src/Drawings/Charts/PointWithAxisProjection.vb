' Marks one data point on a chart with a circle, cross, X or square, plus two projection lines
' from the point to the axes' minimum edges and up to three text labels. The constructor maps the
' data point to drawing coordinates once, through the chart's axes. The axes must therefore be set
' before construction, and later axis changes do not move an existing point. Draw rebuilds every
' figure into the element's figures group from those stored points and from the public shape and
' description fields, which may be changed between draws.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional
Namespace Drawings.Charts
    Public Class PointWithAxisProjection
        Inherits Element

        ''' <summary>
        ''' Directions are expressed as angles in radians for Polar: 0 right, pi/2 up, pi left and
        ''' 3pi/2 down.
        ''' </summary>
        Private Const RIGHT As Int32 = 0
        Private Const UP As Double = System.Math.PI / 2
        Private Const LEFT As Double = System.Math.PI
        Private Const DOWN As Double = System.Math.PI * 3 / 2


        Protected _Radius As Double = 0
        Protected _DataPoint As Point
        Protected _PointOnchart As Point
        Protected _Chart As Chart

        Public ReadOnly Property DataPoint As Point
            Get
                Return _DataPoint
            End Get
        End Property


        Public ReadOnly Property PointOnchart As Point
            Get
                Return _PointOnchart
            End Get
        End Property

        Public Enum PointShapes
            Circle
            Cross
            Ex
            Square
        End Enum
        Public Shape As PointShapes = PointShapes.Circle
        Public VerticalProjectionDesc As String = ""
        Public HorizontalProjectionDesc As String = ""
        Public OnPointDescription As String = ""

        Public Sub New(ByVal Chart As Chart, ByVal DataPoint As Point, Optional ByVal radius As Double = 0, Optional lShowInLegend As Boolean = False, Optional Label As String = "", Optional cPenColor As System.Drawing.Color = Nothing,
                       Optional nSpape As PointShapes = PointShapes.Circle, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As FillPatterns = FillPatterns.Solid, Optional FillColor As System.Drawing.Color = Nothing)

            _Chart = Chart
            _Radius = radius
            _DataPoint = New Point(DataPoint)
            ' The chart's axes are dereferenced here, so constructing this element before the
            ' chart has axes throws a NullReferenceException.
            _PointOnchart = _Chart.Axes.Transform(DataPoint)
            _ShowInLegend = lShowInLegend
            _Label = Label
            Shape = nSpape

            ' Empty colours fall back to a red pen and a light-yellow fill.
            _PenColor = If(cPenColor <> Nothing, cPenColor, System.Drawing.Color.Red)
            _FillColor = If(FillColor <> Nothing, FillColor, System.Drawing.Color.LightYellow)

            _LineType = LineType
            _PenWidth = PenWidth
            _FillPattern = FillPattern


        End Sub


        Public Overrides Sub Draw(ByVal Document As Document)
            ' Clearing first keeps repeated draws from stacking duplicate figures.
            FiguresGroup.ClearFigures()
            With _DataPoint

                Select Case Shape
                    Case PointShapes.Circle
                        Dim Fig1 As vdCircle = Document.CreateCircle(True, , CType(PenWidth, Single), , _PointOnchart.TogPoint, _Radius)
                        Fig1.PenColor.SystemColor = _PenColor
                        ' The line type is looked up by the enum member's name among the
                        ' document's line types.
                        Fig1.LineType = Document.vdDoc.LineTypes.FindName(_LineType.ToString)
                        Fig1.LineTypeScale = Me.LineTypeScale * 5
                        ' Only the circle gets a fill; the other shapes are drawn as bare lines.
                        ' Any pattern other than the three named ones falls back to a solid fill.
                        If Not _FillPattern = FillPatterns.None Then
                            Select Case _FillPattern
                                Case FillPatterns.Solid
                                    Fig1.HatchProperties = New vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                                Case FillPatterns.Singlelined
                                    Fig1.HatchProperties = New vdObjects.vdHatchProperties(CType(9, VectorDraw.Professional.Constants.VdConstFill))
                                Case FillPatterns.Crosslined
                                    Fig1.HatchProperties = New vdObjects.vdHatchProperties(CType(4, VectorDraw.Professional.Constants.VdConstFill))
                                Case Else
                                    Fig1.HatchProperties = New vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                            End Select
                            ' Alpha is copied separately so that a translucent fill colour stays
                            ' translucent.
                            Fig1.HatchProperties.FillColor.AlphaBlending = _FillColor.A
                            Fig1.HatchProperties.FillColor.SystemColor = _FillColor
                        End If

                        FiguresGroup.AddFigure(Fig1)
                    Case PointShapes.Cross
                        ' The four points sit one radius above, below, left and right of the point
                        ' and are joined as a vertical and a horizontal stroke. Example: radius 2
                        ' at (10, 10) gives strokes (10, 12)-(10, 8) and (12, 10)-(8, 10).
                        Dim P1 As gPoint = _PointOnchart.Polar(UP, _Radius).TogPoint
                        Dim P2 As gPoint = _PointOnchart.Polar(DOWN, _Radius).TogPoint
                        Dim P3 As gPoint = _PointOnchart.Polar(LEFT, _Radius).TogPoint
                        Dim P4 As gPoint = _PointOnchart.Polar(RIGHT, _Radius).TogPoint
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P1, P2, _LineType))
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P4, P3, _LineType))

                    Case PointShapes.Ex
                        ' P1 is the top-left corner of a square of side 2 x radius centred on the
                        ' point. P2, P3 and P4 walk clockwise to the top-right, bottom-right and
                        ' bottom-left corners, and the diagonals P1-P3 and P2-P4 form the X.
                        Dim P1 As gPoint = _PointOnchart.Polar(UP, _Radius).Polar(LEFT, _Radius).TogPoint
                        Dim P2 As gPoint = P1.Polar(RIGHT, 2 * _Radius)
                        Dim P3 As gPoint = P2.Polar(DOWN, 2 * _Radius)
                        Dim P4 As gPoint = P3.Polar(LEFT, 2 * _Radius)
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P1, P3, _LineType))
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P2, P4, _LineType))

                    Case PointShapes.Square
                        ' The outline of the square whose diagonals the Ex shape draws.
                        Dim P1 As gPoint = _PointOnchart.Polar(UP, _Radius).Polar(LEFT, _Radius).TogPoint
                        Dim P2 As gPoint = P1.Polar(RIGHT, 2 * _Radius)
                        Dim P3 As gPoint = P2.Polar(DOWN, 2 * _Radius)
                        Dim P4 As gPoint = P3.Polar(LEFT, 2 * _Radius)
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P1, P2, _LineType))
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P2, P3, _LineType))
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P3, P4, _LineType))
                        FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , P4, P1, _LineType))

                End Select


                'Projections
                Dim HorectalProjBseP As gPoint = _Chart.Axes.Transform(New Point(_DataPoint.X, _Chart.Axes.Ymin, 0, -1, -1)).TogPoint
                Dim PointOnChart1 As gPoint = New Point(_PointOnchart).TogPoint
                ' These are the feet of the two projection lines, mapped through the axes like the
                ' point itself. The foot above keeps the data X at the axes' minimum Y, so its
                ' line drops straight down. This one keeps the data Y at the axes' minimum X, so
                ' its line runs across to the left edge.
                Dim VertProjBseP As gPoint = _Chart.Axes.Transform(New Point(_Chart.Axes.Xmin, _DataPoint.Y, 0, -1, -1)).TogPoint
                Dim PointOnChart2 As gPoint = New Point(_PointOnchart).TogPoint
                ' For a circle the lines start on its bottom and left edges instead of the centre,
                ' so they do not cross the marker. Other shapes start at the centre.
                If Shape = PointShapes.Circle Then
                    PointOnChart1 = PointOnChart1.Polar(DOWN, _Radius)
                    PointOnChart2 = PointOnChart2.Polar(LEFT, _Radius)
                End If

                FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , PointOnChart1, HorectalProjBseP, _LineType))
                FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CType(PenWidth, Single), , PointOnChart2, VertProjBseP, _LineType))

                ' The vertical-projection text sits one axis text height up and to the left of the
                ' bottom foot. It is turned 90 degrees to run alongside the dropped line.
                Dim PText As gPoint = HorectalProjBseP.Polar(3 * System.Math.PI / 4, _Chart.Axes.AxesValuesTextHeight)
                Dim Txt As vdText = Document.CreateText(True, VerticalProjectionDesc, PText, _Chart.Axes.AxesValuesTextHeight, 0, Constants.PenColors.Black, CType(0, VectorDraw.Professional.Constants.VdConstHorJust), CType(8, VectorDraw.Professional.Constants.VdConstVerJust))
                Txt.Rotation = UP
                FiguresGroup.AddFigure(Txt)

                ' The horizontal-projection text sits one text height up and to the right of the
                ' left foot and stays horizontal.
                PText = VertProjBseP.Polar(System.Math.PI / 4, _Chart.Axes.AxesValuesTextHeight)
                Txt = Document.CreateText(True, HorizontalProjectionDesc, PText, _Chart.Axes.AxesValuesTextHeight, 0, Constants.PenColors.Black, CType(0, VectorDraw.Professional.Constants.VdConstHorJust), CType(8, VectorDraw.Professional.Constants.VdConstVerJust))
                FiguresGroup.AddFigure(Txt)


                ' The on-point text goes one text height below the point's centre. All three
                ' labels are created even when their strings are empty.
                Txt = Document.CreateText(True, OnPointDescription, _PointOnchart.Polar(-System.Math.PI / 2, _Chart.Axes.AxesValuesTextHeight).TogPoint, _Chart.Axes.AxesValuesTextHeight, 0, Constants.PenColors.Black, CType(6, VectorDraw.Professional.Constants.VdConstHorJust), CType(0, VectorDraw.Professional.Constants.VdConstVerJust))
                FiguresGroup.AddFigure(Txt)
            End With

        End Sub


    End Class
End Namespace
