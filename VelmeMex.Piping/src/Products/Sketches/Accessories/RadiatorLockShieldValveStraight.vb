' Builds the 3D figures and the two connection ports of a straight lock-shield valve whose ports
' both lie on the Y axis. GetAccessoryModel3DFigures sets OD1, ID1 and BodyHeight before calling
' GetValveBodyProfile, which reads OD1 and ID1, so the profile is only valid when built inside
' that call. Resolution 0 returns a flat bow-tie outline; otherwise the revolved body is joined by
' two hexagon nuts and a capped cylinder. GetConnectionPort maps inlet to Port2 at the far end and
' outlet to Port1 at the origin.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

  Public Class RadiatorLockShieldValveStraight
    Inherits InformationModeler
    ''' <summary>
    ''' These are cached sizes set at the start of each figure build, so a call that returns early
    ''' leaves the previous values in place.
    ''' </summary>
    Private OD1 As Double
    Private ID1 As Double
    Private BodyHeight As Double

    Public Sub New(Model As PipeAccessoryModel)
      MyBase.New(Model)
    End Sub

#Region "3D Model"

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of vdPrimaries.vdFigure)
      Dim lMyFigures As New List(Of vdPrimaries.vdFigure)
      ' Zero L0 or L1 returns an empty list before any field is set.
      If Me.L0 = 0 Or Me.L1 = 0 Then Return lMyFigures
      Me.OD1 = Me.Pipe1_OD
      Me.ID1 = OD1 - (2 * Me.Pipe1_Thickness)
      ' BodyHeight is L0 less one L6 and one L8 at each end; for example, L0 0.06, L6 0.01 and L8
      ' 0.012 give 0.016.
      Me.BodyHeight = Me.L0 - (2 * Me.L6) - (2 * Me.L8)

      ' Resolution 0 returns only the flat symbol and skips all solid parts.
      If curveResolution = 0 Then
        'simple figure for Plan or Elevation view...
        Dim p1 As New Point(0, 0, OD1 / 2)
        Dim p2 As New Point(0, 0, -OD1 / 2)
        Dim p3 As New Point(0, L0 - Me.L8, OD1 / 2)
        Dim p4 As New Point(0, L0 - Me.L8, -OD1 / 2)
        ' The vertex order p1, p4, p3, p2 makes the two long sides cross, so the closed outline is
        ' a bow-tie from Y = 0 to L0 - L8, OD1 wide in Z.
        Dim lPolyline As New Polyline({p1, p4, p3, p2})
        lPolyline.IsClosed = True
        Dim myFigure = lPolyline.ToVdPolyline(doc, myColor)
        lMyFigures.Add(myFigure)
        Return lMyFigures
      End If

      '================================================================================================
      'MAIN BODY FIGURE
      '==================================================================================================
      Dim mData As New Matrix
      mData.RotateXMatrix(-Math.PI / 2)  'put the Cylinder along Z axis
      lMyFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, mData))
      '=================================================================
      'BLUE NUT
      '=========================================================================================
      Dim mHex As New Matrix
      mHex.RotateXMatrix(-Math.PI / 2)  'put the Cylinder along Z axis

      ' The L5 nut stays at the base without translation, over the first L6 of the profile where
      ' the bore thread is drawn.
      lMyFigures.Add(SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, curveResolution, myColor, mHex))
      '=================================================================
      'RED HANDLE
      '=================================================================================================
      Dim mMesh2 As New Matrix
      mMesh2.RotateXMatrix(-Math.PI / 2)  'put the Cylinder along Z axis
      ' BodyHeight + L6 equals L0 - L6 - 2 * L8, the same offset as the angle valve's red handle;
      ' with the example above it is 0.026, the bottom of the L7-wide band.
      mMesh2.TranslateMatrix(0, Me.BodyHeight + L6, 0)
      lMyFigures.Add(SpareParts_NutOuterHexagon(doc, Me.L7, Me.L6, curveResolution, myColor, mMesh2))
      '==================================================================================================
      'NUT BODY (no Hexagonal as per NL drawing), DIAMETER OF NC THREAD
      '==================================================================================================
      Dim mData3 As New Matrix
      ' The cylinder and the nut top share the Y offset L0 - L3, the top is moved a further L1
      ' (the cylinder length), and both use fixed sizes that do not follow the pipe.
      mData3.TranslateMatrix(0, Me.L0 - Me.L3, 0)
      lMyFigures.Add(CommonSketches.GetCylinderPolyface(doc, 0.022, Me.L1, curveResolution, True, myColor, mData3))

      '==================================================================================================
      'NUT TOP
      '==================================================================================================
      Dim mData2 As New Matrix
      mData2.TranslateMatrix(0, Me.L0 - Me.L3, Me.L1)
      lMyFigures.Add(CommonSketches.GetHexagonPolyface(doc, 0.019, 0.002, True, myColor, mData2))
      Return lMyFigures
    End Function

    ''' <summary>
    ''' D2, the mean of OD1 and L7, is local here, and the assembly branch builds the same outline
    ''' as the angle valve's assembly profile.
    ''' </summary>
    Private Function GetValveBodyProfile(lAssemblyView As Boolean) As Polyline
      Dim D2 = (Me.OD1 + Me.L7) / 2
      Dim p0 As New Point(0, 0, 0)
      Dim lProfile As Polyline
      If lAssemblyView Then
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

      lProfile = New Polyline
      ' In the full profile, both the bore edge p0 to p11 (height L6) and the outer end p13 to p14
      ' (length L8) are replaced by thread points at Pipe1_Pitch, while p12 is the bore at the
      ' full length L0.
      Dim p11 = p0.PolarUp(Me.L6)
      Dim p12 = p11.PolarUp(Me.L0 - Me.L6)
      Dim p13 = p12.PolarLeft((Me.OD1 - Me.ID1) / 2)
      Dim p14 = p13.PolarDown(Me.L8)
      ' Below the threaded end the wall steps to D2 / 2, back to OD1 / 2, out to L7 / 2 over L6,
      ' then in to L5 / 2 down to the base.
      Dim p15 = p14.PolarLeft((D2 - Me.OD1) / 2)
      Dim p16 = p15.PolarDown(Me.L8 / 3)
      Dim p17 = p16.PolarRight((D2 - Me.OD1) / 2)
      Dim p18 = p17.PolarDown(2 * Me.L8 / 3)
      Dim p19 = p18.PolarLeft((Me.L7 - Me.OD1) / 2)
      Dim p20 = p19.PolarDown(Me.L6)
      Dim p21 = p20.PolarRight((Me.L7 - Me.L5) / 2)
      Dim p22 = p0.PolarLeft((Me.L5 - Me.ID1) / 2)

      For Each lPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p0, p11, Me.Pipe1_Pitch)
        lProfile.Vertexes.Add(New Vertex(lPoint, 0))
      Next
      lProfile.Vertexes.Add(New Vertex(p12, 0))
      For Each lPoint In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p13, p14, Me.Pipe1_Pitch)
        lProfile.Vertexes.Add(New Vertex(lPoint, 0))
      Next

      lProfile.Vertexes.Add(New Vertex(p15, 0))
      lProfile.Vertexes.Add(New Vertex(p16, 0))
      lProfile.Vertexes.Add(New Vertex(p17, 0))
      lProfile.Vertexes.Add(New Vertex(p18, 0))
      lProfile.Vertexes.Add(New Vertex(p19, 0))
      lProfile.Vertexes.Add(New Vertex(p20, 0))
      lProfile.Vertexes.Add(New Vertex(p21, 0))
      lProfile.Vertexes.Add(New Vertex(p22, 0))
      lProfile.IsClosed = True
      Return lProfile
    End Function

#End Region

#Region "Connection Ports"
    Public ReadOnly Property ConnectionPort1() As ConnectionPort
      Get
        ' Port1 is at the origin, the base of the body, with its line one unit along -Y, and it is
        ' flagged as the outlet.
        Dim p0 As New VelmeMex.Geometry.Point(0, 0, 0)
        Dim pl As New VelmeMex.Geometry.Line(p0, New Point(p0.X, p0.Y - 1, p0.Z))
        Return New ConnectionPort(pl, Me.AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Blue, "Port1")
      End Get
    End Property

    Public ReadOnly Property ConnectionPort2() As ConnectionPort
      Get
        ' Port2 is at Y = L0 - L8, where the plan symbol and the assembly profile end, and its
        ' line also runs along -Y.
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
    ''' Inlet maps to Port2 and Outlet to Port1, while any other direction returns Nothing and
    ''' forElement is ignored.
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
