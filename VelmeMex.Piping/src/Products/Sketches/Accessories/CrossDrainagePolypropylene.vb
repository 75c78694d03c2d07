' Draws a polypropylene drainage cross and defines its connection points. The main run lies along
' +Y from the origin. Port2's branch leaves the run at Y = L1, tilted 67° from the run axis back
' toward the origin, in +Z. The full model also mirrors that branch into −Z for Port3.
' GetAccessoryModel3DFigures reads the L* dimensions and Pipe1_OD from the base modeler. The
' connection-port properties turn the Vector* lines into ConnectionPort objects, and
' GetConnectionPorts and GetConnectionPort hand those out.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
Public Class CrossDrainagePolypropylene

    Inherits InformationModeler

    Public Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region " Main 3D Representation Method "

    Public Overrides Function GetAccessoryModel3DFigures(
     ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
     ByVal renderMode As VelmeMex.Drawings.ViewTypes3D,
     ByVal myColor As Color,
     ByVal lAssemblyView As Boolean,
     ByVal curveResolution As Integer,
     Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VdFigure)


        Dim Figures As New List(Of VdFigure)

        ' A zero L1 means there is no run length to place anything on, so the caller gets an empty
        ' figure list.
        If L1 = 0 Then Return Figures


        ' A curve resolution of zero selects a wireframe. It has the run centreline, Port2's
        ' branch centreline, and cross ticks Pipe1_OD wide at the run start, the branch end and
        ' the run end.
        If curveResolution = 0 Then 'For Estimations Models---------------------------------
            Dim Start As Point = Point.Zero()
            Dim End1 = New Point(0, L1 + L3, 0)

            Dim line3 As Line = New Line(Start, End1) 'Start, End
            Figures.Add(line3.ToVdline(doc, myColor))

            Start = New Point(0, L1, 0)
            ' For example, with L1 = 100 and L2 = 50: cos 67° ≈ 0.391 and sin 67° ≈ 0.921. The
            ' branch ends at Y ≈ 100 − 19.5 = 80.5 and Z ≈ 46.0.
            End1 = New Point(0, L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
            line3 = New Line(Start, End1) 'Start, End
            Figures.Add(line3.ToVdline(doc, myColor))

            Start = New Point(-Pipe1_OD / 2, 0, 0)
            End1 = New Point(Pipe1_OD / 2, 0, 0)
            line3 = New Line(Start, End1) 'Start, End
            Figures.Add(line3.ToVdline(doc, myColor))

            Start = New Point(-Pipe1_OD / 2, L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
            End1 = New Point(Pipe1_OD / 2, L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
            line3 = New Line(Start, End1) 'Start, End
            Figures.Add(line3.ToVdline(doc, myColor))

            Start = New Point(-Pipe1_OD / 2, L1 + L3, 0)
            End1 = New Point(Pipe1_OD / 2, L1 + L3, 0)
            line3 = New Line(Start, End1) 'Start, End
            Figures.Add(line3.ToVdline(doc, myColor))
            Return Figures
        End If
        '-------------------------------------------------------------------------------------


        Dim DN_PVC_U, OD_PVC_U, OD_B1, ID_B1, Ltotal As Double
        ' OD_PVC_U is the only value from this call that is used below, as the Y offset of the run
        ' headers. The parameters come from Port1's PVC-U DN.
        CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, DN_PVC_U, OD_PVC_U, OD_B1, ID_B1, Ltotal)
        Dim mt As Matrix

        mt = New Matrix
        ' Each matrix rotates about X first and then translates, so each part is turned about the
        ' origin before it is moved into place.
        mt.RotateXMatrix(Math.PI / 2)
        mt.TranslateMatrix(0, OD_PVC_U, 0)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port1, curveResolution, mt, myColor))

        Dim L_B1, L_B2 As Double
        ' This point lies L12 along the branch, using the same cos/sin split as the wireframe
        ' branch end but with L12 instead of L2.
        L_B1 = L1 - L12 * Math.Cos(Radians)
        L_B2 = L12 * Math.Sin(Radians)

        mt = New Matrix
        ' 90 − 67 = 23°, which turns the header from the Y axis onto the +Z branch direction.
        mt.RotateXMatrix(Angle.DToR(90 - Degrees))
        mt.TranslateMatrix(0, L_B1, L_B2)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port2, curveResolution, mt, myColor))

        mt = New Matrix
        ' The extra π turns the male part to face opposite to the female header at the same point,
        ' with length L12.
        mt.RotateXMatrix(Math.PI + Angle.DToR(90 - Degrees))
        mt.TranslateMatrix(0, L_B1, L_B2)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port2, L12, curveResolution, mt, myColor))

        mt = New Matrix
        ' 90 + 67 = 157° with a −Z offset mirrors the Port2 branch across the run, for Port3.
        mt.RotateXMatrix(Angle.DToR(90 + Degrees))
        mt.TranslateMatrix(0, L_B1, -L_B2)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port3, curveResolution, mt, myColor))

        mt = New Matrix
        mt.RotateXMatrix(Math.PI + Angle.DToR(90 + Degrees))
        mt.TranslateMatrix(0, L_B1, -L_B2)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port3, L12, curveResolution, mt, myColor))


        mt = New Matrix
        ' −π/2 is the reverse of Port1's rotation. The male part for Port4 has length L3 + L11.
        mt.RotateXMatrix(-Math.PI / 2)
        mt.TranslateMatrix(0, OD_PVC_U, 0)
        Figures.AddRange(PipeAccessorySketches.SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port4, L3 + L11, curveResolution, mt, myColor))

        Return Figures

    End Function

#End Region 'Main 3D Representation Method

#Region " Figures Creation Helping Procedures "

    Private ReadOnly Property Degrees() As Double
        Get
            ' The branch angle is fixed rather than read from the model: 90 − 23 = 67°.
            Return 90 - 23 'Or 67
        End Get
    End Property

    Private ReadOnly Property Radians() As Double
        Get
            Return Angle.DToR(Degrees)
        End Get
    End Property

    ''' <summary>
    ''' Vector1 is a unit line along +Y at the origin and gives Port1's position and direction.
    ''' </summary>
    Private ReadOnly Property Vector1() As Line
        Get
            'P1
            Dim Start_point As Point = Point.Zero()
            Dim End_point As New Point(Start_point.X, Start_point.Y + 1, Start_point.Z)
            Return New Line(Start_point, End_point)
        End Get
    End Property

    Private ReadOnly Property Vector2() As Line
        Get
            'P7
            Dim Start_point As New Point(0, L1, 0)
            ' Same branch-end formula as the wireframe, so ConnectionPort2 sits where the
            ' simplified model ends the branch.
            Dim End_point As New Point(0, L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
            Dim End_point1 As New Point(End_point)
            ' End_point1 starts as a copy of the branch end and is shifted by SetOffset with
            ' distance 1, measured along the line from the run to that branch end.
            End_point1.SetOffset(New Line(Start_point, End_point), 1)
            Return New Line(End_point, End_point1)
        End Get
    End Property

    Private ReadOnly Property Vector3() As Line
        Get
            'Fouleri (far end)
            Dim Start_point As New Point(0, L1 + L3, 0)
            ' Vector3 is a unit line along +Y at the far end of the run, Y = L1 + L3.
            Dim End_point As New Point(Start_point.X, Start_point.Y + 1, Start_point.Z)
            Return New Line(Start_point, End_point)
        End Get
    End Property

#End Region

#Region " ModelConnection Ports "

    'So The Identification of the ports (Inlet or Outlet - Direction of Flow) is NOT Related to the port number. 
    '  Accessory Ports use consequent series of numbers in respect to connection def point location (1...to connection ports count) - starting from home 
    ' The way the ModelConnection port flow is identified is as FOLLOWS 
    '    According to that the ModelConnection direction is defined for 
    '        InputToModel (to IN of the pipe accessory) OR   OutputToModel (to OUT of pipe accessory) 
    '    Try to follow the convention  Input and Output from the Pipeline side. OutputToModel is the flow coming from the pipe into the accessory

    Public ReadOnly Property ConnectionPort1() As ConnectionPort
        Get
            ' Each port property builds a new ConnectionPort on every read, so the ports follow
            ' the current L* values.
            Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, _
                                                                             VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1")
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2() As ConnectionPort
        Get
            Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, _
                                                                             VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Purple, "Port2")
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3() As ConnectionPort
        Get
            ' ConnectionPort3 pairs AccessoryModel.Port3's data with the run's far-end vector, not
            ' with the −Z branch drawn for Port3.
            Return New ConnectionPort(Vector3, AccessoryModel.Port3, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, _
                                                                             VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Blue, "Port3")

        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim L As New ExtendedList(Of ConnectionPort)
        L.Add(ConnectionPort1)
        L.Add(ConnectionPort2)
        L.Add(ConnectionPort3)
        Return L
    End Function

    'Connection Port at specific direction and nominal diameter - by default is Physical Connection Port
    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
        ' Inlet maps to ConnectionPort1 and Outlet maps to ConnectionPort3. Any other direction
        ' falls through to Nothing, and ConnectionPort2 is never returned from here.
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort3
        End Select
        Return Nothing
    End Function

#End Region 'ModelConnection Ports

End Class
End Namespace
