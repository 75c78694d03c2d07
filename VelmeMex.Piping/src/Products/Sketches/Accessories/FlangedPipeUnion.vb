' Draws a flanged union as a single weld-neck flange sketch and exposes two ports along Y, at the
' origin and at L0. Resolution zero returns an empty list, with no wireframe fallback. The shared
' sketch receives all eleven dimensions L0 to L10 plus a -90 degree rotation about X.
Namespace Products.Sketches.Accessories
    Public Class FlangedPipeUnion : Inherits InformationModeler

        Public Sub New(
            ByVal Model As PipeAccessoryModel)

            MyBase.New(Model)
        End Sub

#Region " 3D Sketch "
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal RenderMode As Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim newFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Only a zero resolution short-circuits; zero dimensions are passed through to the
            ' flange sketch.
            If curveResolution = 0 Then Return newFigures

            'create the final sketch matrix
            Dim PIPE1FIRSTFEMALE_MATRIX As New VectorDraw.Geometry.Matrix
            ' The quarter turn about X is the only transform, with no translation, so the flange
            ' keeps the origin where port 1 sits.
            PIPE1FIRSTFEMALE_MATRIX.RotateXMatrix(-Math.PI / 2)
            Return PipeAccessorySketches.SpareParts_WeldNeckFlange(doc, myColor, Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L5, Me.L6, Me.L7, Me.L8, Me.L9, Me.L10, PIPE1FIRSTFEMALE_MATRIX, curveResolution)

        End Function
#End Region ' 3D Sketch
#Region " Connections "
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim P1 As New VelmeMex.Geometry.Point(0, 0, 0)
                Dim V1 As New VelmeMex.Geometry.Line(P1, New VelmeMex.Geometry.Point(P1.X, P1.Y + 1, P1.Z))
                Return New ConnectionPort(V1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, , 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' The outlet sits at L0 whatever the connection or thread type.
                Dim P21 As New VelmeMex.Geometry.Point(0, L0, 0)
                Dim V21 As New VelmeMex.Geometry.Line(P21, New VelmeMex.Geometry.Point(P21.X, P21.Y + 1, P21.Z))

                Return New ConnectionPort(V21, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, , 0.08)
            End Get
        End Property
        ''' <summary>
        ''' Ports are listed inlet first, then outlet, and both are new objects on every call.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim nodes As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            nodes.Add(ConnectionPort1)
            nodes.Add(ConnectionPort2)
            Return nodes
        End Function
        ''' <summary>
        ''' Inlet maps to port 1 and Outlet to port 2; other values return Nothing.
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
