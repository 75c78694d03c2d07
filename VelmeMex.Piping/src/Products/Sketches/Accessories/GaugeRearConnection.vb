' Builds the 3D figures and the single connection port for a gauge fitting with the gauge mounted
' straight on top. GetAccessoryModel3DFigures revolves a half-profile into the body, adds a
' hexagon nut sized by L5 and L6 at the origin, and stacks an unrotated gauge figure on the axis
' above it. In assembly view the body only spans z = 0 up to the nut top plus a small offset;
' otherwise it adds a bore section of height L3 and a threaded stub of length L8 below the origin.
' One inlet port along +Z is exposed, returned only for the inlet direction.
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

    Public Class GaugeRearConnection
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal renderMode As ViewTypes3D, ByVal myColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

            Dim figures As New List(Of vdFigure)
            ' No gauge size means an empty list: the body and nut are skipped too.
            If L1 = 0 Or L2 = 0 Then Return figures

            ' Zero resolution defaults to 6 for every revolved or round figure built below.
            If curveResolution = 0 Then curveResolution = 6

            Dim D As Double = Pipe1_OD
            Dim OffsetFromBaseUpFor3DSection As Double = 0.003

            ' Both profiles start on the axis at the origin and are revolved around it.
            Dim P1 As New Point(0, 0, 0, -1, -1)
            Dim points As New Polyline
            ' The assembly profile traces out to -L5/2, up L6, in to -L4/2, up the offset and back
            ' to x = 0.
            If lAssemblyView Then
                Dim P2 = P1.PolarLeft(L5 / 2)
                Dim P3 = P2.PolarUp(L6)
                Dim P4 = P3.PolarRight((L5 - L4) / 2)
                Dim P5 = P4.PolarUp(OffsetFromBaseUpFor3DSection)
                Dim P6 = P5.PolarRight(L4 / 2)
                figures.Add(Global.VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New Polyline(False, {P1, P2, P3, P4, P5, P6}), 0.0001, curveResolution, myColor, Nothing))
            Else
                Dim P2 = P1.PolarLeft(L4 / 2)
                Dim P3 = P2.PolarUp(L3)
                ' Moving (D-L4)/2 further left from -L4/2 puts P4 at x = -D/2, the outer thread
                ' radius; e.g. D = 0.02 gives -0.01.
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
                ' Thread vertices are generated from Pipe1_Pitch along P4–P5, the L8-long outer
                ' segment.
                For Each threadPoint In Global.VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P4, P5, Pipe1_Pitch)
                    points.Vertexes.Add(New Vertex(threadPoint, 0))
                Next threadPoint
                points.Vertexes.Add(New Vertex(P6, 0))
                points.Vertexes.Add(New Vertex(P7, 0))
                points.Vertexes.Add(New Vertex(P8, 0))
                points.Vertexes.Add(New Vertex(P9, 0))
                points.Vertexes.Add(New Vertex(P10, 0))

                Dim ShiftMatrixForFace2 As New Matrix
                ' Shifting down by L3 + L8 puts P6 at z = 0, so the L6 section lines up with the
                ' nut and the bore and thread fall below the origin.
                ShiftMatrixForFace2.TranslateMatrix(0, 0, -(L3 + L8))

                figures.Add(Global.VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, points, 0.0001, curveResolution, myColor, ShiftMatrixForFace2))
            End If

            '--- Add nut
            Dim ShiftMatrixForNut As New Matrix
            ' The nut keeps its origin placement.
            ShiftMatrixForNut.TranslateMatrix(0, 0, 0)
            figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, ShiftMatrixForNut, False, False))

            '--- Add gauge
            Dim ShiftMatrixForGauge As New Matrix
            ' Unlike the radial variant, the gauge is only lifted to the top of the offset
            ' section, L6 + 0.003, e.g. 0.023 for L6 = 0.02, and keeps its own orientation.
            ShiftMatrixForGauge.TranslateMatrix(0, 0, L6 + OffsetFromBaseUpFor3DSection)
            figures.AddRange(PipeAccessorySketches.SpareParts_Gauge(doc, L1, L2, curveResolution, ShiftMatrixForGauge, ""))

            Return figures

        End Function

#Region " Ports "
        Public ReadOnly Property ConnectionPort1() As ConnectionPort
            Get
                Dim P1 As New Point(0, 0, 0, -1, -1)
                ' The port axis is a unit line along +Z from the origin.
                Dim P2 As New Point(P1.X, P1.Y, P1.Z + 1, -1, -1)
                Dim common_line As New Line(P1, P2, "")

                Return New ConnectionPort(common_line, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
            End Get
        End Property

        ''' <summary>
        ''' The list always holds exactly one port, built fresh per call.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim Ports As New ExtendedList(Of ConnectionPort)
            Ports.Add(ConnectionPort1)
            Return Ports
        End Function

        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            ' Any direction other than inlet returns Nothing.
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function
#End Region

    End Class
End Namespace
