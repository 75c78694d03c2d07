' Builds the drawing and the two connection ports for a soldered ball valve.
' GetAccessoryModel3DFigures returns nothing when L0 or L1 is zero. At resolution 0 it draws one
' flat outline sized from Pipe1_OD; otherwise it delegates to a single PipeAccessorySketches
' routine. The ports sit at Y = 0 and Y = L0, both facing +Y.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
    Public Class BallValveSoldered
        Inherits InformationModeler

#Region "CONSTRUCTOR"
        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub
#End Region

#Region "3D MODEL"
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As ViewTypes3D,
                                                             ByVal MyColor As Color, ByVal lAssemblyView As Boolean,
                                                             ByVal CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) _
                                                          As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            ' The guard covers both drawing modes, so zero values give an empty list rather than a
            ' degenerate outline.
            If L0 = 0.0 Or L1 = 0.0 Then Return figs

            '------------------------------------
            '    SKETCH LOW POLYGONS METHOD
            '------------------------------------
            If CurveResolution = 0 Then
                '    pt1
                '-------+-------+
                '  pt2  |       |  pt3
                '-------+-------+
                '    pt4
                Dim pt1 As New Point(0, 0, Pipe1_OD / 2)
                ' The outline spans Y from 0 to L0 and Z from -Pipe1_OD/2 to +Pipe1_OD/2. With an
                ' OD of 15 and L0 = 40, pt4 is (0, 40, -7.5).
                Dim pt2 As New Point(0, 0, -Pipe1_OD / 2)
                Dim pt3 As New Point(0, L0, Pipe1_OD / 2)
                Dim pt4 As New Point(0, L0, -Pipe1_OD / 2)
                Dim pline As New Polyline({pt1, pt4, pt3, pt2})
                pline.IsClosed = True
                Dim potmp As vdPolyline = pline.ToVdPolyline(doc, MyColor)
                figs.Add(potmp)
                Return figs

                '------------------------------
                '    EXTRUDED VECTORDRAW
                '------------------------------
            Else
                ' Only Port1 and L0 through L12 are passed, and the handle colour comes straight
                ' from the table with no extraData override.
                Return PipeAccessorySketches.SpareParts_BallValve_Soldered(doc, AccessoryModel.Port1,
                                    AccessoryModel.PipeAccessoryTable.HandleColor,
                                    AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11,
                                    L12, CurveResolution, MyColor, lAssemblyView)
            End If
            Return figs
        End Function

#End Region

#Region "3D MODEL GRIPS POINTS AND CONNECTION PORTS"
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim p1 As Point = Point.Zero
                Dim l1 As New Line(p1, New Point(p1.X, p1.Y + 1.0, p1.Z))
                Return New ConnectionPort(l1, AccessoryModel.Port1,
                                          ModelConnection.Directions.Inlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          Elements.PipeRunningFluid.Undefined,
                                          Color.Red, "Port1")
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' The outlet sits at L0 with no thread adjustment, which matches the low-polygon
                ' outline's far end.
                Dim p2 As New Point(0, L0, 0)
                Dim l2 As New Line(p2, New Point(p2.X, p2.Y + 1.0, p2.Z))
                Return New ConnectionPort(l2, AccessoryModel.Port2,
                                    ModelConnection.Directions.Outlet,
                                    ConnectionPort.ConnectionTypes.PipeAccessory,
                                    Elements.PipeRunningFluid.Undefined,
                                    Color.Blue, "Port2")
            End Get
        End Property
        ''' <summary>
        ''' The inlet is added first, then the outlet.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim resPorts As New ExtendedList(Of ConnectionPort)
            resPorts.Add(ConnectionPort1)
            resPorts.Add(ConnectionPort2)
            Return resPorts
        End Function
        ''' <summary>
        ''' Directions other than Inlet and Outlet return Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
            End Select
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
