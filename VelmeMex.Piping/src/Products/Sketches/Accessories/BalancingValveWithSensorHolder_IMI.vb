' Models a balancing valve accessory as 3D figures plus an inlet and an outlet connection port,
' using the inherited dimensions. GetAccessoryModel3DFigures gives nothing when L0 or L1 is zero,
' and a crossed outline when CurveResolution is 0. Otherwise it draws the body and side arrow
' marks, then flips the cylinder, mechanism and both test plugs a half turn about Y so they lean
' from mid-length on the negative Z side. Unlike the inlet port, the outlet port reads DIM_L0 and
' DIM_L8 from the model directly.
Namespace Products.Sketches.Accessories
Public Class BalancingValveWithSensorHolder_IMI
    Inherits InformationModeler
    Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, MyColor As System.Drawing.Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim Output As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        If (L0 = 0.0) Or (L1 = 0.0) Then
            Return Output
        Else
            If CurveResolution = 0 Then
                Dim point1 As New VelmeMex.Geometry.Point(0.0, 0.0, Pipe1_OD / 2)
                Dim point2 As New VelmeMex.Geometry.Point(0.0, 0.0, -Pipe1_OD / 2)
                Dim point3 As New VelmeMex.Geometry.Point(0.0, L0, Pipe1_OD / 2)
                Dim point4 As New VelmeMex.Geometry.Point(0.0, L0, -Pipe1_OD / 2)
                ' Taking the corners in the order 1, 4, 3, 2 gives an X-shaped closed outline from
                ' Y = 0 to L0, Pipe1_OD across.
                Dim myPoly As New VelmeMex.Geometry.Polyline(point1, point4, point3, point2)
                myPoly.IsClosed = True
                Dim myPl As VectorDraw.Professional.vdFigures.vdPolyline = myPoly.ToVdPolyline(doc, MyColor)
                Output.Add(myPl)
                Return Output
            Else
                Output.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, Me.AccessoryModel.Port1, L0, 2 * L2, L5, L6, Nothing, CurveResolution, MyColor, lAssemblyView))
                ' The arrow marks have fixed sizes, and the mark origin sits half a gap short of
                ' L0 / 2.
                Dim gap As Double = 0.015
                Dim H As Double = 0.005
                Dim lMat As New VectorDraw.Geometry.Matrix
                lMat.RotateYMatrix(-Math.PI / 2)
                ' The mark is turned a quarter turn about Y, then moved to X = L2 + H / 2 on the
                ' side of the 2 * L2 wide body.
                lMat.TranslateMatrix(L2 + H / 2, L0 / 2 - gap / 2, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, gap, H, lMat))

                Dim lMat1 As New VectorDraw.Geometry.Matrix
                lMat1.RotateYMatrix(-Math.PI / 2)
                lMat1.TranslateMatrix(-L2 + H / 2, L0 / 2 - gap / 2, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, gap, H, lMat1))

                Dim lMat2 As New VectorDraw.Geometry.Matrix
                ' The half turn about Y comes first so that the later π/6 tilt and translation act
                ' on the flipped part. L9 / 0.866 uses cos(π/6) to three places to offset the
                ' tilt.
                lMat2.RotateYMatrix(-Math.PI)
                lMat2.RotateXMatrix(Math.PI / 6)
                lMat2.TranslateMatrix(0, L0 / 2, 0.0)
                Output.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L10, L9 / 0.866, CurveResolution, True, MyColor, lMat2))

                Dim lMat3 As New VectorDraw.Geometry.Matrix
                lMat3.RotateYMatrix(-Math.PI)
                lMat3.RotateXMatrix(Math.PI / 6)
                ' Z = -L9 follows from the flip, and L9 / 1.732 equals L9 · tan(π/6). So L0 = 0.1
                ' and L9 = 0.05 put the mechanism at (0, 0.0789, -0.05).
                lMat3.TranslateMatrix(0, L0 / 2 + L9 / 1.732, -L9)
                Output.AddRange(PipeAccessorySketches.SpareParts_IMI_Balancing_Valve_Mechanism(doc, System.Drawing.Color.Orange, System.Drawing.Color.IndianRed, lMat3, CurveResolution))

                Dim lMat4 As New VectorDraw.Geometry.Matrix
                lMat4.RotateYMatrix(-Math.PI)
                lMat4.RotateXMatrix(-Math.PI / 6)
                ' The two plugs lean the other way (-π/6) and straddle mid-length by L4 / 1.732,
                ' so L4 = 0.0346 puts them 0.02 either side.
                lMat4.TranslateMatrix(0, L0 / 2 - L4 / 1.732, 0.0)
                Output.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, L7 / 0.866, System.Drawing.Color.Red, lMat4, CurveResolution))

                Dim lMat5 As New VectorDraw.Geometry.Matrix
                lMat5.RotateYMatrix(-Math.PI)
                lMat5.RotateXMatrix(-Math.PI / 6)
                lMat5.TranslateMatrix(0, L0 / 2 + L4 / 1.732, 0.0)
                ' The blue plug's length adds half of L4 / 0.866 to the red plug's length, so L7 =
                ' 0.0173 and L4 = 0.0346 give 0.02 and 0.04.
                Output.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, L7 / 0.866 + L4 / 0.866 / 2, System.Drawing.Color.Blue, lMat5, CurveResolution))

                Return Output
            End If
        End If
        Return Output
    End Function

    Public ReadOnly Property ConnectionPort1() As ConnectionPort
        Get
            Dim dim1 As Double = 0.0
            ' The inlet is at Y = 0, or Y = L8 for a male-threaded Port1, with a one-unit line
            ' toward +Y.
            If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then dim1 = L8
            Dim Point1 As New VelmeMex.Geometry.Point(0.0, dim1)
            Dim Line1 As New VelmeMex.Geometry.Line(Point1, New VelmeMex.Geometry.Point(0.0, dim1 + 1))
            Dim obj1 As New ConnectionPort(Line1, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port1")
            Return obj1
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2() As ConnectionPort
        Get
            Dim dim1 As Double = 0.0
            ' This port reads DIM_L8 and DIM_L0 from the model and divides their difference by
            ' 1000. For example, DIM_L0 = 100 and DIM_L8 = 12 on a male thread give Y = 0.088.
            If Me.AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then dim1 = Me.AccessoryModel.DIM_L8
            Dim Point1 As New VelmeMex.Geometry.Point(0.0, (Me.AccessoryModel.DIM_L0 - dim1) / 1000)
            Dim Line1 As New VelmeMex.Geometry.Line(Point1, New VelmeMex.Geometry.Point(0.0, Point1.Y + 1))
            Dim obj1 As New ConnectionPort(Line1, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port2")
            Return obj1
        End Get
    End Property

    ''' <summary>
    ''' Builds two new ports per call, inlet first.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim List As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        List.Add(ConnectionPort1)
        List.Add(ConnectionPort2)
        Return List
    End Function

    ''' <summary>
    ''' Inlet and Outlet are the only directions with a port; any other direction returns Nothing.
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
