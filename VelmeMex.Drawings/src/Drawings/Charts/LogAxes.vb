' Logarithmic axes that map positive data values to drawing coordinates. A data range is stretched
' over Width and Height after taking logarithms in the configured base. Four coefficients,
' recomputed whenever the extremes change, drive Transform for points, polylines and lines, and
' ReverseTransform maps drawing coordinates back to data values. Draw lays out one decade at a
' time. Within each decade it draws a light grid line at every integer multiple of the decade's
' power of ten, a darker line at the 5 and 10 multiples, and value labels at 1, 5 and 10. It then
' adds the two axis labels.
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports System.Math

Imports VectorDraw.Geometry

Namespace Drawings.Charts

    Public Class LogAxes

        Inherits VelmeMex.Drawings.Charts.Axes

        ' Logarithm base of values in axes 
        Private _XLogBase As Double = 10
        ''' <summary>
        ''' Both bases default to 10 and are used by the transformation.
        ''' </summary>
        Private _YLogBase As Double = 10

        ' Coefficients for transformation of values to points and vv
        Private _CoefAx, _CoefCx As Double
        ''' <summary>
        ''' Each axis uses coordinate = A * log(value) + C, so the minimum maps to 0 and the maximum
        ''' maps to Width or Height.
        ''' </summary>
        Private _CoefAy, _CoefCy As Double

        ''' <summary>
        ''' Stored from the constructor.
        ''' </summary>
        Private _DrawSubDivisionLines As Boolean

        ''' <summary>
        ''' Minimum and maximum values must be positive and differ from each other, because their
        ''' logarithms feed the coefficient divisions.
        ''' </summary>
        Sub New(Optional Width As Double = 200, Optional Height As Double = 200,
                Optional sXAxisLabel As String = "X axis", Optional nXMin As Double = 0, Optional nXMax As Double = 100,
                Optional nNrOfXAxisIndicators As Integer = 10, Optional sXAxisValuesNumberFormat As String = "N0",
                Optional sYAxisLabel As String = "Y axis", Optional nYMin As Double = 0, Optional nYMax As Double = 100,
                Optional nNrOfYAxisIndicators As Integer = 10, Optional sYAxisValuesNumberFormat As String = "N1",
                Optional cPenColor As System.Drawing.Color = Nothing, Optional nPenWidth As Single = 0,
                Optional nAxesValuesTextHeight As Double = 2.5,
                Optional nAxesLabelsTextHeight As Double = 5, Optional nTextPadding As Double = 3,
                Optional lDrawSubDivisionLines As Boolean = True)

            ' The base constructor runs first. All fields are set before
            ' SetTransformationCoefficients, which reads the size and the extremes.
            MyBase.new()

            _Width = Width
            _Height = Height

            XAxisLabel = sXAxisLabel
            _XMin = nXMin
            _XMax = nXMax

            YAxisLabel = sYAxisLabel
            _YMin = nYMin
            _YMax = nYMax

            _PenColor = cPenColor
            _PenWidth = nPenWidth

            _AxesValuesTextHeight = nAxesValuesTextHeight
            _AxesLabelsTextHeight = nAxesLabelsTextHeight
            _TextPadding = nTextPadding

            _DrawSubDivisionLines = lDrawSubDivisionLines

            SetTransformationCoefficients()

        End Sub

        ''' <summary>
        ''' This is the way to change the ranges. Assigning the extremes without recomputing would
        ''' leave the old mapping in place.
        ''' </summary>
        Public Sub ResetExtremes(ByVal nXMin As Double, ByVal nXMax As Double, ByVal nYMin As Double, ByVal nYMax As Double)

            _XMin = nXMin
            _XMax = nXMax
            _YMin = nYMin
            _YMax = nYMax
            SetTransformationCoefficients()

        End Sub

        Public Overrides Function Transform(ByVal DataPoint As VelmeMex.Geometry.Point) As VelmeMex.Geometry.Point

            Return New VelmeMex.Geometry.Point(TransformX(DataPoint.X), TransformY(DataPoint.Y))

        End Function

        ''' <summary>
        ''' Changes the polyline's own vertices in place rather than returning a new polyline, so
        ''' the caller's data coordinates are overwritten.
        ''' </summary>
        Public Overrides Sub Transform(ByVal pl As Geometry.Polyline)

            For Each p As VelmeMex.Geometry.Vertex In pl.Vertexes
                Dim pt As VelmeMex.Geometry.Point = Me.Transform(p)
                p.X = pt.X
                p.Y = pt.Y
            Next

        End Sub

        ''' <summary>
        ''' Replaces both endpoints of the given line object with their transformed points.
        ''' </summary>
        Public Overrides Sub Transform(ByVal l As Geometry.Line)
            l.FromPoint = Me.Transform(l.FromPoint)
            l.ToPoint = Me.Transform(l.ToPoint)
        End Sub

        Private Sub SetTransformationCoefficients()

            Dim nXMinLog As Double = Log(_XMin, _XLogBase)
            Dim nXMaxLog As Double = Log(_XMax, _XLogBase)
            Dim nYMinLog As Double = Log(_YMin, _YLogBase)
            Dim nYMaxLog As Double = Log(_YMax, _YLogBase)

            ' Example for X from 1 to 1000 with Width 300: the logarithms are 0 and 3, so A = 300
            ' / 3 = 100 and C = 0. A value of 10 then maps to 100.
            _CoefAx = -_Width / (nXMinLog - nXMaxLog)
            _CoefCx = (_Width * nXMinLog) / (nXMinLog - nXMaxLog)

            ' Same derivation as X, using Height and the Y extremes.
            _CoefAy = -_Height / (nYMinLog - nYMaxLog)
            _CoefCy = (_Height * nYMinLog) / (nYMinLog - nYMaxLog)

        End Sub

        ''' <summary>
        ''' Transform X value of data point in X coordinate on document
        ''' </summary>
        ''' <param name="X"></param>
        ''' <returns></returns>
        Public Function TransformX(ByVal X As Double) As Double
            If X < 0.0000001 Then Return 0.0000001
            ' Applies the linear map to the logarithm of X, giving 0 at _XMin and _Width at _XMax.
            Return _CoefAx * Log(X, _XLogBase) + _CoefCx
        End Function

        ''' <summary>
        ''' Transform Y value of data point in Y coordinate on document
        ''' </summary>
        ''' <param name="Y"></param>
        ''' <returns></returns>
        Public Function TransformY(ByVal Y As Double) As Double
            If Y < 0.0000001 Then Return 0.0000001
            Return _CoefAy * Log(Y, _YLogBase) + _CoefCy
        End Function

        ''' <summary>
        ''' Transform X coordinate in X value of data point
        ''' </summary>
        ''' <param name="X"></param>
        ''' <returns></returns>
        Public Function ReverseTransformX(ByVal X As Double) As Double
            ' Inverts TransformX: the logarithm is (X - C) / A, and the base is raised to it. With
            ' A = 100 and C = 0, a coordinate of 200 gives 10 ^ 2 = 100. When A is zero the
            ' coordinate is returned unchanged.
            If _CoefAx <> 0 Then X = _XLogBase ^ ((X - _CoefCx) / _CoefAx)
            Return X
        End Function

        ''' <summary>
        ''' Transform Y coordinate in Y value of data point
        ''' </summary>
        ''' <param name="Y"></param>
        ''' <returns></returns>
        Public Function ReverseTransformY(ByVal Y As Double) As Double
            ' Inverse of TransformY, following the same scheme as the X version.
            If _CoefAy <> 0 Then Y = _YLogBase ^ ((Y - _CoefCy) / _CoefAy)
            Return Y
        End Function

        ''' <summary>
        ''' Reverse transform a point from document to XY values
        ''' </summary>
        ''' <param name="p"></param>
        ''' <returns></returns>
        Public Function ReverseTransform(ByVal p As VelmeMex.Geometry.Point) As VelmeMex.Geometry.Point
            Return New VelmeMex.Geometry.Point(ReverseTransformX(p.X), ReverseTransformY(p.Y))
        End Function

        Public Overrides Sub Draw(ByVal Document As Drawings.Document)

            ' Clear figures on document
            _fGroup.ClearFigures()

            Dim colorLightGray As New System.Drawing.Color
            ' Light gray is for minor grid lines and the darker gray for the 5 and 10 multiples.
            colorLightGray = System.Drawing.Color.FromArgb(230, 230, 230)

            Dim colorGray As New System.Drawing.Color
            colorGray = System.Drawing.Color.FromArgb(180, 180, 180)

            Dim li As VectorDraw.Professional.vdFigures.vdLine, l2 As VectorDraw.Professional.vdFigures.vdLine

            Dim ListMainX As New List(Of VectorDraw.Professional.vdFigures.vdLine)
            Dim ListMainY As New List(Of VectorDraw.Professional.vdFigures.vdLine)

            Dim ip1 As New gPoint(0, 0), ip2 As New gPoint(0, 0)
            Dim Pt As gPoint = New gPoint(0, 0)
            Dim gX As Double = 0, gY As Double = 0

            Dim sFormat As String = "N0"

            ' Each pass covers one decade: 10 ^ floor(log10(current)) gives the decade's power,
            ' and its multiples 1 to 10 that lie between the current value and _XMax get lines.
            ' For _XMin 3 and _XMax 40, the first pass covers 3 through 10 and the next covers 10
            ' through 40. A non-positive _XMin draws no X grid at all.
            Dim nXCur As Double = _XMin
            Do While nXCur > 0 AndAlso nXCur <= _XMax
                Dim nXCurLog As Double = System.Math.Log10(nXCur)
                Dim nXCurIntLog As Double = Int(nXCurLog)
                Dim nXCurIntPow As Double = 10 ^ nXCurIntLog
                For j As Integer = 1 To 10
                    ' Lines are drawn at transformed positions, running the full height of the
                    ' axes.
                    If nXCurIntPow * j >= nXCur And nXCurIntPow * j <= _XMax Then
                        gX = TransformX(nXCurIntPow * j)
                        ip1 = New gPoint(gX, 0)
                        ip2 = New gPoint(gX, _Height)
                        li = Nothing
                        ' The 5 and 10 multiples are drawn darker and collected so they can be
                        ' moved after the light lines.
                        If j = 5 Or j = 10 Then
                            li = Document.CreateLine(True, colorGray, 0, "0", ip1, ip2)
                            ListMainX.Add(li)
                        Else
                            li = Document.CreateLine(True, colorLightGray, 0, "0", ip1, ip2)
                        End If
                        FiguresGroup.AddFigure(li)
                        Select Case j
                            Case 1, 5, 10
                                ' Values below 1, such as 0.5, need one decimal; larger ones are
                                ' shown as whole numbers.
                                If nXCurIntPow * j < 1 Then
                                    sFormat = "N1"
                                Else
                                    sFormat = "N0"
                                End If
                                ' The label sits one padding below the axis. It is centered and
                                ' top-justified, so its text hangs below that point.
                                Pt = ip1.Polar(-PI / 2, _TextPadding)
                                Dim vt As VectorDraw.Professional.vdFigures.vdText
                                vt = Document.CreateText(True, (nXCurIntPow * j).ToString(sFormat), Pt, _AxesValuesTextHeight, 0, Constants.PenColors.Black, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerTop)
                                FiguresGroup.AddFigure(vt)
                        End Select
                    End If
                Next
                ' Jumps to the next power of ten, which starts the following decade.
                nXCur = 10 ^ (nXCurIntLog + 1)
            Loop

            Dim nYCur As Double = _YMin
            ' Y grid follows the same decade walk as X, with horizontal lines across the full
            ' width.
            Do While nYCur > 0 AndAlso nYCur <= _YMax
                Dim nYCurLog As Double = System.Math.Log10(nYCur)
                Dim nYCurIntLog As Double = Int(nYCurLog)
                Dim nYCurIntPow As Double = 10 ^ nYCurIntLog
                For j As Integer = 1 To 10
                    If nYCurIntPow * j >= nYCur And nYCurIntPow * j <= _YMax Then
                        gY = TransformY(nYCurIntPow * j)
                        ip1 = New gPoint(0, gY)
                        ip2 = New gPoint(_Width, gY)
                        l2 = Nothing
                        If j = 5 Or j = 10 Then
                            l2 = Document.CreateLine(True, colorGray, 0, "0", ip1, ip2)
                            ListMainX.Add(l2)
                        Else
                            l2 = Document.CreateLine(True, colorLightGray, 0, "0", ip1, ip2)
                        End If
                        FiguresGroup.AddFigure(l2)
                        Select Case j
                            Case 1, 5, 10
                                ' The label sits one padding to the left of the axis. It is
                                ' right-justified and vertically centered on the grid line.
                                Pt = ip1.Polar(-PI, _TextPadding)
                                ' The decimals grow as the value shrinks: 0.005 uses N3, 0.05 uses
                                ' N2, 0.5 uses N1, and 1 or more uses N0.
                                If nYCurIntPow * j < 0.01 Then
                                    sFormat = "N3"
                                ElseIf nYCurIntPow * j < 0.1 Then
                                    sFormat = "N2"
                                ElseIf nYCurIntPow * j < 1 Then
                                    sFormat = "N1"
                                Else
                                    sFormat = "N0"
                                End If
                                Dim vt As VectorDraw.Professional.vdFigures.vdText
                                vt = Document.CreateText(True, (nYCurIntPow * j).ToString(sFormat), Pt, _AxesValuesTextHeight, 0, Constants.PenColors.Black, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorRight, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerCen)
                                FiguresGroup.AddFigure(vt)
                        End Select
                    End If
                Next
                nYCur = 10 ^ (nYCurIntLog + 1)
            Loop

            ' Removing and re-adding each darker line moves it to the end of the model's entity
            ' list, after the lighter lines created before it.
            For Each MainX As VectorDraw.Professional.vdFigures.vdLine In ListMainX
                Document.vdDoc.Model.Entities.RemoveItem(MainX)
                Document.vdDoc.Model.Entities.AddItem(MainX)
            Next

            For Each MainY As VectorDraw.Professional.vdFigures.vdLine In ListMainY
                Document.vdDoc.Model.Entities.RemoveItem(MainY)
                Document.vdDoc.Model.Entities.AddItem(MainY)
            Next

            ' The X label is centered under the axes, below the value labels, at a distance of two
            ' paddings plus one value-text height.
            Dim p As New VelmeMex.Geometry.Point(_Width / 2, -_TextPadding * 2 - _AxesValuesTextHeight)
            _fGroup.AddFigure(Document.CreateText(True, XAxisLabel, p.TogPoint, _AxesLabelsTextHeight, 0, _PenColor, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerTop))

            ' The Y label is placed left of the value labels and turned a quarter turn, so it
            ' reads along the vertical axis.
            Dim p1 As New VelmeMex.Geometry.Point(-_TextPadding * 2 - _AxesLabelsTextHeight * 1.8, _Height / 2)
            Dim vText As VectorDraw.Professional.vdFigures.vdText
            vText = Document.CreateText(True, YAxisLabel, p1.TogPoint, _AxesLabelsTextHeight, 0, Constants.PenColors.Black, VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerCen)
            vText.Rotation = PI / 2
            _fGroup.AddFigure(vText)


        End Sub

    End Class

End Namespace
