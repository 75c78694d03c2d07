' Builds the 3D sketch and the two connection ports of a balancing valve accessory from the
' inherited dimension values. GetAccessoryModel3DFigures returns an empty list when L0 or L1 is
' zero, and a flat crossed outline when CurveResolution is 0. Otherwise it returns the body, two
' side arrow marks, a cylinder tilted by π/6 that carries the valve mechanism, and two test plugs.
' The port properties rebuild their ports on each read, and GetConnectionPorts and
' GetConnectionPort hand them out as a list or by flow direction.
Namespace Products.Sketches.Accessories
Public Class BalancingValveWithSensorHolder_Comap
    Inherits InformationModeler
    Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, MyColor As System.Drawing.Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim Output As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero in either dimension yields no figures at all rather than a degenerate body.
        If (L0 = 0.0) Or (L1 = 0.0) Then
            Return Output
        Else
            If CurveResolution = 0 Then
                Dim point1 As New VelmeMex.Geometry.Point(0.0, 0.0, Pipe1_OD / 2)
                Dim point2 As New VelmeMex.Geometry.Point(0.0, 0.0, -Pipe1_OD / 2)
                Dim point3 As New VelmeMex.Geometry.Point(0.0, L0, Pipe1_OD / 2)
                Dim point4 As New VelmeMex.Geometry.Point(0.0, L0, -Pipe1_OD / 2)
                ' Visiting the corners in the order 1, 4, 3, 2 draws both diagonals plus the two
                ' end edges, so the closed shape is an X spanning Y = 0 to L0 and Pipe1_OD across.
                Dim myPoly As New VelmeMex.Geometry.Polyline(point1, point4, point3, point2)
                myPoly.IsClosed = True
                Dim myPl As VectorDraw.Professional.vdFigures.vdPolyline = myPoly.ToVdPolyline(doc, MyColor)
                Output.Add(myPl)
                Return Output
            Else
                Output.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, Me.AccessoryModel.Port1, L0, 2 * L2, L5, L6, Nothing, CurveResolution, MyColor, lAssemblyView))
                ' The mark sizes are fixed, and the mark's origin sits half a gap before
                ' mid-length, so L0 = 0.1 gives Y = 0.0425.
                Dim gap As Double = 0.015
                Dim H As Double = 0.005
                Dim lMat As New VectorDraw.Geometry.Matrix
                ' The rotation is composed before the translation, so the mark is turned at the
                ' origin and then moved to the body side at X = L2 + H / 2, matching the 2 * L2
                ' body width.
                lMat.RotateYMatrix(-Math.PI / 2)
                lMat.TranslateMatrix(L2 + H / 2, L0 / 2 - gap / 2, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, gap, H, lMat))

                Dim lMat1 As New VectorDraw.Geometry.Matrix
                lMat1.RotateYMatrix(-Math.PI / 2)
                lMat1.TranslateMatrix(-L2 + H / 2, L0 / 2 - gap / 2, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, gap, H, lMat1))

                Dim lMat2 As New VectorDraw.Geometry.Matrix
                ' The cylinder is tilted π/6 about X from Y = L11. Since 0.866 equals cos(π/6) to
                ' three places, the length L9 / 0.866 (0.0577 for L9 = 0.05) gives an extent near
                ' L9 along the untilted axis.
                lMat2.RotateXMatrix(-Math.PI / 6)
                lMat2.TranslateMatrix(0, L11, 0.0)
                Output.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L10, L9 / 0.866, CurveResolution, True, MyColor, lMat2))

                Dim lMat3 As New VectorDraw.Geometry.Matrix
                lMat3.RotateXMatrix(-Math.PI / 6)
                ' The mechanism uses the same tilt as the cylinder and is placed at Z = L9, with Y
                ' advanced by L9 / 1.732, i.e. L9 · tan(π/6). For L11 = 0.03 and L9 = 0.05 the
                ' origin is (0, 0.0589, 0.05).
                lMat3.TranslateMatrix(0, L11 + L9 / 1.732, L9)
                Output.AddRange(PipeAccessorySketches.SpareParts_Comap_Balancing_Valve_Mechanism(doc, System.Drawing.Color.DarkGray, System.Drawing.Color.Red, lMat3, CurveResolution))

                Dim lMat4 As New VectorDraw.Geometry.Matrix
                lMat4.RotateXMatrix(Math.PI / 6)
                lMat4.TranslateMatrix(0, L11, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, L7 / 0.866, System.Drawing.Color.Red, lMat4, CurveResolution))

                Dim lMat5 As New VectorDraw.Geometry.Matrix
                ' This plug is tilted π/3, and dividing by 0.5, which is cos(π/3), doubles L7.
                lMat5.RotateXMatrix(-2 * Math.PI / 6)
                lMat5.TranslateMatrix(0, L12, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, L7 / 0.5, System.Drawing.Color.Blue, lMat5, CurveResolution))

                Return Output
            End If
        End If
        Return Output
    End Function

    ''' <summary>
    ''' The inlet is at Y = 0, moved in to Y = L8 for a male-threaded Port1, and the port is built
    ''' from a one-unit line toward +Y.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1() As ConnectionPort
        Get
            Dim dim1 As Double = 0.0
            If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then dim1 = L8
            Dim Point1 As New VelmeMex.Geometry.Point(0.0, dim1)
            Dim Line1 As New VelmeMex.Geometry.Line(Point1, New VelmeMex.Geometry.Point(0.0, dim1 + 1))
            Dim obj1 As New ConnectionPort(Line1, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port1")
            Return obj1
        End Get
    End Property

    ''' <summary>
    ''' The outlet is at Y = L0, pulled back by L8 for a male thread, so L0 = 0.1 and L8 = 0.012
    ''' give 0.088.
    ''' </summary>
    Public ReadOnly Property ConnectionPort2() As ConnectionPort
        Get
            Dim dim1 As Double = 0.0
            If Me.AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then dim1 = L8
            Dim Point1 As New VelmeMex.Geometry.Point(0.0, L0 - dim1)
            Dim Line1 As New VelmeMex.Geometry.Line(Point1, New VelmeMex.Geometry.Point(0.0, Point1.Y + 1))
            Dim obj1 As New ConnectionPort(Line1, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port2")
            Return obj1
        End Get
    End Property

    ''' <summary>
    ''' Builds two new ports on each call, inlet first.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim List As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        List.Add(ConnectionPort1)
        List.Add(ConnectionPort2)
        Return List
    End Function

    ''' <summary>
    ''' Only Inlet and Outlet map to a port; any other direction returns Nothing.
    ''' </summary>
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort2
        End Select
        Return Nothing
    End Function
End Class
End Namespace
