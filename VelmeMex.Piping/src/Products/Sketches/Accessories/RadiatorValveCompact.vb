' Builds the 3D figures of a compact radiator valve. These are a main body revolved and turned
' about X with its nut, two legs shifted to Z = -L2 and set L1 apart on Y, each with its own nut,
' and a handwheel at the origin. GetAccessoryModel3DFigures sets OD1 and ID1 before calling the
' two profile builders, which read them. A zero curve resolution is raised to 6, so the revolved
' path is the only one taken.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Universal
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.TSystem.ComponentModel
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories
Public Class RadiatorValveCompact : Inherits InformationModeler

    ''' <summary>
    ''' Set in GetAccessoryModel3DFigures and read by both profile builders, so those builders
    ''' depend on that call having run first for the current pipe.
    ''' </summary>
    Private OD1, ID1 As Double

    'Constructors:
    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region "Methods"

    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As System.Drawing.Color,
                                                         lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        'CurveResolution variable is different bacause we do not keep this in the table
        If curveResolution = 0 Then curveResolution = 6

        Dim VdFigures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' Either dimension being zero gives an empty list and leaves OD1 and ID1 as they were.
        If L0 = 0 Or L1 = 0 Then Return VdFigures

        OD1 = Pipe1_OD
        ' The wall, (OD1 - ID1) / 2, equals Pipe1_Thickness.
        ID1 = OD1 - 2 * Pipe1_Thickness

        'Draw Profile
        Dim mtrx As New Matrix
        mtrx.RotateXMatrix(-System.Math.PI / 2)
        VdFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetValveBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, mtrx))

        Dim mtrx7 As New Matrix()
        mtrx7.RotateXMatrix(-System.Math.PI / 2)
        ' The offset L0 - L14 - L6 - 2 * L8 is the height of lPoint9 in GetValveBodyProfile, the
        ' lower end of the L7-wide band, so the L6-high nut lines up with it; e.g. L0 = 0.08, L14
        ' = 0.01, L6 = 0.01 and L8 = 0.012 give 0.036.
        mtrx7.TranslateMatrix(0, L0 - L14 - L6 - 2 * L8, 0)
        VdFigures.Add(SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, mtrx7))

        Dim mtrx2 As New Matrix()
        ' Both legs use the same profile at Z = -L2 but sit L1 apart on Y; e.g. L0 = 0.08, L14 =
        ' 0.01, L3 = 0.02 and L1 = 0.03 put them at Y = 0.05 and Y = 0.02.
        mtrx2.TranslateMatrix(0, L0 - L14 - L3, -L2)
        VdFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetVerticalBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, mtrx2))

        Dim mtrx33 As New Matrix()
        mtrx33.TranslateMatrix(0, L0 - L14 - L3 - L1, -L2)
        VdFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetVerticalBodyProfile(lAssemblyView), ID1 / 2, curveResolution, myColor, mtrx33))

        Dim mtrx3 As New Matrix()
        mtrx3.TranslateMatrix(0, L0 - L14 - L3, -L2)
        ' Each leg gets an L5 nut at its own offset, over the L6-long thread at the start of the
        ' leg profile.
        VdFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, mtrx3))

        Dim mtrx4 As New Matrix()
        mtrx4.TranslateMatrix(0, L0 - L14 - L3 - L1, -L2)
        VdFigures.Add(SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, mtrx4))

        Dim lMatrix6 As New Matrix()
        ' The handwheel is turned about X the opposite way from the body and is not moved, so it
        ' starts at the origin, where the body profile also starts.
        lMatrix6.RotateXMatrix(System.Math.PI / 2)
        VdFigures.AddRange(SpareParts_RadiatorValveHandWheel(doc, L4, L14, curveResolution, lMatrix6))

        Return VdFigures

    End Function

    ''' <summary>
    ''' The half section starts at the origin and rises L0 - L14, with thread points in place of the
    ''' edge from lPoint2 to lPoint3. The horizontal steps sum to -(OD1 - ID1) / 2 - (L7 - OD1) / 2
    ''' + (L7 - L5) / 2 = -(L5 - ID1) / 2, the offset of lPoint11, so the last edge drops straight
    ''' to the origin's height.
    ''' </summary>
    Private Function GetValveBodyProfile(ByVal lAssemblyView As Boolean) As Polyline

        Dim ODB As Double
        ' ODB is the mean of OD1 and L7; the step out by (ODB - OD1) / 2 at lPoint4 is undone at
        ' lPoint6, forming a ridge L8 / 3 high.
        ODB = (OD1 + L7) / 2

        'Start Point:
        Dim lPoint0 As Point
        lPoint0 = New Point(0, 0, 0)

        Dim lPolyline As New Polyline

        If lAssemblyView = True Then

        Else

            Dim lPoint1, lPoint2, lPoint3, lPoint4, lPoint5, lPoint6, lPoint7, lPoint8, lPoint9, lPoint10 As Point

            lPoint1 = lPoint0.PolarUp(L0 - L14)
            lPoint2 = lPoint1.PolarLeft((OD1 - ID1) / 2)
            lPoint3 = lPoint2.PolarDown(L8)
            lPoint4 = lPoint3.PolarLeft((ODB - OD1) / 2)
            lPoint5 = lPoint4.PolarDown(L8 / 3)
            lPoint6 = lPoint5.PolarRight((ODB - OD1) / 2)
            lPoint7 = lPoint6.PolarDown(2 * L8 / 3)
            lPoint8 = lPoint7.PolarLeft((L7 - OD1) / 2)
            lPoint9 = lPoint8.PolarDown(L6)
            lPoint10 = lPoint9.PolarRight((L7 - L5) / 2)
            Dim lPoint11 = lPoint0.PolarLeft((L5 - ID1) / 2)

            lPolyline.Vertexes.Add(New Vertex(lPoint0)) '1
            lPolyline.Vertexes.Add(New Vertex(lPoint1)) '2
            For Each vPt In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint2, lPoint3, Pipe1_Pitch) 'NUT THREAD
                lPolyline.Vertexes.Add(New Vertex(vPt))
            Next
            lPolyline.Vertexes.Add(New Vertex(lPoint4)) '5
            lPolyline.Vertexes.Add(New Vertex(lPoint5)) '6
            lPolyline.Vertexes.Add(New Vertex(lPoint6)) '7
            lPolyline.Vertexes.Add(New Vertex(lPoint7)) '8
            lPolyline.Vertexes.Add(New Vertex(lPoint8)) '9
            lPolyline.Vertexes.Add(New Vertex(lPoint9)) '10
            lPolyline.Vertexes.Add(New Vertex(lPoint10)) '11
            lPolyline.Vertexes.Add(New Vertex(lPoint11)) '12
            lPolyline.IsClosed = True

        End If

        Return lPolyline

    End Function

    ''' <summary>
    ''' The leg half section has an L6-long threaded start, then rises to L2 + L9, steps out to (L10
    ''' - ID1) / 2, drops L6 / 2 and steps back in to the L5 line, so lPoint5 and lPoint6 share the
    ''' offset -(L5 - ID1) / 2.
    ''' </summary>
    Private Function GetVerticalBodyProfile(ByVal lAssemblyView As Boolean) As Polyline

        'Start Point:
        Dim lPoint0, lPoint1, lPoint2, lPoint3, lPoint4, lPoint5 As Point
        lPoint0 = New Point(0, 0, 0)

        Dim lPolyline As New Polyline
        lPolyline.Vertexes.Clear()
        If lAssemblyView = True Then

        Else
            lPoint1 = lPoint0.PolarUp(L6)
            lPoint2 = lPoint0.PolarUp(L2 + L9)
            ' E.g. L10 = 0.03, L5 = 0.02 and ID1 = 0.013 put lPoint3 0.0085 left and lPoint5
            ' 0.0035 left, the same as lPoint6.
            lPoint3 = lPoint2.PolarLeft((L10 - ID1) / 2)
            lPoint4 = lPoint3.PolarDown(L6 / 2)
            lPoint5 = lPoint4.PolarRight((L10 - L5) / 2)
            Dim lPoint6 = lPoint0.PolarLeft((L5 - ID1) / 2)

            Dim lPoint3To4Vertexes = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(lPoint0, lPoint1, Pipe1_Pitch)
            For Each vPt In lPoint3To4Vertexes
                lPolyline.Vertexes.Add(New Vertex(vPt))
            Next
            lPolyline.Vertexes.Add(New Vertex(lPoint2))
            lPolyline.Vertexes.Add(New Vertex(lPoint3))
            lPolyline.Vertexes.Add(New Vertex(lPoint4))
            lPolyline.Vertexes.Add(New Vertex(lPoint5))
            lPolyline.Vertexes.Add(New Vertex(lPoint6))
            lPolyline.IsClosed = True

        End If

        Return lPolyline

    End Function

#End Region 'Methods

#Region "Edges Connection Points:"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim cPorts As New ExtendedList(Of ConnectionPort)

        Return cPorts
    End Function
    ''' <summary>
    ''' Inlet and outlet are routed to ConnectionPort1 and ConnectionPort2; any other direction
    ''' gives Nothing.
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
