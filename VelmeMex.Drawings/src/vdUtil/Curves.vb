' Draws engineering charts into a VectorDraw document: axis captions, a title, a grid of labelled
' lines, then styled polylines and small marker circles plotted in that grid's coordinates.
' DrawLogCurve maps both axes through base-10 logarithms and puts grid lines at the multiples 1 to
' 9 of each power of ten. DrawCurve maps both axes linearly and steps its grid by fixed
' increments. In both, one pair of coefficients is built per axis, and that pair turns data values
' into drawing coordinates for grid lines, curves and markers alike, so it must be computed before
' anything is plotted. Curves arrive as parallel ArrayLists: one gPoints per curve, and one
' property array at the same index. The directions of each curve's first and last segments are
' kept so that end labels can be placed and rotated along the curve.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.drawings
Imports VelmeMex.Math

Namespace vdUtil
''' <summary>
''' Holds only shared routines and no state; each call adds entities to the document it is given and
''' returns nothing.
''' </summary>
Public Class Curves

    ''' <summary>
    ''' Plots on log-log axes: the data range H1..H2 maps onto drawing x1..x2, and nV1..nV2 maps
    ''' onto y1..y2. Grid values, curve points and donut points all go through Log10 before being
    ''' placed. aCurvesPoints holds one gPoints per curve, and aCurveProperties must hold an Object
    ''' array at the same index.
    ''' </summary>
    Public Shared Sub DrawLogCurve(ByVal vdDocument As VectorDraw.Professional.vdObjects.vdDocument, _
                                ByVal x1 As Single, ByVal x2 As Single, _
                                ByVal H1 As Single, ByVal H2 As Single, _
                                ByVal cXaxisName As String, _
                                ByVal y1 As Single, ByVal y2 As Single, _
                                ByVal nV1 As Single, ByVal nV2 As Single, _
                                ByVal cYAxisName As String, _
                                ByVal aCurvesPoints As ArrayList, _
                                ByVal aCurveProperties As ArrayList, _
                                ByVal aDonutsPoints As gPoints, _
                                ByVal cTitle As String, _
                                Optional ByVal aDonutsProperties As ArrayList = Nothing)
        ' Equal bounds would make the log denominators below zero, so the routine returns before
        ' creating any layer or text.
        If (H1 = H2) Or (nV1 = nV2) Then
            Exit Sub
        End If

        Dim nFontSize As Single = 3
        Dim vdText As vdText
        Dim vdLayer As vdLayer
        ' Grid lines and grid labels get separate layers, and both are locked. GRID_TEXT is then
        ' made active so the captions and tick labels that follow are created on it.
        vdLayer = vdDocument.Layers.Add("GRID")
        vdLayer.Lock = True
        vdLayer = vdDocument.Layers.Add("GRID_TEXT")
        vdLayer.Lock = True
        vdDocument.ActiveLayer = vdDocument.Layers.FindName("GRID_TEXT")


        'AXES LABELS
        vdText = Documents.AddTextToDocument(vdDocument, cXaxisName, New gPoint((x1 + x2) / 2, y1 - 13), nFontSize, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                             CType(8, VectorDraw.Professional.Constants.VdConstVerJust))

        ' The vertical caption sits 10 units left of the plot's middle height and is then turned a
        ' quarter turn so it reads along the axis.
        vdText = Documents.AddTextToDocument(vdDocument, cYAxisName, New gPoint(x1 - 10, (y1 + y2) / 2), nFontSize, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                             CType(8, VectorDraw.Professional.Constants.VdConstVerJust))
        vdText.Rotation = System.Math.PI / 2

        'SCALES
        vdText = Documents.AddTextToDocument(vdDocument, cTitle, New gPoint(x1, y2 + 10), nFontSize + 2, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, _
                                             CType(8, VectorDraw.Professional.Constants.VdConstVerJust))

        'Mapping coordinates rules
        Dim mX As Single = (x1 - x2) / (Math.Util.Log10(H1) - Math.Util.Log10(H2))
        ' Together with mX this gives x = mX*Log10(h) + nX, the straight line through (Log10 H1,
        ' x1) and (Log10 H2, x2). For example, H1=1, H2=100, x1=0, x2=100 give mX=50 and nX=0, so
        ' h=10 lands at x=50, the middle of the axis.
        Dim nX As Single = (x2 * Math.Util.Log10(H1) - x1 * Math.Util.Log10(H2)) / (Math.Util.Log10(H1) - Math.Util.Log10(H2))

        ' Sets the decades to scan. Int floors, so H1=0.5 starts at power -1, and H2=100 gives
        ' nPowerF=3, one past the last decade visited.
        Dim nPowerI As Single = Int(Math.Util.Log10(H1))
        Dim nPowerF As Single = Int(Math.Util.Log10(H2)) + 1

        For nP As Single = nPowerI To nPowerF - 1
            ' Each decade offers d*10^nP for d=1..9, and the last decade also tries d=10; the
            ' range test then drops anything outside H1..H2. With H1=1 and H2=100 the lines fall
            ' at 1 to 9, 10 to 90, and 100. If H1 exceeds H2, every candidate fails the test and
            ' no grid line is drawn.
            For d As Integer = 1 To IIf(nP = nPowerF - 1, 10, 9)
                Dim nValue As Single = d * 10 ^ nP
                If nValue >= H1 And nValue <= H2 Then
                    Dim nX_screen As Single = mX * Math.Util.Log10(nValue) + nX
                    Dim vdLine As New vdLine(New gPoint(nX_screen, y1), New gPoint(nX_screen, y2))
                    Documents.AddEntityToDocument(vdLine, vdDocument, "GRID")
                    ' GRID_TEXT is selected again before every label, so each value label is
                    ' created on that layer whatever state adding the grid line left behind.
                    vdDocument.ActiveLayer = vdDocument.Layers.FindName("GRID_TEXT")
                    Documents.AddTextToDocument(vdDocument, nValue.ToString, New gPoint(nX_screen, y1 - 5), nFontSize - 0.5, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                      CType(8, VectorDraw.Professional.Constants.VdConstVerJust))
                End If
            Next
        Next


        ' Builds the same logarithmic line for the vertical axis, sending nV1 to y1 and nV2 to y2.
        Dim mV As Single = (y1 - y2) / (Math.Util.Log10(nV1) - Math.Util.Log10(nV2))
        Dim nV As Single = (y2 * Math.Util.Log10(nV1) - y1 * Math.Util.Log10(nV2)) / (Math.Util.Log10(nV1) - Math.Util.Log10(nV2))

        nPowerI = Int(Math.Util.Log10(nV1))
        nPowerF = Int(Math.Util.Log10(nV2)) + 1

        For nP As Single = nPowerI To nPowerF - 1
            For d As Integer = 1 To IIf(nP = nPowerF - 1, 10, 9)
                Dim nValue As Single = d * 10 ^ nP
                If nValue >= nV1 And nValue <= nV2 Then
                    Dim nY_screen As Single = mV * Math.Util.Log10(nValue) + nV
                    Dim vdLine As New vdLine(New gPoint(x1, nY_screen), New gPoint(x2, nY_screen))
                    Documents.AddEntityToDocument(vdLine, vdDocument, "GRID")
                    vdDocument.ActiveLayer = vdDocument.Layers.FindName("GRID_TEXT")
                    ' Vertical-axis values are right-justified and end 2 units left of x1, so they
                    ' sit outside the plot beside their horizontal grid line.
                    Documents.AddTextToDocument(vdDocument, nValue.ToString, New gPoint(x1 - 2, nY_screen), nFontSize - 0.5, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, _
                                      CType(100, VectorDraw.Professional.Constants.VdConstVerJust))
                End If
            Next
        Next


        ' Curves and donuts go on layer 0, which is created if it is missing, instead of on the
        ' locked grid layers.
        If vdDocument.Layers.FindName("0") Is Nothing Then
            vdDocument.Layers.Add("0")
        End If
        vdDocument.ActiveLayer = vdDocument.Layers.FindName("0")

        'CURVES
        If aCurvesPoints IsNot Nothing Then
            If aCurvesPoints.Count > 0 Then
                ' OP and P0 capture the first two screen points, and PP and IP the last two; their
                ' angles later orient the start and end labels.
                Dim OP As gPoint = Nothing, P0 As gPoint = Nothing, PP As gPoint = Nothing, IP As gPoint = Nothing
                Dim nAngle1 As Double, nAngle2 As Double
                For nGP As Integer = 0 To aCurvesPoints.Count - 1
                    Dim vdCurvePoints As gPoints = aCurvesPoints.Item(nGP)
                    If vdCurvePoints IsNot Nothing Then
                        If vdCurvePoints.Count > 0 Then
                            Dim vdtPoints As New gPoints
                            ' Each data point passes through the same log mapping as the grid, so
                            ' curve values must use the same units as H1..H2 and nV1..nV2.
                            For gp As Integer = 0 To vdCurvePoints.Count - 1
                                Dim nPoint_screenX As Single = mX * Math.Util.Log10(vdCurvePoints.Item(gp).x) + nX
                                Dim nPoint_screenY As Single = mV * Math.Util.Log10(vdCurvePoints.Item(gp).y) + nV
                                vdtPoints.Add(New gPoint(nPoint_screenX, nPoint_screenY))
                                ' The end checks and the start checks are separate If blocks, so
                                ' one index can feed both. In a two-point curve, index 0 is both
                                ' the first and the second-to-last point.
                                If gp = vdCurvePoints.Count - 2 Then
                                    PP = New gPoint(nPoint_screenX, nPoint_screenY)
                                ElseIf gp = vdCurvePoints.Count - 1 Then
                                    IP = New gPoint(nPoint_screenX, nPoint_screenY)
                                    nAngle1 = PP.GetAngle(IP)
                                End If
                                If gp = 0 Then
                                    OP = New gPoint(nPoint_screenX, nPoint_screenY)
                                ElseIf gp = 1 Then
                                    P0 = New gPoint(nPoint_screenX, nPoint_screenY)
                                    nAngle2 = OP.GetAngle(P0)
                                End If
                            Next
                            ' Property layout: 0 pen width, 1 colour, 2 highlight flag, 3 polyline
                            ' label, 4 text after the last point, 5 text before the first point, 6
                            ' fill colour or Nothing, 7 hatch fill mode (read only when 6 is set).
                            Dim aProp As Object() = aCurveProperties.Item(nGP)
                            Dim vdPolyline As New vdPolyline
                            ' The polyline is added with an empty layer name before it is filled;
                            ' the With block below then sets vertices and style on that same
                            ' object.
                            Documents.AddEntityToDocument(vdPolyline, vdDocument, "")
                            With vdPolyline
                                For v As Integer = 0 To vdtPoints.Count - 1
                                    .VertexList.Add(vdtPoints.Item(v).x, vdtPoints.Item(v).y, 0, 0)
                                Next
                                .PenWidth = CDbl(aProp(0))
                                .PenColor.SystemColor = aProp(1)
                                .HighLight = CBool(aProp(2))
                                .Label = CStr(aProp(3))
                                ' A fill colour also closes the polyline, so the hatch covers the
                                ' area bounded by the curve and the segment from its last vertex
                                ' back to its first.
                                If Not aProp(6) Is Nothing Then
                                    .HatchProperties = New vdHatchProperties(CInt(aProp(7)))
                                    .HatchProperties.FillColor.SystemColor = aProp(6)
                                    .Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
                                End If
                            End With
                            ' An empty string skips the end text. Otherwise the text goes 2 units
                            ' past the last vertex in the direction of the final segment,
                            ' left-justified so it runs outward, rotated to that segment and drawn
                            ' in the curve's colour.
                            If aProp(4).ToString <> "" Then
                                Dim HP As gPoint = vdtPoints.Item(vdtPoints.Count - 1)
                                Dim InsP As gPoint = HP.Polar(nAngle1, 2)
                                vdText = Documents.AddTextToDocument(vdDocument, aProp(4).ToString, InsP, 2.5, 1, aProp(1), VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, _
                                                                     CType(100, VectorDraw.Professional.Constants.VdConstVerJust))
                                vdText.Rotation = nAngle1
                            End If

                            If aProp(5).ToString <> "" Then
                                Dim OP1 As gPoint = vdtPoints.Item(0)
                                ' The start text goes 2 units backwards from the first vertex (the
                                ' first segment's angle plus PI) and is right-justified, so it
                                ' ends just before the curve. Its rotation uses the forward angle,
                                ' so it lines up with the segment.
                                Dim InsP As gPoint = OP1.Polar(System.Math.PI + nAngle2, 2)
                                vdText = Documents.AddTextToDocument(vdDocument, aProp(5).ToString, InsP, 2.5, 1, aProp(1), VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, _
                                                                     CType(100, VectorDraw.Professional.Constants.VdConstVerJust))
                                vdText.Rotation = nAngle2
                            End If
                        End If
                    End If
                Next
            End If
        End If

        'DESITY DONUTS
        If aDonutsPoints IsNot Nothing Then
            If aDonutsPoints.Count > 0 Then
                For n As Integer = 0 To aDonutsPoints.Count - 1
                    ' Donut coordinates use the same log mapping as the curves, so each marker
                    ' lands on the plotted scale.
                    Dim nX_screen As Single = mX * Math.Util.Log10(aDonutsPoints.Item(n).x) + nX
                    Dim nY_screen As Single = mV * Math.Util.Log10(aDonutsPoints.Item(n).y) + nV
                    Dim vdDonut As New vdCircle
                    ' Each circle is set up with the document's defaults and added straight to the
                    ' active layout. It then gets radius 1, a red outline and a solid yellow fill.
                    vdDonut.SetUnRegisterDocument(vdDocument)
                    vdDonut.setDocumentDefaults()
                    vdDocument.ActiveLayOut.Entities.AddItem(vdDonut)
                    With vdDonut
                        .Center = New gPoint(nX_screen, nY_screen)
                        .Radius = 1
                        .PenColor.SystemColor = System.Drawing.Color.Red
                        .HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                        .HatchProperties.FillColor.SystemColor = System.Drawing.Color.Yellow
                    End With

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear counterpart of DrawLogCurve: a value v maps along the straight line through (H1, x1)
    ''' and (H2, x2), and likewise vertically through (nV1, y1) and (nV2, y2). Grid lines are placed
    ''' every nDH and every nDV units. Here aCurvesPoints is required, and aDonutsProperties, when
    ''' given, labels each donut.
    ''' </summary>
    Public Shared Sub DrawCurve(ByVal vdDocument As VectorDraw.Professional.vdObjects.vdDocument, _
                                ByVal x1 As Single, ByVal x2 As Single, _
                                ByVal H1 As Single, ByVal H2 As Single, ByVal nDH As Single, _
                                ByVal cXaxisName As String, _
                                ByVal y1 As Single, ByVal y2 As Single, _
                                ByVal nV1 As Single, ByVal nV2 As Single, ByVal nDV As Single, _
                                ByVal cYAxisName As String, _
                                ByVal aCurvesPoints As ArrayList, _
                                ByVal aCurveProperties As ArrayList, _
                                ByVal aDonutsPoints As gPoints, _
                                ByVal cTitle As String, _
                                Optional ByVal aDonutsProperties As ArrayList = Nothing)

        Dim nFontSize As Single = 3
        Dim vdText As vdText
        ' Both grid layers are created here but not locked; grid lines and labels are then
        ' assigned to them by name.
        vdDocument.Layers.Add("GRID")
        vdDocument.Layers.Add("GRID_TEXT")

        'AXES LABELS
        Documents.AddTextToDocument(vdDocument, cXaxisName, New gPoint((x1 + x2) / 2, y1 - 12), nFontSize + 1, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                    CType(24, VectorDraw.Professional.Constants.VdConstVerJust))

        vdText = Documents.AddTextToDocument(vdDocument, cYAxisName, New gPoint(x1 - 10, (y1 + y2) / 2), nFontSize + 1, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                             CType(24, VectorDraw.Professional.Constants.VdConstVerJust))
        vdText.Rotation = System.Math.PI / 2

        'SCALES
        vdText = Documents.AddTextToDocument(vdDocument, cTitle, New gPoint((x1 + x2) / 2, y2 + 5), nFontSize + 1, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                             CType(24, VectorDraw.Professional.Constants.VdConstVerJust))

        Dim aPuntosDensidad As New ArrayList

        'AYUDA PARA DIBUJAR LAS RETICULAS
        Dim mX As Single = (x1 - x2) / (H1 - H2)
        ' Example: H1=0, H2=50, x1=20, x2=120 give mX=2 and nX=20, so the value 25 maps to x=70.
        Dim nX As Single = (x2 * H1 - x1 * H2) / (H1 - H2)

        '-------------------------------------
        'PERMEABILIDAD
        '-------------------------------------
        Dim nValor As Single = H1
        ' Steps from H1 by nDH while the value stays at or below H2, so nDH must be positive for
        ' the loop to end. With H1=0, H2=50 and nDH=10 it draws six lines, at 0, 10, 20, 30, 40
        ' and 50.
        While nValor <= H2
            Dim nX_pantalla As Single = mX * nValor + nX
            Dim vdEntities As vdEntities
            vdEntities = vdDocument.ActiveLayOut.Entities
            Dim P1 As gPoint, P2 As gPoint
            P1 = New gPoint(nX_pantalla, y1)
            P2 = New gPoint(nX_pantalla, y2)
            Documents.AddLineToDocument(vdDocument, PenColors.DarkGrey, 0, "GRID", P1, P2, VelmeMex.Drawings.Constants.LineTypes.SOLID)
            aPuntosDensidad.Add(P1)
            aPuntosDensidad.Add(P2)
            ' "N1" gives one decimal with the current culture's group separator; for example, 1000
            ' becomes "1,000.0" under an English culture. The last argument puts the label on
            ' GRID_TEXT.
            Documents.AddTextToDocument(vdDocument, nValor.ToString("N1"), New gPoint(nX_pantalla, y1 - 5), 2.5, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                        CType(24, VectorDraw.Professional.Constants.VdConstVerJust), "GRID_TEXT")
            vdEntities = Nothing
            nValor += nDH
        End While

        'AYUDA PARA DIBUJAR LAS RETICULAS
        Dim mV As Single = (y1 - y2) / (nV1 - nV2)
        ' Builds the same linear rule for the vertical axis, sending nV1 to y1 and nV2 to y2.
        Dim nV As Single = (y2 * nV1 - y1 * nV2) / (nV1 - nV2)

        '-------------------------------------
        'POROSIDAD
        '-------------------------------------
        Dim nValor2 As Single = nV1
        ' Stepping works as for the horizontal axis: nDV must be positive, and each horizontal
        ' line gets a centred label 2 units left of x1.
        While nValor2 <= nV2
            Dim nY_pantalla As Single = mV * nValor2 + nV
            Dim vdEntities As vdEntities
            vdEntities = vdDocument.ActiveLayOut.Entities
            Documents.AddLineToDocument(vdDocument, PenColors.DarkGrey, 0, "GRID", New gPoint(x1, nY_pantalla), _
                                        New gPoint(x2, nY_pantalla), VelmeMex.Drawings.Constants.LineTypes.SOLID)
            Documents.AddTextToDocument(vdDocument, nValor2.ToString("N1"), New gPoint(x1 - 2, nY_pantalla), 2.5, 1, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, _
                                        CType(24, VectorDraw.Professional.Constants.VdConstVerJust), "GRID_TEXT")

            vdEntities = Nothing
            nValor2 += nDV
        End While


        ' These points and angles are declared once, outside the curve loop, so values carry from
        ' one curve to the next unless the current curve overwrites them.
        Dim P0 As gPoint = Nothing, PP As gPoint = Nothing, IP As gPoint = Nothing, OP As gPoint = Nothing
        Dim nAngle1 As Double, nAngle2 As Double

        'CURVAS DE MATERIAL
        vdDocument.ActiveLayer = vdDocument.Layers.FindName("0")
        ' aCurvesPoints must not be Nothing here. Layer 0 is only looked up at this point, not
        ' created as in DrawLogCurve.
        For n As Integer = 0 To aCurvesPoints.Count - 1
            Dim aPuntosCurva As gPoints = aCurvesPoints.Item(n)
            Dim aPuntosCurva_screen As New gPoints
            For m As Integer = 0 To aPuntosCurva.Count - 1
                Dim nX_pantalla As Single = mX * aPuntosCurva.Item(m).x + nX
                Dim nY_pantalla As Single = mV * aPuntosCurva.Item(m).y + nV
                aPuntosCurva_screen.Add(New gPoint(nX_pantalla, nY_pantalla))
                ' Select Case runs only its first matching branch, so indices 0 and 1 always take
                ' the start cases. Here P0 and PP hold the first two points, whose angle is
                ' nAngle2; OP and IP hold the last two, whose angle is nAngle1.
                Select Case m
                    Case 0
                        P0 = New gPoint(nX_pantalla, nY_pantalla)
                    Case 1
                        PP = New gPoint(nX_pantalla, nY_pantalla)
                        nAngle2 = P0.GetAngle(PP)
                    Case aPuntosCurva.Count - 2
                        OP = New gPoint(nX_pantalla, nY_pantalla)
                    Case aPuntosCurva.Count - 1
                        IP = New gPoint(nX_pantalla, nY_pantalla)
                        nAngle1 = OP.GetAngle(IP)
                End Select

            Next
            ' Uses the same eight-slot property layout as DrawLogCurve, at the same index as the
            ' curve.
            Dim aProp As Object() = aCurveProperties.Item(n)
            Dim vdPolyline As New vdPolyline
            ' The polyline takes the document defaults and is added directly to the active
            ' layout's entities before its vertices and style are set.
            vdPolyline.SetUnRegisterDocument(vdDocument)
            vdPolyline.setDocumentDefaults()
            vdDocument.ActiveLayOut.Entities.AddItem(vdPolyline)
            With vdPolyline
                For u As Integer = 0 To aPuntosCurva_screen.Count - 1
                    .VertexList.Add(aPuntosCurva_screen.Item(u).x, aPuntosCurva_screen.Item(u).y, 0, 0)
                Next
                .PenWidth = CDbl(aProp(0))
                .PenColor.SystemColor = aProp(1)
                .HighLight = CBool(aProp(2))
                .Label = CStr(aProp(3))
                If Not aProp(6) Is Nothing Then
                    .HatchProperties = New vdHatchProperties(CInt(aProp(7)))
                    .HatchProperties.FillColor.SystemColor = aProp(6)
                    .Flag = VectorDraw.Professional.Constants.VdConstPlineFlag.PlFlagCLOSE
                End If
            End With
            ' End and start texts follow the same placement as in DrawLogCurve: 2 units beyond
            ' each end along its segment, justified away from the curve.
            If aProp(4).ToString <> "" Then
                Dim HP As gPoint = aPuntosCurva_screen.Item(aPuntosCurva_screen.Count - 1)
                Dim InsP As gPoint = HP.Polar(nAngle1, 2)
                vdText = Documents.AddTextToDocument(vdDocument, aProp(4).ToString, InsP, 2.5, 1, aProp(1), VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, _
                                                     CType(100, VectorDraw.Professional.Constants.VdConstVerJust))
                vdText.Rotation = nAngle1
            End If

            If aProp(5).ToString <> "" Then
                Dim OP1 As gPoint = aPuntosCurva_screen.Item(0)
                Dim InsP As gPoint = OP1.Polar(System.Math.PI + nAngle2, 2)
                vdText = Documents.AddTextToDocument(vdDocument, aProp(5).ToString, InsP, 2.5, 1, aProp(1), VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, _
                                                     CType(100, VectorDraw.Professional.Constants.VdConstVerJust))
                vdText.Rotation = nAngle2
            End If
        Next

        '-------------
        'puntos a dibujar por densidad
        '-------------
        If aDonutsPoints IsNot Nothing Then
            If aDonutsPoints.Count > 0 Then
                For d As Integer = 0 To aDonutsPoints.Count - 1
                    ' Unlike the curve points, the donut coordinates are held as Double, and each
                    ' marker gets the same red and yellow radius-1 style.
                    Dim nX_pantalla As Double = mX * aDonutsPoints.Item(d).x + nX
                    Dim nY_pantalla As Double = mV * aDonutsPoints.Item(d).y + nV
                    Dim vdDonut As New vdCircle
                    vdDonut.SetUnRegisterDocument(vdDocument)
                    vdDonut.setDocumentDefaults()
                    vdDocument.ActiveLayOut.Entities.AddItem(vdDonut)
                    With vdDonut
                        .Center = New gPoint(nX_pantalla, nY_pantalla)
                        .Radius = 1
                        .PenColor.SystemColor = System.Drawing.Color.Red
                        .HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                        .HatchProperties.FillColor.SystemColor = System.Drawing.Color.Yellow
                    End With


                    ' When labels are supplied, aDonutsProperties must have an entry for every
                    ' donut index: 0 is the text, 1 the horizontal justification and 2 the
                    ' vertical justification. The text is drawn in red at the donut's centre.
                    If aDonutsProperties IsNot Nothing Then
                        Dim aPropDon As Object() = aDonutsProperties.Item(d)
                        vdText = Documents.AddTextToDocument(vdDocument, aPropDon(0).ToString, New gPoint(nX_pantalla, nY_pantalla), 2.5, 1, PenColors.Red, aPropDon(1), aPropDon(2))
                    End If
                Next
            End If
        End If

    End Sub
End Class
End Namespace
