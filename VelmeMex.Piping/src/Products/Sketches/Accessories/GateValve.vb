' Draws a gate valve from four parts: a revolved body profile, optional hexagon nuts, a
' rectangular block and a hand-wheel mechanism, with two ports on the Y axis. The accessory
' table's first connection type decides both the profile shape (threaded ends with beveled
' shoulders, or a plain bore) and whether nuts are drawn. Resolution zero is raised to six, and a
' zero L0 or L1 gives no figures. Ports move inward by L8 on male-threaded ends, based on each
' port's own connection rather than the table's.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories
    Public Class GateValve : Inherits InformationModeler

        Public Sub New(
            ByVal Model As PipeAccessoryModel)

            MyBase.New(Model)
        End Sub
#Region " 3D Sketch "
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal renderMode As Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If curveResolution = 0 Then curveResolution = 6

            Dim newFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            If Me.L0 = 0 Or Me.L1 = 0 Then Return newFigures

            Dim PIPE1_POL As New Polyline
            Dim P0 As New Geometry.Point(0, 0, 0)
            Dim D1 As Double = Pipe1_OD

            ' The profile is built as a closed loop in the XY plane and later revolved; the thread
            ' branch reads Connection1 only and uses it for both ends.
            Select Case CType(AccessoryModel.PipeAccessoryTable.Connection1, ModelConnection.Connections)
                Case ModelConnection.Connections.Thread_Connection

                    ' The local L4 shadows the L4 member inside this branch: it is half of L5 less
                    ' L2, the inward step of the end shoulders. The hand wheel further down uses
                    ' Me.L4.
                    Dim L4 As Double = (Me.L5 / 2) - Me.L2
                    ' Threaded ends of height L6 sit at each end, with the straight stretch L0 -
                    ' 2·L6 between them.
                    Dim P1 As Geometry.Point = P0.PolarUp(Me.L6)
                    Dim P2 As Geometry.Point = P1.PolarUp(Me.L0 - (2 * Me.L6))
                    Dim P3 As Geometry.Point = P2.PolarUp(Me.L6)
                    Dim P4 As Geometry.Point = P3.PolarLeft(((Me.L5) - D1) / 2)
                    Dim P5 As Geometry.Point = P4.PolarDown(Me.L6)
                    ' The diagonal runs at -45 degrees with length L4/0.707, about L4·√2, so its X
                    ' and Y spans each come out near L4. Example: L5 0.06 and L2 0.02 give L4 0.01
                    ' and a diagonal of about 0.01414.
                    Dim P6 As Geometry.Point = P5.Polar(-Math.PI / 4, L4 / 0.707)
                    Dim P12 As Geometry.Point = P0.PolarLeft(((Me.L5) - D1) / 2)
                    Dim P11 As Geometry.Point = P12.PolarUp(Me.L6)
                    Dim P10 As Geometry.Point = P11.Polar(Math.PI / 4, L4 / 0.707)

                    ' Thread points from P0 to P1 and then from P2 to P3, at pitch Pipe1_Pitch,
                    ' are added first, tracing the outer edge from bottom to top before the loop
                    ' turns inward at P4.
                    For Each PPX As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P0, P1, Me.Pipe1_Pitch)
                        PIPE1_POL.Vertexes.Add(New Geometry.Vertex(PPX))
                    Next
                    For Each PPX As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P3, Me.Pipe1_Pitch)
                        PIPE1_POL.Vertexes.Add(New Geometry.Vertex(PPX))
                    Next
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P4))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P5))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P6))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P10))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P11))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P12))
                Case Else

                    Dim L4 As Double = (Me.L5 / 2) - Me.L2
                    ' Non-threaded ends redefine D1 as 2·L2 - 0.006, and this D1 also sets the
                    ' revolution argument below.
                    D1 = 2 * Me.L2 - 0.006
                    Dim P3 As Geometry.Point = P0.PolarUp(Me.L0)
                    Dim P4 As Geometry.Point = P3.PolarLeft(((Me.L5) - D1) / 2)
                    Dim P5 As Geometry.Point = P4.PolarDown(Me.L6)
                    ' The shoulders step horizontally by L4 here, instead of the 45-degree bevel
                    ' used in the threaded case.
                    Dim P6 As Geometry.Point = P5.PolarRight(L4)
                    Dim P12 As Geometry.Point = P0.PolarLeft(((Me.L5) - D1) / 2)
                    Dim P11 As Geometry.Point = P12.PolarUp(Me.L6)
                    Dim P10 As Geometry.Point = P11.PolarRight(L4)

                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P0))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P3))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P4))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P5))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P6))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P10))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P11))
                    PIPE1_POL.Vertexes.Add(New Geometry.Vertex(P12))
            End Select
            Dim facesP1 As VectorDraw.Geometry.Matrix
            ' Closing the loop joins P12 back to the first vertex before the revolution.
            PIPE1_POL.IsClosed = True
            facesP1 = New VectorDraw.Geometry.Matrix
            ' The body is rotated -90 degrees about X, the same as the nuts.
            facesP1.RotateXMatrix(-Math.PI / 2)
            newFigures.Add(GetPolyfaceFromRevolution(doc, PIPE1_POL, D1 / 2, curveResolution, myColor, facesP1))


            ' Nuts of width L5 and height L6 are drawn at the bottom and at L0 - L6, only for
            ' threaded ends.
            Select Case CType(AccessoryModel.PipeAccessoryTable.Connection1, ModelConnection.Connections)
                Case ModelConnection.Connections.Thread_Connection
                    Dim NUTF2 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
                    NUTF2.RotateXMatrix(-Math.PI / 2)
                    newFigures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, curveResolution, myColor, NUTF2))

                    Dim NUTF2_2 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
                    NUTF2_2.RotateXMatrix(-Math.PI / 2)
                    NUTF2_2.TranslateMatrix(0, Me.L0 - Me.L6, 0)
                    newFigures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, curveResolution, myColor, NUTF2_2))
            End Select


            ' Block: a 2·L2 by L0/2 rectangle centred on the origin, lifted to L0/2 so it spans
            ' L0/4 to 3·L0/4, then extruded by L3.
            Dim P1_POL_EXTR1 As New Geometry.Point(Me.L2, Me.L0 / 4, 0)
            Dim P1_POL_EXTR2 As Geometry.Point = P1_POL_EXTR1.PolarLeft(2 * Me.L2)
            Dim P1_POL_EXTR3 As Geometry.Point = P1_POL_EXTR2.PolarDown(Me.L0 / 2)
            Dim P1_POL_EXTR4 As Geometry.Point = P1_POL_EXTR3.PolarRight(2 * Me.L2)
            Dim PIPE1_POL_EXTR1 As New Geometry.Polyline(True, P1_POL_EXTR1, P1_POL_EXTR2, P1_POL_EXTR3, P1_POL_EXTR4)
            Dim EXTR_F1 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
            EXTR_F1.TranslateMatrix(0, Me.L0 / 2, 0)
            newFigures.Add(GetPolyfaceFromExtrusion(doc, PIPE1_POL_EXTR1, Me.L3, True, myColor, EXTR_F1))

            ' The hand wheel sits at mid height on top of the block (Z = L3) and receives L1 - L3,
            ' the part of L1 not taken by the block.
            Dim mtrx_valve As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
            mtrx_valve.TranslateMatrix(0, Me.L0 / 2, Me.L3)
            ' The matrix is applied to each returned figure after the sketch call, not passed into
            ' it.
            For Each fv_item As VectorDraw.Professional.vdPrimaries.vdFigure In PipeAccessorySketches.SpareParts_HandWheelMechanism(doc, myColor, Me.L1 - Me.L3, Me.L4, Me.L7, Me.L8, Me.L9, Me.L10, Me.L11, Me.L12, Me.L13, Me.L14, Me.L15, Me.L16, curveResolution)
                fv_item.Transformby(mtrx_valve)
                newFigures.Add(fv_item)
            Next

            Return newFigures
        End Function
#End Region ' 3D sketch
#Region " Connections "
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' A male-threaded inlet moves port 1 up by L8 from the origin.
                Dim h As Double = 0
                If AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
                    h = Me.L8
                End If

                Dim P1 As New VelmeMex.Geometry.Point(0, h, 0)
                Dim V1 As New VelmeMex.Geometry.Line(P1, New VelmeMex.Geometry.Point(0, h + 1, 0))
                Return New ConnectionPort(V1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, , 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get

                ' A male-threaded outlet moves port 2 down by L8 from L0. Example: L0 0.12 and L8
                ' 0.015 give 0.105.
                Dim h As Double = 0
                If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then
                    h = Me.L8
                End If

                Dim P21 As New VelmeMex.Geometry.Point(0, Me.L0 - h, 0)
                Dim V21 As New VelmeMex.Geometry.Line(P21, New VelmeMex.Geometry.Point(0, P21.Y + 1, 0))

                Return New ConnectionPort(V21, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, , 0.08)
            End Get
        End Property
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim nodes As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            nodes.Add(ConnectionPort1)
            nodes.Add(ConnectionPort2)
            Return nodes
        End Function
        ''' <summary>
        ''' Inlet returns port 1, Outlet returns port 2, and any other direction returns Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
            End Select

            Return Nothing
        End Function
#End Region ' Connections
    End Class
End Namespace
