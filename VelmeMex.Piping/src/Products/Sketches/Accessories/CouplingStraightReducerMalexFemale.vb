' Builds the drawing and connection ports of a straight reducing coupling between two pipe sizes,
' with a hexagon nut. GetAccessoryModel3DFigures revolves the Profile_GunMetal outline into a
' polyface and adds a nut. Both use the same -90 degree turn about X and no shift, so the nut
' stays at the outline's Y = 0 end. The outline carries Pipe2 thread points on its X = 0 edge and
' Pipe1 thread points on its stepped edge. Each port is set back by L3 from its end only when that
' port is a male thread.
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

    Public Class CouplingStraightReducerMalexFemale
        Inherits InformationModeler


#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Hands the accessory model to the base class, which supplies the L, Pipe1 and Pipe2
        ''' values used below.
        ''' </summary>
        Public Sub New(Model As PipeAccessoryModel)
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

            ' A zero L0 or a curveResolution of 0 returns the list empty.
            If L0 = 0 Or curveResolution = 0 Then Return RetFigs


            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(-90.Radians)
            ' Half of Pipe2_OD is the radius argument, and the fixed 20 takes the place of
            ' curveResolution for the body.
            RetFigs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Profile_GunMetal, Me.Pipe2_OD / 2, 20, myColor, m2))

            ' The nut reuses m2 unchanged, so it takes the body's transform with no shift and
            ' covers the same Y = 0 to L2 range as the outline's widest band.
            RetFigs.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L1, Me.L2, curveResolution, myColor, m2))

            Return RetFigs

        End Function

        ''' <summary>
        ''' Holds the Profile for the Reducer Malex Female - Cast Iron Profile
        ''' </summary>
        ''' <returns></returns>
        Private ReadOnly Property Profile_GunMetal As Polyline
            Get

                ' With Pipe1_OD = 0.033, Pipe2_OD = 0.026, L0 = 0.05, L1 = 0.045 and L2 = 0.015,
                ' the corners are P1 = (0, 0.05), P2 = (-0.0035, 0.05), P3 = (-0.0035, 0.015), P4
                ' = (-0.0095, 0.015) and P5 = (-0.0095, 0).
                Dim DLarge = Pipe1_OD
                Dim DSmall = Pipe2_OD

                Dim P0 As Point = Point.Zero
                Dim P1 As Point = P0.PolarUp(Me.L0)
                ' No Abs is applied here, so the direction of this step follows the sign of
                ' Pipe1_OD - Pipe2_OD.
                Dim P2 As Point = P1.PolarLeft((DLarge - DSmall) / 2)
                Dim P3 As Point = P2.PolarDown(Me.L0 - Me.L2)

                Dim P4 As Point = P3.PolarLeft(System.Math.Abs((Me.L1 - DLarge) / 2))
                Dim P5 As Point = P4.PolarDown(Me.L2)

                Dim poly As New Polyline

                ' Only the two thread runs plus P4 and P5 are added. The X = 0 edge is threaded at
                ' Pipe2_Pitch and the P2 to P3 edge at Pipe1_Pitch, and closing joins P5 back to
                ' the first thread point.
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P0, P1, Pipe2_Pitch)
                    poly.Vertexes.Add(New Vertex(item))
                Next
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P3, Pipe1_Pitch)
                    poly.Vertexes.Add(New Vertex(item))
                Next
                poly.Vertexes.Add(New Vertex(P4))
                poly.Vertexes.Add(New Vertex(P5))
                poly.IsClosed = True

                Return poly

            End Get
        End Property


#End Region 'Mandatory Functions

#Region "CONNECTIONS"

        ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' L stays 0 unless Port1 is both a thread connection and a male thread; then the
                ' port moves in by L3, so L3 = 0.012 puts Port1 at (0, 0.012).
                Dim L As Double = 0
                If AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then L = Me.L3
                Dim P1 As New Point(0, L)
                Dim P2 As New Point(0, L + 1)
                Dim Ln As New Line(P1, P2)
                Dim ReturnPort As New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1")
                Return ReturnPort
            End Get
        End Property

        ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Dim L As Double = 0
                ' The same rule is measured from the far end: with L0 = 0.05 and a male threaded
                ' Port2, the port sits at Y = 0.05 - 0.012 = 0.038, and otherwise at L0.
                If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then L = Me.L3
                Dim P1 As New Point(0, Me.L0 - L)
                Dim P2 As New Point(0, P1.Y + 1)
                Dim Ln As New Line(P1, P2)
                Dim ReturnPort As New ConnectionPort(Ln, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port2")
                Return ReturnPort
            End Get
        End Property

        ''' <summary>
        '''  Overrides  GetConnectionPorts of InformationModeler
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPorts(Optional extradata As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            ' Both ports are rebuilt on this call, Port1 first.
            Return New ExtendedList(Of ConnectionPort) From {Me.ConnectionPort1, Me.ConnectionPort2}

        End Function

        ''' <summary>
        '''  Overrides  method GetConnectionPert of InformationModeler
        ''' </summary>
        ''' <param name="Flow">The Flow of the port to be returned</param>
        ''' <returns></returns>
        Public Overrides Function GetConnectionPort(ByVal Flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extradata As ModelerExtraData = Nothing) As ConnectionPort


            ' Inlet gives Port1, Outlet gives Port2, and anything else gives Nothing; forElement
            ' and extradata are ignored.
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
