' Turns a protective device's characteristic curve into a drawable chart figure. The constructor
' takes the curve for the requested mode from the device and maps every data vertex into chart
' coordinates through the chart axes. For closed curves it also prepares a translucent solid fill,
' and it keeps the device's legend and curve labels. Draw rebuilds the figure group from that
' mapped polyline, optionally adding a leader line and label text just outside the plot area.
Imports VelmeMex.Electrical
Imports VelmeMex.Electrical.Elements.CharacteristicsChart

Imports VelmeMex.Electrical.Libraries.CharacteristicDevice
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry

Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Drawings.Elements.CoordinateSystem
Imports VelmeMex.Drawings

Namespace Global.VelmeMex.Drawings.Charts
    Public Class CharacteristicCurve
        Inherits Polyline
        ''' <summary>
        ''' Curve label taken from the device and printed as the tag text by Draw.
        ''' </summary>
        Private _AdditionalTag As String

        ''' <summary>
        ''' When False, Draw emits only the polyline, with no leader line or tag text.
        ''' </summary>
        Public ShowAdditionalTag As Boolean = True

        Sub New(Device As IProtectiveDeviceCurves, Chart As CharacteristicsChart, Optional Mode As CurvesTypes = CurvesTypes.Tripping, Optional penWidth As Double = 0.3,
                Optional cPenColor As Color = Nothing, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional cLineWeight As Integer = 0, Optional FillAlpha As Integer = 50)
            _Chart = Chart
            _PenWidth = penWidth
            ' Without an explicit color the inherited pen color is kept.
            If cPenColor <> Nothing Then _PenColor = cPenColor
            _DataPolyline = Device(Mode)
            For Each pt As VelmeMex.Geometry.Vertex In _DataPolyline.Vertexes
                ' Each data vertex goes through the chart's axes transform, so the drawn polyline
                ' lives in drawing space while _DataPolyline keeps the device values.
                _PolylineOnChart.Vertexes.Add(New VelmeMex.Geometry.Vertex(_Chart.Axes.Transform(CType(pt, VelmeMex.Geometry.Point)), 0))
            Next

            _PolylineOnChart.IsClosed = _DataPolyline.IsClosed
            If _PolylineOnChart.IsClosed Then
                _FillPattern = Element.FillPatterns.Solid
                ' The fill reuses the pen's RGB with FillAlpha as opacity; the default 50 out of
                ' 255 gives roughly 20% coverage over the grid.
                _FillColor = Color.FromArgb(FillAlpha, cPenColor.R, cPenColor.G, cPenColor.B)
            End If

            _Label = Device.LegendLabel
            _AdditionalTag = Device.CurveLabel
            _LineType = LineType
        End Sub


        Public Overrides Sub Draw(Document As Document)
            ' Clearing first makes repeated Draw calls replace the earlier figures instead of
            ' stacking duplicates.
            FiguresGroup.ClearFigures(True)

            Dim Pline = Document.CreatePline(True, Constants.PenColors.ByLayer, CSng(PenWidth), "0", PolylineOnChart.gPoints.ToArray, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Auto, False, Nothing, Constants.LineTypes.SOLID, 1, "")
            Pline.PenColor.SystemColor = PenColor
            ' The SOLID line type passed at creation is replaced by the stored one, looked up by
            ' its enum name in the document's line-type table.
            Pline.LineType = Document.vdDoc.LineTypes.FindName(_LineType.ToString)
            Pline.LineTypeScale = LineTypeScale * 5

            If _FillPattern <> Element.FillPatterns.None Then
                Select Case _FillPattern
                    Case Element.FillPatterns.Solid
                        Pline.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                    Case Element.FillPatterns.Dot
                        Pline.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(CType(9, VectorDraw.Professional.Constants.VdConstFill))
                    Case Element.FillPatterns.Crosslined
                        Pline.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeHatchDiagCross)
                    Case Else
                        Pline.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                End Select
                Pline.HatchProperties.FillColor.AlphaBlending = _FillColor.A
                Pline.HatchProperties.FillColor.SystemColor = _FillColor
            End If
            FiguresGroup.AddFigure(Pline)
            ' An empty curve gets no tag, which also keeps the VertexList indexing below in range.
            If Pline.VertexList.Count > 0 Then
                If ShowAdditionalTag Then
                    If _PolylineOnChart.IsClosed Then
                        Dim p1 = Pline.VertexList(0)
                        Dim p2 = Pline.VertexList(Pline.VertexList.Count - 1)
                        ' A closed curve is tagged at the midpoint of its first and last vertices.
                        ' Polar at PI/2 leaves x unchanged, and y is then forced to 5 units above
                        ' the transformed Ymax, so the leader runs straight up to just above the
                        ' plot.
                        Dim p3 = gPoint.MidPoint(p1, p2)
                        Dim p4 = p3.Polar(Math.PI / 2, 20)
                        p4.y = DirectCast(_Chart, CharacteristicsChart).TransformY(_Chart.Axes.Ymax) + 5

                        Dim pl1 = Document.CreateLine(True, Constants.PenColors.ByBlock, 0, "", p3, p4, Constants.LineTypes.SOLID)
                        FiguresGroup.AddFigure(pl1)
                        ' The text is centered and bottom-aligned so that it sits on top of the
                        ' leader's end.
                        Dim pt1 = Document.CreateText(True, _AdditionalTag, p4, _Chart.Axes.AxesValuesTextHeight, 0, Constants.PenColors.BlueLagoon, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom, "0", 0)
                        pt1.PenColor.SystemColor = _PenColor
                        FiguresGroup.AddFigure(pt1)
                    Else
                        ' An open curve is tagged at its last vertex by a horizontal leader whose
                        ' end x is forced 5 units past the transformed Xmax. For example, if Xmax
                        ' maps to 200, the line ends at 205 and the left-justified text starts
                        ' half a text height further right.
                        Dim p1 = Pline.VertexList(Pline.VertexList.Count - 1)
                        Dim p2 = p1.Polar(0, 20)
                        p2.x = DirectCast(_Chart, CharacteristicsChart).TransformX(_Chart.Axes.Xmax) + 5

                        Dim pl1 = Document.CreateLine(True, Constants.PenColors.ByBlock, 0, "", p1, p2, Constants.LineTypes.SOLID)
                        pl1.PenColor.SystemColor = _PenColor
                        FiguresGroup.AddFigure(pl1)
                        Dim pt1 = Document.CreateText(True, _AdditionalTag, New gPoint(p2.x + _Chart.Axes.AxesValuesTextHeight / 2, p2.y), _Chart.Axes.AxesValuesTextHeight, 0, Constants.PenColors.BlueLagoon, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                        pt1.PenColor.SystemColor = _PenColor
                        FiguresGroup.AddFigure(pt1)
                    End If
                End If
            End If
        End Sub
    End Class
End Namespace
