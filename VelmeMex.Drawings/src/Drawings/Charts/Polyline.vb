' Draws one chart data series as a polyline. Each constructor copies the input points twice: as
' given into _DataPolyline, and mapped through the axes' Transform into _PolylineOnChart, so the
' chart's axes must exist before construction. Draw clears the figures group and builds one
' vdPolyline from the chart-space points, with the element's pen, line type and optional hatch
' fill. When ShowLabelOnChart is set, Draw also adds the label at the last vertex, turned along
' the last segment. Choosing any fill pattern closes both polylines.
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdFigures
Namespace Drawings.Charts
    Public Class Polyline
        Inherits Element


        ''' <summary>
        ''' Holds the data values as given. Draw never reads them; it only uses the chart-space
        ''' copy.
        ''' </summary>
        Protected _DataPolyline As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline
        ''' <summary>
        ''' Holds the same points after Axes.Transform, in drawing coordinates. Draw builds its
        ''' figure from these.
        ''' </summary>
        Protected _PolylineOnChart As VelmeMex.Geometry.Polyline = New VelmeMex.Geometry.Polyline
        Protected _Chart As Chart
        Protected _Axes As Axes
        Public Property ShowLabelOnChart As Boolean = True

        ''' <summary>
        ''' Leaves both polylines empty and _Axes unset, so Draw exits before drawing anything.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Chart.Axes must be set, because every point is transformed through it. _Axes is captured
        ''' here and later supplies the label text height.
        ''' </summary>
        Public Sub New(ByVal Chart As Chart, ByVal DataPolyline As VelmeMex.Geometry.Polyline, Optional lShowInLegend As Boolean = True, Optional Label As String = "", Optional cPenColor As System.Drawing.Color = Nothing,
                       Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As FillPatterns = FillPatterns.None, Optional FillColor As System.Drawing.Color = Nothing, Optional AlphaBlending As Byte = 255)

            _Chart = Chart
            _Axes = Chart.Axes
            For Each P In DataPolyline.Points
                _DataPolyline.Vertexes.Add(New VelmeMex.Geometry.Vertex(P, 0))
                _PolylineOnChart.Vertexes.Add(New VelmeMex.Geometry.Vertex(Chart.Axes.Transform(P), 0))
            Next

            _ShowInLegend = lShowInLegend
            _Label = Label
            _PenColor = cPenColor
            _LineType = LineType
            _PenWidth = PenWidth
            _FillPattern = FillPattern
            _FillColor = FillColor
            _AlphaBlending = AlphaBlending
            ' Any pattern other than None, Solid included, closes both polylines so the hatch
            ' bounds an area. Draw reads IsClosed to set the close flag.
            If _FillPattern <> FillPatterns.None Then _DataPolyline.IsClosed = True : _PolylineOnChart.IsClosed = True
        End Sub


        ''' <summary>
        ''' Mirrors the Chart constructor, but reads the axes from an xChart.
        ''' </summary>
        Public Sub New(ByVal Chart As xChart, ByVal DataPolyline As VelmeMex.Geometry.Polyline, Optional lShowInLegend As Boolean = True, Optional Label As String = "", Optional cPenColor As System.Drawing.Color = Nothing,
                       Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As FillPatterns = FillPatterns.None, Optional FillColor As System.Drawing.Color = Nothing, Optional AlphaBlending As Byte = 255)


            _Axes = Chart.Axes
            For Each P In DataPolyline.Points
                _DataPolyline.Vertexes.Add(New VelmeMex.Geometry.Vertex(P, 0))
                _PolylineOnChart.Vertexes.Add(New VelmeMex.Geometry.Vertex(Chart.Axes.Transform(P), 0))
            Next

            _ShowInLegend = lShowInLegend
            _Label = Label
            _PenColor = cPenColor
            _LineType = LineType
            _PenWidth = PenWidth
            _FillPattern = FillPattern
            _FillColor = FillColor
            _AlphaBlending = AlphaBlending
            If _FillPattern <> FillPatterns.None Then _DataPolyline.IsClosed = True : _PolylineOnChart.IsClosed = True
        End Sub

        Public Overrides Sub Draw(ByVal Document As Document)
            ' Clearing first makes a repeated Draw replace the earlier figures rather than stack
            ' on them.
            FiguresGroup.ClearFigures()
            If _PolylineOnChart.gPoints.Count < 1 Then Exit Sub
            Dim vsPoints = _PolylineOnChart.gPoints.ToArray

            ' Omitted arguments take CreatePline's defaults, and the pen colour is applied on the
            ' next line.
            Dim Fig1 As vdPolyline = Document.CreatePline(True, , CType(PenWidth, Single), , vsPoints)
            Fig1.PenColor.SystemColor = _PenColor
            Fig1.LineType = Document.vdDoc.LineTypes.FindName(_LineType.ToString)
            ' Uses the same scaling as the legend's sample line, so dashes look alike in the
            ' legend and on the chart.
            Fig1.LineTypeScale = Me.LineTypeScale * 5
            If _PolylineOnChart.IsClosed Then Fig1.Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
            If Not _FillPattern = FillPatterns.None Then
                ' Dot has no case of its own and reaches the Else branch, which gives a solid
                ' fill.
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
                ' The constructor default of 255 keeps the fill fully opaque.
                Fig1.HatchProperties.FillColor.AlphaBlending = _AlphaBlending
                Fig1.HatchProperties.FillColor.SystemColor = _FillColor
            End If

            FiguresGroup.AddFigure(Fig1)

            ' At least two vertices are needed, because the label rotation comes from the last
            ' segment.
            If ShowLabelOnChart AndAlso Fig1.VertexList.Count > 1 Then
                Dim LastVertex = Fig1.VertexList.Last
                Dim PreviousToLast = Fig1.VertexList(Fig1.VertexList.Count - 2)
                ' The label follows the direction of the final segment, so a rising last segment
                ' tilts the text upward.
                Dim LabelRotation As Double = PreviousToLast.GetAngle(LastVertex)
                Dim FirstVertex = Fig1.VertexList(0)
                Dim SecondVertex = Fig1.VertexList(0)
                Dim LabelRelativePointRotation As Double = FirstVertex.GetAngle(SecondVertex)

                ' Polar with distance 0 leaves the point exactly on the last chart vertex. The
                ' text height is taken from the axes, not from the element.
                Dim Label1 As gPoint = CType(_PolylineOnChart.LastVertex, Point).Polar(System.Math.PI / 2, 0).TogPoint
                Dim Txt As vdText = Document.CreateText(True, _Label, Label1, _Axes.AxesValuesTextHeight, _PenWidth, _PenColor, CType(2, VectorDraw.Professional.Constants.VdConstHorJust), CType(8, VectorDraw.Professional.Constants.VdConstVerJust), , LabelRotation)
                FiguresGroup.AddFigure(Txt)
            End If

        End Sub

        ''' <summary>
        ''' Returns the live drawing-space polyline that Draw renders.
        ''' </summary>
        Public ReadOnly Property PolylineOnChart As VelmeMex.Geometry.Polyline
            Get
                Return _PolylineOnChart
            End Get
        End Property


        ''' <summary>
        ''' Returns the live data-space polyline, in the units the caller supplied.
        ''' </summary>
        Public ReadOnly Property DataPolyline As VelmeMex.Geometry.Polyline
            Get
                Return _DataPolyline
            End Get
        End Property
    End Class

End Namespace
