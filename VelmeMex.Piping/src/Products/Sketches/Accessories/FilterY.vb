' Draws a Y-strainer. It consists of a straight female-female body along Y from 0 to L0, a
' polygonal branch tilted 45 degrees about X starting at one third of the length, and two flow
' arrows on either side of the body. A resolution of zero is replaced by six, so a solid is drawn
' rather than a wireframe. Ports sit at both ends of the body on the Y axis.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories
    Public Class FilterY : Inherits InformationModeler
        Public Sub New(
            ByVal Model As PipeAccessoryModel)

            MyBase.New(Model)
        End Sub
#Region " 3D Sketch "
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                             ByVal RenderMode As Drawings.ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim newFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' A zero L0 or L1 yields no figures.
            If Me.L0 = 0 Or Me.L1 = 0 Then Return newFigures
            If curveResolution = 0 Then curveResolution = 6

            ' The body bore is taken as 0.004 less than L5.
            Dim Pipe1_ID_Actual As Double = Me.L5 - 0.004
            newFigures.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, AccessoryModel.Port1, Me.L0, Pipe1_ID_Actual, Me.L5, Me.L6, Nothing, curveResolution, myColor, lAssemblyView))

            Dim ORIG As New Point(0.0, 0.0, 0.0)
            ' Branch cross-section: a polygon with curveResolution sides and radius L5/2 about the
            ' origin.
            Dim P1 As Polyline = Polyline.GetNGon(ORIG, curveResolution, Me.L5 / 2)
            Dim MATR1 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix()
            ' The tilt of -45 degrees about X comes before the lift to L0/3, so the branch pivots
            ' about its base on the axis.
            MATR1.RotateXMatrix(-45 * (Math.PI / 180))
            MATR1.TranslateMatrix(0, Me.L0 / 3, 0)

            ' The branch length is the body length less both L6 end allowances.
            Dim PF16 As VectorDraw.Professional.vdPrimaries.vdFigure = GetPolyfaceFromExtrusion(doc, P1, Me.L0 - 2 * Me.L6, True, myColor, MATR1)
            newFigures.Add(PF16)

            ' X is half the free body length and SIDE is the arrow thickness. Example: L0 0.1 and
            ' L6 0.015 give X 0.035, so the arrows start at Y 0.0325 and are centred on L0/2.
            Dim X = (Me.L0 - 2 * Me.L6) / 2, SIDE = 5 / 1000
            Dim MATR2 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix()
            ' Each arrow is turned -90 degrees about Y and then shifted to L2/2 + SIDE/2 in X; the
            ' second arrow uses -L2/2 + SIDE/2.
            MATR2.RotateYMatrix(-Math.PI / 2)
            MATR2.TranslateMatrix(Me.L2 / 2 + (SIDE / 2), Me.L0 / 2 - (X / 2), 0)
            newFigures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, X, SIDE, MATR2))
            Dim MATR3 As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix()
            MATR3.RotateYMatrix(-Math.PI / 2)
            MATR3.TranslateMatrix(-Me.L2 / 2 + (SIDE / 2), Me.L0 / 2 - (X / 2), 0)
            newFigures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, X, SIDE, MATR3))

            Return newFigures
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
                ' The outlet sits at the full body length L0; no thread adjustment is made here,
                ' unlike in the meter and the gate valve.
                Dim P21 As New VelmeMex.Geometry.Point(0, Me.L0, 0)
                Dim V21 As New VelmeMex.Geometry.Line(P21, New VelmeMex.Geometry.Point(P21.X, P21.Y + 1, P21.Z))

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
        ''' Inlet gives port 1, Outlet gives port 2, and anything else gives Nothing.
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
