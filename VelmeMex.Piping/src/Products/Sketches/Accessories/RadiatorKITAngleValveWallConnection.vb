' Builds the 3D figures and four connection ports of a radiator accessory with two stacked bodies,
' one at Z = 0 and one at Z = RadiatorCentersDistance, joined by a cylinder and fed by two side
' pipe stubs. GetAccessoryModel3DFigures returns a quick set of axis lines when curveResolution is
' 0. Otherwise it builds closed profiles, revolves them into polyfaces and places them with
' matrices, then adds hex nuts, the joining cylinder and a hand wheel or thermostatic head. The
' port properties use the same inherited dimensions (L0 to L8) and RadiatorCentersDistance as the
' geometry, so each port sits on a drawn pipe end. The side field is the only state of the class,
' and the methods need no call order.
Imports System.Drawing

Namespace Products.Sketches.Accessories

    Public Class RadiatorKITAngleValveWallConnection

        Inherits InformationModeler

        ''' <summary>
        ''' Sets the sign of every Y-axis rotation and of the 0.03 X offset of the side nuts: Left
        ''' rotates by -90° and offsets by -0.03, and any other value mirrors both.
        ''' </summary>
        Dim side As ModelConnection.Sides = ModelConnection.Sides.Left

        ''' <summary>
        ''' Only forwards the model to InformationModeler; this class sets up no state of its own.
        ''' </summary>
        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)

        End Sub

        ''' <summary>
        ''' Gives an empty list when L1 is 0, axis lines when curveResolution is 0, and otherwise
        ''' the full solid set. The solid branch reuses one mPoly and the same point variables for
        ''' several profiles, so each profile must be rebuilt or cleared before it is revolved.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D,
                                                             ByVal myColor As Color,
                                                             ByVal lAssemblyView As Boolean,
                                                             ByVal curveResolution As Integer,
                                                             Optional ByVal extraData As ModelerExtraData = Nothing
                                                             ) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' A default ModelerExtraData lets extraData.RadiatorCentersDistance be read below
            ' without a null check; only ThermostaticDetail is tested for Nothing.
            If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5)

            Dim mResult As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '---ÌñçéÞê êáìðýëçò ãùíéþäïõò---
            If Me.L1 = 0.0# Then Return mResult

            '===
            Dim mRa1 As Double = 0.0#
            ' With mRa1 fixed at 0, mRa2 is -2 * Pipe1_Thickness; for example a thickness of 0.002
            ' gives -0.004, so a width such as (L5 - mRa2) / 2 becomes (L5 + 0.004) / 2.
            Dim mRa2 As Double = mRa1 - 2 * Pipe1_Thickness
            ' With mRa1 at 0 this is L7 / 2. For example L7 = 0.03 gives 0.015, and with mRa2 =
            ' -0.004 the step (mRd2 - mRa2) / 2 comes to 0.0095.
            Dim mRd2 As Double = (mRa1 + L7) / 2
            '===
            Dim mPoly As New VelmeMex.Geometry.Polyline
            Dim P0, P1, P1B, P2, P2A, P3, P3A, P4, P4A, P5, P5A, P6, P7, P8, P9 As VelmeMex.Geometry.Point
            Dim M1, M1B, M2, M3, M4, M5, M6, M7 As VectorDraw.Geometry.Matrix
            Dim mLine As VelmeMex.Geometry.Line
            Dim P11, P12, P13, P14 As VelmeMex.Geometry.Point
            Dim mPolyLine As VelmeMex.Geometry.Polyline
            P0 = New VelmeMex.Geometry.Point(0, 0, 0)
            P1B = New VelmeMex.Geometry.Point(0, 0, 0)
            ' Only the line-drawing branch uses these positions. P1–P4 runs in Z at Y = -(L3 -
            ' L8), from RadiatorCentersDistance down to -L2, and P3–P5 is the same run one L1
            ' further along -Y; the solid branch overwrites all four points.
            P1 = New VelmeMex.Geometry.Point(0, -(L3 - L8), extraData.RadiatorCentersDistance)
            P4 = New VelmeMex.Geometry.Point(0, -(L3 - L8), -L2)
            P3 = New VelmeMex.Geometry.Point(0, -(L3 - L8) - L1, 0)
            P5 = New VelmeMex.Geometry.Point(0, -(L3 - L8) - L1, -L2)
            '===ÊÞôïò ãùíéþäïõò èåôéêïý óùëÞíá+ðñüóáîç óå Üëëü óùëÞíá + êÜôù êáðÜêé
            If curveResolution = 0 Then
                '---ÂãÜëå ôï Üîïíá---
                mLine = New VelmeMex.Geometry.Line(P0, P3) : mResult.Add(mLine.ToVdline(doc, myColor))
                ' P0–P3 runs from the origin along -Y, and the two Z runs follow, each with a
                ' cross line centred on its lower end.
                mLine = New VelmeMex.Geometry.Line(P1, P4) : mResult.Add(mLine.ToVdline(doc, myColor))
                P11 = P4.PolarUp(mRa1 / 2) : P12 = P4.PolarDown(mRa1 / 2) : mLine = New VelmeMex.Geometry.Line(P11, P12, "") : mResult.Add(mLine.ToVdline(doc, myColor))
                mLine = New VelmeMex.Geometry.Line(P3, P5) : mResult.Add(mLine.ToVdline(doc, myColor))
                P13 = P5.PolarUp(mRa1 / 2) : P14 = P5.PolarDown(mRa1 / 2) : mLine = New VelmeMex.Geometry.Line(P13, P14, "") : mResult.Add(mLine.ToVdline(doc, myColor))
                '---"Öôéá÷íßäé"---
                P11 = P1.PolarUp((L3 - L8) / 2) : P12 = New VelmeMex.Geometry.Point(P11.X, P11.Y, P11.Z + (L3 - L8) / 2) : P13 = New VelmeMex.Geometry.Point(P11.X, P11.Y, P11.Z - (L3 - L8) / 2)
                ' P12 and P13 lie (L3 - L8) / 2 above and below P11 in Z, so together with P1 the
                ' closed polyline makes a triangle at the upper end; the branch returns before any
                ' solid or handle is added.
                mPolyLine = New VelmeMex.Geometry.Polyline(True, P1, P12, P13) : mResult.Add(mPolyLine.ToVdPolyline(doc, myColor))
                '===
                Return mResult
            End If
            '===
            '---Âáóéêçò Üíôëçóçò---
            If lAssemblyView Then
                '---ÂãÜëå ôï Üîïíá---
                P1 = P0.PolarUp(L3 + L1 + L5 / 2 - L8)
                ' The stepped outline splits L8 into L8 / 3 and 2 * L8 / 3, adds a seat (L7 -
                ' mRa1) / 2 wide and L6 high, and ends in a base of half-width (L5 - mRa2) / 2; P0
                ' and P1 share X = 0.
                P2 = P1.PolarLeft((mRd2 - mRa2) / 2)
                P3 = P2.PolarDown(L8 / 3)
                P4 = P3.PolarRight((mRd2 - mRa1) / 2)
                P5 = P4.PolarDown(2 * L8 / 3)
                P6 = P5.PolarLeft((L7 - mRa1) / 2)
                P7 = P6.PolarDown(L6)
                P8 = P7.PolarRight((L7 - L5) / 2)
                P9 = P0.PolarLeft((L5 - mRa2) / 2)
                ' This builds a new closed polyline and replaces the empty one created at
                ' declaration, whereas the other branch appends to that declared instance.
                mPoly = New VelmeMex.Geometry.Polyline(True, P0, P1, P2, P3, P4, P5, P6, P7, P8, P9)
            Else
                '---ÂãÜëå ôï Üîïíá---
                P1 = P1B.PolarUp(L3 + L1 + L5 / 2)
                ' The detailed outline stands L8 taller than the assembly one, because it has no
                ' -L8 term. It adds an edge P2A–P3A of length L8, offset by (mRa1 - mRa2) / 2,
                ' which equals Pipe1_Thickness (for example 0.002).
                P2A = P1.PolarLeft((mRa1 - mRa2) / 2)
                P3A = P2A.PolarDown(L8)
                P3 = P3A.PolarLeft((mRd2 - mRa1) / 2)
                P4 = P3.PolarDown(L8 / 3)
                P5A = P4.PolarRight((mRd2 - mRa1) / 2)
                P4A = P5A.PolarDown(2 * L8 / 3)
                P6 = P4A.PolarLeft((L7 - mRa1) / 2)
                P7 = P6.PolarDown(L6)
                P8 = P7.PolarRight((L7 - L5) / 2)
                P9 = P0.PolarLeft((L5 - mRa2) / 2)
                '---Äçìéïõñãåßá Ñïþò---
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P0))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1))
                ' The points produced between P2A and P3A with spacing Pipe1_Pitch are inserted
                ' between P1 and P3 in vertex order, so the outline stays a single loop.
                For Each newPoint As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2A, P3A, Pipe1_Pitch)
                    mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(newPoint))
                Next
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P3))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P4))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P5A))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P4A))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P6))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9))
            End If


            ' Sets the closed flag for the branch that filled the polyline vertex by vertex; the
            ' assembly branch already passed True.
            mPoly.IsClosed = True

            '---Óõíâßâáóç Ìÿäçò---
            M1 = New VectorDraw.Geometry.Matrix
            ' The lower body is turned -90° about X and shifted along -Y by L3 + L1 + L5 / 2 - L8,
            ' which is the height of P1 in the assembly outline.
            M1.RotateXMatrix(-Math.PI / 2)
            M1.TranslateMatrix(0, -(L3 + L1 + L5 / 2 - L8), 0)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M1))

            '---Ìåãïí Âßäá (áðÝíáíôé)---
            M2 = New VectorDraw.Geometry.Matrix
            M2.RotateXMatrix(-Math.PI / 2)
            ' The large nut (width L7, height L6) sits 2 * L8 along -Y, whatever the value of L1.
            M2.TranslateMatrix(0, -2 * L8, 0)
            mResult.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, M2))
            '===
            '---ÂãÜëå ôï Üîïíá---
            P1 = P0.PolarUp(L0)
            ' This rectangle is L0 long and (L5 - mRa2) / 2 wide, and it is reused unchanged for
            ' all four stubs below; for example L5 = 0.02 and mRa2 = -0.004 give a width of 0.012.
            P2 = P1.PolarLeft((L5 - mRa2) / 2)
            P3 = P0.PolarLeft((L5 - mRa2) / 2)
            mPoly.Vertexes.Clear()
            mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P0)) : mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1)) : mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P2)) : mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P3))
            mPoly.IsClosed = True
            '---Óõíâßâáóç Ìÿäçò---
            M3 = New VectorDraw.Geometry.Matrix
            ' Left and the other sides use opposite rotation signs, so the stub mirrors with side;
            ' its Y shift equals the Y of ConnectionPort3.
            If side = ModelConnection.Sides.Left Then
                M3.RotateYMatrix(-Math.PI / 2)
            Else
                M3.RotateYMatrix(Math.PI / 2)
            End If
            M3.TranslateMatrix(0, -(L3 - L8), 0)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M3))

            '---Ãéñüóôéëï---
            M1B = New VectorDraw.Geometry.Matrix
            If side = ModelConnection.Sides.Left Then
                M1B.RotateYMatrix(-Math.PI / 2)
            Else
                M1B.RotateYMatrix(Math.PI / 2)
            End If
            ' The nut is pushed 0.03 in X in the direction set by side and placed at the stub's Y,
            ' with width L5 and height L6.
            If side = ModelConnection.Sides.Left Then M1B.TranslateMatrix(-0.03, -(L3 - L8), 0) Else M1B.TranslateMatrix(0.03, -(L3 - L8), 0)

            mResult.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, M1B))
            '---Äåýôåñï ãéñüóôéëï---
            M3 = New VectorDraw.Geometry.Matrix
            If side = ModelConnection.Sides.Left Then
                M3.RotateYMatrix(-Math.PI / 2)
            Else
                M3.RotateYMatrix(Math.PI / 2)
            End If
            ' The second stub sits one L1 further along -Y, at the Y of ConnectionPort4; its nut
            ' follows the same side rules and 0.03 offset.
            M3.TranslateMatrix(0, -L1 - (L3 - L8), 0)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M3))
            Dim MB3 = New VectorDraw.Geometry.Matrix
            If side = ModelConnection.Sides.Left Then
                MB3.RotateYMatrix(-Math.PI / 2)
            Else
                MB3.RotateYMatrix(Math.PI / 2)
            End If
            If side = ModelConnection.Sides.Left Then MB3.TranslateMatrix(-0.03, -L1 - (L3 - L8), 0) Else MB3.TranslateMatrix(0.03, -L1 - (L3 - L8), 0)

            mResult.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, MB3))


            '---Óùëçíáêé êáìðýëçò (êÜôù)---
            M4 = New VectorDraw.Geometry.Matrix
            ' This is an unrotated copy of the stub at Y = -(L3 - L8) and Z = 0, below the point
            ' where the cylinder starts at Z = L2.
            M4.TranslateMatrix(0, -(L3 - L8), 0)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M4))
            '===
            '---Óùëçíáêé êáìðýëçò (ðÜíù)---
            M5 = New VectorDraw.Geometry.Matrix
            ' The upper stub sits at Z = RadiatorCentersDistance - L2. The cylinder added later
            ' starts at Z = L2 and is RadiatorCentersDistance - 2 * L2 long, so it ends here; for
            ' example 0.5 and L2 = 0.05 give a run from 0.05 to 0.45.
            M5.TranslateMatrix(0, -(L3 - L8), extraData.RadiatorCentersDistance - L2)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M5))
            '---ÂãÜëå ôï Üîïíá---
            mPoly.Vertexes.Clear()
            ' The upper body uses the same outline as the lower one but without the L1 term in its
            ' height. The assembly branch replaces mPoly, while the other branch refills the
            ' cleared instance and sets IsClosed itself at the end.
            If lAssemblyView Then
                '---ÂãÜëå ôï Üîïíá---
                P1 = P0.PolarUp(L3 + L5 / 2 - L8)
                P2 = P1.PolarLeft((mRd2 - mRa2) / 2)
                P3 = P2.PolarDown(L8 / 3)
                P4 = P3.PolarRight((mRd2 - mRa1) / 2)
                P5 = P4.PolarDown(2 * L8 / 3)
                P6 = P5.PolarLeft((L7 - mRa1) / 2)
                P7 = P6.PolarDown(L6)
                P8 = P7.PolarRight((L7 - L5) / 2)
                P9 = P0.PolarLeft((L5 - mRa2) / 2)
                mPoly = New VelmeMex.Geometry.Polyline(True, P0, P1, P2, P3, P4, P5, P6, P7, P8, P9)
            Else
                '---ÂãÜëå ôï Üîïíá---
                P1 = P0.PolarUp(L3 + L5 / 2)
                P2A = P1.PolarLeft((mRa1 - mRa2) / 2)
                P3A = P2A.PolarDown(L8)
                P3 = P3A.PolarLeft((mRd2 - mRa1) / 2)
                P4 = P3.PolarDown(L8 / 3)
                P5A = P4.PolarRight((mRd2 - mRa1) / 2)
                P4A = P5A.PolarDown(2 * L8 / 3)
                P6 = P4A.PolarLeft((L7 - mRa1) / 2)
                P7 = P6.PolarDown(L6)
                P8 = P7.PolarRight((L7 - L5) / 2)
                P9 = P0.PolarLeft((L5 - mRa2) / 2)
                '---Äçìéïõñãåßá Ñïþò---
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P0))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P1))
                For Each newPoint As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2A, P3A, Pipe1_Pitch)
                    mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(newPoint))
                Next
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P3))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P4))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P5A))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P4A))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P6))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P7))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P8))
                mPoly.Vertexes.Add(New VelmeMex.Geometry.Vertex(P9))
                mPoly.IsClosed = True
            End If
            '---Óõíâßâáóç Ìÿäçò---
            M6 = New VectorDraw.Geometry.Matrix
            ' Uses the same rotation as M1, shifted by this profile's own height and raised to Z =
            ' RadiatorCentersDistance.
            M6.RotateXMatrix(-Math.PI / 2)
            M6.TranslateMatrix(0, -(L3 + L5 / 2 - L8), extraData.RadiatorCentersDistance)
            mResult.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, mPoly, mRa2 / 2, curveResolution, myColor, M6))

            '---Ìåãïí Âßäá (áðÝíáíôé)---
            M7 = New VectorDraw.Geometry.Matrix
            M7.RotateXMatrix(-Math.PI / 2)
            ' Mirrors M2 (the same -2 * L8 shift) on the upper level.
            M7.TranslateMatrix(0, -2 * L8, extraData.RadiatorCentersDistance)
            mResult.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, M7))

            '---Óùëçíáðáêêïýìá ìåãÜëï---
            mResult.AddRange(VelmeMex.Drawings.CommonSketches.GetCylinderFigures(doc, 0.016, extraData.RadiatorCentersDistance - 2 * L2, myColor, New VelmeMex.Geometry.Point(0, -(L3 - L8), L2), curveResolution, VelmeMex.Drawings.CommonSketches.KapakiaStyles.Style3))
            '---ÈÝóç íá åø÷åéñéóôåß---
            '---ËÜâá---
            Dim MA8 As New VectorDraw.Geometry.Matrix
            ' Uses the opposite rotation sign to the bodies and sits at Y = -(L3 - L8) - L5 / 2 on
            ' the upper level.
            MA8.RotateXMatrix(Math.PI / 2)
            MA8.TranslateMatrix(0, -(L3 - L8) - L5 / 2, extraData.RadiatorCentersDistance)
            If extraData.ThermostaticDetail IsNot Nothing Then
                ' These values are divided by 1000 (for example 25 becomes 0.025) before taking
                ' the place that L4 and L14 have in the hand-wheel call.
                Dim DIM_L4 As Double = extraData.ThermostaticDetail.DIM_L4 / 1000
                Dim DIM_L14 As Double = extraData.ThermostaticDetail.DIM_L14 / 1000
                mResult.AddRange(PipeAccessorySketches.SpareParts_RadiatorThermostaticHead(doc, DIM_L4, DIM_L14, curveResolution, MA8))
            Else
                mResult.AddRange(PipeAccessorySketches.SpareParts_RadiatorValveHandWheel(doc, L4, L14, curveResolution, MA8))
            End If

            '===
            Return mResult

        End Function

        '===
        '---Point1---
        Public ReadOnly Property ConnectionPort1(ByVal extraData As ModelerExtraData) As ConnectionPort
            Get
                ' Sits at (0, 0, RadiatorCentersDistance) and points one unit along +Y. It needs
                ' extraData for its Z, which is why this property takes a parameter and the others
                ' do not.
                Dim mPoint As New VelmeMex.Geometry.Point(0, 0, extraData.RadiatorCentersDistance)
                Dim mLine As New VelmeMex.Geometry.Line(mPoint, New VelmeMex.Geometry.Point(mPoint.X, mPoint.Y + 1, mPoint.Z))
                Dim mPort = New ConnectionPort(mLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, , , Color.DarkRed, "Port1")
                Return mPort
            End Get
        End Property
        '---Point2---
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Sits at the origin and points along -Y; it also uses AccessoryModel.Port2 but is
                ' marked Inlet.
                Dim mPoint As New VelmeMex.Geometry.Point(0, 0, 0)
                Dim mLine As New VelmeMex.Geometry.Line(mPoint, New VelmeMex.Geometry.Point(mPoint.X, mPoint.Y - 1, mPoint.Z))
                Dim mPort = New ConnectionPort(mLine, AccessoryModel.Port2, ModelConnection.Directions.Inlet, , , Color.DarkBlue, "Port2")
                Return mPort
            End Get
        End Property
        '---Point3---
        Public ReadOnly Property ConnectionPort3 As ConnectionPort
            Get
                ' Sits at X = -L0, the stub length, and at the Y of the first stub, pointing +X
                ' with AccessoryModel.Port1. X stays -L0 for either side value.
                Dim mPoint As New VelmeMex.Geometry.Point(-L0, -(L3 - L8), 0)
                Dim mLine As New VelmeMex.Geometry.Line(New VelmeMex.Geometry.Point(mPoint), New VelmeMex.Geometry.Point(mPoint.X + 1, mPoint.Y, mPoint.Z))
                Dim mPort = New ConnectionPort(mLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, , , Color.Red, "Port3")
                Return mPort
            End Get
        End Property
        '---Point4---
        Public ReadOnly Property ConnectionPort4 As ConnectionPort
            Get
                ' Sits one L1 further along -Y than ConnectionPort3 and points -X, marked Outlet.
                Dim mPoint As New VelmeMex.Geometry.Point(-L0, -(L1 + L3 - L8), 0)
                Dim mLine As New VelmeMex.Geometry.Line(New VelmeMex.Geometry.Point(mPoint), New VelmeMex.Geometry.Point(mPoint.X - 1, mPoint.Y, mPoint.Z))
                Dim mPort = New ConnectionPort(mLine, AccessoryModel.Port1, ModelConnection.Directions.Outlet, , , Color.Blue, "Port4")
                Return mPort
            End Get
        End Property
        '===
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            ' The ports are added in the order Port1 to Port4, and only Port1 reads extraData.
            If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5)
            Dim mResult As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            mResult.Add(ConnectionPort1(extraData))
            mResult.Add(ConnectionPort2)
            mResult.Add(ConnectionPort3)
            mResult.Add(ConnectionPort4)
            Return mResult
            '===
        End Function

        '===
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            '===
            If extraData Is Nothing Then extraData = New ModelerExtraData(Nothing, 0.5)
            '===
            Select Case True
                ' Select Case True returns the first matching pair: radiator requests map to
                ' ConnectionPort1 or ConnectionPort2, pipe requests to ConnectionPort3 or
                ' ConnectionPort4, and any other forElement value gives Nothing.
                Case (flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Radiator)
                    Return ConnectionPort1(extraData)
                Case (flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Radiator)
                    Return ConnectionPort2
                Case (flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Pipe)
                    Return ConnectionPort3
                Case (flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Pipe)
                    Return ConnectionPort4
                Case Else
                    Return Nothing
            End Select
            '===
        End Function

    End Class

End Namespace
