' Builds the 3D figures and the two connection ports of an angled lock-shield valve from the
' inherited L dimensions and the pipe 1 size. GetAccessoryModel3DFigures first stores OD1, ID1,
' OD2, ID2 and D2 in fields, and only then calls GetValveBodyProfile and GetVerticalBodyProfile,
' which read those fields. The profile builders therefore give stale or zero sizes if they are
' called outside that method. With curveResolution 0 the method draws two flat triangles;
' otherwise it revolves both profiles and adds hexagon nuts and a capped cylinder. Port2 sits on
' the horizontal leg at Y = L0 - L8 and Port1 on the vertical leg at Z = -L2, and
' GetConnectionPort maps inlet and outlet onto them.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
  Public Class RadiatorLockShieldValveAngle
    Inherits InformationModeler

    ''' <summary>
    ''' These are cached sizes set at the start of each GetAccessoryModel3DFigures call and read by
    ''' the profile builders, so they keep the values of the last call that got past the zero check.
    ''' </summary>
    Private OD1 As Double
    Private ID1 As Double
    Private OD2 As Double
    Private ID2 As Double
    Private D2 As Double

    Public Sub New(Model As PipeAccessoryModel)
      MyBase.New(Model)
    End Sub

#Region "3D Model"

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
      Dim lMyFigures As New List(Of vdFigure)
      ' Zero L0 or L2 returns an empty list before any field is updated.
      If Me.L0 = 0 Or Me.L2 = 0 Then Return lMyFigures
      Me.OD1 = Me.Pipe1_OD
      Me.ID1 = OD1 - (2 * Me.Pipe1_Thickness)
      Me.OD2 = Me.Pipe2_OD
      Me.ID2 = OD2 - (2 * Me.Pipe2_Thickness)
      ' D2 is the mean of the pipe outer diameter and L7; for example, OD1 0.015 and L7 0.025 give
      ' 0.02, the diameter of the collar step in the body profile.
      Me.D2 = (OD1 + L7) / 2

      ' Resolution 0 draws a flat symbol in the X = 0 plane: one triangle from the origin to the
      ' horizontal port end at Y = L0 - L8, and one down to Z = -L2, each OD1 wide at its open
      ' end.
      If curveResolution = 0 Then
        'simple figure for Plan or Elevation view...
        Dim pLeft As New Point(0, 0, 0)
        Dim p1 As New Point(0, OD1 / 2, -Me.L2)
        Dim p2 As New Point(0, Me.L0 - Me.L8, OD1 / 2)
        Dim p3 As New Point(0, -OD1 / 2, -Me.L2)
        Dim p4 As New Point(0, Me.L0 - Me.L8, -OD1 / 2)
        Dim lPolyline As New Polyline({pLeft, p4, p2})
        lPolyline.IsClosed = True
        Dim myFigure As vdFigures.vdPolyline = lPolyline.ToVdPolyline(doc, myColor)
        lMyFigures.Add(myFigure)

        lPolyline = New Polyline({pLeft, p3, p1})
        lPolyline.IsClosed = True
        myFigure = lPolyline.ToVdPolyline(doc, myColor)
        lMyFigures.Add(myFigure)
      Else
        '================================================================================================
        'MAIN BODY FIGURE
        '==================================================================================================
        Dim mData As New Matrix
        mData.RotateXMatrix(-Math.PI / 2)  'put the Cylinder along Z axis
        ' The profile's x offsets are radial distances from the bore radius ID1 / 2 passed here,
        ' and lAssemblyView selects the plainer profile without thread points.
        lMyFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, mData))

        '=================================================================
        'RED HANDLE
        '=================================================================================================
        Dim mMesh2 As New Matrix
        mMesh2.RotateXMatrix(-Math.PI / 2)  'put the Cylinder along Z axis
        ' This places the L7 hexagon at L0 - L6 - 2 * L8, the bottom of the L7-wide band in the
        ' full profile; with L0 0.06, L6 0.01 and L8 0.012 it is 0.026, and the band runs up to
        ' 0.036.
        mMesh2.TranslateMatrix(0, Me.L0 - Me.L6 - (2 * Me.L8), 0)
        lMyFigures.Add(SpareParts_NutOuterHexagon(doc, Me.L7, Me.L6, curveResolution, myColor, mMesh2))

        '====================================================================================================
        'HANDLE BODY VERTICAL
        Dim wMesh As Matrix = Nothing
        wMesh = New Matrix
        wMesh.TranslateMatrix(0, 0, -Me.L2)
        ' The vertical leg is not rotated and is offset by -L2 in Z, the same offset as Port1 and
        ' the L5 hexagon below.
        lMyFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetVerticalBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, wMesh))

        '=================================================================
        'YELLOW HANDLE
        '=================================================================================================
        Dim mMesh As New Matrix
        mMesh.TranslateMatrix(0, 0, -Me.L2)

        ' This uses the same nut helper as the red handle, sized by L5 instead of L7 and left
        ' unrotated at the vertical leg's offset.
        lMyFigures.Add(SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, curveResolution, myColor, mMesh))

        '==================================================================================================
        'NUT BODY (no Hexagonal as per NL drawing), DIAMETER OF NC THREAD
        '==================================================================================================
        Dim mData3 As New Matrix
        mData3.TranslateMatrix(0, 0, Me.L5 / 2)
        ' The cylinder's size argument is fixed and does not follow the pipe size, and its start
        ' offset L5 / 2 plus its length L1 - L5 / 2 equals L1, the offset given to the nut top.
        lMyFigures.Add(CommonSketches.GetCylinderPolyface(doc, 0.022, Me.L1 - (Me.L5 / 2), curveResolution, True, myColor, mData3))

        '==================================================================================================
        'NUT TOP
        '==================================================================================================
        Dim mData2 As New Matrix
        mData2.TranslateMatrix(0, 0, Me.L1)
        lMyFigures.Add(CommonSketches.GetHexagonPolyface(doc, 0.019, 0.002, True, myColor, mData2))
      End If

      Return lMyFigures
    End Function

    ''' <summary>
    ''' Each horizontal step is a difference of half diameters, so x stays a radial distance from
    ''' the bore: moving left (D2 - ID1) / 2 and then right (D2 - OD1) / 2 leaves the wall at OD1 /
    ''' 2.
    ''' </summary>
    Private Function GetValveBodyProfile(lAssemblyView As Boolean) As Polyline
      Dim lProfile As New Polyline
      Dim p0 As New Point(0, 0, 0)
      ' The assembly outline stops at L0 - L8 with no thread points, and it is the same outline
      ' the straight valve builds for its assembly view.
      If lAssemblyView Then
        'simple figure for Plan or Elevation view...
        Dim p1 = p0.PolarUp(Me.L0 - Me.L8)
        Dim p2 = p1.PolarLeft((D2 - Me.ID1) / 2)
        Dim p3 = p2.PolarDown(Me.L8 / 3)
        Dim p4 = p3.PolarRight((D2 - Me.OD1) / 2)
        Dim p5 = p4.PolarDown(2 * Me.L8 / 3)
        Dim p6 = p5.PolarLeft((Me.L7 - Me.OD1) / 2)
        Dim p7 = p6.PolarDown(Me.L6)
        Dim p8 = p7.PolarRight((Me.L7 - Me.L5) / 2)
        Dim p9 = p0.PolarLeft((Me.L5 - Me.ID1) / 2)
        Return New Polyline(True, {p0, p1, p2, p3, p4, p5, p6, p7, p8, p9})
      End If

      Dim p11 = p0.PolarUp(Me.L0)
      Dim p12 = p11.PolarLeft((Me.OD1 - Me.ID1) / 2)
      Dim p13 = p12.PolarDown(Me.L8)
      ' Below the threaded end the wall steps out to D2 / 2 for L8 / 3, back to OD1 / 2 for 2 * L8
      ' / 3, out to L7 / 2 for L6, then in to L5 / 2 down to the base at p21.
      Dim p14 = p13.PolarLeft((D2 - Me.OD1) / 2)
      Dim p15 = p14.PolarDown(Me.L8 / 3)
      Dim p16 = p15.PolarRight((D2 - Me.OD1) / 2)
      Dim p17 = p16.PolarDown(2 * Me.L8 / 3)
      Dim p18 = p17.PolarLeft((Me.L7 - Me.OD1) / 2)
      Dim p19 = p18.PolarDown(Me.L6)
      Dim p20 = p19.PolarRight((Me.L7 - Me.L5) / 2)
      Dim p21 = p0.PolarLeft((Me.L5 - Me.ID1) / 2)

      lProfile.Vertexes.Add(New Vertex(p0, 0))
      lProfile.Vertexes.Add(New Vertex(p11, 0))

      ' The outer segment p12 to p13, of length L8 at radius OD1 / 2, is replaced by thread points
      ' at Pipe1_Pitch, so p12 and p13 appear only if the helper returns them.
      For Each lPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p12, p13, Me.Pipe1_Pitch)
        lProfile.Vertexes.Add(New Vertex(lPoint, 0))
      Next
      lProfile.Vertexes.Add(New Vertex(p14, 0))
      lProfile.Vertexes.Add(New Vertex(p15, 0))
      lProfile.Vertexes.Add(New Vertex(p16, 0))
      lProfile.Vertexes.Add(New Vertex(p17, 0))
      lProfile.Vertexes.Add(New Vertex(p18, 0))
      lProfile.Vertexes.Add(New Vertex(p19, 0))
      lProfile.Vertexes.Add(New Vertex(p20, 0))
      lProfile.Vertexes.Add(New Vertex(p21, 0))
      lProfile.IsClosed = True
      Return lProfile
    End Function

    ''' <summary>
    ''' This builds the half-section of the vertical leg, a wall from the bore out to radius L5 / 2
    ''' and L2 + L5 / 2 high; only the full view adds thread points.
    ''' </summary>
    Private Function GetVerticalBodyProfile(lAssemblyView As Boolean) As Polyline
      Dim p0 As New Point(0, 0, 0)
      If lAssemblyView Then
        'simple figure for Plan or Elevation view...
        Dim p1 = p0.PolarUp(Me.L2 + Me.L5 / 2)
        Dim p2 = p1.PolarLeft((Me.L5 - Me.ID1) / 2)
        Dim p3 = p0.PolarLeft((Me.L5 - Me.ID1) / 2)
        Return New Polyline(True, {p0, p1, p2, p3})
      End If
      Dim lProfile As New Polyline
      Dim p11 = p0.PolarUp(Me.L6)
      Dim p19 = p0.PolarUp(Me.L2 + Me.L5 / 2)
      Dim p20 = p19.PolarLeft((Me.L5 - Me.ID1) / 2)
      Dim p21 = p0.PolarLeft((Me.L5 - Me.ID1) / 2)

      ' Thread points run along the bore edge from p0 up to p11 over height L6, and the outline
      ' then jumps straight to p19 at full height.
      For Each lPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p0, p11, Me.Pipe1_Pitch)
        lProfile.Vertexes.Add(New Vertex(lPoint, 0))
      Next
      lProfile.Vertexes.Add(New Vertex(p19, 0))
      lProfile.Vertexes.Add(New Vertex(p20, 0))
      lProfile.Vertexes.Add(New Vertex(p21, 0))
      lProfile.IsClosed = True
      Return lProfile
    End Function
#End Region

#Region "Connection Ports"
    ''' <summary>
    ''' Each access builds a new port at (0, 0, -L2), the end of the vertical leg, with its line one
    ''' unit further along -Z, flagged as the outlet.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1() As ConnectionPort
      Get
        Dim p0 As New VelmeMex.Geometry.Point(0, 0, -Me.L2)
        Dim pl As New VelmeMex.Geometry.Line(p0, New Point(p0.X, p0.Y, p0.Z - 1))
        Return New ConnectionPort(pl, Me.AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Blue, "Port1")
      End Get
    End Property

    Public ReadOnly Property ConnectionPort2() As ConnectionPort
      Get
        ' Port2 sits where the assembly profile and the plan symbol end, and its line runs one
        ' unit back along -Y.
        Dim p0 As New VelmeMex.Geometry.Point(0, Me.L0 - Me.L8, 0)
        Dim pl As New VelmeMex.Geometry.Line(p0, New Point(p0.X, p0.Y - 1, p0.Z))
        Return New ConnectionPort(pl, Me.AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Red, "Port2")
      End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
      Dim l As New ExtendedList(Of ConnectionPort)
      l.Add(Me.ConnectionPort1)
      l.Add(Me.ConnectionPort2)
      Return l
    End Function

    ''' <summary>
    ''' Inlet returns Port2 and Outlet returns Port1, while forElement and extraData are ignored and
    ''' any other direction gives Nothing.
    ''' </summary>
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
      Select Case flow
        Case ModelConnection.Directions.Inlet
          Return Me.ConnectionPort2
        Case ModelConnection.Directions.Outlet
          Return Me.ConnectionPort1
      End Select
      Return Nothing
    End Function
#End Region

  End Class
End Namespace
