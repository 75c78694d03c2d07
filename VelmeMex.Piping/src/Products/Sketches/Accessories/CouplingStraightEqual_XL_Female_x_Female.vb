' Builds the drawing and the two connection ports of an equal straight coupling whose ends share
' one diameter. GetAccessoryModel3DFigures draws three lines when curveResolution is 0. Otherwise
' it revolves the closed outline from Profile_Copper_Steel_Pressed_XL into one polyface. The line
' sketch and both ports span Y from 0 to L0. ConnectionPort1 and ConnectionPort2 are rebuilt on
' every read, and GetConnectionPorts and GetConnectionPort only hand them out, so the ports follow
' L0 the same way the sketch does.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Math.Util.MathEx
Imports VelmeMex.Math.Util
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VelmeMex.Drawings
Imports System.Drawing
Imports VelmeMex.Math.Util.Units
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Products
Imports VelmeMex.Math
Imports Point = VelmeMex.Geometry.Point
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

    Public Class CouplingStraightEqual_XL_Female_x_Female
        Inherits InformationModeler


#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Hands the accessory model to the base class; L0, L3, L7 and the Pipe1 values read below
        ''' are members of the base, not of this class.
        ''' </summary>
        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(model)
        End Sub

#End Region 'Constructors

#Region "ABSTRACT FUNCTIONS"


        ''' <summary>
        ''' Retrieves model drawing using VDraw figures
        ''' </summary>
        ''' <param name="doc">VDRAW document to which the Figures should be added</param>
        ''' <param name="renderMode">Rendering mode (2D projection view) or 3D space</param>
        ''' <param name="myColor">Figures color (given by the layer invironment)</param>
        ''' <param name="lAssemblyView">True for items viewed at Assembly Level. False for items viewed in detail.</param>
        ''' <param name="curveResolution">Curve resolution (0: Disable , 1: for 3D views,  2: for Rendering/Shading)</param>
        ''' <returns>The respective drawing figures</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal renderMode As ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim RetFigs As New List(Of vdFigure)
            Dim Ln As Line
            Dim Vline As vdLine

            ' A zero L0 stops here with an empty list before any figure is made, so callers must
            ' cope with getting no figures.
            Dim lengthAxis As Double = Me.L0
            If lengthAxis = 0 Then Return RetFigs

            'Line
            If curveResolution = 0 Then
                ' In the line sketch, P1 and P2 are the ends of a cross line one Pipe1_OD wide,
                ' centred on X = 0; with Pipe1_OD = 0.022 they sit at X = ±0.011.
                Dim Pst As Point = Point.Zero
                Dim Pen As Point = New Point(0, Me.L0, 0)
                Dim P1 As Point = New Point(Me.Pipe1_OD / 2, 0, 0)
                Dim P2 As Point = New Point(-me.Pipe1_OD / 2, 0, 0)

                'Flow Line
                Ln = New Line(Pst, Pen)
                ' The flow line runs from the origin to (0, L0) and is converted for doc in the
                ' layer colour passed in.
                Vline = Ln.ToVdline(doc, myColor)
                RetFigs.Add(Vline)

                'Line
                Ln = New Line(P1, P2)
                Vline = Ln.ToVdline(doc, myColor)
                RetFigs.Add(Vline)

                'Line
                P1 = P1.PolarUp(Me.L0)
                P2 = P2.PolarUp(Me.L0)
                Ln = New Line(P1, P2)
                Vline = Ln.ToVdline(doc, myColor)
                RetFigs.Add(Vline)

            Else
                ' In the solid view the half-outline is revolved into one polyface, turned by m
                ' through -90 degrees about X; half of Pipe1_OD is the radius argument and
                ' curveResolution is passed straight through.
                Dim m As Matrix = New Matrix
                m.RotateXMatrix(-90.Radians)
                RetFigs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Profile_Copper_Steel_Pressed_XL(lAssemblyView), Me.Pipe1_OD / 2, curveResolution, myColor, m))
            End If

            Return RetFigs

        End Function

        ''' <summary>
        ''' Holds the Profile for the Straight Copper Fitting at Steel Profile Pressed
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property Profile_Copper_Steel_Pressed_XL(ByVal lAssemblyView As Boolean) As Polyline
            Get

                Dim Pl As New Polyline
                ' DThread is 0.006 wider than the pipe, so each chamfer leg (L3 - DThread)/2 comes
                ' out 0.003 shorter than the step (L3 - DHandle)/2.
                Dim DHandle As Double = Pipe1_OD
                Dim DThread As Double = Pipe1_OD + 0.006

                ' The outline is mirrored about Y = L0/2: P2 to P5 descend from the top and P6 to
                ' P8 rise from the bottom. With L0 = 0.1, L3 = 0.04, L7 = 0.02 and Pipe1_OD =
                ' 0.022 the points are P3 = (-0.009, 0.1), P4 = (-0.009, 0.08), P5 = (-0.003,
                ' 0.074), P6 = (-0.009, 0), P7 = (-0.009, 0.02) and P8 = (-0.003, 0.026).
                Dim P1 As Point = Point.Zero
                Dim P2 As Point = P1.PolarUp(Me.L0)
                Dim P3 As Point = P2.PolarLeft((Me.L3 - DHandle) / 2)
                Dim P4 As Point = P3.PolarDown(Me.L7)
                Dim P5 As Point = P4.PolarDown((Me.L3 - DThread) / 2).PolarRight((Me.L3 - DThread) / 2)

                Dim P6 As Point = P1.PolarLeft((Me.L3 - DHandle) / 2)
                Dim P7 As Point = P6.PolarUp(Me.L7)
                Dim P8 As Point = P7.PolarUp((Me.L3 - DThread) / 2).PolarRight((Me.L3 - DThread) / 2)

                ' The order walks the top half and then the bottom half in reverse, so the closed
                ' outline goes round once without crossing itself; its P1 to P2 edge lies at X =
                ' 0.
                Return New Polyline(True, P1, P2, P3, P4, P5, P8, P7, P6)

            End Get
        End Property

#End Region 'Mandatory Functions

#Region "CONNECTIONS"

        ''' <summary>
        ''' Port1 sits at the origin with a unit direction along +Y, marked as the red Inlet; a new
        ''' port object is created on each read.
        ''' </summary>
        ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim P1 As Point = Point.Zero
                Dim P2 As New Point(P1.X, P1.Y + 1, P1.Z)
                Dim Ln As New Line(P1, P2)
                Dim ReturnPort As New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1")
                Return ReturnPort
            End Get
        End Property

        ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Port2 sits at (0, L0), the same far end as the line sketch, and points further
                ' along +Y as the blue Outlet.
                Dim P1 As New Point(0, Me.L0, 0)

                Dim P2 As New Point(P1.X, P1.Y + 1, P1.Z)
                Dim Ln As New Line(P1, P2)
                Dim ReturnPort As New ConnectionPort(Ln, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Blue, "Port2")
                Return ReturnPort
            End Get
        End Property

        ''' <summary>
        '''  Overrides  GetConnectionPorts of InformationModeler
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPorts(Optional extradata As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            ' Both ports are built fresh here, Port1 first and then Port2.
            Return New ExtendedList(Of ConnectionPort) From {Me.ConnectionPort1, Me.ConnectionPort2}

        End Function

        ''' <summary>
        '''  Overrides  method GetConnectionPert of InformationModeler
        ''' </summary>
        ''' <param name="Flow">The Flow of the port to be returned</param>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPort(ByVal Flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extradata As ModelerExtraData = Nothing) As ConnectionPort


            ' Only Inlet and Outlet map to a port and any other direction falls through to
            ' Nothing; forElement and extradata do not change the result.
            Select Case Flow
                Case ModelConnection.Directions.Inlet
                    Return Me.ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return Me.ConnectionPort2
            End Select
            Return Nothing
        End Function

#End Region

    End Class


End Namespace
