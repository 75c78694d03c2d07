' Draws one annotation on a characteristics chart: a point held in chart values, plus a tag and
' line style, all kept in typed holder fields behind plain properties. Draw converts the point
' once through Chart.Transform and then builds one of three shapes, chosen by Type, adding each
' line, X mark and text it creates to FiguresGroup. Chart must be assigned before Draw is called,
' since the transform and the text height both come from it. The two projection description fields
' are read only by the axis-projection shape.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Drawings.Constants
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VectorDraw.Professional.Constants

Namespace Elements
    Public Class SelectivityFigure
        Inherits Drawings.Charts.Element
        Implements DataTypes.ISerializable

        Public Property Chart As CharacteristicsChart

        Public Sub New()
            MyBase.New
        End Sub
        Public Enum Types
            Mark = 0
            ShortCircuitLine = 1
            PointWithAxisProjection = 2
        End Enum
        ''' <summary>
        ''' Copies X and Y into the figure's own point instead of keeping the passed object, so
        ''' later changes to the caller's point do not move the figure. LineWeight and LineTypeScale
        ''' are not set here and keep their holders' initial values.
        ''' </summary>
        Public Sub New(nType As SelectivityFigure.Types, Point As Geometry.Point, sTag As String, nLineType As LineTypes, nLineColor As Color, nPenWidth As Double)
            MyBase.new()
            _Point.X = Point.X
            _Point.Y = Point.Y
            Type = nType
            Tag = sTag
            LineType = nLineType
            LineColor = nLineColor
            _PenWidth.Value = nPenWidth
        End Sub

        Private _GUID As Guid = Guid.NewGuid
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(Value As Guid)
                _GUID = Value
            End Set
        End Property
        Private _Type As New TInteger
        Public Property Type() As Types
            Get
                Return _Type.Value
            End Get
            Set(Value As Types)
                _Type.Value = Value
            End Set
        End Property
        Private _Point As New Geometry.Point
        ''' <summary>
        ''' The setter replaces the stored point object itself, so the X and Y properties below then
        ''' read and write that assigned instance.
        ''' </summary>
        Public Shadows Property Point() As Geometry.Point
            Get
                Return _Point
            End Get
            Set(Value As Geometry.Point)
                _Point = Value
            End Set
        End Property
        Public Shadows Property X() As Double
            Get
                Return _Point.X
            End Get
            Set(Value As Double)
                _Point.X = Value
            End Set
        End Property
        Public Shadows Property Y() As Double
            Get
                Return _Point.Y
            End Get
            Set(Value As Double)
                _Point.Y = Value
            End Set
        End Property
        ''' <summary>
        ''' A new figure starts with line type 24 until the constructor or the LineType setter
        ''' replaces it.
        ''' </summary>
        Private _LineType As New TInteger(24)
        Public Property LineType As LineTypes
            Get
                Return _LineType.Value
            End Get
            Set(value As LineTypes)
                _LineType.Value = value
            End Set
        End Property
        Private _LineTypeScale As New TDouble()
        Public Property LineTypeScale() As Double
            Get
                Return _LineTypeScale.Value
            End Get
            Set(value As Double)
                _LineTypeScale.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Red is the line colour a figure has when it is built with the parameterless constructor.
        ''' </summary>
        Private _LineColor As New TColor(System.Drawing.Color.Red)
        Public Shadows Property LineColor() As Color
            Get
                Return _LineColor.SystemColor
            End Get
            Set(Value As Color)
                _LineColor.SystemColor = Value
            End Set
        End Property
        Private _Tag As New TString
        Public Shadows Property Tag() As String
            Get
                Return _Tag.Value
            End Get
            Set(Value As String)
                _Tag.Value = Value
            End Set
        End Property
        Public Overrides Function ToString() As String
            ' The colour prints by its Color.ToString form, so tag "F1" with red gives "F1 Color
            ' [Red]".
            Return Tag & " " & LineColor.ToString
        End Function
        ''' <summary>
        ''' Texts placed beside the vertical and horizontal projection lines in the
        ''' PointWithAxisProjection case; the other cases use Tag instead.
        ''' </summary>
        Public VerticalProjectionDesc As String = ""
        Public HorizontalProjectionDesc As String = ""
        Public Overrides Sub Draw(Document As Document)
            ' All later coordinates are built from this transformed point, so axis positions such
            ' as y = 0 are in the chart's drawing space, not in data values.
            Dim P1 As Geometry.Point = Chart.Transform(_Point)
            Select Case Type
                Case Types.Mark
                    ' An X mark of size 2 at the point, with Tag in black one text height straight
                    ' above it, anchored at its left and bottom.
                    FiguresGroup.AddFigures(vdUtil.Documents.AddXMark(Document.vdDoc, P1.TogPoint, 2, LineColor, LineWeight, _PenWidth.Value))
                    Dim Desc As vdText = Document.CreateText(True, Tag, P1.Polar(Angles.AngleUp, Chart.Axes.AxesValuesTextHeight).TogPoint,
                                                             Chart.Axes.AxesValuesTextHeight,
                                                             0, PenColors.Black, TextAlignmentLeft, TextAlignmentBottom)
                    FiguresGroup.AddFigure(Desc)
                Case Types.ShortCircuitLine
                    ' The line runs vertically at the point's x, from y = 0 up to the axes height,
                    ' so the point's y value plays no part here.
                    Dim Pa3 As New Geometry.Point(P1.X, 0, 0, -1, -1)
                    Dim Pa4 As New Geometry.Point(P1.X, Chart.Axes.Height, 0, -1, -1)
                    Dim Line3 As vdLine = Document.CreateLine(True, LineColor, _PenWidth.Value, , Pa3.TogPoint, Pa4.TogPoint, LineType, LineWeight)
                    ' The dash pattern is drawn at three times the stored scale, so a
                    ' LineTypeScale of 0.5 draws at 1.5; the same factor is used for every line in
                    ' Draw.
                    Line3.LineTypeScale = LineTypeScale * 3
                    FiguresGroup.AddFigure(Line3)
                    ' The tag sits one text height up and to the left of the line's foot and is
                    ' turned 90 degrees so it reads along the line.
                    Dim Pdesc As Geometry.Point = Pa3.Polar(AngleLeftUp, Chart.Axes.AxesValuesTextHeight)
                    Dim Desc As vdText = Document.CreateText(True, Tag, Pdesc.TogPoint,
                                                             Chart.Axes.AxesValuesTextHeight,
                                                             0, PenColors.Black, TextAlignmentRight, TextAlignmentTop)
                    Desc.Rotation = Angles.Angle90
                    FiguresGroup.AddFigure(Desc)
                Case Types.PointWithAxisProjection
                    ' Marks the point itself, then below marks its foot on the x axis and its foot
                    ' on the y axis, each joined to the point by a styled line.
                    FiguresGroup.AddFigures(vdUtil.Documents.AddXMark(Document.vdDoc, P1.TogPoint, 2, LineColor, LineWeight, _PenWidth.Value))
                    Dim Pa1 As New Geometry.Point(P1.X, 0, 0, -1, -1)
                    Dim Pa2 As New Geometry.Point(P1.X, P1.Y, 0, -1, -1)
                    FiguresGroup.AddFigures(vdUtil.Documents.AddXMark(Document.vdDoc, Pa1.TogPoint, 2, LineColor, LineWeight, _PenWidth.Value))
                    Dim Line As vdLine = Document.CreateLine(True, LineColor, _PenWidth.Value, , Pa1.TogPoint, Pa2.TogPoint, LineType, LineWeight)
                    Line.LineTypeScale = LineTypeScale * 3
                    FiguresGroup.AddFigure(Line)
                    ' The vertical label is offset by half a text height, uses the line colour
                    ' rather than black and is rotated to run beside the projection.
                    Dim Pdesc As Geometry.Point = Pa1.Polar(AngleLeftUp, Chart.Axes.AxesValuesTextHeight / 2)
                    Dim Desc As vdText = Document.CreateText(True, VerticalProjectionDesc, Pdesc.TogPoint,
                                                             Chart.Axes.AxesValuesTextHeight,
                                                             0, LineColor, TextAlignmentRight, TextAlignmentTop)
                    Desc.Rotation = Angles.Angle90
                    FiguresGroup.AddFigure(Desc)
                    ' Reuses the same variables for the horizontal projection, now from x = 0 at
                    ' the point's height across to the point.
                    Pa1 = New Geometry.Point(0, P1.Y, 0, -1, -1)
                    Pa2 = New Geometry.Point(P1.X, P1.Y, 0, -1, -1)
                    FiguresGroup.AddFigures(vdUtil.Documents.AddXMark(Document.vdDoc, Pa1.TogPoint, 2, LineColor, LineWeight, _PenWidth.Value))
                    Line = Document.CreateLine(True, LineColor, _PenWidth.Value, , Pa1.TogPoint, Pa2.TogPoint, LineType, LineWeight)
                    Line.LineTypeScale = LineTypeScale * 3
                    FiguresGroup.AddFigure(Line)
                    ' This label stays horizontal, placed half a text height down and to the left
                    ' of the mark on the y axis.
                    Pdesc = Pa1.Polar(AngleLeftDown, Chart.Axes.AxesValuesTextHeight / 2)
                    Desc = Document.CreateText(True, HorizontalProjectionDesc, Pdesc.TogPoint,
                                                             Chart.Axes.AxesValuesTextHeight,
                                                             0, LineColor, TextAlignmentRight, TextAlignmentTop)
                    FiguresGroup.AddFigure(Desc)
            End Select
        End Sub
        Private _LineWeight As New TInteger
        Public Shadows Property LineWeight() As VdConstLineWeight
            Get
                Return _LineWeight.Value
            End Get
            Set(Value As VdConstLineWeight)
                _LineWeight.Value = Value
            End Set
        End Property
        Private _PenWidth As New TDouble()
        Public Property PenWidth() As Double
            Get
                Return _PenWidth.Value
            End Get
            Set(Value As Double)
                _PenWidth.Value = Value
            End Set
        End Property
    End Class
End Namespace
