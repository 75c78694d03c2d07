' Draws a pipe union for threaded circulators as a revolved profile plus a hexagon nut, and
' defines its inlet and outlet ports on the Y axis. A closed polyline built from the inherited
' lengths and the two pipe diameters is revolved, and the same matrix is then shifted to place the
' nut at the top. The assembly view uses straight edges, while the 3D view inserts thread points
' along both pipe ends. ConnectionPort2 sits at height L0, the profile's total height.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Graphs

Namespace Products.Sketches.Accessories

'-------------------------------------------------------------------------------------------------
' Pipe Union For Threaded Circulators
'-------------------------------------------------------------------------------------------------
Public Class PipeUnionForThreadedCirculators
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero resolution becomes 6 before both the revolution and the nut use it.
        If curveResolution = 0 Then curveResolution = 6
        Dim aKnauf As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        'Fixed Data
        '-------------------------------------------------------------------------------------------------------------------------------------------------
        Dim D1 As Double = Pipe1_OD
        Dim D2 As Double = Pipe2_OD
        '-------------------------------------------------------------------------------------------------------------------------------------------------

        ' Center of World Coordinate System
        Dim O As Point = New Point(0, 0, 0)

        ' Generating Outer Polyline To Be Revolved To Generate 3D Object
        Dim aPoly As New Polyline

        If lAssemblyView Then
            ' Polyline For Assembly View
            '-------------------------------------------------------------------------------------------------------------------------------------------------
            Dim P1, P2, P3, P4, P5, P6, P7 As Point
            ' The upward steps total L0, here (L0 - L3) plus L3. For example, L0 = 40 and L3 = 10
            ' put P1 at 30 and P3 at 40.
            P1 = O.PolarUp(L0 - L3)
            P2 = P1.PolarLeft((D2 - D1) / 2)
            P3 = P2.PolarUp(L3)
            ' Sideways offsets accumulate from O as (D2 - D1)/2 and then (L5 - D2)/2. With D1 =
            ' 20, D2 = 26 and L5 = 40, the profile reaches 3 and then 10 from O, which equals (L5
            ' - D1)/2.
            P4 = P3.PolarLeft((L5 - D2) / 2)
            P5 = P4.PolarDown(L4)
            P6 = O.PolarLeft((L2 - D1) / 2)
            ' P7 combines P6's X with P5's Y, so the edges P5-P7 and P7-P6 meet at a right angle
            ' before the closed polyline returns from P6 to O.
            P7 = New Point(P6.X, P5.Y, 0)

            aPoly = New Polyline(True, O, P1, P2, P3, P4, P5, P7, P6)

        Else
            ' Polyline For 3D View
            '-------------------------------------------------------------------------------------------------------------------------------------------------
            Dim P1, P2, P3, P4, P5, P6, P7, P8 As Point
            ' In the 3D view the height splits into L1, L0 - L1 - L3 and L3, which again sum to
            ' L0. With L0 = 40, L1 = 12 and L3 = 10, the middle part is 18.
            P1 = O.PolarUp(L1)
            P2 = P1.PolarUp(L0 - L1 - L3)
            P3 = P2.PolarLeft((D2 - D1) / 2)
            P4 = P3.PolarUp(L3)
            P5 = P4.PolarLeft((L5 - D2) / 2)
            P6 = P5.PolarDown(L4)
            P7 = O.PolarLeft((L2 - D1) / 2)
            P8 = New Point(P7.X, P6.Y, 0)

            ' The O-P1 edge (length L1) is replaced by points from the thread helper using
            ' Pipe1_Pitch, and the P3-P4 edge (length L3) likewise with Pipe2_Pitch. P1 and P3 are
            ' not added directly, so those stretches come entirely from the helper's output.
            For Each aPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(O, P1, Pipe1_Pitch)
                aPoly.Vertexes.Add(New Vertex(aPoint))
            Next
            aPoly.Vertexes.Add(New Vertex(P2))
            For Each aPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, Pipe2_Pitch)
                aPoly.Vertexes.Add(New Vertex(aPoint))
            Next
            aPoly.Vertexes.Add(New Vertex(P5))
            aPoly.Vertexes.Add(New Vertex(P6))
            ' P8 is added before P7, matching the P7-before-P6 order of the assembly branch.
            aPoly.Vertexes.Add(New Vertex(P8))
            aPoly.Vertexes.Add(New Vertex(P7))
            aPoly.IsClosed = True
        End If

        ' Translation & Rotation For 3D Object
        Dim aMatrix As New VectorDraw.Geometry.Matrix

        ' Rotation -90 Degree Along X Axis
        aMatrix.RotateXMatrix(-Math.PI / 2)

        ' Generating 3D Object (Revolved)
        aKnauf.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, aPoly, D1 / 2, curveResolution, myColor, aMatrix))

        ' Translation For The Nut - Due To L0 Y Offset
        aMatrix.TranslateMatrix(0, L0 - L4 / 2, 0)

        ' Head Nut Of The Union
        aKnauf.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L4 / 2, curveResolution, myColor, aMatrix, False, False))

        ' Two figures are returned: the revolved body first, then the nut. The nut's matrix
        ' carries a further shift of (0, L0 - L4/2, 0), which is 34 for L0 = 40 and L4 = 12.
        Return aKnauf
    End Function

#Region "INTERFACE: IInformationModeler"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim aPoint As Point = New Point(0, 0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 1, 0))
            Return New ConnectionPort(aLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' The outlet sits at (0, L0, 0), the top of the revolved profile, with its direction
            ' line one unit further along +Y.
            Dim aPoint As Point = New Point(0, L0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 1 + L0, 0))
            Return New ConnectionPort(aLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port2", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Return New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
    End Function
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case (flow)
            Case ModelConnection.Directions.Inlet : Return ConnectionPort1
            Case ModelConnection.Directions.Outlet : Return ConnectionPort2
            Case Else : Return Nothing
        End Select
    End Function
#End Region

End Class

End Namespace
