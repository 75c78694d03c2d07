Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants

Namespace Drawings.Charts
''' <summary>
''' Text placed at a data point; as in BlockInsert, the chart position is computed once in the
''' constructor from the chart's axes.
''' </summary>
Public Class Text : Inherits Element
    '! Corresponding Point of the chart (in the chart coordinates)
    Protected _DataPoint As Point
    '! Point on the chart plan (in visual coordinates)
    Protected _PointOnchart As Point
    '! Text to plot
    Protected _Text As String = ""
    '! Height of the text in chart point units
    Protected _TextHeight As Double = 1
    '! Horizontal Justification
    Protected _HorJustify As VdConstHorJust = VdConstHorJust.VdTextHorLeft
    '! Vertical Justification
    Protected _VerJustify As VdConstVerJust = VdConstVerJust.VdTextVerBottom
    '! Layer
    Protected _sLayer As String = "0"
    '! Rotation in Rad
    Protected _RotationRad As Double = 0

    '! Parent chart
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

    '! Constructor
    Public Sub New(Chart As Chart, DataPoint As Point, text As String, textheight As Double, Optional cPenColor As Color = Nothing, Optional HorJustify As VdConstHorJust = VdConstHorJust.VdTextHorLeft, Optional VerJustify As VdConstVerJust = VdConstVerJust.VdTextVerBottom, Optional sLayer As String = "0", Optional RotationRad As Double = 0)
        '! Specify the Chart property explicitly
        _Chart = Chart
        '! Save data point
        _DataPoint = New Point(DataPoint)
        '! Transform Data point in chart coordinates (view coordinates)
        _PointOnchart = _Chart.Axes.Transform(DataPoint)
        '! Save Text
        _Text = text
        '! Save text height in in absolute view units
        _TextHeight = textheight
        '! Save attributes
        If cPenColor <> Nothing Then
            ' Color is a structure, so Nothing is its empty value: an omitted color falls back to
            ' black.
            _PenColor = cPenColor
        Else
            _PenColor = Color.Black
        End If
        _HorJustify = HorJustify
        _VerJustify = VerJustify
        _sLayer = sLayer
        _RotationRad = RotationRad
    End Sub

    '! Drawing procedure For the vertex
    Public Overrides Sub Draw(Document As Document)
        ' Clearing first keeps repeated Draw calls from adding duplicate text.
        Me.FiguresGroup.ClearFigures(True)

        ' An empty text adds no figure, but the earlier figures are still cleared above.
        If _Text <> "" Then
            Dim txt As VectorDraw.Professional.vdFigures.vdText
            txt = Document.CreateText(True, _Text, _PointOnchart.TogPoint, _TextHeight, 0, _PenColor, _HorJustify, _VerJustify, _sLayer, _RotationRad)
            Me.FiguresGroup.AddFigure(txt)
        End If
    End Sub

End Class
End Namespace
