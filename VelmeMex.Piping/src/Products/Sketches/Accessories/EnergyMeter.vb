' Describes an energy or volume meter. All 3D geometry is delegated to one shared meter sketch fed
' with the model's L dimensions, and the class itself only places the two ports on the Y axis.
' Port 1 sits at the origin, and port 2 sits at L0, shortened by L8 for each male-threaded end.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories
    Public Class EnergyMeter : Inherits InformationModeler

        Public Sub New(
            ByVal Model As PipeAccessoryModel)

            MyBase.New(Model)
        End Sub
#Region " 3D Sketch "
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal renderMode As Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Unlike the other accessories, no empty-list guard or resolution default is applied
            ' here; zero dimensions and a zero resolution go straight to the shared sketch.
            Return PipeAccessorySketches.SpareParts_EnergyOrVolumeMeter(doc, AccessoryModel.Port1, Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L8, Me.L13, Me.L14, curveResolution, myColor, lAssemblyView)
        End Function

#End Region ' 3D Sketch
#Region " Connections "
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' The inlet port sits at the origin, pointing +Y, whatever the connection type.
                Dim P1 As New VelmeMex.Geometry.Point(0, 0, 0)
                Dim V1 As New VelmeMex.Geometry.Line(P1, New VelmeMex.Geometry.Point(P1.X, P1.Y + 1, P1.Z))
                Return New ConnectionPort(V1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, , 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Each port with a male thread takes L8 off the height. Example: L0 0.11 and L8
                ' 0.012 give 0.086 when both ends are male, and 0.098 when only one is.
                Dim h As Double = Me.L0
                If AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
                    h = h - Me.L8
                End If
                If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then
                    h = h - Me.L8
                End If
                Dim P21 As New VelmeMex.Geometry.Point(0, h, 0)
                Dim V21 As New VelmeMex.Geometry.Line(P21, New VelmeMex.Geometry.Point(P21.X, P21.Y + 1, P21.Z))

                Return New ConnectionPort(V21, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, , 0.08)
            End Get
        End Property
        ''' <summary>
        ''' Ports are listed in inlet, outlet order, and both are new objects on every call.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim nodes As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            nodes.Add(ConnectionPort1)
            nodes.Add(ConnectionPort2)
            Return nodes
        End Function
        ''' <summary>
        ''' Returns port 1 for Inlet, port 2 for Outlet, and Nothing for anything else.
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
