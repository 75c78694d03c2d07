' Builds the outline or solid geometry and the four connection ports of a double accessory in
' which each set's two connections lie on one line along z, one above the other. The geometry
' comes from members this class does not declare: L1, L2, L6, L7 and Pipe1_OD.
' GetAccessoryModel3DFigures draws two outline shapes when curveResolution is 0. Otherwise it
' builds revolved bodies, nuts and bonnets, placed by matrices at x = 0 and x = L1. The ports sit
' at z = 0 and z = -L2; GetConnectionPorts lists them in order 1 to 4, and GetConnectionPort maps
' a flow and element pair to one of them.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Drawings
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects


Namespace Products.Sketches.Accessories
Public Class RadiatorDoubleConnectionValveStraight
    Inherits InformationModeler


#Region "   New"

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#End Region


#Region "Graphical"

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As Color, lAssemblyView As Boolean,
                                                         curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero L1 or L2 returns an empty list.
        If L1 = 0 Or L2 = 0 Then Return result

        'Point Calculations
        '==================
        Dim pipeRadius As Double = Pipe1_OD / 2

        'Curve Resolution = 0 / Small Scale Notation
        '============================================
        If curveResolution = 0 Then
            ' Outline mode draws two closed four-point shapes in the order top-right, bottom-left,
            ' bottom-right, top-left, so two of the edges cross. With L1 = 300 and L2 = 100, the
            ' first shape runs through (100,0), (-100,-100), (100,-100), (-100,0) in x and z. The
            ' second is the same shape shifted by L1.
            Dim Pt1 As New Point(L1 / 3, 0, 0)
            Dim Pt1p As New Point(-L1 / 3, 0, 0)
            Dim Pt1a As New Point(L1 / 3, 0, -L2)
            Dim Pt2a As New Point(-L1 / 3, 0, -L2)
            Dim Pt1b As New Point(L1 + L1 / 3, 0, 0)
            Dim Pt1c As New Point(L1 - L1 / 3, 0, 0)
            Dim Pt1d As New Point(L1 + L1 / 3, 0, -L2)
            Dim Pt2d As New Point(L1 - L1 / 3, 0, -L2)

            'Run
            Dim pline As New Polyline(True, Pt1, Pt2a, Pt1a, Pt1p)
            result.Add(pline.ToVdPolyline(doc, myColor))

            'Run
            pline = New Polyline(True, Pt1b, Pt2d, Pt1d, Pt1c)
            result.Add(pline.ToVdPolyline(doc, myColor))

            ' Returning here skips every solid piece.
            Return result
        End If

        'Starting point input
        Dim Pt1e As New Point(0, 0, 0)
        ' The profile is built from offsets of L2 and (L7 - Pipe1_OD) / 2 and revolved with
        ' pipeRadius; for example, L7 = 40 and Pipe1_OD = 20 give 10.
        Dim Pt2e As Point = Pt1e.PolarUp(L2)
        Dim Pt3e As Point = Pt2e.PolarLeft((L7 - Pipe1_OD) / 2)
        Dim Pt4e As Point = Pt1e.PolarLeft((L7 - Pipe1_OD) / 2)
        Dim sketch As New Polyline(True, Pt1e, Pt2e, Pt3e, Pt4e)

        'Body to Run 1
        '=============
        Dim trMatrix As New VectorDraw.Geometry.Matrix()
        trMatrix.TranslateMatrix(0, 0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix))

        'Bonnet 7-1
        '==========
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, 2 * L6, curveResolution, myColor, trMatrix))

        'Body to Run 2
        '=============
        Dim trMatrix1 As New VectorDraw.Geometry.Matrix()
        ' A second nut takes L6 in place of 2 * L6 and sits at z = -2 * L6, so L6 = 10 gives z =
        ' -20.
        trMatrix1.TranslateMatrix(0, 0, -2 * L6)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, trMatrix1))

        Dim trMatrix10 As New VectorDraw.Geometry.Matrix()
        ' trMatrix10 and trMatrix2 repeat the run body and both nuts shifted by L1 in x.
        trMatrix10.TranslateMatrix(L1, 0, -L2)
        result.Add(CommonSketches.GetPolyfaceFromRevolution(doc, sketch, pipeRadius, curveResolution, myColor, trMatrix10))

        'Bonnet 7-2
        '==========
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, 2 * L6, curveResolution, myColor, trMatrix10))

        Dim trMatrix2 As New VectorDraw.Geometry.Matrix()
        trMatrix2.TranslateMatrix(L1, 0, -2 * L6)
        result.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, trMatrix2))

        'Bonnet 1
        '========
        Dim trMatrix6 As New VectorDraw.Geometry.Matrix()
        ' The bonnets sit halfway down, at z = -L2 / 2, so L2 = 100 gives -50. Rotation and
        ' translation share one matrix, so the order of the calls matters.
        trMatrix6.RotateYMatrix(Math.PI / 2)
        trMatrix6.TranslateMatrix(0, 0, -L2 / 2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, L7, 0.4 * L1, curveResolution, True, myColor, trMatrix6))

        'Bonnet 2
        '========
        Dim trMatrix7 As New VectorDraw.Geometry.Matrix
        trMatrix7.RotateYMatrix(Math.PI / 2)
        trMatrix7.TranslateMatrix(0.6 * L1, 0, -L2 / 2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, L7, 0.4 * L1, curveResolution, True, myColor, trMatrix7))

        'Bonnet 3
        '========
        Dim trMatrix8 As New VectorDraw.Geometry.Matrix
        trMatrix8.RotateYMatrix(Math.PI / 2)
        ' The offsets 0, 0.4 * L1 and 0.6 * L1 with factors of 0.4, 0.2 and 0.4 of L1 meet end to
        ' end. With L1 = 300 the pieces cover 0 to 120, 120 to 180 and 180 to 300.
        trMatrix8.TranslateMatrix(0.4 * L1, 0, -L2 / 2)
        result.Add(CommonSketches.GetCylinderPolyface(doc, 2 / 3 * L7, 0.2 * L1, curveResolution, True, myColor, trMatrix8))

        ' Solid mode returns 9 figures and outline mode returns 2.
        Return result
    End Function

#End Region


#Region "Ports"

    ''' <summary>
    ''' Port1 sits at the origin with its axis toward +Z and is tied to AccessoryModel.Port2; a new
    ''' object is built on every read.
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
            ' Port2 mirrors Port1 at x = L1, with its axis toward -Z.
            Dim basePoint As New Point(L1, 0, 0)
            Dim axis = New Line(basePoint, New Point(basePoint.X, basePoint.Y, basePoint.Z - 1), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
              Elements.PipeRunningFluid.Undefined, Color.DarkBlue, "Port2")
            Return retval
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            ' Port3 lies directly below Port1 at z = -L2, and its axis also points toward +Z,
            ' unlike the y-directed branch ports of the angle form.
            Dim basePoint As New Point(0, 0, -L2)
            Dim axis = New Line(New Point(basePoint), New Point(basePoint.X, basePoint.Y, basePoint.Z + 1), "")
            Dim retval = New ConnectionPort(axis, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                           ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port3")
            Return retval
        End Get
    End Property

    Public ReadOnly Property ConnectionPort4 As ConnectionPort
        Get
            ' Port4 lies below Port2 at z = -L2, with its axis toward -Z.
            Dim basePoint As New Point(L1, 0, -L2)
            Dim axis = New Line(New Point(basePoint), New Point(basePoint.X, basePoint.Y, basePoint.Z - 1), "")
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
        ' Each test reads (forElement = X) = True, because comparisons bind left to right before
        ' And is applied. Radiator returns Ports 1 and 2; Pipe returns Ports 3 and 4.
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
