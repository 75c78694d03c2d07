Imports System.IO
Imports VelmeMex.Geometry

Namespace Drawings.Charts
''' <summary>
''' Places a block loaded from a file at a data point; the chart position is fixed in the
''' constructor, so later changes to the chart axes are not picked up.
''' </summary>
Public Class BlockInsert : Inherits Element
    '! Corresponding Point of the chart (in the chart coordinates)
    Protected _DataPoint As Point
    '! Point on the chart plan (in visual coordinates)
    Protected _PointOnchart As Point
    '! Full block name including path
    Protected _FullBlockName As String = ""
    '! Block scaling
    Protected _Scale As Double = 1
    '! Block rotation
    Protected _Rotation As Double = 0
    '! Block Attributes
    Protected _Attributes As Dictionary(Of String, String)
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
    Public Sub New(Chart As Chart, DataPoint As Point, fullblockname As String, Optional scale As Double = 1, Optional rotation As Double = 0, Optional attributes As Dictionary(Of String, String) = Nothing)
        '! Specify the Chart property explicitly
        _Chart = Chart
        '! Save data point
        _DataPoint = New Point(DataPoint)
        '! Transform Data point in chart coordinates (view coordinates)
        _PointOnchart = _Chart.Axes.Transform(DataPoint)
        _FullBlockName = fullblockname
        _Scale = scale
        _Rotation = rotation
        _Attributes = attributes
    End Sub

    '! Drawing procedure For the vertex
    Public Overrides Sub Draw(Document As Document)
        ' Clearing first keeps repeated Draw calls from stacking inserts.
        Me.FiguresGroup.ClearFigures(True)

        Dim block As VectorDraw.Professional.vdPrimaries.vdBlock
        block = Document.LoadBlock(FileSystem.GetDeployedFile(_FullBlockName), "")

        ' If LoadBlock returns Nothing, this element is left with no figures.
        If (block IsNot Nothing) Then
            Dim drBlock As VectorDraw.Professional.vdFigures.vdInsert
            ' One scale on all three axes; the layer is always "0".
            drBlock = Document.CreateVDInsert(True, block, _PointOnchart.TogPoint, "0", _Rotation, _Scale, _Scale, _Scale, _Attributes)
            Me.FiguresGroup.AddFigure(drBlock)
        End If
    End Sub

End Class
End Namespace
