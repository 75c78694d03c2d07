' Draws a single data point as a circle on a chart. The data point is mapped through the chart's
' axes once, when the mark is constructed, and that stored chart point is used by every later
' Draw. Draw replaces the mark's figures with an outlined circle, optionally hatched or filled,
' and an optional text centered inside it.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports System.Math

Namespace Drawings.Charts


    Public Class Mark

        Inherits VelmeMex.Drawings.Charts.Element

        ''' <summary>
        ''' Circle radius in drawing units, not in data units.
        ''' </summary>
        Protected _Radius As Double = 0.5
        Protected _DataPoint As VelmeMex.Geometry.Point
        ''' <summary>
        ''' Computed once from the axes in the constructor. Changing the axes ranges afterwards does
        ''' not move an existing mark.
        ''' </summary>
        Protected _PointOnchart As VelmeMex.Geometry.Point
        ''' <summary>
        ''' Text drawn at the circle's center; an empty string draws no text.
        ''' </summary>
        Protected _TextOnCenter As String = ""

        Protected _Chart As Chart

        Public ReadOnly Property DataPoint As VelmeMex.Geometry.Point
            Get
                Return _DataPoint
            End Get
        End Property

        Public ReadOnly Property PointOnchart As VelmeMex.Geometry.Point
            Get
                Return _PointOnchart
            End Get
        End Property

        Sub New(Chart As Chart,
                DataPoint As VelmeMex.Geometry.Point, Optional radius As Double = 0.5,
                Optional lShowInLegend As Boolean = False, Optional Label As String = "",
                Optional cPenColor As System.Drawing.Color = Nothing, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As [Element].FillPatterns = [Element].FillPatterns.Solid, Optional FillColor As System.Drawing.Color = Nothing,
                Optional textoncenter As String = "")

            _Chart = Chart

            _Radius = radius
            _DataPoint = New VelmeMex.Geometry.Point(DataPoint)
            ' The chart's Axes must already exist and have their final ranges when the mark is
            ' created.
            _PointOnchart = _Chart.Axes.Transform(DataPoint)
            _TextOnCenter = textoncenter

            _ShowInLegend = lShowInLegend
            _Label = Label
            ' An omitted color arrives as the empty Color value and falls back to red for the pen
            ' and light yellow for the fill.
            _PenColor = If(Not cPenColor = Nothing, cPenColor, System.Drawing.Color.Red)
            _FillColor = If(Not FillColor = Nothing, FillColor, System.Drawing.Color.LightYellow)
            _LineType = LineType
            _PenWidth = PenWidth
            _FillPattern = FillPattern

        End Sub

        Public Overrides Sub Draw(ByVal Document As Drawings.Document)

            ' Clearing first means that repeated Draw calls replace the circle rather than adding
            ' another one.
            _fGroup.ClearFigures()

            Dim circle As VectorDraw.Professional.vdFigures.vdCircle
            ' The circle is created with the layer color, which is then overwritten with the
            ' mark's own pen color.
            circle = Document.CreateCircle(True, Constants.PenColors.ByLayer, PenWidth, "0", _PointOnchart.TogPoint, _Radius)
            circle.PenColor.SystemColor = _PenColor
            ' The line type is looked up by the enum member's name in the document's line-type
            ' table.
            circle.LineType = Document.vdDoc.LineTypes.FindName(_LineType.ToString)
            circle.LineTypeScale = LineTypeScale * 5

            If Not _FillPattern = [Element].FillPatterns.None Then

                ' Any fill pattern other than None, SingleLined or CrossLined is drawn as solid.
                Select Case _FillPattern
                    Case [Element].FillPatterns.Solid
                        circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillModeSolid)
                    Case [Element].FillPatterns.SingleLined
                        circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillSingleLined)
                    Case [Element].FillPatterns.CrossLined
                        circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillCrossLined)
                    Case Else
                        circle.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillModeSolid)
                End Select

                ' The alpha channel of the fill color controls the fill's transparency.
                circle.HatchProperties.FillColor.AlphaBlending = _FillColor.A
                circle.HatchProperties.FillColor.SystemColor = _FillColor

            End If

            ' Add figure to the group
            _fGroup.AddFigure(circle)

            If Not _TextOnCenter = "" Then

                Dim vT As VectorDraw.Professional.vdFigures.vdText
                ' The text height is 1.2 times the radius, so a radius of 0.5 gives 0.6. It is
                ' centered both ways on the chart point.
                vT = Document.CreateText(True, _TextOnCenter, _PointOnchart.TogPoint, 1.2 * _Radius, 0, _PenColor, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerCen)
                _fGroup.AddFigure(vT)

            End If

        End Sub

    End Class

End Namespace
