' Builds the 3D figures and the two connection ports of an angle radiator valve whose two ends lie
' on the Y and Z axes. GetAccessoryModel3DFigures first stores the pipe's outside and inside
' diameters in OD1 and ID1. With a curve resolution of 0 it draws a flat outline of two wedges.
' Otherwise it revolves the profiles from GetValveBodyProfile and GetVerticalBodyProfile into
' solids and adds hexagon nuts and a handwheel or thermostatic head, each placed by its own
' matrix. Both profile builders read OD1 and ID1, so they only hold for the current pipe after
' GetAccessoryModel3DFigures has set those fields.
Option Explicit On
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Universal
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.TSystem.ComponentModel
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
Public Class RadiatorValveAngle
    Inherits InformationModeler

    ''' <summary>
    ''' Set in GetAccessoryModel3DFigures and read by both profile builders; the early return leaves
    ''' any values from an earlier call in place.
    ''' </summary>
    Private OD1, ID1 As Double

    'Constructors:
    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region "Methods"
    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        '[+] Init coloring variables
        If (extraData Is Nothing) Then extraData = New ModelerExtraData
        '[-] Init coloring variables

        Dim VdFigures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' A zero in either dimension returns an empty list before OD1 and ID1 are updated.
        If L0 = 0 Or L2 = 0 Then Return VdFigures

        OD1 = Pipe1_OD
        ' The wall, (OD1 - ID1) / 2, equals Pipe1_Thickness; e.g. OD1 = 0.015 and a thickness of
        ' 0.001 give ID1 = 0.013.
        ID1 = OD1 - 2 * Pipe1_Thickness

        ' With no curve resolution only a flat outline is drawn. Each triangle starts at the
        ' origin, and its OD1-wide far edge is centred on one port point, (0, L0 - L8, 0) or (0,
        ' 0, -L2).
        If curveResolution = 0 Then
            'Centre line:
            Dim lPoint As Point
            'Start Point of centre line:
            lPoint = New Point(0, 0, 0)
            'Contour Points:
            Dim lCPoint1, lCPoint2, lCPoint3, lCPoint4 As Point
            lCPoint1 = New Point(0, OD1 / 2, -L2)
            lCPoint2 = New Point(0, L0 - L8, OD1 / 2)
            lCPoint3 = New Point(0, -OD1 / 2, -L2)
            lCPoint4 = New Point(0, L0 - L8, -OD1 / 2)

            'Points
            Dim lPolyline As Polyline
            ' This wedge spreads across Z at Y = L0 - L8, toward ConnectionPort2.
            lPolyline = New Polyline(New Point() {lPoint, lCPoint4, lCPoint2})
            lPolyline.IsClosed = True
            VdFigures.Add(CType(lPolyline.ToVdPolyline(doc, myColor), VectorDraw.Professional.vdPrimaries.vdFigure))

            ' This wedge spreads across Y at Z = -L2, toward ConnectionPort1.
            lPolyline = New Polyline(New Point() {lPoint, lCPoint3, lCPoint1})
            lPolyline.IsClosed = True
            VdFigures.Add(CType(lPolyline.ToVdPolyline(doc, myColor), VectorDraw.Professional.vdPrimaries.vdFigure))

        Else
            Dim lMatrix As New Matrix
            lMatrix.RotateXMatrix(-System.Math.PI / 2)
            VdFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, lMatrix))

            Dim lMatrix7 As New Matrix
            lMatrix7.RotateXMatrix(-System.Math.PI / 2)
            ' The nut gets the same quarter turn as the body, then the offset L0 - L6 - 2 * L8.
            ' That is the height of the lower end of the L7-wide band in GetValveBodyProfile in
            ' both views, so the L6-high nut lines up with that band; e.g. L0 = 0.06, L6 = 0.01
            ' and L8 = 0.012 give 0.026.
            lMatrix7.TranslateMatrix(0, L0 - L6 - 2 * L8, 0)
            VdFigures.Add(SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, lMatrix7))

            Dim lMatrix2 As New Matrix
            ' The vertical body gets no rotation, only the shift to Z = -L2, where ConnectionPort1
            ' sits.
            lMatrix2.TranslateMatrix(0, 0, -L2)
            VdFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetVerticalBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, lMatrix2))

            Dim lMatrix3 As New Matrix
            lMatrix3.TranslateMatrix(0, 0, -L2)
            ' The L5 nut sits at the same -L2 shift, over the start of the vertical profile, whose
            ' detailed form is threaded for the same L6 length passed here as the nut height.
            VdFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, lMatrix3))

            Dim lMatrix6 As New Matrix
            ' The head or handwheel is shifted L5 / 2 on Z, the same extra length beyond L2 that
            ' GetVerticalBodyProfile gives the vertical body.
            lMatrix6.TranslateMatrix(0, 0, L5 / 2)
            ' A thermostatic detail in extraData replaces the default handwheel, and its sizes
            ' then come from that detail instead of L4 and L14.
            If (extraData.ThermostaticDetail IsNot Nothing) Then
                'Draw termostatic detail:
                Dim DIM_L4 = extraData.ThermostaticDetail.DIM_L4 / 1000 'To meters.
                Dim DIM_L14 = extraData.ThermostaticDetail.DIM_L14 / 1000 'To meters.
                VdFigures.AddRange(SpareParts_RadiatorThermostaticHead(doc, DIM_L4, DIM_L14, curveResolution, lMatrix6))
            Else
                'Draw default:
                VdFigures.AddRange(SpareParts_RadiatorValveHandWheel(doc, L4, L14, curveResolution, lMatrix6))
            End If

        End If

        ' Assigning to the function name sets the return value, as Return would.
        GetAccessoryModel3DFigures = VdFigures

    End Function

    ''' <summary>
    ''' The closed half section starts at the origin. Its horizontal steps bring the last built
    ''' point back to (L5 - ID1) / 2 left, the same offset as the closing point. In detail view,
    ''' -(OD1 - ID1) / 2 - (L7 - OD1) / 2 + (L7 - L5) / 2 works out to -(L5 - ID1) / 2, and the two
    ''' ODB steps cancel, so the final edge runs straight back to the origin's height.
    ''' </summary>
    Private Function GetValveBodyProfile(ByVal lAssemblyView As Boolean) As Polyline

        Dim ODB As Double
        ' ODB is the mean of OD1 and L7; e.g. OD1 = 0.015 and L7 = 0.025 give 0.02, so each ODB
        ' step is (0.02 - 0.015) / 2 = 0.0025.
        ODB = (OD1 + L7) / 2

        'Start Point:
        Dim lPoint1 As Point
        lPoint1 = New Point(0, 0, 0)

        ' Assembly view starts the step-out at L0 - L8 instead of L0 and steps straight to (ODB -
        ' ID1) / 2. This leaves out the L8-long segment that detail view threads, yet it reaches
        ' the same lower height, L0 - 2 * L8 - L6.
        If lAssemblyView = True Then

            Dim lPoint2, lPoint3, lPoint4, lPoint5, lPoint6, lPoint7, lPoint8, lPoint9, lPoint10 As Point

            lPoint2 = lPoint1.PolarUp(L0 - L8)
            lPoint3 = lPoint2.PolarLeft((ODB - ID1) / 2)
            lPoint4 = lPoint3.PolarDown(L8 / 3)
            lPoint5 = lPoint4.PolarRight((ODB - OD1) / 2)
            lPoint6 = lPoint5.PolarDown(2 * L8 / 3)
            lPoint7 = lPoint6.PolarLeft((L7 - OD1) / 2)
            lPoint8 = lPoint7.PolarDown(L6)
            lPoint9 = lPoint8.PolarRight((L7 - L5) / 2)
            lPoint10 = lPoint1.PolarLeft((L5 - ID1) / 2)

            Return New Polyline(True, New Point() {lPoint1, lPoint2, lPoint3, lPoint4, lPoint5, lPoint6, lPoint7, lPoint8, lPoint9, lPoint10})

        Else

            Dim lPoint2, lPoint3, lPoint4, lPoint5, lPoint6, lPoint7, lPoint8, lPoint9, lPoint10, lPoint11 As Point

            lPoint2 = lPoint1.PolarUp(L0)
            lPoint3 = lPoint2.PolarLeft((OD1 - ID1) / 2)
            lPoint4 = lPoint3.PolarDown(L8)
            lPoint5 = lPoint4.PolarLeft((ODB - OD1) / 2)
            lPoint6 = lPoint5.PolarDown(L8 / 3)
            lPoint7 = lPoint6.PolarRight((ODB - OD1) / 2)
            lPoint8 = lPoint7.PolarDown(2 * L8 / 3)
            lPoint9 = lPoint8.PolarLeft((L7 - OD1) / 2)
            lPoint10 = lPoint9.PolarDown(L6)
            lPoint11 = lPoint10.PolarRight((L7 - L5) / 2)
            Dim lPoint12 = lPoint1.PolarLeft((L5 - ID1) / 2)

            Dim lPolyline As Polyline
            lPolyline = New Polyline
            lPolyline.Vertexes.Add(New Vertex(lPoint1)) '1
            lPolyline.Vertexes.Add(New Vertex(lPoint2)) '2

            ' The points from InsertThreadPointsAcrossSegment_NEW, spaced by Pipe1_Pitch, take the
            ' place of the plain L8-long edge from lPoint3 to lPoint4; those two points are not
            ' added on their own.
            For Each vPt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint3, lPoint4, Pipe1_Pitch)
                lPolyline.Vertexes.Add(New Vertex(vPt))
            Next

            lPolyline.Vertexes.Add(New Vertex(lPoint5)) '5
            lPolyline.Vertexes.Add(New Vertex(lPoint6)) '6
            lPolyline.Vertexes.Add(New Vertex(lPoint7)) '7
            lPolyline.Vertexes.Add(New Vertex(lPoint8)) '8
            lPolyline.Vertexes.Add(New Vertex(lPoint9)) '9
            lPolyline.Vertexes.Add(New Vertex(lPoint10)) '10
            lPolyline.Vertexes.Add(New Vertex(lPoint11)) '11
            lPolyline.Vertexes.Add(New Vertex(lPoint12)) '12

            lPolyline.IsClosed = True
            Return lPolyline
        End If

    End Function

    ''' <summary>
    ''' The assembly-view half section is a plain rectangle, L2 + L5 / 2 long and (L5 - ID1) / 2
    ''' wide; e.g. L2 = 0.03 and L5 = 0.02 give a length of 0.04.
    ''' </summary>
    Private Function GetVerticalBodyProfile(ByVal lAssemblyView As Boolean) As Polyline
        'Start Point:
        Dim lPoint1, lPoint2, lPoint3, lPoint4, lPoint5 As Point
        lPoint1 = New Point(0, 0, 0)

        If lAssemblyView = True Then

            lPoint2 = lPoint1.PolarUp(L2 + L5 / 2)
            lPoint3 = lPoint2.PolarLeft((L5 - ID1) / 2)
            lPoint4 = lPoint1.PolarLeft((L5 - ID1) / 2)

            Return New Polyline(True, New Point() {lPoint1, lPoint2, lPoint3, lPoint4})

        Else

            ' In detail view the first L6 of the leg, from the origin to lPoint2, is replaced by
            ' thread points, and the rest rises straight to L2 + L5 / 2.
            lPoint2 = lPoint1.PolarUp(L6)
            lPoint3 = lPoint1.PolarUp(L2 + L5 / 2)
            lPoint4 = lPoint3.PolarLeft((L5 - ID1) / 2)
            lPoint5 = lPoint1.PolarLeft((L5 - ID1) / 2)

            Dim lPolyline As Polyline
            lPolyline = New Polyline
            For Each vPt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint1, lPoint2, Pipe1_Pitch)
                lPolyline.Vertexes.Add(New Vertex(vPt))
            Next

            lPolyline.Vertexes.Add(New Vertex(lPoint3))
            lPolyline.Vertexes.Add(New Vertex(lPoint4))
            lPolyline.Vertexes.Add(New Vertex(lPoint5))
            lPolyline.IsClosed = True
            Return lPolyline

        End If


    End Function
#End Region 'Methods

#Region "Edges Connection Points:"
    ''' <summary>
    ''' Port 1 sits at the end of the vertical leg, on Z = -L2, and its unit line points along +Z
    ''' toward the origin.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim lPoint = New Point(0, 0, -L2)
            Dim lLine As New Line(lPoint, New Point(lPoint.X, lPoint.Y, lPoint.Z + 1))
            Return New ConnectionPort(lLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' Port 2 sits at L0 - L8 on Y, pointing along +Y; e.g. L0 = 0.06 and L8 = 0.012 put it
            ' at 0.048, the height where the assembly-view body profile begins its step out.
            Dim lPoint = New Point(0, L0 - L8, 0)
            Dim lLine As New Line(lPoint, New Point(lPoint.X, lPoint.Y + 1, lPoint.Z))
            Return New ConnectionPort(lLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, Nothing, 0.08)
        End Get
    End Property
    ''' <summary>
    ''' Gives two ports, inlet first, each newly built from the current dimensions.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim cPorts As New ExtendedList(Of ConnectionPort)

        cPorts.Add(ConnectionPort1)
        cPorts.Add(ConnectionPort2)

        Return cPorts
    End Function
    ''' <summary>
    ''' Inlet maps to port 1 and outlet to port 2; any other direction gives Nothing, and forElement
    ''' and extraData are not used.
    ''' </summary>
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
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
