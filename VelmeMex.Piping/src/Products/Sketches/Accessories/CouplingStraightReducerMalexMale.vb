' Builds the drawing and connection ports of a straight reducing coupling with a hexagon nut,
' where each end has its own diameter, wall thickness and thread pitch. GetAccessoryModel3DFigures
' revolves Profile_GunMetal into a polyface and then adds a nut, shifted to the middle band of
' whichever outline lAssemblyView picks. The assembly outline is three L2 bands going from Pipe1
' sizes to Pipe2 sizes. The detail outline, of height L0, adds a 45 degree step on its inner edge
' and thread points on both outer ends. The ports are fixed at Y = 0 and Y = 3 * L2 and are
' rebuilt on each read.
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

    Public Class CouplingStraightReducerMalexMale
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

            ' A zero L0 or a curveResolution of 0 returns the list empty, in either view.
            If L0 = 0 Or curveResolution = 0 Then Return RetFigs

            'Diameter at End "X"
            Dim DiameterSmall As Double = Me.Pipe1_OD - 2 * Me.Pipe1_Thickness

            'Profile of Straight Fitting at End "X"
            Dim m As Matrix = New Matrix
            m.RotateXMatrix(-90.Radians)
            ' The radius argument is half the Pipe1 diameter less both walls: Pipe1_OD = 0.033 and
            ' Pipe1_Thickness = 0.003 give DiameterSmall = 0.027 and a radius of 0.0135. The fixed
            ' 20 replaces curveResolution.
            RetFigs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Profile_GunMetal(lAssemblyView), DiameterSmall / 2, 20, myColor, m))

            'Figures related to Handle
            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(-90.Radians)
            ' The shift equals the Y at which the middle band starts: L2 in the assembly outline
            ' and (L0 - L2)/2 in the detail outline, where the band runs from (L0 - L2)/2 to (L0 +
            ' L2)/2.
            If lAssemblyView Then
                m2.TranslateMatrix(0, Me.L2, 0)
            Else
                m2.TranslateMatrix(0, (Me.L0 - Me.L2) / 2, 0)
            End If

            ' The nut is sized from the same L1 and L2 that set the band's steps and height.
            RetFigs.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L1, Me.L2, curveResolution, myColor, m2))

            Return RetFigs

        End Function

        ''' <summary>
        ''' Holds the Profile for the Straight Isolation Fitting at Cast Iron Profile
        ''' </summary>
        ''' <returns></returns>
        Private ReadOnly Property Profile_GunMetal(ByVal lAssemblyView As Boolean) As Polyline
            Get

                Dim D1 = Pipe1_OD
                Dim D2 = Pipe2_OD
                Dim Th1 = Pipe1_Thickness
                Dim Th2 = Pipe2_Thickness

                ' Di1 and Di2 are each diameter less both walls; half their difference sets both
                ' the 45 degree step and the X of P4.
                Dim Di1 = D1 - 2 * Th1
                Dim Di2 = D2 - 2 * Th2

                ' lenghtStraight is the length of each threaded end; with L0 = 0.06 and L2 = 0.02
                ' it is 0.02, which leaves the L2 band centred.
                Dim lenghtStraight As Double = (Me.L0 - L2) / 2

                ' L11 and L12 are the outward steps to the nut band from the Pipe2 and Pipe1 ends;
                ' Abs keeps them positive, while the assembly outline uses the signed (L1 - D)/2
                ' values directly.
                Dim L11 As Double = System.Math.Abs((Me.L1 - D2) / 2)
                Dim L12 As Double = System.Math.Abs((Me.L1 - D1) / 2)

                Dim angle As Double = System.Math.Abs((Di1 - Di2) / 2) 'This is to fix the design of the fitting
                ' angle is used as the length of the 45 degree step at P3. With Di1 = 0.027 and
                ' Di2 = 0.021 it is 0.003 / 0.707 ≈ 0.00424, which at 45 degrees moves about 0.003
                ' across and 0.003 along.
                angle = angle / 0.707

                If lAssemblyView Then

                    'Assembly View
                    Dim P1 As Point = Point.Zero
                    ' The assembly outline starts with a Th1 wall at the Pipe1 end, widens by (L1
                    ' - D1)/2 and narrows by (L1 - D2)/2. The Pipe2 end is therefore offset by (D1
                    ' - D2)/2 from the Pipe1 end before adding Th2, and reaches Y = 3 * L2.
                    Dim P2 As Point = P1.PolarLeft(Th1)
                    Dim P3 As Point = P2.PolarUp(Me.L2)
                    Dim P4 As Point = P3.PolarLeft((Me.L1 - D1) / 2)
                    Dim P5 As Point = P4.PolarUp(Me.L2)
                    Dim P6 As Point = P5.PolarRight((Me.L1 - D2) / 2)
                    Dim P7 As Point = P6.PolarUp(Me.L2)
                    Dim P8 As Point = P7.PolarRight(Th2)

                    ' The vertex list runs P1, P8 and back down to P2, so the outline goes up one
                    ' side and down the other; True closes P2 back to P1.
                    Return New Polyline(True, P1, P8, P7, P6, P5, P4, P3, P2)

                Else

                    'Detail View
                    Dim P1 As Point = Point.Zero
                    ' The detail outline keeps X = 0 for the first half of L0 and then takes the
                    ' 45 degree step at P3.
                    Dim P2 As Point = P1.PolarUp(L0 / 2)
                    Dim P3 As Point = P2.Polar(45.Radians, angle)
                    ' P4 is placed absolutely rather than from P3, so the far edge always lands at
                    ' Y = L0 with X = (Di1 - Di2)/2, whatever the step reached; P5 is Th2 to its
                    ' left.
                    Dim P4 As New Point((Di1 - Di2) / 2, L0)
                    Dim P5 As Point = P4.PolarLeft(Th2)
                    Dim P6 As Point = P5.PolarDown(lenghtStraight)
                    Dim P7 As Point = P6.PolarLeft(L11)
                    Dim P8 As Point = P7.PolarDown(Me.L2)
                    Dim P9 As Point = P8.PolarRight(L12)
                    Dim P10 As Point = P1.PolarLeft(Th1)

                    Dim P_poly = New Polyline
                    P_poly.Vertexes.Add(New Vertex(P1))
                    P_poly.Vertexes.Add(New Vertex(P2))

                    P_poly.Vertexes.Add(New Vertex(P3))
                    P_poly.Vertexes.Add(New Vertex(P4))

                    ' The thread runs fill P5 to P6 at Pipe2_Pitch and P9 to P10 at Pipe1_Pitch;
                    ' P10 is Th1 left of the origin, so closing returns along the Y = 0 end.
                    For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P5, P6, Pipe2_Pitch)
                        P_poly.Vertexes.Add(New Vertex(item))
                    Next

                    P_poly.Vertexes.Add(New Vertex(P7))
                    P_poly.Vertexes.Add(New Vertex(P8))

                    For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P9, P10, Pipe1_Pitch)
                        P_poly.Vertexes.Add(New Vertex(item))
                    Next

                    ' Closing joins the last Pipe1 thread point back to P1 at the origin.
                    P_poly.IsClosed = True

                    Return P_poly

                End If

            End Get
        End Property


#End Region 'Mandatory Functions

#Region "CONNECTIONS"

        ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' Port1 sits at the origin pointing along +Y and is the red Inlet.
                Dim P1 As Point = Point.Zero
                Dim P2 As New Point(P1.X, P1.Y + 1, P1.Z)
                Dim Ln As New Line(P1, P2)
                Dim ReturnPort As New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1")
                Return ReturnPort
            End Get
        End Property

        ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' Port2 sits at Y = 3 * L2, the top of the assembly outline, and is the blue
                ' Outlet.
                Dim P1 As New Point(0, 3 * Me.L2, 0)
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
