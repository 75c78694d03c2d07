' Builds the drawing and connection ports of a straight coupling with a hexagon nut on its middle
' band. GetAccessoryModel3DFigures builds a closed half-outline, revolves it into a polyface, and
' then adds a nut figure. lAssemblyView picks the outline: three plain bands of L2 each, or a
' detail outline of height L0 with thread points on both ends. The nut is shifted to match
' whichever outline was drawn, and both figures share the same -90 degree turn about X. The ports
' are fixed at Y = 0 and Y = 3 * L2 and are rebuilt on each read.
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

    Public Class CouplingStraightMalexMale
        Inherits InformationModeler

#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Hands the accessory model to the base class, which supplies the L and Pipe1 values used
        ''' below.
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

            ' A curveResolution of 0 gives no figures here at all, as does a zero L0, in either
            ' view; both tests are always evaluated because Or does not short-circuit.
            If L0 = 0 Or curveResolution = 0 Then Return New List(Of vdFigure)

            Dim RetFigs As New List(Of vdFigure)

            'Figures related to Pipe
            Dim EndThickness As Double = Pipe1_Thickness
            Dim EndDiameter As Double = Pipe1_OD
            ' StraightDiameter is the outside diameter less both walls: Pipe1_OD = 0.026 and
            ' Pipe1_Thickness = 0.003 give 0.020, and its half, 0.010, is passed to the
            ' revolution.
            Dim StraightDiameter As Double = EndDiameter - 2 * EndThickness
            Dim poly As New Polyline
            If lAssemblyView Then

                'Assembly View
                Dim P0 As Point = Point.Zero
                ' The assembly outline has a wall of width EndThickness, stepped out over the
                ' middle L2 band. With L2 = 0.02, L1 = 0.04, EndDiameter = 0.026 and EndThickness
                ' = 0.003, the corners are P1 = (0, 0.06), P3 = (-0.003, 0.04), P4 = (-0.010,
                ' 0.04), P5 = (-0.010, 0.02) and P7 = (-0.003, 0).
                Dim P1 As Point = P0.PolarUp(3 * Me.L2)
                Dim P2 As Point = P1.PolarLeft(EndThickness)
                Dim P3 As Point = P2.PolarDown(Me.L2)
                ' Abs keeps this step outward (PolarLeft of a positive length) even when L1 is
                ' smaller than EndDiameter.
                Dim P4 As Point = P3.PolarLeft((System.Math.Abs(Me.L1 - EndDiameter)) / 2)
                Dim P5 As Point = P4.PolarDown(Me.L2)
                Dim P6 As Point = P5.PolarRight((System.Math.Abs(Me.L1 - EndDiameter)) / 2)
                Dim P7 As Point = P6.PolarDown(Me.L2)

                poly = New Polyline(True, P0, P1, P2, P3, P4, P5, P6, P7)

            Else

                'Detail View
                Dim P0 As Point = Point.Zero
                ' The detail outline has two ends of (L0 - L2)/2 around a middle L2 band; with L0
                ' = 0.06 and L2 = 0.02 the band runs from Y = 0.02 to 0.04 and the total stays L0.
                Dim P1 As Point = P0.PolarUp(L0)
                Dim P2 As Point = P1.PolarLeft(EndThickness)
                Dim P3 As Point = P2.PolarDown((Me.L0 - Me.L2) / 2)
                Dim P4 As Point = P3.PolarLeft((System.Math.Abs(Me.L1 - EndDiameter)) / 2)
                Dim P5 As Point = P4.PolarDown(Me.L2)
                Dim P6 As Point = P5.PolarRight((System.Math.Abs(Me.L1 - EndDiameter)) / 2)
                Dim P7 As Point = P6.PolarDown((L0 - Me.L2) / 2)

                ' Vertices are added one at a time so that the thread points from
                ' InsertThreadPointsAcrossSegment_NEW fill the P2 to P3 and P6 to P7 edges at
                ' Pipe1_Pitch. The order P0, P1, top thread, P4, P5, bottom thread must be kept
                ' for the closed outline to trace the shape.
                poly.Vertexes.Add(New Vertex(P0))
                poly.Vertexes.Add(New Vertex(P1))
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P3, Pipe1_Pitch)
                    poly.Vertexes.Add(New Vertex(item))
                Next
                poly.Vertexes.Add(New Vertex(P4))
                poly.Vertexes.Add(New Vertex(P5))
                For Each item In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P7, Pipe1_Pitch)
                    poly.Vertexes.Add(New Vertex(item))
                Next
                ' Closing joins the last bottom thread point back to P0.
                poly.IsClosed = True

            End If


            Dim m As Matrix = New Matrix
            m.RotateXMatrix(-90.Radians)
            ' The revolution gets a fixed 20 in the curveResolution slot, so the body's smoothness
            ' does not follow the caller's setting; only the nut below receives curveResolution.
            RetFigs.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, poly, StraightDiameter / 2, 20, myColor, m))

            'Related to Handle
            Dim m2 As Matrix = New Matrix
            m2.RotateXMatrix(-90.Radians)
            ' The nut has its own matrix with the same turn, then a shift equal to the Y at which
            ' the middle band starts: L2 in the assembly outline, (L0 - L2)/2 in the detail
            ' outline.
            If lAssemblyView Then
                m2.TranslateMatrix(0, Me.L2, 0)
            Else
                m2.TranslateMatrix(0, (Me.L0 - Me.L2) / 2, 0)
            End If


            ' The nut is sized from the same L1 and L2 that shape the widened middle band of both
            ' outlines.
            RetFigs.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L1, Me.L2, curveResolution, myColor, m2))

            Return RetFigs

        End Function

#End Region 'Mandatory Functions

#Region "CONNECTIONS"

        ''' <summary>
        ''' Port1 sits at the origin pointing along +Y and is the red Inlet.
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
