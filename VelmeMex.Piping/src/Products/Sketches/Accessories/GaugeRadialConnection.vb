' Builds the 3D figures and the single connection port for a gauge fitting whose gauge body is
' turned on its side. GetAccessoryModel3DFigures revolves a half-profile into the fitting body,
' adds a hexagon nut sized by L5 and L6 at the origin, then places a rotated gauge figure above
' it. All sizes come from the inherited L1–L8, Pipe1_OD and Pipe1_Pitch values. In assembly view
' the body only spans the part above the origin; otherwise it also carries a bore and threaded
' stub below it. The port members expose one inlet along +Z, returned only for the inlet
' direction.
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.ViewTypes3D
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches.Accessories

    Public Class GaugeRadialConnection
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal RenderMode As ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

            Dim figures As New List(Of vdFigure)
            ' Without a gauge size nothing is drawn at all, not even the body or nut.
            If L1 = 0 Or L2 = 0 Then Return figures

            ' A resolution of 0 falls back to 6, which is passed on to the body revolution, the
            ' nut and the gauge.
            If curveResolution = 0 Then curveResolution = 6

            Dim D As Double = Pipe1_OD
            ' The same height is used in both profiles and in the gauge lift, so the gauge always
            ' sits on top of this thin L4-wide section.
            Dim OffsetFromBaseUpFor3DSection As Double = 0.003

            Dim points As New Polyline

            ' The profile goes from x = 0 out to -L5/2, up L6 to the nut top, in to -L4/2, up the
            ' offset and back to x = 0, matching the nut outline without any stub.
            If lAssemblyView Then
                Dim P1 As New Point(0, 0, 0, -1, -1)
                Dim P2 = P1.PolarLeft(L5 / 2)
                Dim P3 = P2.PolarUp(L6)
                Dim P4 = P3.PolarRight((L5 - L4) / 2)
                Dim P5 = P4.PolarUp(OffsetFromBaseUpFor3DSection)
                Dim P6 = P5.PolarRight(L4 / 2)
                figures.Add(Global.VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(False, {P1, P2, P3, P4, P5, P6}), 0.0001, curveResolution, myColor, Nothing))
            Else

                Dim P1 As New Point(0, 0, 0, -1, -1)
                Dim P2 = P1.PolarLeft(L4 / 2)
                Dim P3 = P2.PolarUp(L3)
                ' P4 lands at x = -D/2, e.g. L4 = 0.01, D = 0.02 gives -0.005 - 0.005 = -0.01; P6
                ' then returns to -L5/2 and P8 to -L4/2.
                Dim P4 = P3.PolarLeft((D - L4) / 2)
                Dim P5 = P4.PolarUp(L8)
                Dim P6 = P5.PolarRight((D - L5) / 2)
                Dim P7 = P6.PolarUp(L6)
                Dim P8 = P7.PolarRight((L5 - L4) / 2)
                Dim P9 = P8.PolarUp(OffsetFromBaseUpFor3DSection)
                Dim P10 = P9.PolarRight(L4 / 2)

                points.Vertexes.Add(New Vertex(P1, 0))
                points.Vertexes.Add(New Vertex(P2, 0))
                points.Vertexes.Add(New Vertex(P3, 0))
                ' Vertices generated between P4 and P5, along the D-wide segment of length L8,
                ' using Pipe1_Pitch to shape the thread.
                For Each threadPoint In Global.VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P4, P5, Pipe1_Pitch)
                    points.Vertexes.Add(New Vertex(threadPoint, 0))
                Next threadPoint
                points.Vertexes.Add(New Vertex(P6, 0))
                points.Vertexes.Add(New Vertex(P7, 0))
                points.Vertexes.Add(New Vertex(P8, 0))
                points.Vertexes.Add(New Vertex(P9, 0))
                points.Vertexes.Add(New Vertex(P10, 0))

                Dim ShiftMatrixForFace2 As New Matrix
                ' P1 is drawn at z = 0, so shifting down by L3 + L8 puts P6, the foot of the
                ' L6-high section, at z = 0 like the nut and the assembly profile.
                ShiftMatrixForFace2.TranslateMatrix(0, 0, -(L3 + L8))

                figures.Add(Global.VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, points, 0.0001, curveResolution, myColor, ShiftMatrixForFace2))
            End If

            '--- Add nut
            Dim ShiftMatrixForNut As New Matrix
            ' Identity translation: the nut stays at the origin.
            ShiftMatrixForNut.TranslateMatrix(0, 0, 0)
            figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, ShiftMatrixForNut, False, False))

            '--- Add gauge
            Dim ShiftMatrixForGauge As New Matrix
            ' The two quarter-turns, about X then Z, reorient the gauge instead of leaving it
            ' upright on the Z axis as the rear-connection variant does.
            ShiftMatrixForGauge.RotateXMatrix((Math.PI / 180) * 90)
            ShiftMatrixForGauge.RotateZMatrix((Math.PI / 180) * 90)
            ' The lift is the top of the offset section plus half of L1, e.g. L6 = 0.02, L1 = 0.1
            ' gives z = 0.073, with a shift of half of L2 along -X.
            ShiftMatrixForGauge.TranslateMatrix(-L2 / 2, 0, L6 + OffsetFromBaseUpFor3DSection + L1 / 2)
            figures.AddRange(PipeAccessorySketches.SpareParts_Gauge(doc, L1, L2, curveResolution, ShiftMatrixForGauge, ""))

            Return figures

        End Function

#Region " Ports "
        ''' <summary>
        ''' Each access builds a new ConnectionPort instance.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1() As ConnectionPort
            Get
                Dim P1 As New Point(0, 0, 0, -1, -1)
                ' The port line runs one unit along +Z from the origin, the axis the body is
                ' revolved along.
                Dim P2 As New Point(P1.X, P1.Y, P1.Z + 1, -1, -1)
                Dim common_line As New Line(P1, P2, "")

                Return New ConnectionPort(common_line, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim Ports As New ExtendedList(Of ConnectionPort)
            Ports.Add(ConnectionPort1)
            Return Ports
        End Function

        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            ' Only the inlet direction yields the port; any other returns Nothing, and forElement
            ' and extraData are ignored.
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function
#End Region

    End Class
End Namespace
