' Builds the 3D figures and two in-line ports of a valve body running from Y = 0 to Y = L0. With
' CurveResolution zero it returns only a flat closed polyline. Otherwise it adds a female-female
' body, two arrow marks, a cylinder and a mechanism sub-assembly both tilted -π/4 about X, and two
' test plugs when L7 and L8 are positive. Each port moves inward by L8 when that port is a male
' thread.
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Products.Sketches

Namespace Products.Sketches.Accessories
Public Class BalancingValveWithSensorHolder_Cimberio
Inherits InformationModeler

    Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' An empty list, not Nothing, is returned when L0 or L1 is zero.
        Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' Ellen≈rzÈs
        If Me.L0 = 0 Or Me.L1 = 0 Then Return Figures

        ' Zero curve resolution gives a flat outline instead of solids. The closed polyline runs
        ' through four points at X = 0, Y = 0 or L0 and Z = ±Pipe1_OD / 2, converted to a
        ' vdPolyline in MyColor.
        If CurveResolution = 0 Then

            Dim Pt1 As New Point(0, 0, Me.Pipe1_OD / 2, -1, -1)
            Dim Pt2 As New Point(0, 0, -Me.Pipe1_OD / 2, -1, -1)
            Dim Pt3 As New Point(0, Me.L0, Me.Pipe1_OD / 2, -1, -1)
            Dim Pt4 As New Point(0, Me.L0, -Me.Pipe1_OD / 2, -1, -1)

            Dim PL As New VelmeMex.Geometry.Polyline(New Point() {Pt1, Pt4, Pt3, Pt2})
            PL.IsClosed = True

            Dim VdPL As VectorDraw.Professional.vdFigures.vdPolyline
            VdPL = PL.ToVdPolyline(doc, MyColor)

            Figures.Add(VdPL)

            Return Figures
        End If

        ' The body helper receives 2 * L2; the arrows below sit at X = ±L2, half of that value.
        Figures.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, Me.AccessoryModel.Port1, Me.L0, 2 * Me.L2, Me.L5, Me.L6, Nothing, CurveResolution, MyColor, lAssemblyView))

        ' Arrow Mark
        Dim Diameter As Double = 0.015
        Dim Height As Double = 0.005

        ' Both arrows are rotated -π/2 about Y and shifted to X = ±L2 + Height / 2 and Y = L0 / 2
        ' - Diameter / 2. Example: L0 0.1 gives Y = 0.05 - 0.0075 = 0.0425.
        Dim Matrix_Arrow1 As New VectorDraw.Geometry.Matrix
        Matrix_Arrow1.RotateYMatrix(-Math.PI / 2)
        Matrix_Arrow1.TranslateMatrix(Me.L2 + Height / 2, Me.L0 / 2 - Diameter / 2, 0)

        Figures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, Diameter, Height, Matrix_Arrow1))

        Dim Matrix_Arrow2 As New VectorDraw.Geometry.Matrix
        Matrix_Arrow2.RotateYMatrix(-Math.PI / 2)
        Matrix_Arrow2.TranslateMatrix(-Me.L2 + Height / 2, Me.L0 / 2 - Diameter / 2, 0)

        Figures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, Diameter, Height, Matrix_Arrow2))

        ' Sensor Holder
        Dim Matrix_SensorHolder As New VectorDraw.Geometry.Matrix
        ' The holder and the mechanism share this -π/4 tilt about X. The factor 1.414 approximates
        ' √2, the length of a diagonal whose Y and Z parts are both 1, matching the (L9, L9)
        ' offset the mechanism gets below; e.g. L9 0.02 gives 0.02828.
        Matrix_SensorHolder.RotateXMatrix(-Math.PI / 4)
        Matrix_SensorHolder.TranslateMatrix(0, Me.L11, 0)

        Figures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, Me.L10, Me.L9 * 1.414, CurveResolution, False, MyColor, Matrix_SensorHolder))

        Dim Matrix_SensorSubAssembly As New VectorDraw.Geometry.Matrix
        Matrix_SensorSubAssembly.RotateXMatrix(-Math.PI / 4)
        ' Compared with the holder's L11 shift, the mechanism is displaced a further L9 in both Y
        ' and Z.
        Matrix_SensorSubAssembly.TranslateMatrix(0, Me.L11 + Me.L9, Me.L9)

        Figures.AddRange(PipeAccessorySketches.SpareParts_Cimberio_Balancing_Valve_Mechanism(doc, System.Drawing.Color.Blue, Matrix_SensorSubAssembly, CurveResolution))

        ' Test Plug
        If Me.L7 > 0 And Me.L8 > 0 Then

            ' Both plugs share size L7 and the L8 shift along Y; they differ only in the sign of
            ' the π/4 Y rotation and in colour, red and blue.
            Dim Matrix_TestPlug1 As New VectorDraw.Geometry.Matrix
            Matrix_TestPlug1.RotateYMatrix(Math.PI / 4)
            Matrix_TestPlug1.TranslateMatrix(0, Me.L8, 0)

            Figures.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, Me.L7, System.Drawing.Color.Red, Matrix_TestPlug1, CurveResolution))

            Dim Matrix_TestPlug2 As New VectorDraw.Geometry.Matrix
            Matrix_TestPlug2.RotateYMatrix(-Math.PI / 4)
            Matrix_TestPlug2.TranslateMatrix(0, Me.L8, 0)
            Figures.AddRange(PipeAccessorySketches.SpareParts_Valves_Test_Plug(doc, Me.L7, System.Drawing.Color.Blue, Matrix_TestPlug2, CurveResolution))

        End If

        Return Figures
    End Function

#Region "Connection Ports"

    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim Offset As Double = 0
            ' Offset becomes L8 only for a thread connection whose thread type is Male; every
            ' other port stays at Y = 0.
            If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then Offset = Me.L8

            Dim P1 As New Point(0, Offset, 0)
            Dim Ln As New Line(P1, New Point(0, Offset + 1, 0))

            Return New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port1")
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Dim Offset As Double = 0
            If Me.AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso Me.AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then Offset = Me.L8

            ' Port2 is measured back from L0, so a male-threaded end moves it toward Port1.
            ' Example: L0 0.1 and L8 0.012 give Port1 at 0.012 and Port2 at 0.088 when both ends
            ' are male; the line still points along +Y.
            Dim P1 As New Point(0, L0 - Offset, 0)
            Dim Ln As New Line(P1, New Point(0, P1.Y + 1, 0))

            Return New ConnectionPort(Ln, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port2")
        End Get
    End Property

    ''' <summary>
    ''' Port1 is added before Port2, and each read of the properties builds fresh ConnectionPort
    ''' objects.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim ReturnList As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ReturnList.Add(Me.ConnectionPort1)
        ReturnList.Add(Me.ConnectionPort2)

        Return ReturnList
    End Function

    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort

        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return Me.ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return Me.ConnectionPort2
        End Select

        ' Reached for directions other than Inlet and Outlet; forElement and extraData are not
        ' read.
        Return Nothing
    End Function

#End Region

End Class
End Namespace
