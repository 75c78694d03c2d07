' Builds either flat outline shapes or solid 3D pieces for a double accessory, along with its four
' connection ports. Everything is computed from dimension members that this class does not
' declare: L0, L1, L2, L6, L7 and Pipe1_OD. GetAccessoryModel3DFigures draws two matching sets of
' pieces, one at x = 0 and one shifted to x = L1. When curveResolution is 0 it returns outline
' triangles; otherwise it returns solid pieces, each placed by its own transformation matrix. The
' four ConnectionPort properties build new port objects each time they are read;
' GetConnectionPorts gathers them in order and GetConnectionPort picks one by flow direction and
' connecting element.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Drawings
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects


Namespace Products.Sketches.Accessories
''' <summary>
''' All geometry and every port position are derived on demand from the dimension members, so
''' nothing computed here is cached between calls.
''' </summary>
Public Class RadiatorDoubleConnectionValveAngle
    Inherits InformationModeler


#Region "   New"

    Public Sub New(Model As PipeAccessoryModel)
        ' The model goes straight to the base constructor; this class keeps no fields of its own.
        MyBase.New(Model)
    End Sub

#End Region


#Region "Graphical"

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean,
                                                         curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero L1 or L2 yields an empty list instead of degenerate geometry.
        If L1 = 0 Or L2 = 0 Then Return result


        'Point Calculations
        '==================
        Dim pipeRadius As Double = Pipe1_OD / 2

        'Curve Resolution = 0 / Small Scale Notation
        '============================================
        If curveResolution = 0 Then
            ' Outline mode draws each set as two closed triangles that share one apex. With L1 =
            ' 300 the first run triangle spans x = -100 to 100 at z = 0, with its apex at (0, 0,
            ' -L2). The second set is the same shape shifted by L1: it spans x = 200 to 400, with
            ' its apex at (300, 0, -L2).
            Dim Pt1 As New Point(L1 / 3, 0, 0)
            Dim Pt1p As New Point(-L1 / 3, 0, 0)
            Dim Pt1a As New Point(0, 0, -L2)
            Dim Pt1b As New Point(L1 + L1 / 3, 0, 0)
            Dim Pt1c As New Point(L1 - L1 / 3, 0, 0)
            Dim Pt1d As New Point(L1, 0, -L2)

            'Run
            Dim pline As New Polyline(True, Pt1, Pt1p, Pt1a)
            result.Add(pline.ToVdPolyline(doc, myColor))

            'Branch
            Pt1 = New Point(L1 / 3, L0, -L2)
            Pt1p = New Point(-L1 / 3, L0, -L2)
            pline = New Polyline(True, Pt1, Pt1p, Pt1a)
            result.Add(pline.ToVdPolyline(doc, myColor))

            'Run
            pline = New Polyline(True, Pt1b, Pt1c, Pt1d)
            result.Add(pline.ToVdPolyline(doc, myColor))

            'Branch
            Pt1b = New Point(L1 + L1 / 3, L0, -L2)
            Pt1c = New Point(L1 - L1 / 3, L0, -L2)
            pline = New Polyline(True, Pt1b, Pt1c, Pt1d)
            result.Add(pline.ToVdPolyline(doc, myColor))

            ' Returning here skips every solid piece below.
            Return result
        End If

        'Starting point input
        Dim Pt1e As New Point(0, 0, 0)
        ' The closed four-point profile is built from offsets of L2 and (L7 - Pipe1_OD) / 2; for
        ' example, L7 = 40 and Pipe1_OD = 20 give 10. The profile is revolved with pipeRadius to
        ' form each run body.
        Dim Pt2e As Point = Pt1e.PolarUp(L2)
        Dim Pt3e As Point = Pt2e.PolarLeft((L7 - Pipe1_OD) / 2)
        Dim Pt4e As Point = Pt1e.PolarLeft((L7 - Pipe1_OD) / 2)
        Dim sketch As New Polyline(True, Pt1e, Pt2e, Pt3e, Pt4e)


        'Body to Run 1
        '=============
        Dim trMatrix As New VectorDraw.Geometry.Matrix
        ' Each piece gets its own matrix. The run bodies sit at z = -L2 and the nuts at z = -2 *
        ' L6, and the x = L1 copies below reuse these same z offsets.
        trMatrix.TranslateMatrix(0, 0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix))

        'Body to Run 2
        '=============
        Dim trMatrix1 As New VectorDraw.Geometry.Matrix
        trMatrix1.TranslateMatrix(0, 0, -2 * L6)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, trMatrix1))

        'Body to Run 3
        '=============
        Dim trMatrix2 As New VectorDraw.Geometry.Matrix
        trMatrix2.TranslateMatrix(L1, 0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix2))

        'Body to Run 4
        '=============
        Dim trMatrix3 As New VectorDraw.Geometry.Matrix
        trMatrix3.TranslateMatrix(L1, 0, -2 * L6)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, trMatrix3))

        'Bonnet 1
        '========
        Dim trMatrix6 As New VectorDraw.Geometry.Matrix
        ' Rotation and translation are composed on one matrix, so the order of the calls matters.
        ' All three bonnet pieces sit at z = -L2 and differ only in x offset and size arguments.
        trMatrix6.RotateYMatrix(Math.PI / 2)
        trMatrix6.TranslateMatrix(0, 0, -L2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, L7, 0.4 * L1, curveResolution, True, myColor, trMatrix6))

        'Bonnet 2
        '========
        Dim trMatrix7 As New VectorDraw.Geometry.Matrix
        trMatrix7.RotateYMatrix(Math.PI / 2)
        trMatrix7.TranslateMatrix(0.6 * L1, 0, -L2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, L7, 0.4 * L1, curveResolution, True, myColor, trMatrix7))

        'Bonnet 3
        '========
        Dim trMatrix8 As New VectorDraw.Geometry.Matrix
        trMatrix8.RotateYMatrix(Math.PI / 2)
        ' The x offsets 0, 0.4 * L1 and 0.6 * L1 pair with factors of 0.4, 0.2 and 0.4 of L1 so
        ' that they meet end to end. With L1 = 300 the pieces cover 0 to 120, 120 to 180 and 180
        ' to 300.
        trMatrix8.TranslateMatrix(0.4 * L1, 0, -L2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, 2 / 3 * L7, 0.2 * L1, curveResolution, True, myColor, trMatrix8))


        'Angle Branch
        '============
        Pt1e = New Point(0, 0, 0)
        ' The branch profile keeps the run profile's width but takes a height of 2 * L0. It
        ' replaces sketch for both branch bodies below.
        Pt2e = Pt1e.PolarUp(2 * L0)
        Pt3e = Pt2e.PolarLeft((L7 - Pipe1_OD) / 2)
        Pt4e = Pt1e.PolarLeft((L7 - Pipe1_OD) / 2)
        sketch = New Polyline(True, Pt1e, Pt2e, Pt3e, Pt4e)

        'Body to Branch 1
        '================
        trMatrix = New VectorDraw.Geometry.Matrix()
        ' The revolved branch body is turned by -π/2 about X, then moved by -L0 in y and -L2 in z.
        trMatrix.RotateXMatrix(-Math.PI / 2)
        trMatrix.TranslateMatrix(0, -L0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix))

        'Body to Branch 2
        '================
        trMatrix2 = New VectorDraw.Geometry.Matrix
        ' The nut is first turned by π/6 about Z, then given the body's X rotation, and set at y =
        ' L0 - 2 * L6; for example, L0 = 50 and L6 = 10 give y = 30.
        trMatrix2.RotateZMatrix(-Math.PI / 6)
        trMatrix2.RotateXMatrix(-Math.PI / 2)
        trMatrix2.TranslateMatrix(0, (L0 - 2 * L6), -L2)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, 2 * L6, curveResolution, myColor, trMatrix2))

        'Branch2 End cap
        '================
        Dim len2 As Double = (Pipe1_OD + L7) / 2
        trMatrix3 = New VectorDraw.Geometry.Matrix()
        ' The end cap is rotated by +π/2 about X, the opposite sign to the branch bodies, and
        ' placed at the same y = -L0, z = -L2.
        trMatrix3.RotateXMatrix(Math.PI / 2)
        trMatrix3.TranslateMatrix(0, -L0, -L2)
        result.Add(CommonSketches.GetHexagonPolyface(doc, len2, 0.005, True, myColor, trMatrix3))

        'Body to Branch 3
        '================
        trMatrix = New VectorDraw.Geometry.Matrix()
        ' The second branch set repeats the first one shifted by L1 in x. trMatrix, trMatrix2 and
        ' trMatrix3 are reassigned to new matrices, so earlier transforms do not accumulate.
        trMatrix.RotateXMatrix(-Math.PI / 2)
        trMatrix.TranslateMatrix(L1, -L0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix))

        'Body to Branch 4
        '================
        trMatrix2 = New VectorDraw.Geometry.Matrix()
        trMatrix2.RotateZMatrix(-Math.PI / 6)
        trMatrix2.RotateXMatrix(-Math.PI / 2)
        trMatrix2.TranslateMatrix(L1, (L0 - 2 * L6), -L2)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, 2 * L6, curveResolution, myColor, trMatrix2))

        'Branch4 End cap
        '================
        trMatrix3 = New VectorDraw.Geometry.Matrix()
        trMatrix3.RotateXMatrix(Math.PI / 2)
        trMatrix3.TranslateMatrix(L1, -L0, -L2)
        result.Add(CommonSketches.GetHexagonPolyface(doc, len2, 0.005, True, myColor, trMatrix3))

        ' Solid mode returns 13 figures and outline mode returns 4.
        Return result
    End Function

#End Region


#Region "Ports"

    ''' <summary>
    ''' Port1 sits at the origin with its axis pointing toward +Z. Like Port2, it is tied to
    ''' AccessoryModel.Port2, while Ports 3 and 4 use AccessoryModel.Port1.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim basePoint As New Point(0, 0, 0)
            Dim axis = New Line(basePoint, New Point(basePoint.X, basePoint.Y, basePoint.Z + 1), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                           Elements.PipeRunningFluid.Undefined, Color.DarkRed, "Port1")
            Return retval
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' Port2 mirrors Port1 at x = L1, but its axis points toward -Z.
            Dim basePoint As New Point(L1, 0, 0)
            Dim axis = New Line(basePoint, New Point(basePoint.X, basePoint.Y, basePoint.Z - 1), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
              Elements.PipeRunningFluid.Undefined, Color.DarkBlue, "Port2")
            Return retval
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            ' Port3 sits at the branch plane, y = L0 and z = -L2, with its axis pointing toward
            ' -Y.
            Dim basePoint As New Point(0, L0, -L2)
            Dim axis = New Line(New Point(basePoint), New Point(basePoint.X, basePoint.Y - 1, basePoint.Z), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                           ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port3")
            Return retval
        End Get
    End Property

    Public ReadOnly Property ConnectionPort4 As ConnectionPort
        Get
            ' Port4 is Port3 shifted by L1 in x, with its axis pointing the opposite way, toward
            ' +Y.
            Dim basePoint As New Point(L1, L0, -L2)
            Dim axis = New Line(New Point(basePoint), New Point(basePoint.X, basePoint.Y + 1, basePoint.Z), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                          Elements.PipeRunningFluid.Undefined, Color.Blue, "Port4")
            Return retval
        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        ' Ports are added in order 1 to 4, so index 0 holds Port1.
        Dim cp As New ExtendedList(Of ConnectionPort)
        cp.Add(ConnectionPort1)
        cp.Add(ConnectionPort2)
        cp.Add(ConnectionPort3)
        cp.Add(ConnectionPort4)
        Return cp
    End Function

    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Dim forward As Boolean = True
        ' Comparison operators share one precedence level and bind left to right, so each test
        ' reads (forElement = X) = True, with And applied last. Radiator returns Port1 for Inlet
        ' and Port2 for Outlet; Pipe returns Port3 for Inlet and Port4 for Outlet.
        If flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Radiator = forward Then
            Return ConnectionPort1
        ElseIf flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Radiator = forward Then
            Return ConnectionPort2
        ElseIf flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Pipe = forward Then
            Return ConnectionPort3
        ElseIf flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Pipe = forward Then
            Return ConnectionPort4
        Else
            ' Any other combination of flow and element returns Nothing.
            Return Nothing
        End If
    End Function

#End Region


End Class
End Namespace
